// Stand-in for the maker's framework (PSC.Framework.UI.Forms.Control): the plain controls that the program's
// forms are built of. Written from the program's calls only.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using PSC.Framework.Globalization.Formatter;
using PSC.Framework.Globalization.Localizer;

namespace PSC.Framework.UI.Forms.Control
{
    public class BasicButton : Button
    {
    }

    /// <summary>A label that shows Value formatted by CustomFormatter.</summary>
    public class BasicLabel : Label
    {
        private object _value;

        public CustomFormatter CustomFormatter { get; set; } = new CustomFormatter();

        /// <summary>The value shown; setting it sets Text.</summary>
        public object Value
        {
            get { return _value; }
            set
            {
                _value = value;
                Text = (CustomFormatter ?? new CustomFormatter()).Format(value);
            }
        }
    }

    /// <summary>A text box that falls back to DefaultValue, formatted by CustomFormatter, when it is left empty.</summary>
    public class BasicTextBox : TextBox
    {
        public CustomFormatter CustomFormatter { get; set; } = new CustomFormatter();

        public object DefaultValue { get; set; }

        protected override void OnValidating(CancelEventArgs e)
        {
            if (TextLength == 0 && DefaultValue != null) Text = (CustomFormatter ?? new CustomFormatter()).Format(DefaultValue);
            base.OnValidating(e);
        }
    }

    /// <summary>A combo box whose items come from the culture file as ResourceItem (SelectedValue = ResourceItem.Value).</summary>
    public class BasicComboBox : ComboBox
    {
        internal void SetItems(IEnumerable<ResourceItem> items)
        {
            DataSource = null;
            DisplayMember = "Text";
            ValueMember = "Value";
            DataSource = new List<ResourceItem>(items);
        }
    }

    public class BasicStatusBar : StatusStrip
    {
    }
}
