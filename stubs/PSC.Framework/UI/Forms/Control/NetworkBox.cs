// Stand-in for the maker's framework (PSC.Framework.UI.Forms.Control): the IPv4 address input box.
// Written from the program's calls only.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PSC.Framework.UI.Forms.Control
{
    /// <summary>
    /// An IPv4 address box: four fields of 0-255 between dots. Text is "a.b.c.d" (empty fields give "..."). A dot
    /// or a third digit moves to the next field, Backspace in an empty field to the previous one.
    /// </summary>
    public class NetworkBox : UserControl
    {
        // Created before the base constructor runs, which may already use Text.
        private readonly TextBox[] _fields = { new TextBox(), new TextBox(), new TextBox(), new TextBox() };
        private bool _allowInternalTab = true;
        private bool _autoHeight = true;

        public NetworkBox()
        {
            SuspendLayout();
            for (int i = 0; i < _fields.Length; i++)
            {
                TextBox field = _fields[i];
                field.BorderStyle = BorderStyle.None;
                field.MaxLength = 3;
                field.TextAlign = HorizontalAlignment.Center;
                field.TabIndex = i;
                field.KeyPress += Field_KeyPress;
                field.KeyDown += Field_KeyDown;
                field.TextChanged += Field_TextChanged;
                Controls.Add(field);
            }
            BackColor = SystemColors.Window;
            BorderStyle = BorderStyle.Fixed3D;
            AllowInternalTab = true;
            ResumeLayout(false);
        }

        /// <summary>The address, "a.b.c.d"; setting it splits the value on dots into the four fields.</summary>
        [Browsable(true), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public override string Text
        {
            get { return string.Join(".", Array.ConvertAll(_fields, field => field.Text)); }
            set
            {
                string[] parts = (value ?? string.Empty).Split('.');
                for (int i = 0; i < _fields.Length; i++) _fields[i].Text = i < parts.Length ? parts[i].Trim() : string.Empty;
            }
        }

        /// <summary>Whether Tab moves between the four fields before it leaves the box.</summary>
        public bool AllowInternalTab
        {
            get { return _allowInternalTab; }
            set
            {
                _allowInternalTab = value;
                for (int i = 1; i < _fields.Length; i++) _fields[i].TabStop = value;
            }
        }

        /// <summary>Whether the height follows the font, as a one-line text box does.</summary>
        public bool AutoHeight
        {
            get { return _autoHeight; }
            set
            {
                _autoHeight = value;
                if (value) Height = PreferredFieldHeight;
            }
        }

        public bool ReadOnly
        {
            get { return _fields[0].ReadOnly; }
            set { foreach (TextBox field in _fields) field.ReadOnly = value; }
        }

        private int PreferredFieldHeight
        {
            get
            {
                int border = BorderStyle == BorderStyle.Fixed3D ? 4 : BorderStyle == BorderStyle.FixedSingle ? 2 : 0;
                return FontHeight + 3 + border;
            }
        }

        private int DotWidth { get { return TextRenderer.MeasureText(".", Font).Width; } }

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            if (_autoHeight) height = PreferredFieldHeight;
            base.SetBoundsCore(x, y, width, height, specified);
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            if (_autoHeight) Height = PreferredFieldHeight;
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int dot = DotWidth;
            int width = Math.Max(0, (ClientSize.Width - dot * 3) / 4);
            int height = _fields[0].PreferredHeight;
            int top = Math.Max(0, (ClientSize.Height - height) / 2);
            for (int i = 0; i < _fields.Length; i++) _fields[i].SetBounds(i * (width + dot), top, width, height);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            for (int i = 0; i < _fields.Length - 1; i++)
            {
                Rectangle cell = new Rectangle(_fields[i].Right, _fields[i].Top, DotWidth, _fields[i].Height);
                TextRenderer.DrawText(e.Graphics, ".", Font, cell, Enabled ? ForeColor : SystemColors.GrayText);
            }
        }

        /// <summary>Tab goes to the next field when AllowInternalTab and there is one, otherwise to the control after the box.</summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if ((keyData & ~Keys.Shift) != Keys.Tab) return base.ProcessDialogKey(keyData);
            bool forward = (keyData & Keys.Shift) == 0;
            int next = Array.FindIndex(_fields, field => field.Focused) + (forward ? 1 : -1);
            if (_allowInternalTab && next >= 0 && next < _fields.Length) MoveTo(next, 0);
            else if (Parent != null) Parent.SelectNextControl(this, forward, true, true, true);
            return true;
        }

        private void Field_KeyPress(object sender, KeyPressEventArgs e)
        {
            TextBox field = (TextBox)sender;
            if (e.KeyChar == '.' || e.KeyChar == ' ')
            {
                if (field.TextLength > 0) MoveTo(Array.IndexOf(_fields, field) + 1, 0);
                e.Handled = true;
            }
            else if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        private void Field_KeyDown(object sender, KeyEventArgs e)
        {
            TextBox field = (TextBox)sender;
            int index = Array.IndexOf(_fields, field);
            // Mono's TextBox puts the caret one past the text on a click at the exact right edge of the text; its own
            // Backspace there throws. The caret goes back to the end before the key is handled.
            if (field.SelectionStart > field.TextLength) field.Select(field.TextLength, 0);
            if (e.KeyCode == Keys.Back && field.SelectionStart == 0 && field.SelectionLength == 0
                || e.KeyCode == Keys.Left && field.SelectionStart == 0)
            {
                MoveTo(index - 1, -1);
            }
            else if (e.KeyCode == Keys.Right && field.SelectionStart == field.TextLength)
            {
                MoveTo(index + 1, 0);
            }
        }

        private void Field_TextChanged(object sender, EventArgs e)
        {
            TextBox field = (TextBox)sender;
            int value;
            if (int.TryParse(field.Text, out value) && value > 255)
            {
                field.Text = "255";
                field.Select(field.TextLength, 0);
            }
            if (field.Focused && field.TextLength == field.MaxLength && field.SelectionStart == field.TextLength)
            {
                MoveTo(Array.IndexOf(_fields, field) + 1, 0);
            }
            OnTextChanged(EventArgs.Empty);
        }

        /// <summary>Focuses field index (if there is one) with the caret at position (-1 = the end).</summary>
        private void MoveTo(int index, int position)
        {
            if (index < 0 || index >= _fields.Length) return;
            TextBox field = _fields[index];
            field.Focus();
            field.Select(position < 0 ? field.TextLength : position, position < 0 ? 0 : field.TextLength);
        }
    }
}
