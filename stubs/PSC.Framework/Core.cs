// Stand-in for the maker's framework (PSC.Framework): entity base, collections, attributes,
// serialization, app utilities and the log writer. Written from the program's calls only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Reflection;
using System.Xml.Serialization;

namespace PSC.Framework
{
    /// <summary>Base of the program's entities.</summary>
    [Serializable]
    public abstract class AbstractEntity
    {
        protected AbstractEntity() { }

        /// <summary>A member-wise copy of this entity.</summary>
        protected object ShallowClone() { return MemberwiseClone(); }
    }
}

namespace PSC.Framework.Collections
{
    /// <summary>A list that the program's collections derive from; XML-serializable.</summary>
    [Serializable]
    public class GenericCollection<T> : List<T>
    {
        public GenericCollection() { }
        public GenericCollection(IEnumerable<T> items) : base(items) { }

        /// <summary>This collection as a plain list.</summary>
        protected IList List { get { return this; } }

        /// <summary>The copy that the derived class's ICloneable gives.</summary>
        protected object CloneableClone()
        {
            return ((ICloneable)this).Clone();
        }
    }
}

namespace PSC.Framework.Attribute
{
    /// <summary>A value attached to an enum field.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = false)]
    public class ValueAttribute : System.Attribute
    {
        public ValueAttribute(object value) { Value = value; }
        public ValueAttribute(string value) { Value = value; }

        public object Value { get; private set; }

        /// <summary>The Value of the field's ValueAttribute, or null when it has none.</summary>
        public static object GetValueAttribute(Enum value)
        {
            FieldInfo field = value.GetType().GetField(value.ToString());
            if (field == null) return null;
            ValueAttribute attribute = (ValueAttribute)System.Attribute.GetCustomAttribute(field, typeof(ValueAttribute));
            return attribute == null ? null : attribute.Value;
        }
    }
}

namespace PSC.Framework.Serialization
{
    /// <summary>Reads and writes an object as XML with XmlSerializer.</summary>
    public class XmlFileSerializer<T>
    {
        private readonly XmlSerializer _serializer = new XmlSerializer(typeof(T));

        public T Deserialize(string path)
        {
            using (FileStream stream = new FileStream(path, FileMode.Open, FileAccess.Read))
            {
                return Deserialize(stream);
            }
        }

        public T Deserialize(Stream stream) { return (T)_serializer.Deserialize(stream); }

        public void Serialize(string path, T value)
        {
            using (FileStream stream = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                Serialize(stream, value);
            }
        }

        public void Serialize(Stream stream, T value) { _serializer.Serialize(stream, value); }
    }
}

namespace PSC.Framework.Util
{
    /// <summary>Application folder and settings.</summary>
    public static class AppUtils
    {
        public static Assembly GetEntryAssembly() { return Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly(); }

        public static string GetAppPath() { return AppDomain.CurrentDomain.BaseDirectory; }

        public static string GetAppSetting(string key) { return ConfigurationManager.AppSettings[key]; }
    }

    public static class StringUtils
    {
        /// <summary>True when value holds any character of exclusion.</summary>
        public static bool HasExclusionCharacter(string exclusion, string value)
        {
            if (string.IsNullOrEmpty(exclusion) || string.IsNullOrEmpty(value)) return false;
            return value.IndexOfAny(exclusion.ToCharArray()) >= 0;
        }

        public static bool HasText(string value) { return !string.IsNullOrEmpty(value) && value.Trim().Length > 0; }

        /// <summary>Adds one to the number at the end of value ("A09" gives "A10"); appends "1" when there is none.</summary>
        public static string IncrementString(string value)
        {
            value = value ?? string.Empty;
            int end = value.Length;
            int start = end;
            while (start > 0 && char.IsDigit(value[start - 1])) start--;
            if (start == end) return value + "1";
            string digits = value.Substring(start);
            string next = (decimal.Parse(digits) + 1).ToString().PadLeft(digits.Length, '0');
            return value.Substring(0, start) + next;
        }
    }

    public static class NumberUtils
    {
        public static bool IsNumeric(string value)
        {
            double result;
            return double.TryParse(value, out result);
        }

        public static int HexStringToInteger(string value)
        {
            if (value.StartsWith("0x", StringComparison.OrdinalIgnoreCase)) value = value.Substring(2);
            return Convert.ToInt32(value, 16);
        }
    }

    /// <summary>Property and method access by name.</summary>
    public static class ReflectionUtils
    {
        public static object GetPropertyValue(string name, object target)
        {
            return target.GetType().GetProperty(name).GetValue(target, null);
        }

        /// <summary>Sets the property, converting the value to the property's type (enums by name or number).</summary>
        public static void SetPropertyValue(string name, object target, object value)
        {
            PropertyInfo property = target.GetType().GetProperty(name);
            if (property == null) throw new MissingMemberException(target.GetType().FullName, name);
            Type type = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
            object converted = value;
            if (value != null && !type.IsInstanceOfType(value))
            {
                if (type.IsEnum) converted = Enum.Parse(type, value.ToString(), true);
                else converted = Convert.ChangeType(value, type);
            }
            property.SetValue(target, converted, null);
        }

        public static object InvokeMethod(string name, object target, object[] args)
        {
            return target.GetType().InvokeMember(name, BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance, null, target, args);
        }
    }
}

namespace PSC.Framework.Trace
{
    /// <summary>Appends lines to the log file {app}\log\{Name}.log.</summary>
    public class LogWriter
    {
        private static readonly object Lock = new object();

        public string Name { get; set; }

        public void Write(string message)
        {
            string folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log");
            lock (Lock)
            {
                Directory.CreateDirectory(folder);
                File.AppendAllText(Path.Combine(folder, (Name ?? "trace") + ".log"),
                    DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff ") + message + Environment.NewLine);
            }
        }
    }
}

namespace PSC.Framework.Security.Cryptography
{
    /// <summary>
    /// The program hides its scripts behind this class. No decoder is written for them: every data
    /// file ships as plain XML and is read through the program's own plain branch.
    /// </summary>
    public class RijndaelManager
    {
        public void Encrypt(Stream output, byte[] data, string password)
        {
            throw new NotSupportedException("Encrypted files are not supported; use the .xml files.");
        }

        public void Decrypt(Stream output, byte[] data, string password)
        {
            throw new NotSupportedException("Encrypted files are not supported; use the .xml files.");
        }
    }
}
