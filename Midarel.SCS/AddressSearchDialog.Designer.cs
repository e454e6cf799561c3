namespace Midarel.SCS
{
    partial class AddressSearchDialog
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
            PSC.Framework.Globalization.Formatter.CustomFormatter customFormatter2 = new PSC.Framework.Globalization.Formatter.CustomFormatter();
            this.DeviceSearchButton = new PSC.Framework.UI.Forms.Control.BasicButton();
            this.IpAddressLabel = new PSC.Framework.UI.Forms.Control.BasicLabel();
            this.MessageLable = new PSC.Framework.UI.Forms.Control.BasicLabel();
            this.CloseButton = new PSC.Framework.UI.Forms.Control.BasicButton();
            this.DeviceSearchBackgroundWorker = new System.ComponentModel.BackgroundWorker();
            this.ResultListView = new System.Windows.Forms.ListView();
            this.SuspendLayout();
            // 
            // DeviceSearchButton
            // 
            this.DeviceSearchButton.Location = new System.Drawing.Point(12, 52);
            this.DeviceSearchButton.Name = "DeviceSearchButton";
            this.DeviceSearchButton.Size = new System.Drawing.Size(108, 35);
            this.DeviceSearchButton.TabIndex = 10;
            this.DeviceSearchButton.Text = "device search";
            this.DeviceSearchButton.UseVisualStyleBackColor = true;
            this.DeviceSearchButton.Click += new System.EventHandler(this.DeviceSearchButton_Click);
            // 
            // IpAddressLabel
            // 
            this.IpAddressLabel.AutoSize = true;
            customFormatter1.FormatPattern = "";
            this.IpAddressLabel.CustomFormatter = customFormatter1;
            this.IpAddressLabel.Location = new System.Drawing.Point(135, 52);
            this.IpAddressLabel.Name = "IpAddressLabel";
            this.IpAddressLabel.Size = new System.Drawing.Size(58, 12);
            this.IpAddressLabel.TabIndex = 8;
            this.IpAddressLabel.Text = "ip address";
            this.IpAddressLabel.Value = "ip address";
            // 
            // MessageLable
            // 
            this.MessageLable.AutoSize = true;
            customFormatter2.FormatPattern = "";
            this.MessageLable.CustomFormatter = customFormatter2;
            this.MessageLable.Location = new System.Drawing.Point(12, 9);
            this.MessageLable.Name = "MessageLable";
            this.MessageLable.Size = new System.Drawing.Size(83, 12);
            this.MessageLable.TabIndex = 11;
            this.MessageLable.Text = "address search";
            this.MessageLable.Value = "address search";
            // 
            // CloseButton
            // 
            this.CloseButton.Location = new System.Drawing.Point(12, 155);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(108, 35);
            this.CloseButton.TabIndex = 12;
            this.CloseButton.Text = "close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
            // 
            // DeviceSearchBackgroundWorker
            // 
            this.DeviceSearchBackgroundWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.DeviceSearchBackgroundWorker_DoWork);
            this.DeviceSearchBackgroundWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.DeviceSearchBackgroundWorker_ProgressChanged);
            this.DeviceSearchBackgroundWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.DeviceSearchBackgroundWorker_RunWorkerCompleted);
            // 
            // ResultListView
            // 
            this.ResultListView.HideSelection = false;
            this.ResultListView.LabelWrap = false;
            this.ResultListView.Location = new System.Drawing.Point(137, 73);
            this.ResultListView.MultiSelect = false;
            this.ResultListView.Name = "ResultListView";
            this.ResultListView.Size = new System.Drawing.Size(235, 117);
            this.ResultListView.TabIndex = 13;
            this.ResultListView.UseCompatibleStateImageBehavior = false;
            this.ResultListView.View = System.Windows.Forms.View.List;
            this.ResultListView.DoubleClick += new System.EventHandler(this.ResultListView_DoubleClick);
            // 
            // AddressSearchDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.ClientSize = new System.Drawing.Size(384, 202);
            this.Controls.Add(this.ResultListView);
            this.Controls.Add(this.CloseButton);
            this.Controls.Add(this.MessageLable);
            this.Controls.Add(this.DeviceSearchButton);
            this.Controls.Add(this.IpAddressLabel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AddressSearchDialog";
            this.SavePosition = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private PSC.Framework.UI.Forms.Control.BasicButton DeviceSearchButton;
        private PSC.Framework.UI.Forms.Control.BasicLabel IpAddressLabel;
        private PSC.Framework.UI.Forms.Control.BasicLabel MessageLable;
        private PSC.Framework.UI.Forms.Control.BasicButton CloseButton;
        private System.ComponentModel.BackgroundWorker DeviceSearchBackgroundWorker;
        private System.Windows.Forms.ListView ResultListView;
    }
}
