// Stand-in for the maker's framework (PSC.Framework.UI.Forms.Control): the modal progress box shown while a
// transfer runs. Written from the program's calls only.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace PSC.Framework.UI.Forms.Control
{
    /// <summary>A small modal box with a message and a progress bar; the owner closes it when the work ends.</summary>
    public class ProgressDialog : Form
    {
        private readonly Label _messageLabel = new Label();
        private readonly ProgressBar _progressBar = new ProgressBar();

        public ProgressDialog()
        {
            SuspendLayout();
            _messageLabel.SetBounds(12, 12, 336, 36);
            _messageLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            _progressBar.SetBounds(12, 52, 336, 20);
            _progressBar.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            Controls.Add(_messageLabel);
            Controls.Add(_progressBar);
            ClientSize = new Size(360, 84);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = Application.ProductName;
            ResumeLayout(false);
        }

        /// <summary>The text above the progress bar.</summary>
        public string Message
        {
            get { return _messageLabel.Text; }
            set { _messageLabel.Text = value; }
        }

        /// <summary>Shows e's percentage, and its UserState as the message when that is a non-empty string. Any thread may call it.</summary>
        public void ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new ProgressChangedEventHandler(ProgressChanged), sender, e);
                return;
            }
            _progressBar.Value = Math.Max(_progressBar.Minimum, Math.Min(_progressBar.Maximum, e.ProgressPercentage));
            string message = e.UserState as string;
            if (!string.IsNullOrEmpty(message)) Message = message;
        }

        /// <summary>Empties the bar for the next ShowDialog.</summary>
        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            _progressBar.Value = _progressBar.Minimum;
            base.OnFormClosed(e);
        }
    }
}
