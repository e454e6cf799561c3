namespace Midarel.SCS
{
    partial class DebugWindow
    {
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            PSC.Framework.Globalization.Formatter.CustomFormatter customFormatter1 = new PSC.Framework.Globalization.Formatter.CustomFormatter();
            this.DebugTextBox = new PSC.Framework.UI.Forms.Control.BasicTextBox();
            this.SuspendLayout();
            // 
            // DebugTextBox
            // 
            customFormatter1.FormatPattern = "";
            this.DebugTextBox.CustomFormatter = customFormatter1;
            this.DebugTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DebugTextBox.Location = new System.Drawing.Point(0, 0);
            this.DebugTextBox.MaxLength = 0;
            this.DebugTextBox.Multiline = true;
            this.DebugTextBox.Name = "DebugTextBox";
            this.DebugTextBox.ReadOnly = true;
            this.DebugTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.DebugTextBox.Size = new System.Drawing.Size(522, 273);
            this.DebugTextBox.TabIndex = 0;
            this.DebugTextBox.WordWrap = false;
            // 
            // DebugWindow
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(522, 273);
            this.CloseBox = false;
            this.Controls.Add(this.DebugTextBox);
            this.Name = "DebugWindow";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal PSC.Framework.UI.Forms.Control.BasicTextBox DebugTextBox;
    }
}
