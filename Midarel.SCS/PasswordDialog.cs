/*
 * Password prompt. OK, or Enter through AcceptButton, always shows the input-error warning, clears
 * the box and keeps the dialog open. Only Cancel or Escape closes it, with DialogResult.Cancel.
 */
namespace Midarel.SCS
{
	using System;
	using System.Windows.Forms;
	using PSC.Framework.UI.Forms.Control;
	
	/// <summary>
	/// PasswordDialog
	/// </summary>
	/// <remarks>
	/// シークレットモードのパスワードを入力します。
	/// プログラムはパスワードを保持しないため、入力されたパスワードは常に拒否します。
	/// </remarks>
	public class PasswordDialog : BaseWindow
	{
		#region フィールド

		private BasicLabel PasswordLabel;
		private BasicTextBox PasswordTextBox;
		private BasicButton OkActionButton;
		private BasicButton CancelActionButton;
		#endregion
		
		/// <summary>
		/// PasswordDialogのコンストラクタです。
		/// </summary>
		public PasswordDialog()
		{
			InitializeComponent();
		}
		
		/// <summary>
		/// OKボタンクリック時。
		/// </summary>
		private void OkActionButton_Click(object sender, EventArgs e)
		{
			// 入力エラーのデータがあります。
			MessageManager.Show(MessageID.M012, MessageBoxButtons.OK, MessageBoxIcon.Warning);
			// OkActionButton has no DialogResult, so the dialog stays open, and the box is emptied
			// and refocused for a new try.
			PasswordTextBox.Text = string.Empty;
			PasswordTextBox.Focus();
		}
		
		#region Windows Forms Designer generated code
		private void InitializeComponent()
		{
			this.PasswordLabel = new BasicLabel();
			this.PasswordTextBox = new BasicTextBox();
			this.OkActionButton = new BasicButton();
			this.CancelActionButton = new BasicButton();
			this.SuspendLayout();
			// 
			// PasswordLabel
			// 
			this.PasswordLabel.AutoSize = true;
			this.PasswordLabel.Location = new System.Drawing.Point(12, 15);
			this.PasswordLabel.Name = "PasswordLabel";
			this.PasswordLabel.Text = "パスワード";
			// 
			// PasswordTextBox
			// 
			this.PasswordTextBox.Location = new System.Drawing.Point(90, 12);
			this.PasswordTextBox.Name = "PasswordTextBox";
			this.PasswordTextBox.Size = new System.Drawing.Size(180, 19);
			this.PasswordTextBox.TabIndex = 0;
			this.PasswordTextBox.UseSystemPasswordChar = true;
			// 
			// OkActionButton
			// 
			this.OkActionButton.Location = new System.Drawing.Point(114, 45);
			this.OkActionButton.Name = "OkActionButton";
			this.OkActionButton.Size = new System.Drawing.Size(75, 23);
			this.OkActionButton.TabIndex = 1;
			this.OkActionButton.Text = "OK";
			this.OkActionButton.Click += new System.EventHandler(this.OkActionButton_Click);
			// 
			// CancelActionButton
			// 
			this.CancelActionButton.DialogResult = DialogResult.Cancel;
			this.CancelActionButton.Location = new System.Drawing.Point(195, 45);
			this.CancelActionButton.Name = "CancelActionButton";
			this.CancelActionButton.Size = new System.Drawing.Size(75, 23);
			this.CancelActionButton.TabIndex = 2;
			this.CancelActionButton.Text = "キャンセル";
			// 
			// PasswordDialog
			// 
			this.AcceptButton = this.OkActionButton;
			this.CancelButton = this.CancelActionButton;
			this.ClientSize = new System.Drawing.Size(284, 80);
			this.Controls.Add(this.PasswordLabel);
			this.Controls.Add(this.PasswordTextBox);
			this.Controls.Add(this.OkActionButton);
			this.Controls.Add(this.CancelActionButton);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PasswordDialog";
			this.ShowInTaskbar = false;
			this.Text = "PasswordDialog";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
