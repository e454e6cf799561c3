/*
 * Edits the display names of zones loaded from a definition folder and writes them back. LoadFile,
 * or the download dialog, fills _information and _settings; InitValue, SetNodes and SetValue then
 * empty the grids, rebuild the zone tree and refill the five grids, in that order. Grid edit
 * events check the AfterName column for byte length, excluded characters, blank text and
 * duplicates. They also recolor the matching tree nodes and mark the form unsaved. Save, download,
 * upload and close first call FixGridValue to commit a pending edit, then offer to save. The saved
 * state is kept only in the enabled flags of the two save controls.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using PSC.Framework.Util;
using Midarel.SCS.Extensions;
using Midarel.SCS.Grids;
using Midarel.SCS.Manager;
using Midarel.SCS.UI.Forms.Control;
using Midarel.SCS.Utility;
using ZoneNameEntity=Midarel.Entity.ZoneNameEntity;

#endregion
namespace Midarel.SCS
{
    /// <summary>
    /// Mainウィンドウクラスです。
    /// </summary>
    public partial class MainWindow : BaseWindow
    {
        #region Values/Control

        /// <summary>情報モデル。</summary>
        private Midarel.SCS.Entity.InformationEntity _information = null;
        /// <summary>定義モデル。</summary>
        private Midarel.Entity.Settings _settings = null;
        /// <summary>デバッグ用ウィンドウ。</summary>
        private DebugWindow _debug = null;
        /// <summary>AppConfig管理オブジェクト。</summary>
        private AppConfigManager _appConfigManager = null;
        /// <summary>非表示対象タブページ管理オブジェクト。</summary>
        private HiddenTabPageManager _hiddenTabPageManager = null;
        #endregion

        #region Properties

        /// <summary>
        /// 保存済みの場合はtrue、それ以外はfalse。
        /// </summary>
        public bool IsSave
        {
            // The saved state has no backing field. It is read back from whether the Save menu
            // item is enabled, so anything else that toggles that item changes IsSave too.
            get { return !this.FileSaveToolStripMenuItem.Enabled; }
            set
            {
                // Setting true disables both the menu item and the toolbar button. Save therefore
                // becomes usable only after Grid_AfterCellUpdate sets this to false.
                this.FileSaveToolStripMenuItem.Enabled = !value;
                this.SaveToolStripButton.Enabled = !value;
            }
        }

        /// <summary>
        /// 全てのNameWinGridを取得します。
        /// </summary>
        public NameWinGrid[] AllGrids
        {
            // A new array is built on every read, in tab order Floor, Tenant, Area, MonthlyReport,
            // Unit. FixGridValue walks it in this order and stops at the first grid it finds
            // editing.
            get { return new NameWinGrid[] { this.FloorGrid, this.TenantGrid, this.AreaGrid, this.MonthlyReportGrid, this.UnitGrid }; }
        }

        /// <summary>
        /// モデル名情報から対応モデルを取得する。
        /// </summary>
        public Midarel.SCS.Entity.CorrespondenceModel GetTargetModel
        {
            // Despite its name this is a property, looked up again on every access from the system
            // type and model number in _information. It needs _information to have been filled by
            // LoadFile, SaveFile or the download dialog. LoadFile calls SetDefaultModel before
            // reading it, so a model number of 0 is already replaced at that point.
            get { return this.Parameter.SystemModelNameEntity.GetCorrespondenceModel(this._information.SystemType, this._information.SystemModelNo); }
        }
        #endregion

        #region Control Events
        /// <summary>
        /// Holds the last accepted text of the AfterName cell being edited, shared by all five
        /// grids. Grid_AfterEnterEditMode stores the starting text, and Grid_CellChange updates it
        /// after each keystroke within the byte limit. Grid_CellChange also writes it back when a
        /// keystroke goes over the limit. Grid_AfterCellUpdate clears it once the value is
        /// committed.
        /// </summary>
        private string _beforeCellValue = string.Empty;

        /// <summary>
        /// コンストラクタ。
        /// </summary>
        public MainWindow()
        {
            // The shown, closing and closed handlers are attached in code here. The grid, menu and
            // tree handlers are wired in InitializeComponent, and the language entries are wired
            // in Initialize.
            this.FormClosed += this.MainWindow_FormClosed;
            this.FormClosing += this.MainWindow_FormClosing;
            this.Shown += this.MainWindow_Shown;
            InitializeComponent();
        }

        /// <summary>
        /// ウィンドウが表示された時のイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void MainWindow_Shown(object sender, EventArgs e)
        {
            // 最小化状態から開いた場合は通常モードにする。
            if (this.WindowState == FormWindowState.Minimized)
            {
                this.WindowState = FormWindowState.Normal;
            }
            // Mainウィンドウを前面に出す。
            this.BringToForeground();
        }

        /// <summary>
        /// ウィンドウ終了時のイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">CancelEventArgs。</param>
        private void MainWindow_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // Cancel starts as true, so every early return and every caught exception keeps
                // the window open. Only the Yes and No answers below, or a confirmed exit, set it
                // back to false.
                e.Cancel = true;
                // 未確定セルを確定する。
                if (this.FixGridValue())
                {
                    // FixGridValue returns true when a cell refused to leave edit mode, for
                    // example after OK on the excluded-character warning. Closing then stops and
                    // the cell stays open for correction.
                    return;
                }

                // ファイル情報を保存する。
                if (!this.IsSave)
                {
                    // With unsaved edits, Yes saves to the current folder and then closes, No
                    // closes and drops the edits, and Cancel keeps the window. If SaveFile throws,
                    // Cancel is still true, so the window stays open and the error is shown.
                    DialogResult saveResult = this.MessageManager.Show(MessageID.Question105, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
                    switch (saveResult)
                    {
                        case DialogResult.Yes:
                            this.SaveFile(this.Parameter.SelectedPath);
                            e.Cancel = false;
                            break;
                        case DialogResult.No:
                            e.Cancel = false;
                            break;
                        case DialogResult.Cancel:
                            // 何もしない。
                            e.Cancel = true;
                            break;
                    }
                }
                else
                {
                    // 終了確認。
                    DialogResult result = this.MessageManager.Show(MessageID.Question102, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    // With nothing unsaved the user still confirms. Any answer but Yes returns
                    // with Cancel left true.
                    if (result != DialogResult.Yes) return;

                    e.Cancel = false;
                }
            }
            catch (ApplicationException ex)
            {
                // ApplicationException derives from Exception, so this catch must precede the
                // general one for its own dialog to be used.
                this.ShowApplicationException(ex);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// ウィンドウ終了時のイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">FormClosedEventArgs。</param>
        private void MainWindow_FormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
                // FormClosed cannot cancel the close, so a failure in ChangeAppConfig is only
                // reported. The manager it uses is created in Initialize.
                this._appConfigManager.ChangeAppConfig();
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// ダウンロードをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void FileDownloadToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // File menu entries forward to the toolbar buttons with PerformClick, so each command
            // has a single handler. PerformClick raises Click only while the target item is
            // enabled and available.
            this.DownloadToolStripButton.PerformClick();
        }

        /// <summary>
        /// アップロードをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void FileUploadToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.UploadToolStripButton.PerformClick();
        }

        /// <summary>
        /// 保存するをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void FileSaveToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The save menu item and button are enabled and disabled together through IsSave, so
            // this forward reaches a button in the same state as the menu item.
            this.SaveToolStripButton.PerformClick();
        }

        /// <summary>
        /// 開くをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void FileOpenToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (!this.IsSave)
                {
                    // Yes saves into the folder that is currently open before another one is
                    // chosen. Cancel returns before the folder dialog appears. No goes on, and the
                    // unsaved edits are dropped when LoadFile resets the grids.
                    switch (this.MessageManager.Show(MessageID.Question105, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
                    {
                        case DialogResult.Yes:
                            this.SaveFile(this.Parameter.SelectedPath);
                            break;
                        case DialogResult.No:
                            break;
                        case DialogResult.Cancel:
                            return;
                    }
                }

                using (FolderBrowserDialog dialog = new FolderBrowserDialog())
                {
                    if (!string.IsNullOrEmpty(this.Parameter.SelectedPath))
                    {
                        // Browsing starts at the folder last loaded. After a failed or missing
                        // load SelectedPath is empty and the dialog opens at its default location.
                        dialog.SelectedPath = this.Parameter.SelectedPath;
                    }
                    // ShowNewFolderButton を false にすることで、新しいフォルダー ボタンを非表示にする。
                    dialog.ShowNewFolderButton = false;

                    if (dialog.ShowDialog(this) == DialogResult.OK)
                    {
                        // LoadFile clears the current tree and grids before reading, so even a
                        // folder without the information file leaves the form empty. That case is
                        // reported inside LoadFile and does not throw.
                        this.LoadFile(dialog.SelectedPath);
                    }
                }
            }
            catch (FileNotFoundException ex)
            {
                // Only the file-name part of the missing path is put into the Error003 text.
                string message = string.Format(this.MessageManager.GetMessage(MessageID.Error003),
                    Path.GetFileName(ex.FileName));
                MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            catch (ApplicationException ex)
            {
                // The exception text is appended in brackets. The tree builders throw
                // ApplicationException with the name of the definition file whose entry was empty.
                // A missing floor name, for example, shows the Error002 text followed by
                // "(FLOOR_NAME.DEF)".
                string message = this.MessageManager.GetMessage(MessageID.Error002) + "(" + ex.Message + ")";
                MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// 終了をクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void FileExitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.ExitToolStripButton.PerformClick();
        }

        /// <summary>
        /// ツリー表示をクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void ViewTreeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            //メニューの「ツリー表示」押下後対象押下
            this.ViewTreeStripButton.PerformClick();
        }

        /// <summary>
        /// 指定言語のツールをクリックしたときのイベント。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void ToolLanguageAnyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // All 16 language entries in the designer are ToolStripMenuItem, which this
                // foreach cast needs. A separator added to the submenu would make the loop throw.
                foreach (ToolStripMenuItem item in this.ToolLanguageToolStripMenuItem.DropDownItems)
                {
                    // The entries act like a radio group: the clicked one is checked and every
                    // other is cleared. Afterwards the sender's Tag, a culture code set in the
                    // designer such as "en", is passed to CheckCultureName. A false result shows
                    // the restart notice.
                    if (item.Equals(sender))
                    {
                        // 表示言語を設定する
                        item.Checked = true;
                        continue;
                    }
                    // その他は表示言語を解除する
                    item.Checked = false;
                }
                //言語IDをAppConfigに登録
                if (!this._appConfigManager.CheckCultureName(((ToolStripMenuItem)sender).Tag))
                    // 再起動メッセージを表示する。
                    this.MessageManager.Show(MessageID.Information107, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// バージョン情報をクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void HelpVersionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // The splash window serves as the About box and is disposed when the using block
                // ends.
                using (SplashWindow StartWin = new SplashWindow())
                {
                    if (!this.Parameter.IsSecretMode)
                    {
                        // Outside secret mode, the splash gets a hidden click area and a password
                        // dialog. Rectangle(32, 16, 16, 20) covers x 32 to 48 and y 16 to 36 of
                        // the window.
                        StartWin.CanRollChange = true;
                        StartWin.ClickableRange = new Rectangle(32, 16, 16, 20);
                        StartWin.RollDialog = new PasswordDialog();
                    }

                    // Only an OK result turns secret mode on, and this handler never turns it off.
                    // Once it is on, later About boxes no longer set up the click area.
                    if (StartWin.ShowDialog(this) == DialogResult.OK)
                    {
                        // シークレットモードフラグを立てる。
                        this.Parameter.IsSecretMode = true;

                        // UIを切り替える。
                        this.ChangeSecretModeVisible();
                    }
                }
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// ダウンロードをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void DownloadToolStripButton_Click(object sender, EventArgs e)
        {
            try
            {
                // 未確定セルを確定する。
                if (this.FixGridValue())
                {
                    // A cell that stays in edit mode stops the download before any prompt or
                    // dialog appears.
                    return;
                }

                if (!this.IsSave)
                {
                    // Yes saves to the current folder before downloading, No continues without
                    // saving, and Cancel aborts.
                    switch (this.MessageManager.Show(MessageID.Question105, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
                    {
                        case DialogResult.No:
                            break;
                        case DialogResult.Yes:
                            this.SaveFile(this.Parameter.SelectedPath);
                            break;
                        case DialogResult.Cancel:
                            return;
                    }
                }

                using (DownloadDialog dialog = new DownloadDialog())
                {
                    // _debug is null unless ChangeSecretModeVisible created the debug window. The
                    // dialog receives it together with the shared Parameter.
                    dialog.Debug = this._debug;
                    dialog.Parameter = this.Parameter;

                    if (dialog.ShowDialog(this) == DialogResult.OK)
                    {
                        // On OK, the downloaded settings and information replace the loaded ones.
                        // The order matters: InitValue empties the grids, SetNodes needs _settings
                        // and GetTargetModel, and SetValue fills the grids and marks the data
                        // saved. SelectedPath is not changed by this handler.
                        this._settings = dialog.Settings;
                        this._information = dialog.Information;

                        this.InitValue();
                        this.SetNodes();
                        this.SetValue();
                    }
                }
            }
            catch (ApplicationException ex)
            {
                string message = this.MessageManager.GetMessage(MessageID.Error002) + "(" + ex.Message + ")";
                MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// アップロードをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void UploadToolStripButton_Click(object sender, EventArgs e)
        {
            try
            {
                // 未確定セルを確定する。
                if (this.FixGridValue())
                {
                    return;
                }

                if (!this.IsSave)
                {
                    // Upload offers only OK or Cancel. Pending edits are either saved first or the
                    // upload is abandoned; there is no choice to go on without saving.
                    switch (this.MessageManager.Show(MessageID.Question105, MessageBoxButtons.OKCancel, MessageBoxIcon.Question))
                    {
                        case DialogResult.OK:
                            this.SaveFile(this.Parameter.SelectedPath);
                            break;
                        case DialogResult.Cancel:
                            return;
                    }
                }

                using (UploadDialog dialog = new UploadDialog())
                {
                    dialog.Debug = this._debug;
                    dialog.Parameter = this.Parameter;

                    if (dialog.ShowDialog(this) == DialogResult.OK)
                    {
                        //即時反映するわけではないので、リロード
                        if (!dialog.IsDirectOpen)
                            this.LoadFile(this.Parameter.SelectedPath);
                    }
                    else
                    {
                        // An Abort result rethrows the dialog's ShownException, so this handler's
                        // catch blocks report it like an error of its own.
                        if (dialog.DialogResult == DialogResult.Abort)
                        {
                            throw dialog.ShownException;
                        }
                        else
                        {
                            //即時反映するわけではないので、リロード
                            if (!dialog.IsDirectOpen && dialog.IsUpdateErr == 1)
                                this.LoadFile(this.Parameter.SelectedPath);//再度Load

                            else if (!dialog.IsDirectOpen && dialog.IsUpdateErr == 2)
                            {
                                // For other results without IsDirectOpen, IsUpdateErr 1 reloads
                                // the folder. A value of 2 clears SelectedPath, the tree and the
                                // grids. Any other value, or IsDirectOpen, leaves the form
                                // unchanged.
                                this.Parameter.SelectedPath = string.Empty;
                                this.ZoneTreeView.Nodes.Clear();
                                this.InitValue();//Initializeメソッドでやると初回読込み時に入力NGだった時にPathの情報取れなくなるので。
                            }
                        }
                    }
                }


            }
            catch (FileNotFoundException ex)
            {
                string message = string.Format(this.MessageManager.GetMessage(MessageID.Error003),
                    Path.GetFileName(ex.FileName));
                MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);

            }
            catch (ApplicationException ex)
            {
                string message = this.MessageManager.GetMessage(MessageID.Error002) + "(" + ex.Message + ")";
                MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// 保存をクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void SaveToolStripButton_Click(object sender, EventArgs e)
        {

            try
            {
                // 未確定セルを確定する。
                if (this.FixGridValue())
                {
                    return;
                }

                // Even with a pending change, saving asks for confirmation, and only Yes writes
                // anything.
                if (this.MessageManager.Show(MessageID.Question101, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    return;
                }

                //保存する処理
                this.SaveFile(this.Parameter.SelectedPath);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }

        }

        /// <summary>
        /// ツリー表示をクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void ViewTreeStripButton_Click(object sender, EventArgs e)
        {
            try
            {
                //EditGridの左側にフロアツリーを表示する
                this.ChangeZonePanel(true);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// 終了をクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void ExitToolStripButton_Click(object sender, EventArgs e)
        {

            try
            {
                // Close raises FormClosing, where pending cells, unsaved edits and the exit
                // confirmation are handled.
                this.Close();

            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// ツリー表示を隠すをクリックしたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void TreeViewCloseButton_Click(object sender, EventArgs e)
        {
            try
            {
                //EditGridの左側にフロアツリーを非表示にする
                this.ChangeZonePanel(false);
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// セルの値が変更したときのイベントです。
        /// 1Byte*20と2Byte*10の入力を受け付けるためここで入力文字数チェック
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">CellEventArgs。</param>
        private void Grid_CellChange(object sender, CellEventArgs e)
        {
            try
            {
                NameWinGrid grid = (NameWinGrid)sender;
                // ロジック固定時は処理抜ける。
                if (!grid.Reentrant)
                {
                    // Reentrant is false while this handler writes the old text back. The
                    // CellChange raised by that write returns here instead of being checked again.
                    return;
                }

                // The column index is read as a NameEditGridsColumns value. This relies on the
                // enum following the band column order set in the designer: No, Name, AfterName,
                // Size, ListDisplayValidity, MonthlyReportTenantNo, TallyClassification.
                NameEditGridsColumns index = (NameEditGridsColumns)e.Cell.Column.Index;

                //表示名称で処理
                if (index == NameEditGridsColumns.AfterName)
                {
                    // Length is counted in Shift_JIS bytes: ASCII and half-width kana take one
                    // byte, full-width characters two. With a MaxLength of 20, nine full-width
                    // characters plus two ASCII letters make 20 bytes and pass. One more ASCII
                    // letter makes 21 and is rejected.
                    int textByteCount = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(e.Cell.Text);
                    if (e.Cell.Column.MaxLength < textByteCount)
                    {
                        // The caret position is kept before the text is replaced, because
                        // replacing the whole text moves it.
                        int selStart = e.Cell.SelStart;
                        try
                        {
                            // BeginUpdate stops repainting during the swap. The finally block
                            // restores Reentrant and repainting even if the write throws.
                            grid.BeginUpdate();
                            grid.Reentrant = false;
                            e.Cell.SelectAll();
                            e.Cell.SelText = this._beforeCellValue;
                        }
                        finally
                        {
                            grid.Reentrant = true;
                            grid.EndUpdate();
                        }
                        // The caret goes back one place, to just before the rejected character.
                        // For example, with "ABC" and the caret at 3, typing "D" moves it to 4.
                        // The text then reverts to "ABC" and the caret is set to 3.
                        e.Cell.SelStart = selStart - 1;
                    }
                    else
                    {
                        // Text within the limit becomes the fallback for the next keystroke that
                        // goes over.
                        this._beforeCellValue = e.Cell.Text;
                    }
                }
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }


        /// <summary>
        /// セルの編集モードに入ったときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void Grid_AfterEnterEditMode(object sender, EventArgs e)
        {
            try
            {
                NameWinGrid grid = (NameWinGrid)sender;
                // Captures the text as editing begins, so the first over-long keystroke has a
                // value to revert to. An active cell is expected here.
                this._beforeCellValue = grid.ActiveCell.Text;
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// セルの編集モードを終了する前のイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">BeforeExitEditModeEventArgs。</param>
        private void Grid_BeforeExitEditMode(object sender, BeforeExitEditModeEventArgs e)
        {
            try
            {
                NameWinGrid grid = (NameWinGrid)sender;
                //Cellがない場合とNULLが入った場合の例外処理(Enterキーでセルの編集モードを抜けた時にここまで予測できないので処理を入れる)
                if (grid.ActiveCell == null)
                {
                    return;
                }

                // Uses the same column-order mapping as Grid_CellChange; only the AfterName column
                // is checked.
                NameEditGridsColumns index = (NameEditGridsColumns)grid.ActiveCell.Column.Index;

                //表示名称で処理
                if (index == NameEditGridsColumns.AfterName)
                {
                    string value = grid.ActiveCell.Text;
                    //除外文字が入っていたら警告
                    if (StringUtility.HasExclusionCharacter(grid.ExclusionString, value, this._information.SystemType))
                    {
                        // The warning names the grid by its Text. The excluded characters come
                        // from the grid's ExclusionString, which the designer sets to the same
                        // list for all five grids, and are checked together with the system type.
                        // OK keeps the cell in edit mode so the text can be corrected; Cancel
                        // discards the edit and restores the previous value.
                        string message = string.Format(this.MessageManager.GetMessage(MessageID.Warning104), ((Control)grid).Text);
                        if (MessageBox.Show(this, message, this.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) == DialogResult.OK)
                        {
                            e.Cancel = true;
                        }
                        else
                        {
                            grid.ActiveCell.CancelUpdate();
                        }
                    }
                    // Both the ASCII space and the full-width ideographic space are trimmed. A
                    // value made only of such spaces is discarded. An empty value is kept, which
                    // clears AfterName and lets the tree fall back to Name.
                    char[] trimChars = new char[] { ' ', '　' };
                    if (value.Length > 0 && string.IsNullOrEmpty(value.TrimStart(trimChars)))
                    {
                        grid.ActiveCell.CancelUpdate();
                    }
                }
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// セルの値を変更する前のイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">BeforeCellUpdateEventArgs。</param>
        private void Grid_BeforeCellUpdate(object sender, BeforeCellUpdateEventArgs e)
        {
            try
            {
                NameWinGrid grid = (NameWinGrid)sender;
                // ロジック固定時は処理抜ける。
                if (!grid.Reentrant)
                {
                    // Writes made while Reentrant is false skip the duplicate check, as in
                    // Grid_CellChange.
                    return;
                }

                NameEditGridsColumns index = (NameEditGridsColumns)e.Cell.Column.Index;
                //表示名称で処理
                if (index == NameEditGridsColumns.AfterName)
                {
                    string value = e.Cell.Text;
                    //入力がなければ抜ける
                    if (string.IsNullOrEmpty(value))
                    {
                        // An empty value skips the duplicate check, so several rows may have no
                        // AfterName at the same time.
                        return;
                    }

                    // 値を比較する。
                    List<ZoneNameEntity> entities = (List<ZoneNameEntity>)grid.DataSource;
                    // DataSource, cast just above, must be a List<ZoneNameEntity>. InitValue's
                    // BindingSource is not one, so an update while it is bound ends in the catch
                    // below.
                    for (int i = 0; i <= entities.Count - 1; i++)
                    {
                        if (i != e.Cell.Row.Index)
                        {
                            // Each other row is compared by its effective name, AfterName if set
                            // and otherwise Name, ignoring case. For example, if row 0 has Name
                            // "Floor1" and no AfterName, entering "floor1" in row 1 shows
                            // Warning106 and cancels the update. The edited row itself is skipped,
                            // so it may take back its own Name.
                            string otherName = entities[i].AfterName;
                            if (string.IsNullOrEmpty(otherName))
                            {
                                otherName = entities[i].Name;
                            }

                            if (string.Equals(value, otherName, StringComparison.InvariantCultureIgnoreCase))
                            {
                                this.MessageManager.Show(MessageID.Warning106, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                e.Cancel = true;
                                return;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// セルの値を変更した後のイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">CellEventArgs。</param>
        private void Grid_AfterCellUpdate(object sender, CellEventArgs e)
        {
            try
            {
                NameWinGrid grid = (NameWinGrid)sender;
                // ロジック固定時は処理抜ける。
                if (!grid.Reentrant)
                {
                    return;
                }

                NameEditGridsColumns index = (NameEditGridsColumns)e.Cell.Column.Index;

                //表示名称で処理
                if (index == NameEditGridsColumns.AfterName)
                {
                    // The prefix matches the Name given to tree nodes in CreateNodes: F, T, A or U
                    // plus the row's No, for example "T3" for tenant 3. MonthlyReportGrid gets no
                    // prefix, so its edits change no tree node but still mark the form unsaved.
                    string key = string.Empty;
                    if (grid.Equals(this.FloorGrid))
                    {
                        key = "F{0}";
                    }
                    else if (grid.Equals(this.TenantGrid))
                    {
                        key = "T{0}";
                    }
                    else if (grid.Equals(this.AreaGrid))
                    {
                        key = "A{0}";
                    }
                    else if (grid.Equals(this.UnitGrid))
                    {
                        key = "U{0}";
                    }

                    if (!string.IsNullOrEmpty(key))
                    {
                        ZoneNameEntity entity = ((List<ZoneNameEntity>)grid.DataSource)[e.Cell.Row.Index];
                        // ChangeNodes updates every node with that key in the whole tree. In the
                        // four-level tree, a tenant number used under two floors is therefore
                        // renamed under both. An empty AfterName restores the original Name in
                        // black; otherwise the new name is shown in red, like the AfterName
                        // column.
                        this.ChangeNodes(string.Format(key, entity.No), entity.Name, entity.AfterName);
                    }
                }
                // ベース文字列をクリアする。
                this._beforeCellValue = string.Empty;

                // ファイルの編集フラグを保存済み以外に更新する。
                this.IsSave = false;
            }
            catch (Exception ex)
            {
                this.ShowException(ex);
            }
        }

        /// <summary>
        /// ノードが選択されたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">EventArgs。</param>
        private void ZoneTreeView_AfterSelect(object sender, TreeViewEventArgs e)
        {
            try
            {
                // BeginUpdate runs before the tag check. The finally block calls EndUpdate on
                // every path, including the early return for untagged nodes.
                this.ZoneTreeView.BeginUpdate();
                // ノードのタグにより、タブページを切り替える。
                if (!(e.Node.Tag is NameEditGridTypes)) return;
                // The root node has no tag and is ignored. Monthly has no case, so a node with
                // that tag would keep the current tab.
                NameEditGridTypes type = (NameEditGridTypes)e.Node.Tag;
                TabPage tabPage = this.ZoneTabControl.SelectedTab;
                switch (type)
                {
                    case NameEditGridTypes.Floor:
                        tabPage = this.FloorTabPage;
                        break;
                    case NameEditGridTypes.Tenant:
                        tabPage = this.TenantTabPage;
                        break;
                    case NameEditGridTypes.Area:
                        tabPage = this.AreaTabPage;
                        break;
                    case NameEditGridTypes.Unit:
                        tabPage = this.UnitTabPage;
                        break;
                }
                // Tab pages may have been removed by the hidden tab manager, so a page is selected
                // only while it is still in the control.
                if (this.ZoneTabControl.TabPages.Contains(tabPage))
                {
                    this.ZoneTabControl.SelectedTab = tabPage;
                }

            }
            finally
            {
                this.ZoneTreeView.EndUpdate();
            }
        }

        /// <summary>
        /// タブコントロール上でキーが押下されたときのイベントです。
        /// </summary>
        /// <param name="sender">対象オブジェクト。</param>
        /// <param name="e">KeyEventArgs。</param>
        private void ZoneTabControl_KeyDown(object sender, KeyEventArgs e)
        {
            // Navigation, modifier, lock and IME keys are left to the tab control. Any other key
            // pressed there is forwarded to the grid of the selected tab.
            switch (e.KeyCode)
            {
                case Keys.Tab:
                case Keys.Snapshot:
                case Keys.Insert:
                case Keys.LWin:
                case Keys.RWin:
                case Keys.Apps:
                case Keys.ShiftKey:
                case Keys.ControlKey:
                case Keys.Menu:
                case Keys.Pause:
                case Keys.Capital:
                case Keys.Prior:
                case Keys.Next:
                case Keys.End:
                case Keys.Home:
                case Keys.Left:
                case Keys.Up:
                case Keys.Right:
                case Keys.Down:
                case Keys.Escape:
                case Keys.IMEConvert:
                case Keys.IMENonconvert:
                case Keys.NumLock:
                case Keys.Scroll:
                    return;
            }

            NameWinGrid grid = null;
            // The selected tab is matched to its grid by reference. A tab that matches none leaves
            // grid null, and the key is ignored.
            if (this.ZoneTabControl.SelectedTab.Equals(this.FloorTabPage))
            {
                grid = this.FloorGrid;
            }
            else if (this.ZoneTabControl.SelectedTab.Equals(this.TenantTabPage))
            {
                grid = this.TenantGrid;
            }
            else if (this.ZoneTabControl.SelectedTab.Equals(this.AreaTabPage))
            {
                grid = this.AreaGrid;
            }
            else if (this.ZoneTabControl.SelectedTab.Equals(this.MonthlyReportTabPage))
            {
                grid = this.MonthlyReportGrid;
            }
            else if (this.ZoneTabControl.SelectedTab.Equals(this.UnitTabPage))
            {
                grid = this.UnitGrid;
            }

            if (grid == null)
            {
                return;
            }

            if (!grid.Focused && !grid.ContainsFocus)
            {
                // Focus moves to the grid only when neither it nor one of its child controls
                // already has it.
                grid.Focus();
            }

            switch (e.KeyCode)
            {
                case Keys.Return:
                    // Enter toggles editing. When focus sits in a child of the grid, such as the
                    // cell editor, edit mode is exited; otherwise it is entered.
                    if (!grid.Focused && grid.ContainsFocus)
                    {
                        grid.PerformAction(UltraGridAction.ExitEditMode, false, false);
                    }
                    else
                    {
                        grid.PerformAction(UltraGridAction.EnterEditMode, false, false);
                    }
                    break;
                case Keys.F2:
                    // F2 only moves focus to the grid and starts no editing here.
                    break;
                default:
                    // Any other key puts the active cell into edit mode.
                    grid.PerformAction(UltraGridAction.EnterEditMode, false, false);
                    break;
            }
        }

        /// <summary>
        /// 初期化処理。
        /// </summary>
        protected override void Initialize()
        {
            // CultureEntity, used below for the grid resources and the language check marks, is
            // read only after base initialization has run.
            base.Initialize();

            // UIリソースをセットする。
            this.AllGrids.Iterate(grid =>
            {
                grid.ControlResource = this.CultureEntity.ControlResource;
                grid.InitializeCulture();
            });
            // 非表示のタブを削除する。
            this._hiddenTabPageManager = new HiddenTabPageManager(this.ZoneTabControl);
            // No file is loaded yet, so tabs are set for SystemTypes.None. SetValue later switches
            // them to the loaded system type.
            this._hiddenTabPageManager.ChangeTabPage(SystemTypes.None);

            // Nothing is loaded yet, so both save controls start disabled.
            this.IsSave = true;

            // The tree pane starts open, which disables the show-tree commands.
            this.ChangeZonePanel(true);

            //AppConfig関連の処理
            _appConfigManager = new AppConfigManager(CultureEntity.Name);
            foreach (ToolStripMenuItem item in ToolLanguageToolStripMenuItem.DropDownItems)
            {
                // The entry whose Tag equals the current culture name is checked. Calling
                // Tag.Equals needs every entry to carry a Tag, which the designer sets for each
                // one.
                if (item.Tag.Equals(this.CultureEntity.Name))
                {
                    // 再起動後のメニュー表示で現在の言語を表示設定を行う
                    item.Checked = true;
                }
                // The shared click handler is attached here for every entry. The Tool menu holding
                // them is then hidden, and only ChangeSecretModeVisible shows it again.
                item.Click += this.ToolLanguageAnyToolStripMenuItem_Click;
            }

            //ツールメニュー非表示設定
            ToolToolStripMenuItem.Visible = false;
        }

        /// <summary>
        /// ZonePanelの描画設定をします。
        /// </summary>
        /// <param name="shown">true：表示、false：非表示</param>
        private void ChangeZonePanel(bool shown)
        {
            // Collapsing Panel1 gives the grids the full width. The show-tree menu item and button
            // are enabled only while the pane is hidden, and the close button only while it is
            // shown, so each command is offered only when it changes something.
            this.MasterSplitContainer.Panel1Collapsed = !shown;
            this.ViewTreeToolStripMenuItem.Enabled = !shown;
            this.ViewTreeStripButton.Enabled = !shown;
            this.TreeViewCloseButton.Enabled = shown;
        }


        /// <summary>
        /// ファイルを読み込みます。
        /// </summary>
        /// <param name="directory">フォルダパス。</param>
        private void LoadFile(string directory)
        {
            try
            {
                // State is cleared before reading. A failed load then leaves an empty form with no
                // folder selected, not a mix of old and new data.
                this.Parameter.SelectedPath = string.Empty;
                this.ZoneTreeView.Nodes.Clear();
                this.InitValue();

                // The information file name comes from the "Information" app setting and is joined
                // to the chosen folder.
                string filename = Path.Combine(directory, AppUtils.GetAppSetting("Information"));
                if (!File.Exists(filename))
                {
                    string message = string.Format(this.MessageManager.GetMessage(MessageID.Error003),
                        AppUtils.GetAppSetting("Information"));
                    MessageBox.Show(this, message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    // A missing information file is reported here and the method returns normally,
                    // with SelectedPath still empty.
                    return;
                }
                InformationManager informationManager = new InformationManager();
                this._information = informationManager.Read(filename);
                // SetDefaultModel must run before GetTargetModel is read below, because it
                // replaces a model number of 0.
                this.SetDefaultModel();

                DefineManager definitionManager = new DefineManager();
                this._settings = definitionManager.Read(directory, this.GetTargetModel);

                this.Parameter.SelectedPath = string.Empty;
                this.InitValue();

                this.SetNodes();
                this.SetValue();

                // The folder is recorded only after the tree and grids were built without error.
                // SaveFile later writes to this path.
                this.Parameter.SelectedPath = directory;
            }
            catch (FileNotFoundException)
            {
                // All three blocks rethrow unchanged, so every exception reaches the calling
                // handler, which chooses the message.
                throw;
            }
            catch (ApplicationException)
            {
                throw;
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// モデル番号が0の場合、既定のモデルをセットします。
        /// </summary>
        private void SetDefaultModel()
        {
            // A model number of 0 is treated as unset. Both the number and the model name are then
            // taken from the default model of the current system type.
            if (this._information.SystemModelNo == 0)
            {
                this._information.SystemModelNo = this.Parameter.SystemModelNameEntity.GetDefaultModel(_information.SystemType).No;
                this._information.SystemModelName = this.Parameter.SystemModelNameEntity.GetDefaultModel(_information.SystemType).ModelName;
            }
        }

        /// <summary>
        /// ファイルを保存します。
        /// </summary>
        /// <param name="directory">フォルダパス。</param>
        private void SaveFile(string directory)
        {
            // Both paths hang off the given folder: the information file, and a "BackUp"
            // subfolder. For example, folder D gives D\BackUp.
            string file = Path.Combine(directory, AppUtils.GetAppSetting("Information"));
            string destDir = Path.Combine(directory, "BackUp");

            InformationManager infoManager = new InformationManager();
            // The information file is read again from disk and replaces _information. Only
            // SavePath is changed before it is written back.
            _information = infoManager.Read(file);
            _information.SavePath = directory;
            infoManager.Write(file, _information);
            // SetDefaultModel runs after that write. A default model filled in here therefore
            // reaches the in-memory data and the copy written into BackUp at the end.
            this.SetDefaultModel();

            // Information.defの設定HEXから取得したSystemModelにバージョン名を付けること。
            var version = new Midarel.SCS.Entity.OutputVersionEntity();
            // The version name depends on the system type. For types other than the four listed,
            // SystemName is left unset.
            switch (_information.SystemType)
            {
                case SystemTypes.PACE_PlusW:
                    version.SystemName = this.MessageManager.GetMessage(MessageID.Information021);
                    break;
                case SystemTypes.Mirage_W:
                    version.SystemName = this.MessageManager.GetMessage(MessageID.Information022);
                    break;
                case SystemTypes.Bellezza_W:
                    version.SystemName = this.MessageManager.GetMessage(MessageID.Information023);
                    break;
                case SystemTypes.Mirage_High:
                    version.SystemName = this.MessageManager.GetMessage(MessageID.Information024);
                    break;
            }

            // OutputVersion is set and CopyDirectory is called on this manager before any
            // definitions are written. CopyDirectory therefore works on the folder as it was
            // before this save.
            DefineManager defManager = new DefineManager();

            // OutputVersionをセットする。
            defManager.OutputVersion = version;

            // BackUpフォルダを作成する。
            defManager.CopyDirectory(directory, destDir);

            // When the target model has units available, the unit names are written through
            // WriteForWifiControl with UnitGrid's row list. Otherwise Write uses _settings alone.
            if (this.GetTargetModel.DefaultSetting.AvailableUnit)
            {
                defManager.WriteForWifiControl(directory, _settings, (List<ZoneNameEntity>)this.UnitGrid.DataSource);
            }
            else
            {
                defManager.Write(directory, this._settings);
            }

            // The copy inside BackUp gets SavePath set to the BackUp folder. The file in the main
            // folder keeps the main folder as its SavePath.
            _information.SavePath = destDir;
            infoManager.Write(Path.Combine(destDir, AppUtils.GetAppSetting("Information")), _information);

            // The tree and grids are rebuilt from the reread information, and SetValue marks the
            // data saved.
            this.SetNodes();
            this.SetValue();
        }

        /// <summary>
        /// ツリーノードを生成します。
        /// </summary>
        private void SetNodes()
        {
            // ツリーを生成する。
            try
            {
                this.ZoneTreeView.BeginUpdate();
                this.ZoneTreeView.Nodes.Clear();
                // The root is added with an empty key and the zone setting's name. Every later
                // lookup starts below Nodes[0].
                this.ZoneTreeView.Nodes.Add("", this._settings.ZoneSetting.Name);
                // Models with units get floor and unit levels only; others get floor, tenant, area
                // and unit levels.
                if (this.GetTargetModel.DefaultSetting.AvailableUnit)
                {
                    this.CreateNodesForUnit();
                }
                else
                {
                    this.CreateNodes();
                }
                this.ZoneTreeView.Nodes[0].Expand();
            }
            catch (ApplicationException)
            {
                // On a missing name, the half-built tree is cleared before the exception
                // propagates, and finally still ends the update.
                this.ZoneTreeView.Nodes.Clear();
                throw;
            }
            finally
            {
                this.ZoneTreeView.EndUpdate();
            }
        }

        /// <summary>
        /// ツリーノードを生成します。
        /// </summary>
        private void CreateNodes()
        {
            foreach (Midarel.Entity.IndoorSetting zone in this._settings.ZoneSetting.Children)
            {
                // Each indoor setting adds only the levels not yet present, keyed by paths such as
                // "F1/T2/A3/U4". A node's Name holds only its own segment, and its ToolTipText
                // holds the full path. For example, zones F1/T1/A1/U1 and F1/T1/A1/U2 create one
                // floor, tenant and area node and two unit nodes.
                string checkTag = string.Format("F{0}", zone.FloorNo);
                if (!this.ContainsTreeNode(checkTag))
                {
                    // フロアノードを作る。
                    TreeNode floorNode = new TreeNode();
                    floorNode.Name = string.Format("F{0}", zone.FloorNo);
                    floorNode.Text = this._settings.ZoneNameSetting.FloorNames.GetZoneName(zone.FloorNo);
                    floorNode.ToolTipText = checkTag;
                    floorNode.Tag = NameEditGridTypes.Floor;
                    if (string.IsNullOrEmpty(floorNode.Text))
                    {
                        // An empty name stops tree building, with the definition file's name as
                        // the message. SetNodes clears the tree and rethrows it.
                        throw new ApplicationException("FLOOR_NAME.DEF");
                    }

                    this.ZoneTreeView.Nodes[0].Nodes.Add(floorNode);
                }
                checkTag = string.Format("F{0}/T{1}", zone.FloorNo, zone.TenantNo);
                if (!this.ContainsTreeNode(checkTag))
                {
                    // テナントノードを作る。
                    TreeNode tenantNode = new TreeNode();
                    tenantNode.Name = string.Format("T{0}", zone.TenantNo);
                    tenantNode.Text = this._settings.ZoneNameSetting.TenantNames.GetZoneName(zone.TenantNo);
                    tenantNode.ToolTipText = checkTag;
                    tenantNode.Tag = NameEditGridTypes.Tenant;
                    if (string.IsNullOrEmpty(tenantNode.Text))
                    {
                        throw new ApplicationException("TENANT_NAME.DEF");
                    }

                    string findKey = string.Format("F{0}", zone.FloorNo);
                    // The parent is found by its full path, so a tenant goes under the right floor
                    // even when the same tenant number occurs under several floors.
                    this.GetTreeNode(findKey).Nodes.Add(tenantNode);
                }
                checkTag = string.Format("F{0}/T{1}/A{2}", zone.FloorNo, zone.TenantNo, zone.AreaNo);
                if (!this.ContainsTreeNode(checkTag))
                {
                    // エリアノードを作る。
                    TreeNode areaNode = new TreeNode();
                    areaNode.Name = string.Format("A{0}", zone.AreaNo);
                    areaNode.Text = this._settings.ZoneNameSetting.AreaNames.GetZoneName(zone.AreaNo);
                    areaNode.ToolTipText = checkTag;
                    areaNode.Tag = NameEditGridTypes.Area;
                    if (string.IsNullOrEmpty(areaNode.Text))
                    {
                        throw new ApplicationException("AREA_NAME.DEF");
                    }

                    string findKey = string.Format("F{0}/T{1}", zone.FloorNo, zone.TenantNo);
                    this.GetTreeNode(findKey).Nodes.Add(areaNode);
                }
                // Unit nodes use the model number for their key and the zone's own name as text,
                // not a name table.
                checkTag = string.Format("F{0}/T{1}/A{2}/U{3}", zone.FloorNo, zone.TenantNo, zone.AreaNo, zone.ModelNo);
                if (!this.ContainsTreeNode(checkTag))
                {
                    // ユニットノードを作る。
                    TreeNode unitNode = new TreeNode();
                    unitNode.Name = string.Format("U{0}", zone.ModelNo);
                    unitNode.Text = zone.Name;
                    unitNode.ToolTipText = checkTag;
                    unitNode.Tag = NameEditGridTypes.Unit;
                    if (string.IsNullOrEmpty(unitNode.Text))
                    {
                        throw new ApplicationException("AC_NAME.DEF");
                    }

                    string findKey = string.Format("F{0}/T{1}/A{2}", zone.FloorNo, zone.TenantNo, zone.AreaNo);
                    this.GetTreeNode(findKey).Nodes.Add(unitNode);
                }
            }
        }

        /// <summary>マルチコン用にフロアの下にユニットを直接紐づける</summary>
        private void CreateNodesForUnit()
        {
            foreach (Midarel.Entity.IndoorSetting zone in this._settings.ZoneSetting.Children)
            {
                string checkTag = string.Format("F{0}", zone.FloorNo);
                if (!this.ContainsTreeNode(checkTag))
                {
                    // フロアノードを作る。
                    TreeNode floorNode = new TreeNode();
                    floorNode.Name = string.Format("F{0}", zone.FloorNo);
                    floorNode.Text = this._settings.ZoneNameSetting.FloorNames.GetZoneName(zone.FloorNo);
                    floorNode.ToolTipText = checkTag;
                    floorNode.Tag = NameEditGridTypes.Floor;
                    if (string.IsNullOrEmpty(floorNode.Text))
                    {
                        throw new ApplicationException("FLOOR_NAME.DEF");
                    }

                    this.ZoneTreeView.Nodes[0].Nodes.Add(floorNode);
                }
                // Units hang directly under their floor, with keys such as "F1/U4".
                checkTag = string.Format("F{0}/U{1}", zone.FloorNo, zone.ModelNo);
                if (!this.ContainsTreeNode(checkTag))
                {
                    // ユニットノードを作る。
                    TreeNode unitNode = new TreeNode();
                    unitNode.Name = string.Format("U{0}", zone.ModelNo);
                    unitNode.Text = zone.Name;
                    unitNode.ToolTipText = checkTag;
                    unitNode.Tag = NameEditGridTypes.Unit;
                    if (string.IsNullOrEmpty(unitNode.Text))
                    {
                        throw new ApplicationException("AC_NAME.DEF");
                    }

                    string findKey = string.Format("F{0}", zone.FloorNo);
                    this.GetTreeNode(findKey).Nodes.Add(unitNode);
                }
            }
        }

        /// <summary>
        /// 指定したキーのノードが含まれるかどうかを判定する。
        /// </summary>
        /// <param name="key">ノードキー。</param>
        /// <returns>true：含む。false：含まない</returns>
        private bool ContainsTreeNode(string key)
        {
            return (this.GetTreeNode(key) != null);
        }

        /// <summary>
        /// 指定したキーのノードを取得する。
        /// </summary>
        /// <param name="key">ノードキー。</param>
        /// <returns>TreeNode。</returns>
        private TreeNode GetTreeNode(string key)
        {
            TreeNode findNode = null;
            // The path is split into segments, for example "F1/T2/A3" into F1, T2 and A3. Each
            // segment's nodes are looked up by Name across the whole tree.
            string[] targets = key.Split('/');
            foreach (string target in targets)
            {
                TreeNode[] nodes = this.ZoneTreeView.Nodes.Find(target, true);
                foreach (TreeNode node in nodes)
                {
                    // The root is level 0 and floors are level 1, so a node for an n-segment path
                    // sits at level n or deeper. Shallower nodes are skipped, which also keeps the
                    // walk up below from going past the root.
                    if (node.Level < targets.Length) continue;

                    bool result = true;
                    TreeNode workTreeNode = node;
                    // The walk goes up from the candidate, comparing segments from last to first,
                    // and every segment must equal the name at its level. For example, for
                    // "F1/T2", the node T2 at level 2 matches only if its parent is F1.
                    for (int i = targets.Length - 1; i >= 0; i--)
                    {
                        if (workTreeNode.Name != targets[i]) result = false;
                        workTreeNode = workTreeNode.Parent;
                    }
                    // The last match wins. Null is returned when nothing matches, which
                    // ContainsTreeNode reads as absent.
                    if (result) findNode = node;
                }
            }
            return findNode;
        }

        /// <summary>
        /// 指定したキーのノードを変更する。
        /// </summary>
        /// <param name="key">ノードキー。</param>
        /// <param name="value">値。</param>
        /// <param name="changedValue">変更値。</param>
        private void ChangeNodes(string key, string value, string changedValue)
        {
            // Nodes are matched by Name anywhere in the tree, so all nodes sharing a key such as
            // "A5" change together.
            TreeNode[] nodes = this.ZoneTreeView.Nodes.Find(key, true);
            foreach (TreeNode node in nodes)
            {
                if (string.IsNullOrEmpty(changedValue))
                {
                    node.ForeColor = Color.Black;
                    node.Text = value;
                }
                else
                {
                    node.ForeColor = Color.Red;
                    node.Text = changedValue;
                }
            }
        }

        /// <summary>
        /// 値を初期化する。
        /// </summary>
        private void InitValue()
        {
            // Every grid is bound to the one shared BindingSource whose data source is the
            // ZoneNameEntity type. That source has no rows, so the grids show only their columns
            // until SetValue runs.
            this.AllGrids.Iterate(x => x.DataSource = this.ZoneNameCollectionBindingSource);
        }

        /// <summary>
        /// 値をセットする。
        /// </summary>
        private void SetValue()
        {
            // タブページの文言をセットする。
            TabPage[] pages = { this.FloorTabPage, this.TenantTabPage, this.AreaTabPage };
            for (int i = 0; i <= pages.Length - 1; i++)
            {
                // The first three levels name the Floor, Tenant and Area tabs, in that order.
                // Levels needs at least three entries, and an empty name keeps the current tab
                // text.
                string name = this._settings.LevelSetting.Levels[i].Name;
                if (!string.IsNullOrEmpty(name))
                {
                    pages[i].Text = name;
                }
            }

            // 非表示のタブを削除する。
            this._hiddenTabPageManager.ChangeTabPageAllVisible();

            // フロア名グリッド
            new NameEditGrids(this.FloorGrid, _information, _settings.ZoneNameSetting.FloorNames).SetValue();

            // テナント名グリッド
            new NameEditGrids(this.TenantGrid, _information, _settings.ZoneNameSetting.TenantNames).SetValue();

            // エリア名グリッド
            new NameEditGrids(this.AreaGrid, _information, _settings.ZoneNameSetting.AreaNames).SetValue();

            // 月報テナント名グリッド
            new NameEditGrids(this.MonthlyReportGrid, _information, _settings.ZoneNameSetting.MonthlyReportTenants).SetValue();

            // ユニット名グリッド
            new NameEditGrids(this.UnitGrid, _information, _settings.ZoneSetting.ToZoneNameCollection()).SetValue();

            // 表示するタブを選択
            this._hiddenTabPageManager.ChangeTabPage(_information.SystemType);

            // Freshly loaded data counts as saved, which disables the save controls until the next
            // edit.
            this.IsSave = true;
        }

        /// <summary>
        /// 未確定セルを確定する。
        /// </summary>
        /// <returns></returns>
        private bool FixGridValue()
        {
            foreach (NameWinGrid grid in this.AllGrids)
            {
                // Only the first grid found in edit mode is handled. Asking it to leave edit mode
                // runs Grid_BeforeExitEditMode. If that cancels, the cell stays in edit mode and
                // true tells the caller to stop. False means no cell was editing or the edit was
                // committed.
                if (grid.ActiveCell != null && grid.ActiveCell.IsInEditMode)
                {
                    grid.PerformAction(UltraGridAction.ExitEditMode, false, false);
                    return grid.ActiveCell.IsInEditMode;
                }
            }
            return false;
        }

        /// <summary>
        /// シークレットモードに応じてUIを切り替える。
        /// </summary>
        private void ChangeSecretModeVisible()
        {
            if (!this.Parameter.IsSecretMode) return;

            // Outside secret mode the method returns early and nothing changes.
            this.ToolToolStripMenuItem.Visible = true;

            // デバックウィンドウを開く。
            if (this._debug == null)
            {
                // The debug window is created once and kept in _debug, which the download and
                // upload dialogs receive.
                this._debug = new DebugWindow();
                this._debug.Show();
            }
        }

        #endregion


    }
}
