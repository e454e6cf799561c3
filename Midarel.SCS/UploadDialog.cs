/*
 * Upload dialog. Initialize reads the folder's information file from Parameter.SelectedPath and
 * fills the read-only fields, then posts Check. Check downloads the target's current settings into
 * a temp folder behind a modal progress dialog. On success SetComparison fills five comparison
 * grids and enables Upload. Upload, after confirmation, writes the history and definition files
 * into the folder and starts the upload. Its status handler closes the dialog with OK or Cancel.
 * Callers read IsUpdateErr (1 after files are written, 2 when the folder files can't be read) and
 * ShownException, which is set when the result is Abort.
 */
namespace Midarel.SCS
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.IO;
	using Infragistics.Win;
	using Infragistics.Win.UltraWinGrid;
	using PSC.Framework.Util;
	using PSC.Framework.Net.Scripts;
	using PSC.Framework.UI.Forms.Control;
	using Midarel.Entity;
	using Midarel.SCS.Entity;
	using Midarel.SCS.Extensions;
	using Midarel.SCS.Grids;
	using Midarel.SCS.Manager;
	using Midarel.SCS.UI.Forms.Control;
	using Midarel.Controller;
	using Midarel.SCS.Controller;
	
	/// <summary>
	/// UploadDialog
	/// </summary>
	public class UploadDialog : BaseWindow
	{
		#region フィールド

		/// <summary>
		/// Not assigned by this class's InitializeComponent, so Dispose skips it while it is null.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private ToolStripContainer ToolStripContainer1;
		private BasicLabel TargetSystemLabel;
		private BasicTextBox TargetSystemTextBox;
		private BasicLabel TargetModelLabel;
		private BasicTextBox TargetModelTextBox;
		private BasicLabel IpAddressLabel;
		private BasicTextBox IpAddressTextBox;
		private BasicLabel UploadFolderLabel;
		private BasicTextBox UploadFolderTextBox;
		private TabControl ComparisonTabControl;
		private TabPage FloorTabPage;
		private TabPage TenantTabPage;
		private TabPage AreaTabPage;
		private TabPage MonthlyReportTabPage;
		private TabPage UnitTabPage;
		private NameWinGrid FloorGrid;
		private NameWinGrid TenantGrid;
		private NameWinGrid AreaGrid;
		private NameWinGrid MonthlyReportGrid;
		private NameWinGrid UnitGrid;
		private BasicButton UploadActionButton;
		private BasicButton CancelActionButton;
		/// <summary>
		/// Stays null when the folder has no information file. Check treats that as nothing to
		/// upload.
		/// </summary>
		private InformationEntity _information;
		private CorrespondenceModel _model;
		private Settings _settings;
		/// <summary>
		/// Null until SetComparison runs. It is indexed by the ToInt value of each grid's
		/// NameEditGridTypes Tag, so the array order must follow that numbering.
		/// </summary>
		private ComparisonGrids[] _comparisons;
		private HiddenTabPageManager _hiddenTabPageManager;
		private ProgressDialog _progress;
		private DebugWindow _debug;
		/// <summary>
		/// A temp folder named after the entry assembly. The target's current settings are
		/// downloaded here and read back for the comparison.
		/// </summary>
		private string _tempPath;
		#endregion
		
		/// <summary>
		/// UploadDialogのコンストラクタです。
		/// </summary>
		public UploadDialog()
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
		
		private void InitializeComponent()
		{
			this.ToolStripContainer1 = new ToolStripContainer();
			this.TargetSystemLabel = new BasicLabel();
			this.TargetSystemTextBox = new BasicTextBox();
			this.TargetModelLabel = new BasicLabel();
			this.TargetModelTextBox = new BasicTextBox();
			this.IpAddressLabel = new BasicLabel();
			this.IpAddressTextBox = new BasicTextBox();
			this.UploadFolderLabel = new BasicLabel();
			this.UploadFolderTextBox = new BasicTextBox();
			this.ComparisonTabControl = new TabControl();
			this.FloorTabPage = new TabPage();
			this.TenantTabPage = new TabPage();
			this.AreaTabPage = new TabPage();
			this.MonthlyReportTabPage = new TabPage();
			this.UnitTabPage = new TabPage();
			this.FloorGrid = new NameWinGrid();
			this.TenantGrid = new NameWinGrid();
			this.AreaGrid = new NameWinGrid();
			this.MonthlyReportGrid = new NameWinGrid();
			this.UnitGrid = new NameWinGrid();
			this.UploadActionButton = new BasicButton();
			this.CancelActionButton = new BasicButton();
			this.ToolStripContainer1.ContentPanel.SuspendLayout();
			this.ToolStripContainer1.SuspendLayout();
			this.ComparisonTabControl.SuspendLayout();
			this.SuspendLayout();
			// 
			// ToolStripContainer1
			// 
			this.ToolStripContainer1.BottomToolStripPanelVisible = false;
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetSystemLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetSystemTextBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetModelLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.TargetModelTextBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.IpAddressLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.IpAddressTextBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.UploadFolderLabel);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.UploadFolderTextBox);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.ComparisonTabControl);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.UploadActionButton);
			this.ToolStripContainer1.ContentPanel.Controls.Add(this.CancelActionButton);
			this.ToolStripContainer1.ContentPanel.Size = new System.Drawing.Size(632, 440);
			this.ToolStripContainer1.Dock = DockStyle.Fill;
			this.ToolStripContainer1.LeftToolStripPanelVisible = false;
			this.ToolStripContainer1.Location = new System.Drawing.Point(0, 0);
			this.ToolStripContainer1.Name = "ToolStripContainer1";
			this.ToolStripContainer1.RightToolStripPanelVisible = false;
			this.ToolStripContainer1.Size = new System.Drawing.Size(632, 440);
			this.ToolStripContainer1.TabIndex = 0;
			this.ToolStripContainer1.Text = "ToolStripContainer1";
			this.ToolStripContainer1.TopToolStripPanelVisible = false;
			// 
			// TargetSystemLabel, TargetModelLabel, IpAddressLabel, UploadFolderLabel
			// 
			InitializeLabel(this.TargetSystemLabel, "TargetSystemLabel", "System", 9, 0);
			InitializeLabel(this.TargetModelLabel, "TargetModelLabel", "model name", 37, 2);
			InitializeLabel(this.IpAddressLabel, "IpAddressLabel", "IP Address", 65, 4);
			InitializeLabel(this.UploadFolderLabel, "UploadFolderLabel", "Upload Folder", 93, 6);
			// 
			// TargetSystemTextBox, TargetModelTextBox, IpAddressTextBox, UploadFolderTextBox
			// 
			InitializeTextBox(this.TargetSystemTextBox, "TargetSystemTextBox", 6, 218, 1);
			InitializeTextBox(this.TargetModelTextBox, "TargetModelTextBox", 34, 218, 3);
			InitializeTextBox(this.IpAddressTextBox, "IpAddressTextBox", 62, 124, 5);
			InitializeTextBox(this.UploadFolderTextBox, "UploadFolderTextBox", 90, 464, 7);
			// 
			// ComparisonTabControl
			// 
			this.ComparisonTabControl.Controls.Add(this.FloorTabPage);
			this.ComparisonTabControl.Controls.Add(this.TenantTabPage);
			this.ComparisonTabControl.Controls.Add(this.AreaTabPage);
			this.ComparisonTabControl.Controls.Add(this.MonthlyReportTabPage);
			this.ComparisonTabControl.Controls.Add(this.UnitTabPage);
			this.ComparisonTabControl.Location = new System.Drawing.Point(12, 120);
			this.ComparisonTabControl.Name = "ComparisonTabControl";
			this.ComparisonTabControl.SelectedIndex = 0;
			this.ComparisonTabControl.Size = new System.Drawing.Size(608, 270);
			this.ComparisonTabControl.TabIndex = 8;
			// 
			// FloorTabPage, TenantTabPage, AreaTabPage, MonthlyReportTabPage, UnitTabPage
			// 
			InitializeGrid(this.FloorTabPage, "FloorTabPage", "Floor", this.FloorGrid, "FloorGrid", NameEditGridTypes.Floor);
			InitializeGrid(this.TenantTabPage, "TenantTabPage", "Tenant", this.TenantGrid, "TenantGrid", NameEditGridTypes.Tenant);
			InitializeGrid(this.AreaTabPage, "AreaTabPage", "Area", this.AreaGrid, "AreaGrid", NameEditGridTypes.Area);
			InitializeGrid(this.MonthlyReportTabPage, "MonthlyReportTabPage", "Monthly Report", this.MonthlyReportGrid, "MonthlyReportGrid", NameEditGridTypes.Monthly);
			InitializeGrid(this.UnitTabPage, "UnitTabPage", "Unit", this.UnitGrid, "UnitGrid", NameEditGridTypes.Unit);
			// 
			// UploadActionButton
			// 
			this.UploadActionButton.Location = new System.Drawing.Point(430, 402);
			this.UploadActionButton.Name = "UploadActionButton";
			this.UploadActionButton.Size = new System.Drawing.Size(90, 26);
			this.UploadActionButton.TabIndex = 9;
			this.UploadActionButton.Text = "Upload";
			this.UploadActionButton.Click += new EventHandler(this.UploadActionButton_Click);
			// 
			// CancelActionButton
			// 
			this.CancelActionButton.DialogResult = DialogResult.Cancel;
			this.CancelActionButton.Location = new System.Drawing.Point(530, 402);
			this.CancelActionButton.Name = "CancelActionButton";
			this.CancelActionButton.Size = new System.Drawing.Size(90, 26);
			this.CancelActionButton.TabIndex = 10;
			this.CancelActionButton.Text = "Cancel";
			// 
			// UploadDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.CancelButton = this.CancelActionButton;
			this.ClientSize = new System.Drawing.Size(632, 440);
			this.Controls.Add(this.ToolStripContainer1);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "UploadDialog";
			this.SavePosition = false;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "UploadDialog";
			this.ComparisonTabControl.ResumeLayout(false);
			this.ToolStripContainer1.ContentPanel.ResumeLayout(false);
			this.ToolStripContainer1.ContentPanel.PerformLayout();
			this.ToolStripContainer1.ResumeLayout(false);
			this.ToolStripContainer1.PerformLayout();
			this.ResumeLayout(false);
		}
		
		private void InitializeLabel(BasicLabel label, string name, string text, int top, int tabIndex)
		{
			label.AutoSize = true;
			label.Location = new System.Drawing.Point(12, top);
			label.Name = name;
			label.TabIndex = tabIndex;
			// The text goes through Value, the BasicLabel property, not Text.
			label.Value = text;
		}
		
		private void InitializeTextBox(BasicTextBox textBox, string name, int top, int width, int tabIndex)
		{
			textBox.Location = new System.Drawing.Point(156, top);
			textBox.Name = name;
			// All four boxes only display the folder's information, so they are read-only and
			// skipped by Tab.
			textBox.ReadOnly = true;
			textBox.Size = new System.Drawing.Size(width, 19);
			textBox.TabIndex = tabIndex;
			textBox.TabStop = false;
		}
		
		/// <summary>
		/// 比較グリッドの列は ComparisonGridsColumns の順（No, UploadData, IsUpdate, LocalName, ServerName）。
		/// </summary>
		private void InitializeGrid(TabPage page, string pageName, string text, NameWinGrid grid, string gridName, NameEditGridTypes type)
		{
			// The band column index follows the key order, which ComparisonGridsColumns indexes.
			// Display order comes from positions: No, ServerName, LocalName, IsUpdate, UploadData.
			string[] keys = { "No", "UploadData", "IsUpdate", "LocalName", "ServerName", "ComparisonItem", "ServerItem" };
			int[] positions = { 0, 4, 3, 2, 1, 5, 6 };
			// A width of 0 marks a column as hidden, so ComparisonItem and ServerItem are bound
			// but not shown.
			int[] widths = { 38, 150, 56, 150, 150, 0, 0 };
			UltraGridBand band = new UltraGridBand("ComparisonEntity", -1);
			for(int i = 0; i <= keys.Length - 1; i++)
			{
				UltraGridColumn column = new UltraGridColumn(keys[i]);
				column.Header.VisiblePosition = positions[i];
				column.Width = widths[i];
				column.Hidden = widths[i] == 0;
				band.Columns.AddRange(new object[] { column });
			}
			band.Columns[ComparisonGridsColumns.No.ToInt()].CellActivation = Activation.Disabled;
			// Disabled cells keep the normal window text color, so the No column reads normally
			// while staying uneditable.
			band.Columns[ComparisonGridsColumns.No.ToInt()].CellAppearance = new Infragistics.Win.Appearance { ForeColorDisabled = System.Drawing.SystemColors.WindowText, TextHAlignAsString = "Right" };
			grid.DisplayLayout.BandsSerializer.Add(band);
			grid.DisplayLayout.CaptionVisible = DefaultableBoolean.False;
			grid.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False;
			grid.Dock = DockStyle.Fill;
			grid.Name = gridName;
			// The handlers use this Tag to find the matching ComparisonGrids entry.
			grid.Tag = type;
			grid.InitializeRow += new InitializeRowEventHandler(this.Grid_InitializeRow);
			grid.DoubleClickCell += new DoubleClickCellEventHandler(this.Grid_DoubleClickCell);
			page.Controls.Add(grid);
			page.Name = pageName;
			page.Text = text;
			page.UseVisualStyleBackColor = true;
		}
		
		#endregion
		
		#region プロパティ
		
		/// <summary>
		/// デバッグウインドウ
		/// </summary>
		public DebugWindow Debug
		{
			get
			{
				return _debug;
			}
			set
			{
				_debug = value;
			}
		}
		
		/// <summary>
		/// 直接開いたかどうか（メイン画面でフォルダを開いていない）
		/// </summary>
		public bool IsDirectOpen { get; set; }
		
		/// <summary>
		/// 更新エラー（1:再読込、2:クリア）
		/// </summary>
		public int IsUpdateErr { get; set; }
		
		/// <summary>
		/// 表示した例外
		/// </summary>
		public Exception ShownException { get; set; }
		
		#endregion
		
		#region ユーザ イベント ハンドラ
		
		/// <summary>
		/// 比較グリッドの行初期化時。
		/// </summary>
		private void Grid_InitializeRow(object sender, InitializeRowEventArgs e)
		{
			try
			{
				// Rows can be initialized while SetComparison is still building the array, before
				// any comparison exists.
				if(_comparisons != null)
				{
					_comparisons[((NameEditGridTypes)((NameWinGrid)sender).Tag).ToInt()].CheckSameName(e);
				}
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// 比較グリッドのセルをダブルクリックした時。更新チェックを切り替える。
		/// </summary>
		private void Grid_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
		{
			try
			{
				// Only a double-click on the IsUpdate column toggles that row's update check.
				if(e.Cell.Column.Index == ComparisonGridsColumns.IsUpdate.ToInt())
				{
					_comparisons[((NameEditGridTypes)((NameWinGrid)sender).Tag).ToInt()].ChangeCheckColumn(e.Cell.Row.Index);
				}
			}
			catch(Exception ex)
			{
				ShowException(ex);
			}
		}
		
		/// <summary>
		/// UploadActionButton
		/// </summary>
		/// <remarks>
		/// [機能]
		/// アップロード実行を押した時。
		/// </remarks>
		private void UploadActionButton_Click(object sender, EventArgs e)
		{
			try
			{
				// アップロードを実行しますか
				if(MessageManager.Show(MessageID.M303, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
				{
					return;
				}
				
				// Runs only after the user answers Yes to the upload confirmation.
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
		/// CheckStatusChanged
		/// </summary>
		/// <remarks>
		/// [機能]
		/// 接続先の名称を読み込んだ時。比較を表示する。
		/// </remarks>
		private void CheckStatusChanged(object sender, StatusChangedEventArgs e)
		{
			try
			{
				// Other event types are ignored. On failure, setting DialogResult closes this
				// modal dialog.
				switch((EventType)e.EventType)
				{
					case EventType.DownloadSuccess:
						_progress.Close();
						SetComparison();
						break;
						
					case EventType.DownloadFailure:
						_progress.Close();
						
						// アップロードに失敗しました
						MessageManager.Show(MessageID.M305, MessageBoxButtons.OK, MessageBoxIcon.Error);
						DialogResult = DialogResult.Cancel;
						break;
				}
			}
			catch(Exception ex)
			{
				// Errors are not shown here. They are stored for the caller, which sees
				// DialogResult.Abort.
				_progress.Close();
				ShownException = ex;
				DialogResult = DialogResult.Abort;
			}
		}
		
		/// <summary>
		/// UploadStatusChanged
		/// </summary>
		/// <remarks>
		/// [機能]
		/// アップロードステータス変わった時。
		/// </remarks>
		private void UploadStatusChanged(object sender, StatusChangedEventArgs e)
		{
			// The success message is shown before DialogResult closes the dialog with OK.
			switch((EventType)e.EventType)
			{
				case EventType.UploadSuccess:
					_progress.Close();
					
					// アップロードが完了しました
					MessageManager.Show(MessageID.M306, MessageBoxButtons.OK, MessageBoxIcon.Information);
					DialogResult = DialogResult.OK;
					break;
					
				case EventType.UploadFailure:
					_progress.Close();
					
					// アップロードに失敗しました
					MessageManager.Show(MessageID.M305, MessageBoxButtons.OK, MessageBoxIcon.Error);
					DialogResult = DialogResult.Cancel;
					break;
			}
		}
		
		/// <summary>
		/// 初期化処理です。
		/// </summary>
		protected override void Initialize()
		{
			base.Initialize();
			_progress = new ProgressDialog();
			_tempPath = Path.Combine(Path.GetTempPath(), AppUtils.GetEntryAssembly().GetName().Name);
			
			foreach(NameWinGrid grid in new[] { FloorGrid, TenantGrid, AreaGrid, MonthlyReportGrid, UnitGrid })
			{
				// Each grid gets the current culture's control resources before its captions are
				// localized.
				grid.ControlResource = this.CultureEntity.ControlResource;
				grid.InitializeCulture();
			}
			_hiddenTabPageManager = new HiddenTabPageManager(ComparisonTabControl);
			// Stays disabled until SetComparison has filled the grids.
			UploadActionButton.Enabled = false;
			
			// フォルダの表情報（表示前に読み、タブを切り替える）
			IsDirectOpen = string.IsNullOrEmpty(Parameter.SelectedPath);
			string file = IsDirectOpen ? string.Empty : Path.Combine(Parameter.SelectedPath, AppUtils.GetAppSetting("Information"));
			if(File.Exists(file))
			{
				_information = new InformationManager().Read(file);
				// Falls back to the system type's default model when no model matches the folder's
				// model number.
				_model = Parameter.SystemModelNameEntity.GetCorrespondenceModel(_information.SystemType, _information.SystemModelNo)
					?? Parameter.SystemModelNameEntity.GetDefaultModel(_information.SystemType);
				TargetSystemTextBox.Text = _information.SystemName;
				TargetModelTextBox.Text = _model.ModelName;
				IpAddressTextBox.Text = _information.IPAddress;
				UploadFolderTextBox.Text = Parameter.SelectedPath;
				// Shows only the tab pages that apply to the folder's system type.
				_hiddenTabPageManager.ChangeTabPage(_information.SystemType);
			}
			
			// Posted so that Check runs after loading finishes. It can then open the modal
			// progress dialog over this form or close it by setting DialogResult.
			BeginInvoke(new MethodInvoker(Check));
		}
		
		/// <summary>
		/// 接続先の現在の名称を読み込む。
		/// </summary>
		private void Check()
		{
			try
			{
				if(_information == null)
				{
					// アップロードするデータがありません
					MessageManager.Show(MessageID.M301, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					DialogResult = DialogResult.Cancel;
					return;
				}
				
				// 接続先の名称読込（ダウンロードの工程）
				OperationController controller = CreateController(CheckStatusChanged);
				// The download is asynchronous. ShowDialog below blocks until CheckStatusChanged
				// closes the progress dialog.
				controller.BeginDownload(CreateServer(Operation.Download), _tempPath);
				
				_progress.Message = MessageManager.GetMessage(MessageID.M302);
				_progress.ShowDialog(this);
			}
			catch(Exception ex)
			{
				ShownException = ex;
				DialogResult = DialogResult.Abort;
			}
		}
		
		/// <summary>
		/// フォルダの名称と接続先の名称を比較グリッドに表示する。
		/// </summary>
		private void SetComparison()
		{
			DefineManager manager = new DefineManager();
			try
			{
				// The folder's own settings are read against the selected model's definitions.
				_settings = manager.Read(Parameter.SelectedPath, _model);
			}
			catch(FileNotFoundException ex)
			{
				// フォルダのファイルが読めないので、メイン画面をクリアする
				MessageBox.Show(this, string.Format(MessageManager.GetMessage(MessageID.Error003), Path.GetFileName(ex.FileName)), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				// A value of 2 asks the caller to clear the main screen, because the folder's
				// files can't be used.
				IsUpdateErr = 2;
				DialogResult = DialogResult.Cancel;
				return;
			}
			catch(ApplicationException ex)
			{
				MessageBox.Show(this, MessageManager.GetMessage(MessageID.Error002) + "(" + ex.Message + ")", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				IsUpdateErr = 2;
				DialogResult = DialogResult.Cancel;
				return;
			}
			// With AvailableUnit set, the downloaded settings are read as a map and not through
			// Read.
			Settings current = _model.DefaultSetting.AvailableUnit ? manager.ReadMap(_tempPath) : manager.Read(_tempPath, _model);
			
			// Each entry pairs the folder's names with the downloaded names for one grid, in the
			// same order as the grids' Tag numbering.
			_comparisons = new[]
			{
				new ComparisonGrids(FloorGrid, _settings.ZoneNameSetting.FloorNames, current.ZoneNameSetting.FloorNames),
				new ComparisonGrids(TenantGrid, _settings.ZoneNameSetting.TenantNames, current.ZoneNameSetting.TenantNames),
				new ComparisonGrids(AreaGrid, _settings.ZoneNameSetting.AreaNames, current.ZoneNameSetting.AreaNames),
				new ComparisonGrids(MonthlyReportGrid, _settings.ZoneNameSetting.MonthlyReportTenants, current.ZoneNameSetting.MonthlyReportTenants),
				new ComparisonGrids(UnitGrid, _settings.ZoneSetting.ToZoneNameCollection(), current.ZoneSetting.ToZoneNameCollection()),
			};
			foreach(ComparisonGrids comparison in _comparisons)
			{
				comparison.SetValue();
			}
			UploadActionButton.Enabled = true;
		}
		
		/// <summary>
		/// アップロード
		/// </summary>
		private void Execute()
		{
			string directory = Parameter.SelectedPath;
			// Takes the unit grid's rows as the indoor list. The cast requires the grid's
			// DataSource to be a List of ComparisonEntity.
			List<ComparisonEntity> indoors = (List<ComparisonEntity>)UnitGrid.DataSource;
			
			// 履歴と、チェックした名称でフォルダのファイルを書く
			HistoryManager history = new HistoryManager { Information = _information };
			// The history is loaded before it is written, so the new entries go into the existing
			// history.
			history.Load();
			DefineManager manager = new DefineManager();
			if(_model.DefaultSetting.AvailableUnit)
			{
				history.WriteForWifiControl(directory, _settings, indoors);
				manager.WriteForWifiControl(directory, _settings, indoors);
			}
			else
			{
				history.Write(directory, _settings);
				manager.Write(directory, _settings);
			}
			// Set before the upload starts, so the caller reloads the folder even when the upload
			// later fails.
			IsUpdateErr = 1;
			// Disabled to block a second upload while this one runs.
			UploadActionButton.Enabled = false;
			
			// SCSアップロード
			OperationController controller = CreateController(UploadStatusChanged);
			controller.BeginUpload(CreateServer(Operation.Upload), directory);
			
			_progress.Message = MessageManager.GetMessage(MessageID.M304);
			_progress.ShowDialog(this);
		}
		
		/// <summary>
		/// フォルダの表情報の接続先
		/// </summary>
		private ServerEntity CreateServer(Operation operation)
		{
			ServerEntity server = new ServerEntity();
			server.SystemType = _information.SystemType;
			server.ServerType = _information.ServerType;
			server.Address = _information.IPAddress;
			// The operation is passed as its integer value; the selected model is attached under
			// the key SystemDefault.
			server.Operation = operation.ToInt();
			server.SetParameter("SystemDefault", _model);
			return server;
		}
		
		/// <summary>
		/// 状態を statusChanged に知らせるコントローラ
		/// </summary>
		private OperationController CreateController(StatusChangedEventHandler statusChanged)
		{
			OperationController controller = new OperationController();
			// Gives the controller the keyed texts for M301–M308: Check, Upload, Failure and
			// Complete.
			controller.Messages = GetMessageList(MessageID.M301, MessageID.M308);
			// Raises the controller's events on this form's UI thread, so the handlers can close
			// dialogs and set DialogResult.
			controller.SynchronizingObject = this;
			controller.StatusChanged += statusChanged;
			controller.ProgressChanged += new ProgressChangedEventHandler(_progress.ProgressChanged);
			
			if(Parameter.IsSecretMode)
			{
				// In secret mode Debug must already be assigned, because its handler is bound
				// here.
				controller.ActionExecution += new ActionExecutionEventHandler(_debug.ActionExecution);
			}
			return controller;
		}
		
		#endregion
	}
}
