// Stand-in for the maker's framework (PSC.Framework.Globalization.Localizer): the culture file and its
// resources. Written from the program's calls only.
//
// Shape of the culture file (appSetting "Culture", relative to the application folder; read with
// XmlFileSerializer<CultureEntity>). Every attribute may be left out; strings then read as "".
//
// <?xml version="1.0" encoding="utf-8"?>
// <CultureEntity Name="en">                       <!-- Name: the language tag of the Tool > Language menu -->
//   <ControlResource>
//     <!-- A control text: Window = form Name, Control = control or tool strip item Name.
//          Control="" gives the form's title. Row/Column are for grids (NameWinGrid): both empty gives the
//          grid's Text; Column="H0".."Hn" with a Row not starting with "H" gives a column header. -->
//     <Resource Window="DownloadDialog" Control="TargetSystemLabel" Text="System" />
//     <Resource Window="MainWindow" Control="FloorGrid" Text="Floor" />
//     <Resource Window="MainWindow" Control="FloorGrid" Row="" Column="H1" Text="Name" />
//     <!-- The items of a BasicComboBox: Value is an integer, or a name of the enum given by Type. -->
//     <Resource Window="DownloadDialog" Control="TargetSystemComboBox">
//       <Item Type="Midarel.SystemTypes, Midarel" Value="GM" Text="GM" />
//       <Item Value="100" Text="WIFI Controller" />
//     </Resource>
//   </ControlResource>
//   <StatusBarResource>                           <!-- same as ControlResource, for status strip items -->
//     <Resource Window="MainWindow" Control="ToolStripStatusLabel2" Text="Ready" />
//   </StatusBarResource>
//   <MessageResource>                             <!-- Id = message number (MessageID); a line break is &#10; -->
//     <Resource Id="201" Text="Start the download?" />
//   </MessageResource>
// </CultureEntity>
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Xml.Serialization;
using PSC.Framework.Collections;
using PSC.Framework.Serialization;
using PSC.Framework.Util;

namespace PSC.Framework.Globalization.Localizer
{
    /// <summary>The texts of one language: control texts, status bar texts and messages.</summary>
    [Serializable]
    public class CultureEntity
    {
        private static readonly Lazy<CultureEntity> _current = new Lazy<CultureEntity>(Read);

        [XmlAttribute]
        public string Name { get; set; }

        public ResourceCollection ControlResource { get; set; } = new ResourceCollection();

        public ResourceCollection StatusBarResource { get; set; } = new ResourceCollection();

        public ResourceCollection MessageResource { get; set; } = new ResourceCollection();

        /// <summary>The culture file named by appSetting "Culture" (default config\culture.xml), read once; empty when there is none.</summary>
        internal static CultureEntity Current { get { return _current.Value; } }

        private static CultureEntity Read()
        {
            string file = AppUtils.GetAppSetting("Culture");
            if (string.IsNullOrEmpty(file)) file = @"config\culture.xml";
            file = Path.Combine(AppUtils.GetAppPath(), file.Replace('\\', Path.DirectorySeparatorChar));
            return File.Exists(file) ? new XmlFileSerializer<CultureEntity>().Deserialize(file) : new CultureEntity();
        }
    }

    /// <summary>A list of resource entries.</summary>
    [Serializable]
    public class ResourceCollection : GenericCollection<ResourceEntity>
    {
    }

    /// <summary>One text of a control, a grid cell or a message.</summary>
    [Serializable]
    [XmlType("Resource")]
    public class ResourceEntity
    {
        [XmlAttribute]
        public string Window { get; set; } = string.Empty;

        [XmlAttribute]
        public string Control { get; set; } = string.Empty;

        [XmlAttribute]
        public string Row { get; set; } = string.Empty;

        [XmlAttribute]
        public string Column { get; set; } = string.Empty;

        [XmlAttribute]
        public string Text { get; set; } = string.Empty;

        /// <summary>The message number, for MessageResource entries.</summary>
        [XmlAttribute]
        public int Id { get; set; }

        /// <summary>The items of a combo box.</summary>
        [XmlElement("Item")]
        public List<ResourceItem> Items { get; set; } = new List<ResourceItem>();
    }

    /// <summary>An item of a BasicComboBox: a value and its display text.</summary>
    [Serializable]
    [XmlType("Item")]
    public class ResourceItem
    {
        [XmlAttribute]
        public string Text { get; set; } = string.Empty;

        /// <summary>The value as written in the file.</summary>
        [XmlAttribute("Value")]
        public string ValueText { get; set; } = string.Empty;

        /// <summary>Assembly-qualified name of the value's type (an enum, or a type Convert handles); empty for an integer or a string.</summary>
        [XmlAttribute]
        public string Type { get; set; } = string.Empty;

        /// <summary>The value: of Type when given, otherwise an int when ValueText is a number, else the text.</summary>
        [XmlIgnore]
        public object Value
        {
            get
            {
                if (Type.Length > 0)
                {
                    System.Type type = System.Type.GetType(Type, true);
                    return type.IsEnum ? Enum.Parse(type, ValueText, true) : Convert.ChangeType(ValueText, type, CultureInfo.InvariantCulture);
                }
                int number;
                return int.TryParse(ValueText, NumberStyles.Integer, CultureInfo.InvariantCulture, out number) ? (object)number : ValueText;
            }
        }

        public override string ToString() { return Text; }
    }
}
