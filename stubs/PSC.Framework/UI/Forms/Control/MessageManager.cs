// Stand-in for the maker's framework (PSC.Framework.UI.Forms.Control): the message texts of a culture and the
// appliers of control and status bar texts (ControlManager and StatusStripManager are placeholder names: the
// program only reaches them through SplashForm's properties). Written from the program's calls only.
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using PSC.Framework.Globalization.Localizer;

namespace PSC.Framework.UI.Forms.Control
{
    /// <summary>Looks up message texts by number and shows them in a message box.</summary>
    public class MessageManager
    {
        public MessageManager() { }

        internal MessageManager(Form owner) { Owner = owner; }

        /// <summary>The messages: ResourceEntity.Id → Text.</summary>
        public ResourceCollection Resource { get; set; }

        /// <summary>The form that owns the message boxes; its Text is their caption.</summary>
        internal Form Owner { get; set; }

        /// <summary>The text of message id; "" when there is none.</summary>
        public string GetMessage(int id)
        {
            if (Resource != null)
            {
                foreach (ResourceEntity entity in Resource)
                {
                    if (entity.Id == id) return entity.Text ?? string.Empty;
                }
            }
            return string.Empty;
        }

        /// <summary>The text of the message whose number is the enum value.</summary>
        public string GetMessage(Enum id) { return GetMessage(Convert.ToInt32(id)); }

        /// <summary>Shows message id and returns the button the user chose.</summary>
        public DialogResult Show(int id, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            string caption = Owner != null ? Owner.Text : Application.ProductName;
            return MessageBox.Show(Owner, GetMessage(id), caption, buttons, icon);
        }

        public DialogResult Show(Enum id, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return Show(Convert.ToInt32(id), buttons, icon);
        }
    }

    /// <summary>
    /// Puts the texts of Resource on the owner form: entries whose Window is the form's Name, by Control name
    /// (controls, tool strip items; "" = the form's title). A BasicComboBox gets the entry's Items. Entries with
    /// a Row or Column are grid texts, left to the grid.
    /// </summary>
    public class ControlManager
    {
        private readonly Form _owner;

        internal ControlManager(Form owner) { _owner = owner; }

        public ResourceCollection Resource { get; set; }

        public void Load()
        {
            if (Resource == null) return;
            foreach (ResourceEntity entity in Resource)
            {
                if (!string.Equals(entity.Window, _owner.Name, StringComparison.OrdinalIgnoreCase)
                    || !string.IsNullOrEmpty(entity.Row) || !string.IsNullOrEmpty(entity.Column)) continue;
                if (string.IsNullOrEmpty(entity.Control))
                {
                    if (AppliesTo(_owner)) _owner.Text = entity.Text;
                    continue;
                }
                foreach (System.Windows.Forms.Control control in _owner.Controls.Find(entity.Control, true))
                {
                    if (!AppliesTo(control)) continue;
                    BasicComboBox comboBox = control as BasicComboBox;
                    if (comboBox != null && entity.Items.Count > 0) comboBox.SetItems(entity.Items);
                    else control.Text = entity.Text;
                }
                foreach (ToolStrip strip in FindToolStrips(_owner))
                {
                    if (!AppliesTo(strip)) continue;
                    foreach (ToolStripItem item in FindItems(strip.Items, entity.Control)) item.Text = entity.Text;
                }
            }
        }

        /// <summary>Whether Load sets texts on target (a control, or the tool strip of the items).</summary>
        protected virtual bool AppliesTo(System.Windows.Forms.Control target) { return true; }

        /// <summary>The items named name in items and their drop-downs (Mono's Items.Find does not search drop-downs).</summary>
        private static IEnumerable<ToolStripItem> FindItems(ToolStripItemCollection items, string name)
        {
            foreach (ToolStripItem item in items)
            {
                if (string.Equals(item.Name, name, StringComparison.OrdinalIgnoreCase)) yield return item;
                ToolStripDropDownItem dropDownItem = item as ToolStripDropDownItem;
                if (dropDownItem == null || !dropDownItem.HasDropDownItems) continue;
                foreach (ToolStripItem child in FindItems(dropDownItem.DropDownItems, name)) yield return child;
            }
        }

        private static IEnumerable<ToolStrip> FindToolStrips(System.Windows.Forms.Control parent)
        {
            foreach (System.Windows.Forms.Control control in parent.Controls)
            {
                if (control is ToolStrip) yield return (ToolStrip)control;
                foreach (ToolStrip strip in FindToolStrips(control)) yield return strip;
            }
        }
    }

    /// <summary>Puts the texts of Resource on the items of the owner form's status strips.</summary>
    public class StatusStripManager : ControlManager
    {
        internal StatusStripManager(Form owner) : base(owner) { }

        protected override bool AppliesTo(System.Windows.Forms.Control target) { return target is StatusStrip; }
    }
}
