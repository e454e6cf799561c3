/*
 * Shows a dialog that downloads settings data from a chosen system and model at an entered IP
 * address into a chosen folder. Initialize restores the previous selection from Parameter and only
 * then wires the combo box handlers. ChangeButtonEnabled re-checks which buttons are usable after
 * each input change. The Download button confirms, then Execute starts an OperationController
 * download into a temp folder and blocks on a modal progress dialog. DownloadStatusChanged closes
 * that dialog, then on success reads the settings, copies the folder, writes an information file
 * and records the selection for next time.
 */
namespace Midarel.SCS
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.IO;
	using System.Net;
	using PSC.Framework.Util;
	using PSC.Framework.Globalization.Formatter;
	using PSC.Framework.Globalization.Localizer;
	using PSC.Framework.Net.Scripts;
	using PSC.Framework.UI.Forms.Control;
	using Midarel.SCS.Entity;
	using Midarel.SCS.Manager;
	using Midarel.Controller;
	using Midarel.SCS.Controller;
	
	/// <summary>
	/// DownloadDialog
	/// </summary>
	public class DownloadDialog : BaseWindow
	{
		#region フィールド

		private System.ComponentModel.IContainer components;
		private ToolStripContainer ToolStripContainer1;
		private BasicButton DownloadBrowseButton;
		private BasicComboBox TargetSystemComboBox;
		private BasicLabel DownloadFolderLabel;
		private BasicButton DownloadActionButton;
		private BasicLabel IpAddressLabel;
		private BasicLabel TargetSystemLabel;
		private BasicButton CancelActionButton;
		private NetworkBox IpAddressNetworkBox;
		private BasicTextBox DownloadFolderTextBox;
		private BasicButton PingExcuteButton;
		private BasicComboBox TargetModelComboBox;
		private BasicLabel TargetModelLabel;
		private BasicButton AddressSearchButton;
		private InformationEntity _information;
		private Midarel.Entity.Settings _settings;
		private ProgressDialog _progress;
		/// <summary>
		/// Holds -1 until a system is picked in the combo box or restored from Parameter in
		/// Initialize; it feeds model lookup, the BMS default address and the saved information.
		/// </summary>
		private SystemTypes _systemType = (SystemTypes)(-1);
		private DebugWindow _debug;
		/// <summary>
		/// Set by Execute and read again by DownloadStatusChanged, which loads settings from it and
		/// copies it into the chosen folder.
		/// </summary>
		private string _tempPath;
		#endregion
		
		/// <summary>
		/// DownloadDialogのコンストラクタです。
		/// </summary>
		public DownloadDialog()
		{
			//
			// The InitializeComponent() call is required for Windows Forms designer support.
			//
			InitializeComponent();
		}
		
		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		/// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
		protected override void Dispose(bool disposing)
		{
			// Base disposal sits in finally so it still runs if disposing the component container
			// throws.
			try
			{
				if(disposing)
				{
					if(components != null)
					{
						components.Dispose();
					}
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
		
		#region Windows Form Designer generated code
		
		/// <summary>
		/// The two combo boxes' SelectedIndexChanged handlers are not wired here; Initialize
		/// attaches them after restoring the last selection.
		/// </summary>
		private void InitializeComponent()
		{
			CustomFormatter customFormatter1 = new CustomFormatter();
			CustomFormatter customFormatter2 = new CustomFormatter();
			CustomFormatter customFormatter3 = new CustomFormatter();
			CustomFormatter customFormatter4 = new CustomFormatter();
			CustomFormatter customFormatter5 = new CustomFormatter();
			this.ToolStripContainer1 = new ToolStripContainer();
			this.AddressSearchButton = new BasicButton();
			this.TargetModelComboBox = new BasicComboBox();
			this.TargetModelLabel = new BasicLabel();
			this.PingExcuteButton = new BasicButton();
			this.DownloadFolderTextBox = new BasicTextBox();
			this.IpAddressNetworkBox = new NetworkBox();
			this.CancelActionButton = new BasicButton();
			this.DownloadBrowseButton = new BasicButton();
			this.TargetSystemComboBox = new BasicComboBox();
			this.DownloadFolderLabel = new BasicLabel();
			this.DownloadActionButton = new BasicButton();
			this.IpAddressLabel = new BasicLabel();
			this.TargetSystemLabel = new BasicLabel();
			this.ToolStripContainer1.ContentPanel.SuspendLayout();
			this.ToolStripContainer1.SuspendLayout();
			this.SuspendLayout();
			// 
			// ToolStripContainer1
			// 
			this.ToolStripContainer1.BottomToolStripPanelVisible = false;
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.AddressSearchButton);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetModelComboBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetModelLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.PingExcuteButton);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.DownloadFolderTextBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.IpAddressNetworkBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.CancelActionButton);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.DownloadBrowseButton);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetSystemComboBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.DownloadFolderLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.DownloadActionButton);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.IpAddressLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetSystemLabel);
			this.ToolStripContainer1.ContentPanel.Size = new System.Drawing.Size(632, 165);
			this.ToolStripContainer1.Dock = DockStyle.Fill;
			this.ToolStripContainer1.LeftToolStripPanelVisible = false;
			this.ToolStripContainer1.Location = new System.Drawing.Point(0, 0);
			this.ToolStripContainer1.Name = "ToolStripContainer1";
			this.ToolStripContainer1.RightToolStripPanelVisible = false;
			this.ToolStripContainer1.Size = new System.Drawing.Size(632, 165);
			this.ToolStripContainer1.TabIndex = 0;
			this.ToolStripContainer1.Text = "ToolStripContainer1";
			this.ToolStripContainer1.TopToolStripPanelVisible = false;
			// 
			// AddressSearchButton
			// 
			this.AddressSearchButton.Location = new System.Drawing.Point(382, 58);
			this.AddressSearchButton.Name = "AddressSearchButton";
			this.AddressSearchButton.Size = new System.Drawing.Size(150, 26);
			this.AddressSearchButton.TabIndex = 7;
			this.AddressSearchButton.Text = "address search";
			this.AddressSearchButton.Click += new EventHandler(this.AddressSearchButton_Click);
			// 
			// TargetModelComboBox
			// 
			this.TargetModelComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.TargetModelComboBox.Location = new System.Drawing.Point(156, 33);
			this.TargetModelComboBox.MaxLength = 128;
			this.TargetModelComboBox.Name = "TargetModelComboBox";
			this.TargetModelComboBox.Size = new System.Drawing.Size(218, 20);
			this.TargetModelComboBox.TabIndex = 3;
			// 
			// TargetModelLabel
			// 
			this.TargetModelLabel.AutoSize = true;
			customFormatter1.FormatPattern = "";
			this.TargetModelLabel.CustomFormatter = customFormatter1;
			this.TargetModelLabel.Location = new System.Drawing.Point(12, 37);
			this.TargetModelLabel.Name = "TargetModelLabel";
			this.TargetModelLabel.Size = new System.Drawing.Size(66, 12);
			this.TargetModelLabel.TabIndex = 2;
			this.TargetModelLabel.Text = "model name";
			this.TargetModelLabel.Value = "model name";
			// 
			// PingExcuteButton
			// 
			this.PingExcuteButton.Location = new System.Drawing.Point(290, 58);
			this.PingExcuteButton.Name = "PingExcuteButton";
			this.PingExcuteButton.Size = new System.Drawing.Size(84, 26);
			this.PingExcuteButton.TabIndex = 6;
			this.PingExcuteButton.Text = "PING";
			this.PingExcuteButton.Click += new EventHandler(this.PingExcuteButton_Click);
			// 
			// DownloadFolderTextBox
			// 
			this.DownloadFolderTextBox.BackColor = System.Drawing.SystemColors.Window;
			customFormatter2.FormatPattern = "";
			this.DownloadFolderTextBox.CustomFormatter = customFormatter2;
			this.DownloadFolderTextBox.DefaultValue = "";
			this.DownloadFolderTextBox.Location = new System.Drawing.Point(156, 90);
			this.DownloadFolderTextBox.Name = "DownloadFolderTextBox";
			this.DownloadFolderTextBox.ReadOnly = true;
			this.DownloadFolderTextBox.Size = new System.Drawing.Size(364, 19);
			this.DownloadFolderTextBox.TabIndex = 9;
			this.DownloadFolderTextBox.TabStop = false;
			// 
			// IpAddressNetworkBox
			// 
			this.IpAddressNetworkBox.AllowInternalTab = false;
			this.IpAddressNetworkBox.AutoHeight = true;
			this.IpAddressNetworkBox.BackColor = System.Drawing.SystemColors.Window;
			this.IpAddressNetworkBox.BorderStyle = BorderStyle.Fixed3D;
			this.IpAddressNetworkBox.Cursor = Cursors.IBeam;
			this.IpAddressNetworkBox.Location = new System.Drawing.Point(156, 62);
			this.IpAddressNetworkBox.MinimumSize = new System.Drawing.Size(90, 19);
			this.IpAddressNetworkBox.Name = "IpAddressNetworkBox";
			this.IpAddressNetworkBox.ReadOnly = false;
			this.IpAddressNetworkBox.Size = new System.Drawing.Size(124, 19);
			this.IpAddressNetworkBox.TabIndex = 5;
			this.IpAddressNetworkBox.Text = "...";
			this.IpAddressNetworkBox.Validated += new EventHandler(this.IpAddressNetworkBox_Validated);
			// 
			// CancelActionButton
			// 
			this.CancelActionButton.DialogResult = DialogResult.Cancel;
			this.CancelActionButton.Location = new System.Drawing.Point(530, 127);
			this.CancelActionButton.Name = "CancelActionButton";
			this.CancelActionButton.Size = new System.Drawing.Size(90, 26);
			this.CancelActionButton.TabIndex = 12;
			this.CancelActionButton.Text = "Cancel";
			// 
			// DownloadBrowseButton
			// 
			this.DownloadBrowseButton.Location = new System.Drawing.Point(530, 86);
			this.DownloadBrowseButton.Name = "DownloadBrowseButton";
			this.DownloadBrowseButton.Size = new System.Drawing.Size(90, 26);
			this.DownloadBrowseButton.TabIndex = 10;
			this.DownloadBrowseButton.Text = "Browse";
			this.DownloadBrowseButton.Click += new EventHandler(this.DownloadBrowseButton_Click);
			// 
			// TargetSystemComboBox
			// 
			this.TargetSystemComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.TargetSystemComboBox.Location = new System.Drawing.Point(156, 5);
			this.TargetSystemComboBox.MaxLength = 128;
			this.TargetSystemComboBox.Name = "TargetSystemComboBox";
			this.TargetSystemComboBox.Size = new System.Drawing.Size(218, 20);
			this.TargetSystemComboBox.TabIndex = 1;
			// 
			// DownloadFolderLabel
			// 
			this.DownloadFolderLabel.AutoSize = true;
			customFormatter3.FormatPattern = "";
			this.DownloadFolderLabel.CustomFormatter = customFormatter3;
			this.DownloadFolderLabel.Location = new System.Drawing.Point(12, 93);
			this.DownloadFolderLabel.Name = "DownloadFolderLabel";
			this.DownloadFolderLabel.Size = new System.Drawing.Size(84, 12);
			this.DownloadFolderLabel.TabIndex = 8;
			this.DownloadFolderLabel.Text = "Dwnload Folder";
			this.DownloadFolderLabel.Value = "Dwnload Folder";
			// 
			// DownloadActionButton
			// 
			this.DownloadActionButton.Location = new System.Drawing.Point(430, 127);
			this.DownloadActionButton.Name = "DownloadActionButton";
			this.DownloadActionButton.Size = new System.Drawing.Size(90, 26);
			this.DownloadActionButton.TabIndex = 11;
			this.DownloadActionButton.Text = "Download";
			this.DownloadActionButton.Click += new EventHandler(this.DownloadActionButton_Click);
			// 
			// IpAddressLabel
			// 
			this.IpAddressLabel.AutoSize = true;
			customFormatter4.FormatPattern = "";
			this.IpAddressLabel.CustomFormatter = customFormatter4;
			this.IpAddressLabel.Location = new System.Drawing.Point(12, 65);
			this.IpAddressLabel.Name = "IpAddressLabel";
			this.IpAddressLabel.Size = new System.Drawing.Size(61, 12);
			this.IpAddressLabel.TabIndex = 4;
			this.IpAddressLabel.Text = "IP Address";
			this.IpAddressLabel.Value = "IP Address";
			// 
			// TargetSystemLabel
			// 
			this.TargetSystemLabel.AutoSize = true;
			customFormatter5.FormatPattern = "";
			this.TargetSystemLabel.CustomFormatter = customFormatter5;
			this.TargetSystemLabel.Location = new System.Drawing.Point(12, 9);
			this.TargetSystemLabel.Name = "TargetSystemLabel";
			this.TargetSystemLabel.Size = new System.Drawing.Size(43, 12);
			this.TargetSystemLabel.TabIndex = 0;
			this.TargetSystemLabel.Text = "System";
			this.TargetSystemLabel.Value = "System";
			// 
			// DownloadDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.CancelButton = this.CancelActionButton;
			this.ClientSize = new System.Drawing.Size(632, 165);
			this.Controls.Add(this.ToolStripContainer1);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DownloadDialog";
			this.SavePosition = false;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "DownloadDialog";
			this.ToolStripContainer1.ContentPanel.ResumeLayout(false);
			this.ToolStripContainer1.ContentPanel.PerformLayout();
			this.ToolStripContainer1.ResumeLayout(false);
			this.ToolStripContainer1.PerformLayout();
			this.ResumeLayout(false);
		}
		
		#endregion
		
		#region プロパティ
		
		/// <summary>
		/// スケジュール
		/// </summary>
		public InformationEntity Information
		{
			get
			{
				// Stays null until a download succeeds; DownloadStatusChanged fills it before
				// closing the dialog with OK.
				return _information;
			}
		}
		
		/// <summary>
		/// 環境設定
		/// </summary>
		public Midarel.Entity.Settings Settings
		{
			get
			{
				// Read from the downloaded temp folder on success; null before that.
				return _settings;
			}
		}
		
		/// <summary>
		/// デバッグウインドウ
		/// </summary>
		public DebugWindow Debug
		{
			get
			{
				return _debug;
			}
			// Must be set before a download in secret mode, because Execute hooks its
			// ActionExecution handler.
			set
			{
				_debug = value;
			}
		}
		
		#endregion
		
		#region ユーザ イベント ハンドラ
		
		/// <summary>
		/// TargetSystemComboBox
		/// </summary>
		/// <remarks>
		/// [機能]
		/// 接続ターゲットシステム選択。
		/// </remarks>
		private void TargetSystemComboBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				// Rebinding the model list in ChangeModelName can change the model selection and
				// so run the model handler too.
				_systemType = (SystemTypes)TargetSystemComboBox.SelectedValue;
				ChangeModelName();
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// TargetModelComboBoxのインデックスが変わった時を扱うイベント処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void TargetModelComboBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				// Returns without updating buttons when the selection is not a model, such as
				// while the list is being rebound.
				if(!(TargetModelComboBox.SelectedValue is CorrespondenceModel))
				{
					return;
				}
				
				
				CorrespondenceModel currentModel = (CorrespondenceModel)TargetModelComboBox.SelectedValue;
				Midarel.Manager.BmsManager bmsManager = new Midarel.Manager.BmsManager();
				// The BMS entry for this system and server type supplies a default address, which
				// overwrites whatever the user had typed.
				Midarel.Entity.BmsEntity bms = bmsManager.GetBmsEntity(_systemType, currentModel.TargetServerType);
				if(bms != null)
				{
					IpAddressNetworkBox.Text = bms.DefaultIpAddress;
				}
				
				ChangeButtonEnabled();
                
            }
			catch(Exception ex)
			{
				ShowException(ex);
			}
        }
        
		/// <summary>
		/// IpAddressNetworkBox
		/// </summary>
		/// <remarks>
		/// [機能]
		/// IP アドレス入力時。
		/// </remarks>
		private void IpAddressNetworkBox_Validated(object sender, EventArgs e)
		{
			try
			{
				ChangeButtonEnabled();
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// DownloadBrowseButton
		/// </summary>
		/// <remarks>
		/// [機能]
		/// ダウンロードフォルダ参照を押した時。
		/// </remarks>
		private void DownloadBrowseButton_Click(object sender, EventArgs e)
		{
			try
			{
				using(FolderBrowserDialog folderBrowser = new FolderBrowserDialog())
				{
					// The browser opens at the folder already chosen; the button state is
					// re-checked even when the user cancels.
					folderBrowser.SelectedPath = DownloadFolderTextBox.Text;
					
					if(folderBrowser.ShowDialog(this) == DialogResult.OK)
					{
						DownloadFolderTextBox.Text = folderBrowser.SelectedPath;
					}
				}
				
				ChangeButtonEnabled();
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// PingExcuteButton
		/// </summary>
		/// <remarks>
		/// [機能]
		/// PING実行を押した時。
		/// </remarks>
		private void PingExcuteButton_Click(object sender, EventArgs e)
		{
			try
			{
				// The whole form is disabled so no other action can start while the ping runs on
				// the worker with the current address text.
				Enabled = false;
				PingBackgroundWorker.RunWorkerAsync(IpAddressNetworkBox.Text);
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// AddressSearchButton
		/// </summary>
		/// <remarks>
		/// [機能]
		/// 入力サポートを押した時
		/// </remarks>
		private void AddressSearchButton_Click(object sender, EventArgs e)
		{
			try
			{
				using(AddressSearchDialog f = new AddressSearchDialog())
				{
					f.Parameter = this.Parameter;
					f.ShowDialog(this);
					// Only a non-empty pick replaces the address; closing the search dialog
					// without a choice keeps the current one.
					if(!string.IsNullOrEmpty(f.SelectedIpAddress))
					{
						IpAddressNetworkBox.Text = f.SelectedIpAddress;
						ChangeButtonEnabled();
					}
				}
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// DownloadActionButton
		/// </summary>
		/// <remarks>
		/// [機能]
		/// ダウンロード実行を押した時。
		/// </remarks>
		private void DownloadActionButton_Click(object sender, EventArgs e)
		{
			try
			{
				// ダウンロードを実行しますか
				if(MessageManager.Show(MessageID.M201, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
				{
					return;
				}
				
				// ダウンロードフォルダにファイルがある場合、メッセージを表示する。
				if(File.Exists(Path.Combine(DownloadFolderTextBox.Text, AppUtils.GetAppSetting("Information"))))
				{
					if(MessageManager.Show(MessageID.M205, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
					{
						return;
					}
				}
				
				Execute();
			}
			catch(ApplicationException ex)
			{
				ShowApplicationException(ex);
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		#endregion
		
		#region ユーザ メソッド
		
		/// <summary>
		/// DownloadStatusChanged
		/// </summary>
		/// <remarks>
		/// [機能]
		/// ダウンロードステータス変わった時。
		/// </remarks>
		private void DownloadStatusChanged(object sender, StatusChangedEventArgs e)
		{
			try
			{
				// Other event types fall through the switch and leave the progress dialog open.
				EventType eventType = (EventType)e.EventType;
				switch(eventType)
				{
						// ドキュメント完了
						case EventType.DownloadSuccess:
							// Closing the progress dialog ends its ShowDialog call in Execute.
							_progress.Close();
							
							CorrespondenceModel currentModel = (CorrespondenceModel)TargetModelComboBox.SelectedValue;
							
							DefineManager manager = new DefineManager();
							// Settings are read from the temp folder before it is copied; a
							// missing file raises FileNotFoundException, handled below.
							_settings = manager.Read(_tempPath, currentModel);
							
							string selectedPath = DownloadFolderTextBox.Text;
							manager.CopyDirectory(_tempPath, selectedPath);
							
							#region 表情報保存
							_information = new InformationEntity();
							_information.SystemType = _systemType;
							_information.ServerType = currentModel.TargetServerType;
							_information.SystemName = TargetSystemComboBox.Text;
							_information.SystemModelNo = currentModel.No;
							_information.SystemModelName = currentModel.ModelName;
							_information.IPAddress = IpAddressNetworkBox.Text;
							// The building name comes from the settings that were just read.
							_information.BuildingName = _settings.ZoneSetting.Name;
							
							_information.SavePath = selectedPath;
							
							InformationManager infoMan = new InformationManager();
							// Uses the same "Information" file name that
							// DownloadActionButton_Click checks before overwriting.
							infoMan.Write(Path.Combine(selectedPath, AppUtils.GetAppSetting("Information")), _information);
							#endregion
							
							// ダウンロードが正常にできました
							MessageManager.Show(MessageID.M204, MessageBoxButtons.OK, MessageBoxIcon.Information);
							Parameter.SelectedPath = DownloadFolderTextBox.Text;
							// Only the selection fields are kept for the next Initialize; SavePath
							// and BuildingName are left out.
							Parameter.LastSelectionDownload = new InformationEntity {
								SystemType	 = _information.SystemType,
								ServerType	 = _information.ServerType,
								SystemName	 = _information.SystemName,
								SystemModelName  = _information.SystemModelName,
								SystemModelNo  	 = _information.SystemModelNo,
								IPAddress	 = _information.IPAddress
							};
							DialogResult = DialogResult.OK;
							Close();
							break;
							
						// ダウンロード失敗
						case EventType.DownloadFailure:
							_progress.Close();
							
							// ダウンロードが失敗しました
							MessageManager.Show(MessageID.M203, MessageBoxButtons.OK, MessageBoxIcon.Error);
							break;
				}
			}
			catch(System.IO.FileNotFoundException ex)
			{
				// Each failure path closes the progress dialog first so Execute's ShowDialog
				// returns before the warning appears.
				_progress.Close();
				
				// プロジェクト情報が破壊されているので開けません。
				string m = string.Format(MessageManager.GetMessage(MessageID.Error003), Path.GetFileName(ex.FileName));
				MessageBox.Show(this, m, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}
			catch(ApplicationException apex)
			{
				_progress.Close();
				
				// プロジェクト情報が破壊されているので開けません。
				string message = MessageManager.GetMessage(MessageID.Error002) + "(" + apex.Message + ")";
				MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}
			catch
			{
				_progress.Close();
				
				// ダウンロードが失敗しました
				MessageManager.Show(MessageID.M203, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}
		
		/// <summary>
		/// 初期化処理です。
		/// </summary>
		protected override void Initialize()
		{
			base.Initialize();
			_progress = new ProgressDialog();

			// Starts with no system and a disabled model list; a restored selection below can
			// change both.
			TargetSystemComboBox.SelectedIndex = -1;
			TargetModelComboBox.Enabled = false;
			
			// 前回選択された内容があったら表示
			if(Parameter.LastSelectionDownload != null)
			{
				this._systemType = Parameter.LastSelectionDownload.SystemType;
				// There is no break, so if several items share the saved system type the last one
				// stays selected.
				foreach (ResourceItem item in TargetSystemComboBox.Items)
				{
					if ((SystemTypes)item.Value == this._systemType)
					{
						TargetSystemComboBox.SelectedItem = item;
					}
				}
				
				// The model list has to be bound before SetModelName, which casts the DataSource
				// back to a list.
				ChangeModelName();
				SetModelName(this._systemType, Parameter.LastSelectionDownload.SystemModelNo);
				
				// The saved address is set after the model so it is not replaced by the BMS
				// default; the handlers are not attached yet.
				IpAddressNetworkBox.Text = Parameter.LastSelectionDownload.IPAddress;
			}
			
			// ボタン関連の表示変更
			ChangeButtonEnabled();
			// Attaching the handlers only now keeps the restore above from firing them.
			TargetSystemComboBox.SelectedIndexChanged += new EventHandler(TargetSystemComboBox_SelectedIndexChanged);
			TargetModelComboBox.SelectedIndexChanged += new EventHandler(TargetModelComboBox_SelectedIndexChanged);
		}
		
		/// <summary>
		/// ボタン関連の表示変更
		/// </summary>
		private void ChangeButtonEnabled()
		{
			IPAddress address;
			// Ping needs a parseable address and a selected system; Download also needs the folder
			// to exist. Neither check looks at the model.
			PingExcuteButton.Enabled = 
				IPAddress.TryParse(IpAddressNetworkBox.Text, out address) && 
					TargetSystemComboBox.SelectedIndex != -1;
			DownloadActionButton.Enabled = 
				IPAddress.TryParse(IpAddressNetworkBox.Text, out address) && 
				TargetSystemComboBox.SelectedIndex != -1 && 
				Directory.Exists(DownloadFolderTextBox.Text);
			
			// With no model selected, a fresh CorrespondenceModel's default setting decides
			// whether address search is enabled.
			CorrespondenceModel currentModel = new CorrespondenceModel();
			if(TargetModelComboBox.SelectedValue is CorrespondenceModel)
			{
				currentModel = (CorrespondenceModel)TargetModelComboBox.SelectedValue;
			}
			AddressSearchButton.Enabled = currentModel.DefaultSetting.AddressSearchEnabled;
		}
		
		/// <summary>
		/// ダウンロード
		/// </summary>
		private void Execute()
		{
			// Assumes a model is selected; the cast fails if SelectedValue is not a
			// CorrespondenceModel.
			CorrespondenceModel currentModel = (CorrespondenceModel)TargetModelComboBox.SelectedValue;
			
			Midarel.Entity.ServerEntity server = new Midarel.Entity.ServerEntity();
			server.SystemType = _systemType;
			server.ServerType = currentModel.TargetServerType;
			server.Address = IpAddressNetworkBox.Text;
			server.Operation = (int)Operation.Download;
			server.SetParameter("SystemDefault", currentModel);
			
			// SCSダウンロード
			OperationController controller = new OperationController();
			controller.Messages = GetMessageList(MessageID.M201, MessageID.M205);
			// Status events are delivered through this form, so DownloadStatusChanged can touch
			// the controls and the progress dialog.
			controller.SynchronizingObject = this;
			controller.StatusChanged += new StatusChangedEventHandler(DownloadStatusChanged);
			controller.ProgressChanged += new ProgressChangedEventHandler(_progress.ProgressChanged);
			
			if(Parameter.IsSecretMode)
			{
				controller.ActionExecution += new ActionExecutionEventHandler(_debug.ActionExecution);
			}
			
			// The temp folder is named after the entry assembly, e.g. the temp directory plus
			// "App" for an assembly named App.
			_tempPath = Path.Combine(Path.GetTempPath(), AppUtils.GetEntryAssembly().GetName().Name);
			controller.BeginDownload(server, _tempPath);
			
			_progress.Message = MessageManager.GetMessage(MessageID.M202);
			// Blocks until DownloadStatusChanged or one of its catch blocks closes the progress
			// dialog.
			_progress.ShowDialog(this);
		}
		
		private void ChangeModelName()
		{
			CorrespondenceModelCollection targetModels = Parameter.SystemModelNameEntity.GetCorrespondenceModelCollection(_systemType);
			TargetModelComboBox.DataSource = targetModels.ToList();
			TargetModelComboBox.DisplayMember = "ModelName";
			// The list is enabled only with two or more models, and only then is the collection's
			// default model selected.
			TargetModelComboBox.Enabled = targetModels.Count > 1;
			if(TargetModelComboBox.Enabled)
			{
				SetModelName(targetModels.GetDefaultModel());
			}
		}
		
		private void SetModelName(SystemTypes systemType, int modelNo)
		{
			// Finds the model by system type and number; a null result leaves the current
			// selection unchanged.
			CorrespondenceModel setModel =  Parameter.SystemModelNameEntity.GetCorrespondenceModel(systemType, modelNo);
			SetModelName(setModel);
		}
		
		private void SetModelName(CorrespondenceModel setModel)
		{
			if(setModel == null)
			{
				return;
			}
			
			List<CorrespondenceModel> modelList = (List<CorrespondenceModel>)TargetModelComboBox.DataSource;
			// Matches on No and selects the first hit; if nothing matches, the selection stays as
			// it was.
			for(int i = 0; i <= modelList.Count - 1; i++)
			{
				if(modelList[i].No == setModel.No)
				{
					TargetModelComboBox.SelectedIndex = i;
					break;
				}
			}
		}
		
		#endregion
	}
}
