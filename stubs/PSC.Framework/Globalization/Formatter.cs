// Stand-in for the maker's framework (PSC.Framework.Globalization.Formatter): the display format of the
// Basic* controls. Written from the program's calls only.
using System;
using System.Globalization;

namespace PSC.Framework.Globalization.Formatter
{
    /// <summary>Turns a value into display text by a format pattern.</summary>
    [Serializable]
    public class CustomFormatter
    {
        /// <summary>A composite format ("{0:N0} kW") or a format string of the value ("N0"); empty shows the value as it is.</summary>
        public string FormatPattern { get; set; } = string.Empty;

        /// <summary>The value formatted by FormatPattern; "" for null.</summary>
        public string Format(object value)
        {
            if (value == null) return string.Empty;
            if (string.IsNullOrEmpty(FormatPattern)) return Convert.ToString(value, CultureInfo.CurrentCulture);
            if (FormatPattern.Contains("{0")) return string.Format(CultureInfo.CurrentCulture, FormatPattern, value);
            IFormattable formattable = value as IFormattable;
            return formattable != null ? formattable.ToString(FormatPattern, CultureInfo.CurrentCulture) : value.ToString();
        }
    }
}
