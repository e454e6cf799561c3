namespace Midarel.SCS
{
    partial class MainWindow
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true。</param>
        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            PSC.Framework.Globalization.Localizer.ResourceCollection resourceCollection1 = new PSC.Framework.Globalization.Localizer.ResourceCollection();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("ZoneNameEntity", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("No");
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("AfterName");
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Size");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ListDisplayValidity");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn6 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("MonthlyReportTenantNo");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TallyClassification");
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinScrollBar.ScrollBarLook scrollBarLook1 = new Infragistics.Win.UltraWinScrollBar.ScrollBarLook();
            PSC.Framework.UI.Forms.Control.MessageManager messageManager1 = new PSC.Framework.UI.Forms.Control.MessageManager();
            PSC.Framework.Globalization.Localizer.ResourceCollection resourceCollection2 = new PSC.Framework.Globalization.Localizer.ResourceCollection();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand2 = new Infragistics.Win.UltraWinGrid.UltraGridBand("ZoneNameEntity", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("No");
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn10 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("AfterName");
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Size");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn12 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ListDisplayValidity");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn13 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("MonthlyReportTenantNo");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn14 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TallyClassification");
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinScrollBar.ScrollBarLook scrollBarLook2 = new Infragistics.Win.UltraWinScrollBar.ScrollBarLook();
            PSC.Framework.UI.Forms.Control.MessageManager messageManager2 = new PSC.Framework.UI.Forms.Control.MessageManager();
            PSC.Framework.Globalization.Localizer.ResourceCollection resourceCollection3 = new PSC.Framework.Globalization.Localizer.ResourceCollection();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand3 = new Infragistics.Win.UltraWinGrid.UltraGridBand("ZoneNameEntity", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn15 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("No");
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn16 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn17 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("AfterName");
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn18 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Size");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn19 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ListDisplayValidity");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn20 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("MonthlyReportTenantNo");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn21 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TallyClassification");
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinScrollBar.ScrollBarLook scrollBarLook3 = new Infragistics.Win.UltraWinScrollBar.ScrollBarLook();
            PSC.Framework.UI.Forms.Control.MessageManager messageManager3 = new PSC.Framework.UI.Forms.Control.MessageManager();
            PSC.Framework.Globalization.Localizer.ResourceCollection resourceCollection4 = new PSC.Framework.Globalization.Localizer.ResourceCollection();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand4 = new Infragistics.Win.UltraWinGrid.UltraGridBand("ZoneNameEntity", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn22 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("No");
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn23 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn24 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("AfterName");
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn25 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Size");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn26 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ListDisplayValidity");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn27 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("MonthlyReportTenantNo");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn28 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TallyClassification");
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinScrollBar.ScrollBarLook scrollBarLook4 = new Infragistics.Win.UltraWinScrollBar.ScrollBarLook();
            PSC.Framework.UI.Forms.Control.MessageManager messageManager4 = new PSC.Framework.UI.Forms.Control.MessageManager();
            PSC.Framework.Globalization.Localizer.ResourceCollection resourceCollection5 = new PSC.Framework.Globalization.Localizer.ResourceCollection();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand5 = new Infragistics.Win.UltraWinGrid.UltraGridBand("ZoneNameEntity", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn29 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("No");
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn30 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Name");
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn31 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("AfterName");
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn32 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("Size");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn33 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("ListDisplayValidity");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn34 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("MonthlyReportTenantNo");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn35 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("TallyClassification");
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinScrollBar.ScrollBarLook scrollBarLook5 = new Infragistics.Win.UltraWinScrollBar.ScrollBarLook();
            PSC.Framework.UI.Forms.Control.MessageManager messageManager5 = new PSC.Framework.UI.Forms.Control.MessageManager();
            this.MasterMenuStrip = new System.Windows.Forms.MenuStrip();
            this.FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.FileDownloadToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.FileUploadToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.FileSaveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.FileOpenToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.FileExitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ViewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ViewTreeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageJapaneseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageEnglishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageFrenchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageItalianToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageGermanToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageSpanishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageChineseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageCroatianToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageCzechToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageDutchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageGreekToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguagePortugueseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageRussianToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageTurkishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguagePolishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolLanguageKoreaToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpVersionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.MasterToolStrip = new System.Windows.Forms.ToolStrip();
            this.DownloadToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.UploadToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.ToolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.SaveToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.ToolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.ViewTreeStripButton = new System.Windows.Forms.ToolStripButton();
            this.ToolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.ExitToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.TopToolStripPanel = new System.Windows.Forms.Panel();
            this.ToolStripContainer1 = new System.Windows.Forms.ToolStripContainer();
            this.ToolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.MasterStatusBar = new PSC.Framework.UI.Forms.Control.BasicStatusBar();
            this.ToolStripStatusLabel2 = new System.Windows.Forms.ToolStripStatusLabel();
            this.ToolStripContainer2 = new System.Windows.Forms.ToolStripContainer();
            this.MasterSplitContainer = new System.Windows.Forms.SplitContainer();
            this.Panel1 = new System.Windows.Forms.Panel();
            this.TreeViewCloseButton = new System.Windows.Forms.Button();
            this.ZoneTreeView = new System.Windows.Forms.TreeView();
            this.TreeViewLabel = new System.Windows.Forms.Label();
            this.ZoneTabControl = new System.Windows.Forms.TabControl();
            this.FloorTabPage = new System.Windows.Forms.TabPage();
            this.FloorGrid = new Midarel.SCS.UI.Forms.Control.NameWinGrid();
            this.ZoneNameCollectionBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.TenantTabPage = new System.Windows.Forms.TabPage();
            this.TenantGrid = new Midarel.SCS.UI.Forms.Control.NameWinGrid();
            this.AreaTabPage = new System.Windows.Forms.TabPage();
            this.AreaGrid = new Midarel.SCS.UI.Forms.Control.NameWinGrid();
            this.MonthlyReportTabPage = new System.Windows.Forms.TabPage();
            this.MonthlyReportGrid = new Midarel.SCS.UI.Forms.Control.NameWinGrid();
            this.UnitTabPage = new System.Windows.Forms.TabPage();
            this.UnitGrid = new Midarel.SCS.UI.Forms.Control.NameWinGrid();
            this.MasterMenuStrip.SuspendLayout();
            this.MasterToolStrip.SuspendLayout();
            this.ToolStripContainer1.SuspendLayout();
            this.MasterStatusBar.SuspendLayout();
            this.ToolStripContainer2.BottomToolStripPanel.SuspendLayout();
            this.ToolStripContainer2.ContentPanel.SuspendLayout();
            this.ToolStripContainer2.TopToolStripPanel.SuspendLayout();
            this.ToolStripContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.MasterSplitContainer)).BeginInit();
            this.MasterSplitContainer.Panel1.SuspendLayout();
            this.MasterSplitContainer.Panel2.SuspendLayout();
            this.MasterSplitContainer.SuspendLayout();
            this.Panel1.SuspendLayout();
            this.ZoneTabControl.SuspendLayout();
            this.FloorTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.FloorGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ZoneNameCollectionBindingSource)).BeginInit();
            this.TenantTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.TenantGrid)).BeginInit();
            this.AreaTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.AreaGrid)).BeginInit();
            this.MonthlyReportTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.MonthlyReportGrid)).BeginInit();
            this.UnitTabPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.UnitGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // MasterMenuStrip
            // 
            this.MasterMenuStrip.Dock = System.Windows.Forms.DockStyle.None;
            this.MasterMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.FileToolStripMenuItem,
            this.ViewToolStripMenuItem,
            this.ToolToolStripMenuItem,
            this.HelpToolStripMenuItem});
            this.MasterMenuStrip.Location = new System.Drawing.Point(0, 0);
            this.MasterMenuStrip.Name = "MasterMenuStrip";
            this.MasterMenuStrip.Padding = new System.Windows.Forms.Padding(2);
            this.MasterMenuStrip.Size = new System.Drawing.Size(660, 26);
            this.MasterMenuStrip.TabIndex = 1;
            this.MasterMenuStrip.Text = "MenuStrip1";
            // 
            // FileToolStripMenuItem
            // 
            this.FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.FileDownloadToolStripMenuItem,
            this.FileUploadToolStripMenuItem,
            this.ToolStripSeparator1,
            this.FileSaveToolStripMenuItem,
            this.FileOpenToolStripMenuItem,
            this.ToolStripSeparator2,
            this.FileExitToolStripMenuItem});
            this.FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            this.FileToolStripMenuItem.Size = new System.Drawing.Size(40, 22);
            this.FileToolStripMenuItem.Text = "&File";
            // 
            // FileDownloadToolStripMenuItem
            // 
            this.FileDownloadToolStripMenuItem.Image = global::Midarel.SCS.Properties.Resources.DownloadFile16;
            this.FileDownloadToolStripMenuItem.Name = "FileDownloadToolStripMenuItem";
            this.FileDownloadToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.FileDownloadToolStripMenuItem.Text = "&Download";
            this.FileDownloadToolStripMenuItem.Click += new System.EventHandler(this.FileDownloadToolStripMenuItem_Click);
            // 
            // FileUploadToolStripMenuItem
            // 
            this.FileUploadToolStripMenuItem.Image = global::Midarel.SCS.Properties.Resources.UploadFile16;
            this.FileUploadToolStripMenuItem.Name = "FileUploadToolStripMenuItem";
            this.FileUploadToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.FileUploadToolStripMenuItem.Text = "&Upload";
            this.FileUploadToolStripMenuItem.Click += new System.EventHandler(this.FileUploadToolStripMenuItem_Click);
            // 
            // ToolStripSeparator1
            // 
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(130, 6);
            // 
            // FileSaveToolStripMenuItem
            // 
            this.FileSaveToolStripMenuItem.Image = global::Midarel.SCS.Properties.Resources.Save16;
            this.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem";
            this.FileSaveToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.FileSaveToolStripMenuItem.Text = "&Save";
            this.FileSaveToolStripMenuItem.Click += new System.EventHandler(this.FileSaveToolStripMenuItem_Click);
            // 
            // FileOpenToolStripMenuItem
            // 
            this.FileOpenToolStripMenuItem.Name = "FileOpenToolStripMenuItem";
            this.FileOpenToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.FileOpenToolStripMenuItem.Text = "&Open";
            this.FileOpenToolStripMenuItem.Click += new System.EventHandler(this.FileOpenToolStripMenuItem_Click);
            // 
            // ToolStripSeparator2
            // 
            this.ToolStripSeparator2.Name = "ToolStripSeparator2";
            this.ToolStripSeparator2.Size = new System.Drawing.Size(130, 6);
            // 
            // FileExitToolStripMenuItem
            // 
            this.FileExitToolStripMenuItem.Image = global::Midarel.SCS.Properties.Resources.Exit;
            this.FileExitToolStripMenuItem.Name = "FileExitToolStripMenuItem";
            this.FileExitToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.FileExitToolStripMenuItem.Text = "&Exit";
            this.FileExitToolStripMenuItem.Click += new System.EventHandler(this.FileExitToolStripMenuItem_Click);
            // 
            // ViewToolStripMenuItem
            // 
            this.ViewToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ViewTreeToolStripMenuItem});
            this.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem";
            this.ViewToolStripMenuItem.Size = new System.Drawing.Size(48, 22);
            this.ViewToolStripMenuItem.Text = "&View";
            // 
            // ViewTreeToolStripMenuItem
            // 
            this.ViewTreeToolStripMenuItem.Image = global::Midarel.SCS.Properties.Resources.Level;
            this.ViewTreeToolStripMenuItem.Name = "ViewTreeToolStripMenuItem";
            this.ViewTreeToolStripMenuItem.Size = new System.Drawing.Size(132, 22);
            this.ViewTreeToolStripMenuItem.Text = "View &tree";
            this.ViewTreeToolStripMenuItem.Click += new System.EventHandler(this.ViewTreeToolStripMenuItem_Click);
            // 
            // ToolToolStripMenuItem
            // 
            this.ToolToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ToolLanguageToolStripMenuItem});
            this.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem";
            this.ToolToolStripMenuItem.Size = new System.Drawing.Size(44, 22);
            this.ToolToolStripMenuItem.Text = "&Tool";
            // 
            // ToolLanguageToolStripMenuItem
            // 
            this.ToolLanguageToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ToolLanguageJapaneseToolStripMenuItem,
            this.ToolLanguageEnglishToolStripMenuItem,
            this.ToolLanguageFrenchToolStripMenuItem,
            this.ToolLanguageItalianToolStripMenuItem,
            this.ToolLanguageGermanToolStripMenuItem,
            this.ToolLanguageSpanishToolStripMenuItem,
            this.ToolLanguageChineseToolStripMenuItem,
            this.ToolLanguageCroatianToolStripMenuItem,
            this.ToolLanguageCzechToolStripMenuItem,
            this.ToolLanguageDutchToolStripMenuItem,
            this.ToolLanguageGreekToolStripMenuItem,
            this.ToolLanguagePortugueseToolStripMenuItem,
            this.ToolLanguageRussianToolStripMenuItem,
            this.ToolLanguageTurkishToolStripMenuItem,
            this.ToolLanguagePolishToolStripMenuItem,
            this.ToolLanguageKoreaToolStripMenuItem});
            this.ToolLanguageToolStripMenuItem.Name = "ToolLanguageToolStripMenuItem";
            this.ToolLanguageToolStripMenuItem.Size = new System.Drawing.Size(128, 22);
            this.ToolLanguageToolStripMenuItem.Text = "language";
            // 
            // ToolLanguageJapaneseToolStripMenuItem
            // 
            this.ToolLanguageJapaneseToolStripMenuItem.Name = "ToolLanguageJapaneseToolStripMenuItem";
            this.ToolLanguageJapaneseToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageJapaneseToolStripMenuItem.Tag = "ja";
            this.ToolLanguageJapaneseToolStripMenuItem.Text = "japan";
            // 
            // ToolLanguageEnglishToolStripMenuItem
            // 
            this.ToolLanguageEnglishToolStripMenuItem.Name = "ToolLanguageEnglishToolStripMenuItem";
            this.ToolLanguageEnglishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageEnglishToolStripMenuItem.Tag = "en";
            this.ToolLanguageEnglishToolStripMenuItem.Text = "english";
            // 
            // ToolLanguageFrenchToolStripMenuItem
            // 
            this.ToolLanguageFrenchToolStripMenuItem.Name = "ToolLanguageFrenchToolStripMenuItem";
            this.ToolLanguageFrenchToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageFrenchToolStripMenuItem.Tag = "fr";
            this.ToolLanguageFrenchToolStripMenuItem.Text = "french";
            // 
            // ToolLanguageItalianToolStripMenuItem
            // 
            this.ToolLanguageItalianToolStripMenuItem.Name = "ToolLanguageItalianToolStripMenuItem";
            this.ToolLanguageItalianToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageItalianToolStripMenuItem.Tag = "it";
            this.ToolLanguageItalianToolStripMenuItem.Text = "italian";
            // 
            // ToolLanguageGermanToolStripMenuItem
            // 
            this.ToolLanguageGermanToolStripMenuItem.Name = "ToolLanguageGermanToolStripMenuItem";
            this.ToolLanguageGermanToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageGermanToolStripMenuItem.Tag = "de";
            this.ToolLanguageGermanToolStripMenuItem.Text = "german";
            // 
            // ToolLanguageSpanishToolStripMenuItem
            // 
            this.ToolLanguageSpanishToolStripMenuItem.Name = "ToolLanguageSpanishToolStripMenuItem";
            this.ToolLanguageSpanishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageSpanishToolStripMenuItem.Tag = "es";
            this.ToolLanguageSpanishToolStripMenuItem.Text = "spanish";
            // 
            // ToolLanguageChineseToolStripMenuItem
            // 
            this.ToolLanguageChineseToolStripMenuItem.Name = "ToolLanguageChineseToolStripMenuItem";
            this.ToolLanguageChineseToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageChineseToolStripMenuItem.Tag = "zh";
            this.ToolLanguageChineseToolStripMenuItem.Text = "chinese";
            // 
            // ToolLanguageCroatianToolStripMenuItem
            // 
            this.ToolLanguageCroatianToolStripMenuItem.Name = "ToolLanguageCroatianToolStripMenuItem";
            this.ToolLanguageCroatianToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageCroatianToolStripMenuItem.Tag = "hr";
            this.ToolLanguageCroatianToolStripMenuItem.Text = "croatian";
            // 
            // ToolLanguageCzechToolStripMenuItem
            // 
            this.ToolLanguageCzechToolStripMenuItem.Name = "ToolLanguageCzechToolStripMenuItem";
            this.ToolLanguageCzechToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageCzechToolStripMenuItem.Tag = "cs";
            this.ToolLanguageCzechToolStripMenuItem.Text = "czech";
            // 
            // ToolLanguageDutchToolStripMenuItem
            // 
            this.ToolLanguageDutchToolStripMenuItem.Name = "ToolLanguageDutchToolStripMenuItem";
            this.ToolLanguageDutchToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageDutchToolStripMenuItem.Tag = "nl";
            this.ToolLanguageDutchToolStripMenuItem.Text = "dutch";
            // 
            // ToolLanguageGreekToolStripMenuItem
            // 
            this.ToolLanguageGreekToolStripMenuItem.Name = "ToolLanguageGreekToolStripMenuItem";
            this.ToolLanguageGreekToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageGreekToolStripMenuItem.Tag = "el";
            this.ToolLanguageGreekToolStripMenuItem.Text = "greek";
            // 
            // ToolLanguagePortugueseToolStripMenuItem
            // 
            this.ToolLanguagePortugueseToolStripMenuItem.Name = "ToolLanguagePortugueseToolStripMenuItem";
            this.ToolLanguagePortugueseToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguagePortugueseToolStripMenuItem.Tag = "pp";
            this.ToolLanguagePortugueseToolStripMenuItem.Text = "portuguese";
            // 
            // ToolLanguageRussianToolStripMenuItem
            // 
            this.ToolLanguageRussianToolStripMenuItem.Name = "ToolLanguageRussianToolStripMenuItem";
            this.ToolLanguageRussianToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageRussianToolStripMenuItem.Tag = "ru";
            this.ToolLanguageRussianToolStripMenuItem.Text = "russian";
            // 
            // ToolLanguageTurkishToolStripMenuItem
            // 
            this.ToolLanguageTurkishToolStripMenuItem.Name = "ToolLanguageTurkishToolStripMenuItem";
            this.ToolLanguageTurkishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageTurkishToolStripMenuItem.Tag = "tr";
            this.ToolLanguageTurkishToolStripMenuItem.Text = "turkish";
            // 
            // ToolLanguagePolishToolStripMenuItem
            // 
            this.ToolLanguagePolishToolStripMenuItem.Name = "ToolLanguagePolishToolStripMenuItem";
            this.ToolLanguagePolishToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguagePolishToolStripMenuItem.Tag = "pl";
            this.ToolLanguagePolishToolStripMenuItem.Text = "polish";
            // 
            // ToolLanguageKoreaToolStripMenuItem
            // 
            this.ToolLanguageKoreaToolStripMenuItem.Name = "ToolLanguageKoreaToolStripMenuItem";
            this.ToolLanguageKoreaToolStripMenuItem.Size = new System.Drawing.Size(141, 22);
            this.ToolLanguageKoreaToolStripMenuItem.Tag = "kr";
            this.ToolLanguageKoreaToolStripMenuItem.Text = "korea";
            // 
            // HelpToolStripMenuItem
            // 
            this.HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.HelpVersionToolStripMenuItem});
            this.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            this.HelpToolStripMenuItem.Size = new System.Drawing.Size(46, 22);
            this.HelpToolStripMenuItem.Text = "&Help";
            // 
            // HelpVersionToolStripMenuItem
            // 
            this.HelpVersionToolStripMenuItem.Name = "HelpVersionToolStripMenuItem";
            this.HelpVersionToolStripMenuItem.Size = new System.Drawing.Size(110, 22);
            this.HelpVersionToolStripMenuItem.Text = "&About";
            this.HelpVersionToolStripMenuItem.Click += new System.EventHandler(this.HelpVersionToolStripMenuItem_Click);
            // 
            // MasterToolStrip
            // 
            this.MasterToolStrip.Dock = System.Windows.Forms.DockStyle.None;
            this.MasterToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.MasterToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.DownloadToolStripButton,
            this.UploadToolStripButton,
            this.ToolStripSeparator5,
            this.SaveToolStripButton,
            this.ToolStripSeparator6,
            this.ViewTreeStripButton,
            this.ToolStripSeparator3,
            this.ExitToolStripButton});
            this.MasterToolStrip.Location = new System.Drawing.Point(0, 26);
            this.MasterToolStrip.Name = "MasterToolStrip";
            this.MasterToolStrip.Padding = new System.Windows.Forms.Padding(5, 0, 1, 0);
            this.MasterToolStrip.Size = new System.Drawing.Size(660, 25);
            this.MasterToolStrip.Stretch = true;
            this.MasterToolStrip.TabIndex = 2;
            this.MasterToolStrip.Text = "ToolStrip1";
            // 
            // DownloadToolStripButton
            // 
            this.DownloadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.DownloadToolStripButton.Image = global::Midarel.SCS.Properties.Resources.DownloadFile16;
            this.DownloadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.DownloadToolStripButton.Name = "DownloadToolStripButton";
            this.DownloadToolStripButton.Size = new System.Drawing.Size(23, 22);
            this.DownloadToolStripButton.Text = "Back";
            this.DownloadToolStripButton.Click += new System.EventHandler(this.DownloadToolStripButton_Click);
            // 
            // UploadToolStripButton
            // 
            this.UploadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.UploadToolStripButton.Image = global::Midarel.SCS.Properties.Resources.UploadFile16;
            this.UploadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.UploadToolStripButton.Name = "UploadToolStripButton";
            this.UploadToolStripButton.Size = new System.Drawing.Size(23, 22);
            this.UploadToolStripButton.Text = "Next";
            this.UploadToolStripButton.Click += new System.EventHandler(this.UploadToolStripButton_Click);
            // 
            // ToolStripSeparator5
            // 
            this.ToolStripSeparator5.Name = "ToolStripSeparator5";
            this.ToolStripSeparator5.Size = new System.Drawing.Size(6, 25);
            // 
            // SaveToolStripButton
            // 
            this.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.SaveToolStripButton.Image = global::Midarel.SCS.Properties.Resources.Save16;
            this.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.SaveToolStripButton.Name = "SaveToolStripButton";
            this.SaveToolStripButton.Size = new System.Drawing.Size(23, 22);
            this.SaveToolStripButton.Text = "ToolStripButton6";
            this.SaveToolStripButton.Click += new System.EventHandler(this.SaveToolStripButton_Click);
            // 
            // ToolStripSeparator6
            // 
            this.ToolStripSeparator6.Name = "ToolStripSeparator6";
            this.ToolStripSeparator6.Size = new System.Drawing.Size(6, 25);
            // 
            // ViewTreeStripButton
            // 
            this.ViewTreeStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.ViewTreeStripButton.Image = global::Midarel.SCS.Properties.Resources.Level;
            this.ViewTreeStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ViewTreeStripButton.Name = "ViewTreeStripButton";
            this.ViewTreeStripButton.Size = new System.Drawing.Size(23, 22);
            this.ViewTreeStripButton.Text = "ToolStripButton1";
            this.ViewTreeStripButton.Click += new System.EventHandler(this.ViewTreeStripButton_Click);
            // 
            // ToolStripSeparator3
            // 
            this.ToolStripSeparator3.Name = "ToolStripSeparator3";
            this.ToolStripSeparator3.Size = new System.Drawing.Size(6, 25);
            // 
            // ExitToolStripButton
            // 
            this.ExitToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.ExitToolStripButton.Image = global::Midarel.SCS.Properties.Resources.Exit;
            this.ExitToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ExitToolStripButton.Name = "ExitToolStripButton";
            this.ExitToolStripButton.Size = new System.Drawing.Size(23, 22);
            this.ExitToolStripButton.Text = "ToolStripButton7";
            this.ExitToolStripButton.Click += new System.EventHandler(this.ExitToolStripButton_Click);
            // 
            // TopToolStripPanel
            // 
            this.TopToolStripPanel.Location = new System.Drawing.Point(0, 2);
            this.TopToolStripPanel.Name = "TopToolStripPanel";
            this.TopToolStripPanel.Size = new System.Drawing.Size(664, 48);
            this.TopToolStripPanel.TabIndex = 4;
            // 
            // ToolStripContainer1
            // 
            this.ToolStripContainer1.ContentPanel.Size = new System.Drawing.Size(663, 66);
            this.ToolStripContainer1.Location = new System.Drawing.Point(0, 407);
            this.ToolStripContainer1.Name = "ToolStripContainer1";
            this.ToolStripContainer1.Size = new System.Drawing.Size(663, 91);
            this.ToolStripContainer1.TabIndex = 7;
            this.ToolStripContainer1.Text = "ToolStripContainer1";
            // 
            // ToolStripStatusLabel1
            // 
            this.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1";
            this.ToolStripStatusLabel1.Size = new System.Drawing.Size(0, 17);
            // 
            // MasterStatusBar
            // 
            this.MasterStatusBar.Dock = System.Windows.Forms.DockStyle.None;
            this.MasterStatusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ToolStripStatusLabel2});
            this.MasterStatusBar.Location = new System.Drawing.Point(0, 0);
            this.MasterStatusBar.Name = "MasterStatusBar";
            this.MasterStatusBar.Size = new System.Drawing.Size(660, 22);
            this.MasterStatusBar.TabIndex = 1;
            this.MasterStatusBar.Text = "BasicStatusBar1";
            // 
            // ToolStripStatusLabel2
            // 
            this.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2";
            this.ToolStripStatusLabel2.Size = new System.Drawing.Size(0, 17);
            // 
            // ToolStripContainer2
            // 
            // 
            // ToolStripContainer2.BottomToolStripPanel
            // 
            this.ToolStripContainer2.BottomToolStripPanel.Controls.Add(this.MasterStatusBar);
            // 
            // ToolStripContainer2.ContentPanel
            // 
            this.ToolStripContainer2.ContentPanel.Controls.Add(this.MasterSplitContainer);
            this.ToolStripContainer2.ContentPanel.Size = new System.Drawing.Size(660, 384);
            this.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ToolStripContainer2.LeftToolStripPanelVisible = false;
            this.ToolStripContainer2.Location = new System.Drawing.Point(0, 0);
            this.ToolStripContainer2.Name = "ToolStripContainer2";
            this.ToolStripContainer2.RightToolStripPanelVisible = false;
            this.ToolStripContainer2.Size = new System.Drawing.Size(660, 457);
            this.ToolStripContainer2.TabIndex = 8;
            this.ToolStripContainer2.Text = "ToolStripContainer2";
            // 
            // ToolStripContainer2.TopToolStripPanel
            // 
            this.ToolStripContainer2.TopToolStripPanel.Controls.Add(this.MasterMenuStrip);
            this.ToolStripContainer2.TopToolStripPanel.Controls.Add(this.MasterToolStrip);
            // 
            // MasterSplitContainer
            // 
            this.MasterSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MasterSplitContainer.Location = new System.Drawing.Point(0, 0);
            this.MasterSplitContainer.Name = "MasterSplitContainer";
            // 
            // MasterSplitContainer.Panel1
            // 
            this.MasterSplitContainer.Panel1.Controls.Add(this.Panel1);
            // 
            // MasterSplitContainer.Panel2
            // 
            this.MasterSplitContainer.Panel2.Controls.Add(this.ZoneTabControl);
            this.MasterSplitContainer.Size = new System.Drawing.Size(660, 384);
            this.MasterSplitContainer.SplitterDistance = 253;
            this.MasterSplitContainer.TabIndex = 3;
            // 
            // Panel1
            // 
            this.Panel1.Controls.Add(this.TreeViewCloseButton);
            this.Panel1.Controls.Add(this.ZoneTreeView);
            this.Panel1.Controls.Add(this.TreeViewLabel);
            this.Panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Panel1.Location = new System.Drawing.Point(0, 0);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(253, 384);
            this.Panel1.TabIndex = 4;
            // 
            // TreeViewCloseButton
            // 
            this.TreeViewCloseButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.TreeViewCloseButton.Location = new System.Drawing.Point(228, 4);
            this.TreeViewCloseButton.Name = "TreeViewCloseButton";
            this.TreeViewCloseButton.Size = new System.Drawing.Size(22, 22);
            this.TreeViewCloseButton.TabIndex = 2;
            this.TreeViewCloseButton.Text = "×";
            this.TreeViewCloseButton.UseVisualStyleBackColor = true;
            this.TreeViewCloseButton.Click += new System.EventHandler(this.TreeViewCloseButton_Click);
            // 
            // ZoneTreeView
            // 
            this.ZoneTreeView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ZoneTreeView.Location = new System.Drawing.Point(0, 28);
            this.ZoneTreeView.Name = "ZoneTreeView";
            this.ZoneTreeView.Size = new System.Drawing.Size(253, 361);
            this.ZoneTreeView.TabIndex = 1;
            this.ZoneTreeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.ZoneTreeView_AfterSelect);
            // 
            // TreeViewLabel
            // 
            this.TreeViewLabel.AutoSize = true;
            this.TreeViewLabel.Location = new System.Drawing.Point(3, 8);
            this.TreeViewLabel.Name = "TreeViewLabel";
            this.TreeViewLabel.Size = new System.Drawing.Size(55, 12);
            this.TreeViewLabel.TabIndex = 3;
            this.TreeViewLabel.Text = "ツリー表示";
            // 
            // ZoneTabControl
            // 
            this.ZoneTabControl.Controls.Add(this.FloorTabPage);
            this.ZoneTabControl.Controls.Add(this.TenantTabPage);
            this.ZoneTabControl.Controls.Add(this.AreaTabPage);
            this.ZoneTabControl.Controls.Add(this.MonthlyReportTabPage);
            this.ZoneTabControl.Controls.Add(this.UnitTabPage);
            this.ZoneTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ZoneTabControl.Location = new System.Drawing.Point(0, 0);
            this.ZoneTabControl.Name = "ZoneTabControl";
            this.ZoneTabControl.SelectedIndex = 0;
            this.ZoneTabControl.Size = new System.Drawing.Size(403, 384);
            this.ZoneTabControl.TabIndex = 3;
            this.ZoneTabControl.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ZoneTabControl_KeyDown);
            // 
            // FloorTabPage
            // 
            this.FloorTabPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.FloorTabPage.Controls.Add(this.FloorGrid);
            this.FloorTabPage.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FloorTabPage.Location = new System.Drawing.Point(4, 22);
            this.FloorTabPage.Name = "FloorTabPage";
            this.FloorTabPage.Size = new System.Drawing.Size(395, 358);
            this.FloorTabPage.TabIndex = 4;
            this.FloorTabPage.Text = "フロア";
            this.FloorTabPage.UseVisualStyleBackColor = true;
            // 
            // FloorGrid
            // 
            resourceCollection1.Capacity = 0;
            this.FloorGrid.ControlResource = resourceCollection1;
            this.FloorGrid.DataSource = this.ZoneNameCollectionBindingSource;
            appearance1.BackColor = System.Drawing.SystemColors.AppWorkspace;
            appearance1.BorderColor = System.Drawing.Color.LightGray;
            this.FloorGrid.DisplayLayout.Appearance = appearance1;
            ultraGridColumn1.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance2.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            appearance2.TextHAlignAsString = "Right";
            ultraGridColumn1.CellAppearance = appearance2;
            ultraGridColumn1.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn1.Header.VisiblePosition = 0;
            ultraGridColumn1.MinWidth = 30;
            ultraGridColumn1.Width = 38;
            ultraGridColumn2.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance3.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            ultraGridColumn2.CellAppearance = appearance3;
            ultraGridColumn2.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn2.Header.VisiblePosition = 1;
            ultraGridColumn2.MinWidth = 80;
            ultraGridColumn2.Width = 168;
            appearance4.ForeColor = System.Drawing.Color.Red;
            ultraGridColumn3.CellAppearance = appearance4;
            ultraGridColumn3.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn3.Header.VisiblePosition = 2;
            ultraGridColumn3.MinWidth = 80;
            ultraGridColumn3.Width = 168;
            ultraGridColumn4.Header.VisiblePosition = 3;
            ultraGridColumn4.Hidden = true;
            ultraGridColumn5.Header.VisiblePosition = 4;
            ultraGridColumn5.Hidden = true;
            ultraGridColumn6.Header.VisiblePosition = 5;
            ultraGridColumn6.Hidden = true;
            ultraGridColumn7.Header.VisiblePosition = 6;
            ultraGridColumn7.Hidden = true;
            ultraGridBand1.Columns.AddRange(new object[] {
            ultraGridColumn1,
            ultraGridColumn2,
            ultraGridColumn3,
            ultraGridColumn4,
            ultraGridColumn5,
            ultraGridColumn6,
            ultraGridColumn7});
            this.FloorGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
            this.FloorGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this.FloorGrid.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Empty;
            this.FloorGrid.DisplayLayout.DefaultSelectedForeColor = System.Drawing.Color.Empty;
            this.FloorGrid.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows;
            this.FloorGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.FloorGrid.DisplayLayout.MaxRowScrollRegions = 1;
            appearance5.BorderColor = System.Drawing.Color.Black;
            this.FloorGrid.DisplayLayout.Override.ActiveCellAppearance = appearance5;
            this.FloorGrid.DisplayLayout.Override.ActiveCellBorderThickness = 3;
            this.FloorGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.FloorGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.FloorGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
            this.FloorGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.FloorGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
            appearance6.FontData.Name = "Tahoma";
            appearance6.TextHAlignAsString = "Left";
            appearance6.TextVAlignAsString = "Middle";
            this.FloorGrid.DisplayLayout.Override.HeaderAppearance = appearance6;
            this.FloorGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard;
            this.FloorGrid.DisplayLayout.Override.MaxSelectedCells = 1;
            this.FloorGrid.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            this.FloorGrid.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.SeparateElement;
            this.FloorGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.FloorGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed;
            this.FloorGrid.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowSelectorsOnly;
            this.FloorGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.FloorGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.FloorGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.FloorGrid.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.None;
            this.FloorGrid.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells;
            scrollBarLook1.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Standard;
            this.FloorGrid.DisplayLayout.ScrollBarLook = scrollBarLook1;
            this.FloorGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical;
            this.FloorGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.FloorGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.FloorGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.FloorGrid.ExclusionString = "<>\"&;,.";
            this.FloorGrid.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FloorGrid.IsRunning = false;
            this.FloorGrid.Location = new System.Drawing.Point(0, 0);
            messageManager1.Resource = null;
            this.FloorGrid.MessageManager = messageManager1;
            this.FloorGrid.Name = "FloorGrid";
            this.FloorGrid.Reentrant = true;
            this.FloorGrid.Size = new System.Drawing.Size(393, 356);
            this.FloorGrid.TabIndex = 0;
            this.FloorGrid.Tag = NameEditGridTypes.Floor;
            this.FloorGrid.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_AfterCellUpdate);
            this.FloorGrid.AfterEnterEditMode += new System.EventHandler(this.Grid_AfterEnterEditMode);
            this.FloorGrid.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_CellChange);
            this.FloorGrid.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.Grid_BeforeExitEditMode);
            this.FloorGrid.BeforeCellUpdate += new Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventHandler(this.Grid_BeforeCellUpdate);
            // 
            // ZoneNameCollectionBindingSource
            // 
            this.ZoneNameCollectionBindingSource.DataSource = typeof(Midarel.Entity.ZoneNameEntity);
            // 
            // TenantTabPage
            // 
            this.TenantTabPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.TenantTabPage.Controls.Add(this.TenantGrid);
            this.TenantTabPage.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TenantTabPage.Location = new System.Drawing.Point(4, 22);
            this.TenantTabPage.Name = "TenantTabPage";
            this.TenantTabPage.Size = new System.Drawing.Size(395, 358);
            this.TenantTabPage.TabIndex = 5;
            this.TenantTabPage.Text = "テナント";
            this.TenantTabPage.UseVisualStyleBackColor = true;
            // 
            // TenantGrid
            // 
            resourceCollection2.Capacity = 0;
            this.TenantGrid.ControlResource = resourceCollection2;
            this.TenantGrid.DataSource = this.ZoneNameCollectionBindingSource;
            appearance7.BackColor = System.Drawing.SystemColors.AppWorkspace;
            appearance7.BorderColor = System.Drawing.Color.LightGray;
            this.TenantGrid.DisplayLayout.Appearance = appearance7;
            ultraGridColumn8.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance8.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            appearance8.TextHAlignAsString = "Right";
            ultraGridColumn8.CellAppearance = appearance8;
            ultraGridColumn8.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn8.Header.VisiblePosition = 0;
            ultraGridColumn8.MinWidth = 30;
            ultraGridColumn8.Width = 38;
            ultraGridColumn9.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance9.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            ultraGridColumn9.CellAppearance = appearance9;
            ultraGridColumn9.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn9.Header.VisiblePosition = 1;
            ultraGridColumn9.MinWidth = 80;
            ultraGridColumn9.Width = 168;
            appearance10.ForeColor = System.Drawing.Color.Red;
            ultraGridColumn10.CellAppearance = appearance10;
            ultraGridColumn10.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn10.Header.VisiblePosition = 2;
            ultraGridColumn10.MinWidth = 80;
            ultraGridColumn10.Width = 168;
            ultraGridColumn11.Header.VisiblePosition = 3;
            ultraGridColumn11.Hidden = true;
            ultraGridColumn12.Header.VisiblePosition = 4;
            ultraGridColumn12.Hidden = true;
            ultraGridColumn13.Header.VisiblePosition = 5;
            ultraGridColumn13.Hidden = true;
            ultraGridColumn14.Header.VisiblePosition = 6;
            ultraGridColumn14.Hidden = true;
            ultraGridBand2.Columns.AddRange(new object[] {
            ultraGridColumn8,
            ultraGridColumn9,
            ultraGridColumn10,
            ultraGridColumn11,
            ultraGridColumn12,
            ultraGridColumn13,
            ultraGridColumn14});
            this.TenantGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand2);
            this.TenantGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this.TenantGrid.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Empty;
            this.TenantGrid.DisplayLayout.DefaultSelectedForeColor = System.Drawing.Color.Empty;
            this.TenantGrid.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows;
            this.TenantGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.TenantGrid.DisplayLayout.MaxRowScrollRegions = 1;
            appearance11.BorderColor = System.Drawing.Color.Black;
            this.TenantGrid.DisplayLayout.Override.ActiveCellAppearance = appearance11;
            this.TenantGrid.DisplayLayout.Override.ActiveCellBorderThickness = 3;
            this.TenantGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.TenantGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.TenantGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
            this.TenantGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.TenantGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
            appearance12.FontData.Name = "Tahoma";
            appearance12.TextHAlignAsString = "Left";
            appearance12.TextVAlignAsString = "Middle";
            this.TenantGrid.DisplayLayout.Override.HeaderAppearance = appearance12;
            this.TenantGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard;
            this.TenantGrid.DisplayLayout.Override.MaxSelectedCells = 1;
            this.TenantGrid.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            this.TenantGrid.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.SeparateElement;
            this.TenantGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.TenantGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed;
            this.TenantGrid.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowSelectorsOnly;
            this.TenantGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.TenantGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.TenantGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.TenantGrid.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.None;
            this.TenantGrid.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells;
            scrollBarLook2.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Standard;
            this.TenantGrid.DisplayLayout.ScrollBarLook = scrollBarLook2;
            this.TenantGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical;
            this.TenantGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.TenantGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.TenantGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TenantGrid.ExclusionString = "<>\"&;,.";
            this.TenantGrid.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TenantGrid.IsRunning = false;
            this.TenantGrid.Location = new System.Drawing.Point(0, 0);
            messageManager2.Resource = null;
            this.TenantGrid.MessageManager = messageManager2;
            this.TenantGrid.Name = "TenantGrid";
            this.TenantGrid.Reentrant = true;
            this.TenantGrid.Size = new System.Drawing.Size(393, 356);
            this.TenantGrid.TabIndex = 1;
            this.TenantGrid.Tag = NameEditGridTypes.Tenant;
            this.TenantGrid.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_AfterCellUpdate);
            this.TenantGrid.AfterEnterEditMode += new System.EventHandler(this.Grid_AfterEnterEditMode);
            this.TenantGrid.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_CellChange);
            this.TenantGrid.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.Grid_BeforeExitEditMode);
            this.TenantGrid.BeforeCellUpdate += new Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventHandler(this.Grid_BeforeCellUpdate);
            // 
            // AreaTabPage
            // 
            this.AreaTabPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.AreaTabPage.Controls.Add(this.AreaGrid);
            this.AreaTabPage.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.AreaTabPage.Location = new System.Drawing.Point(4, 22);
            this.AreaTabPage.Name = "AreaTabPage";
            this.AreaTabPage.Size = new System.Drawing.Size(395, 358);
            this.AreaTabPage.TabIndex = 2;
            this.AreaTabPage.Text = "エリア";
            this.AreaTabPage.UseVisualStyleBackColor = true;
            // 
            // AreaGrid
            // 
            resourceCollection3.Capacity = 0;
            this.AreaGrid.ControlResource = resourceCollection3;
            this.AreaGrid.DataSource = this.ZoneNameCollectionBindingSource;
            appearance13.BackColor = System.Drawing.SystemColors.AppWorkspace;
            appearance13.BorderColor = System.Drawing.Color.LightGray;
            this.AreaGrid.DisplayLayout.Appearance = appearance13;
            ultraGridColumn15.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance14.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            appearance14.TextHAlignAsString = "Right";
            ultraGridColumn15.CellAppearance = appearance14;
            ultraGridColumn15.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn15.Header.VisiblePosition = 0;
            ultraGridColumn15.MinWidth = 30;
            ultraGridColumn15.Width = 38;
            ultraGridColumn16.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance15.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            ultraGridColumn16.CellAppearance = appearance15;
            ultraGridColumn16.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn16.Header.VisiblePosition = 1;
            ultraGridColumn16.MinWidth = 80;
            ultraGridColumn16.Width = 168;
            appearance16.ForeColor = System.Drawing.Color.Red;
            ultraGridColumn17.CellAppearance = appearance16;
            ultraGridColumn17.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn17.Header.VisiblePosition = 2;
            ultraGridColumn17.MinWidth = 80;
            ultraGridColumn17.Width = 168;
            ultraGridColumn18.Header.VisiblePosition = 3;
            ultraGridColumn18.Hidden = true;
            ultraGridColumn19.Header.VisiblePosition = 4;
            ultraGridColumn19.Hidden = true;
            ultraGridColumn20.Header.VisiblePosition = 5;
            ultraGridColumn20.Hidden = true;
            ultraGridColumn21.Header.VisiblePosition = 6;
            ultraGridColumn21.Hidden = true;
            ultraGridBand3.Columns.AddRange(new object[] {
            ultraGridColumn15,
            ultraGridColumn16,
            ultraGridColumn17,
            ultraGridColumn18,
            ultraGridColumn19,
            ultraGridColumn20,
            ultraGridColumn21});
            this.AreaGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand3);
            this.AreaGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this.AreaGrid.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Empty;
            this.AreaGrid.DisplayLayout.DefaultSelectedForeColor = System.Drawing.Color.Empty;
            this.AreaGrid.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows;
            this.AreaGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.AreaGrid.DisplayLayout.MaxRowScrollRegions = 1;
            appearance17.BorderColor = System.Drawing.Color.Black;
            this.AreaGrid.DisplayLayout.Override.ActiveCellAppearance = appearance17;
            this.AreaGrid.DisplayLayout.Override.ActiveCellBorderThickness = 3;
            this.AreaGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.AreaGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.AreaGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
            this.AreaGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.AreaGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
            appearance18.FontData.Name = "Tahoma";
            appearance18.TextHAlignAsString = "Left";
            appearance18.TextVAlignAsString = "Middle";
            this.AreaGrid.DisplayLayout.Override.HeaderAppearance = appearance18;
            this.AreaGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard;
            this.AreaGrid.DisplayLayout.Override.MaxSelectedCells = 1;
            this.AreaGrid.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            this.AreaGrid.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.SeparateElement;
            this.AreaGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.AreaGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed;
            this.AreaGrid.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowSelectorsOnly;
            this.AreaGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.AreaGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.AreaGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.AreaGrid.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.None;
            this.AreaGrid.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells;
            scrollBarLook3.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Standard;
            this.AreaGrid.DisplayLayout.ScrollBarLook = scrollBarLook3;
            this.AreaGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical;
            this.AreaGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.AreaGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.AreaGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.AreaGrid.ExclusionString = "<>\"&;,.";
            this.AreaGrid.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.AreaGrid.IsRunning = false;
            this.AreaGrid.Location = new System.Drawing.Point(0, 0);
            messageManager3.Resource = null;
            this.AreaGrid.MessageManager = messageManager3;
            this.AreaGrid.Name = "AreaGrid";
            this.AreaGrid.Reentrant = true;
            this.AreaGrid.Size = new System.Drawing.Size(393, 356);
            this.AreaGrid.TabIndex = 2;
            this.AreaGrid.Tag = NameEditGridTypes.Area;
            this.AreaGrid.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_AfterCellUpdate);
            this.AreaGrid.AfterEnterEditMode += new System.EventHandler(this.Grid_AfterEnterEditMode);
            this.AreaGrid.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_CellChange);
            this.AreaGrid.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.Grid_BeforeExitEditMode);
            this.AreaGrid.BeforeCellUpdate += new Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventHandler(this.Grid_BeforeCellUpdate);
            // 
            // MonthlyReportTabPage
            // 
            this.MonthlyReportTabPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.MonthlyReportTabPage.Controls.Add(this.MonthlyReportGrid);
            this.MonthlyReportTabPage.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MonthlyReportTabPage.Location = new System.Drawing.Point(4, 22);
            this.MonthlyReportTabPage.Name = "MonthlyReportTabPage";
            this.MonthlyReportTabPage.Size = new System.Drawing.Size(395, 358);
            this.MonthlyReportTabPage.TabIndex = 3;
            this.MonthlyReportTabPage.Text = "月報テナント";
            this.MonthlyReportTabPage.UseVisualStyleBackColor = true;
            // 
            // MonthlyReportGrid
            // 
            resourceCollection4.Capacity = 0;
            this.MonthlyReportGrid.ControlResource = resourceCollection4;
            this.MonthlyReportGrid.DataSource = this.ZoneNameCollectionBindingSource;
            appearance19.BackColor = System.Drawing.SystemColors.AppWorkspace;
            appearance19.BorderColor = System.Drawing.Color.LightGray;
            this.MonthlyReportGrid.DisplayLayout.Appearance = appearance19;
            ultraGridColumn22.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance20.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            appearance20.TextHAlignAsString = "Right";
            ultraGridColumn22.CellAppearance = appearance20;
            ultraGridColumn22.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn22.Header.VisiblePosition = 0;
            ultraGridColumn22.MinWidth = 30;
            ultraGridColumn22.Width = 38;
            ultraGridColumn23.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance21.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            ultraGridColumn23.CellAppearance = appearance21;
            ultraGridColumn23.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn23.Header.VisiblePosition = 1;
            ultraGridColumn23.MinWidth = 80;
            ultraGridColumn23.Width = 168;
            appearance22.ForeColor = System.Drawing.Color.Red;
            ultraGridColumn24.CellAppearance = appearance22;
            ultraGridColumn24.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn24.Header.VisiblePosition = 2;
            ultraGridColumn24.MinWidth = 80;
            ultraGridColumn24.Width = 168;
            ultraGridColumn25.Header.VisiblePosition = 3;
            ultraGridColumn25.Hidden = true;
            ultraGridColumn26.Header.VisiblePosition = 4;
            ultraGridColumn26.Hidden = true;
            ultraGridColumn27.Header.VisiblePosition = 5;
            ultraGridColumn27.Hidden = true;
            ultraGridColumn28.Header.VisiblePosition = 6;
            ultraGridColumn28.Hidden = true;
            ultraGridBand4.Columns.AddRange(new object[] {
            ultraGridColumn22,
            ultraGridColumn23,
            ultraGridColumn24,
            ultraGridColumn25,
            ultraGridColumn26,
            ultraGridColumn27,
            ultraGridColumn28});
            this.MonthlyReportGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand4);
            this.MonthlyReportGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this.MonthlyReportGrid.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Empty;
            this.MonthlyReportGrid.DisplayLayout.DefaultSelectedForeColor = System.Drawing.Color.Empty;
            this.MonthlyReportGrid.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows;
            this.MonthlyReportGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.MonthlyReportGrid.DisplayLayout.MaxRowScrollRegions = 1;
            appearance23.BorderColor = System.Drawing.Color.Black;
            this.MonthlyReportGrid.DisplayLayout.Override.ActiveCellAppearance = appearance23;
            this.MonthlyReportGrid.DisplayLayout.Override.ActiveCellBorderThickness = 3;
            this.MonthlyReportGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.MonthlyReportGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.MonthlyReportGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
            this.MonthlyReportGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.MonthlyReportGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
            appearance24.FontData.Name = "Tahoma";
            appearance24.TextHAlignAsString = "Left";
            appearance24.TextVAlignAsString = "Middle";
            this.MonthlyReportGrid.DisplayLayout.Override.HeaderAppearance = appearance24;
            this.MonthlyReportGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard;
            this.MonthlyReportGrid.DisplayLayout.Override.MaxSelectedCells = 1;
            this.MonthlyReportGrid.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            this.MonthlyReportGrid.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.SeparateElement;
            this.MonthlyReportGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.MonthlyReportGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed;
            this.MonthlyReportGrid.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowSelectorsOnly;
            this.MonthlyReportGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.MonthlyReportGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.MonthlyReportGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.MonthlyReportGrid.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.None;
            this.MonthlyReportGrid.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells;
            scrollBarLook4.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Standard;
            this.MonthlyReportGrid.DisplayLayout.ScrollBarLook = scrollBarLook4;
            this.MonthlyReportGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical;
            this.MonthlyReportGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.MonthlyReportGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.MonthlyReportGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MonthlyReportGrid.ExclusionString = "<>\"&;,.";
            this.MonthlyReportGrid.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MonthlyReportGrid.IsRunning = false;
            this.MonthlyReportGrid.Location = new System.Drawing.Point(0, 0);
            messageManager4.Resource = null;
            this.MonthlyReportGrid.MessageManager = messageManager4;
            this.MonthlyReportGrid.Name = "MonthlyReportGrid";
            this.MonthlyReportGrid.Reentrant = true;
            this.MonthlyReportGrid.Size = new System.Drawing.Size(393, 356);
            this.MonthlyReportGrid.TabIndex = 2;
            this.MonthlyReportGrid.Tag = NameEditGridTypes.Monthly;
            this.MonthlyReportGrid.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_AfterCellUpdate);
            this.MonthlyReportGrid.AfterEnterEditMode += new System.EventHandler(this.Grid_AfterEnterEditMode);
            this.MonthlyReportGrid.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_CellChange);
            this.MonthlyReportGrid.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.Grid_BeforeExitEditMode);
            this.MonthlyReportGrid.BeforeCellUpdate += new Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventHandler(this.Grid_BeforeCellUpdate);
            // 
            // UnitTabPage
            // 
            this.UnitTabPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.UnitTabPage.Controls.Add(this.UnitGrid);
            this.UnitTabPage.Font = new System.Drawing.Font("Tahoma", 9F);
            this.UnitTabPage.Location = new System.Drawing.Point(4, 22);
            this.UnitTabPage.Name = "UnitTabPage";
            this.UnitTabPage.Size = new System.Drawing.Size(395, 358);
            this.UnitTabPage.TabIndex = 6;
            this.UnitTabPage.Text = "unit";
            this.UnitTabPage.UseVisualStyleBackColor = true;
            // 
            // UnitGrid
            // 
            resourceCollection5.Capacity = 0;
            this.UnitGrid.ControlResource = resourceCollection5;
            this.UnitGrid.DataSource = this.ZoneNameCollectionBindingSource;
            appearance25.BackColor = System.Drawing.SystemColors.AppWorkspace;
            appearance25.BorderColor = System.Drawing.Color.LightGray;
            this.UnitGrid.DisplayLayout.Appearance = appearance25;
            ultraGridColumn29.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance26.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            appearance26.TextHAlignAsString = "Right";
            ultraGridColumn29.CellAppearance = appearance26;
            ultraGridColumn29.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn29.Header.VisiblePosition = 0;
            ultraGridColumn29.MinWidth = 30;
            ultraGridColumn29.Width = 38;
            ultraGridColumn30.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled;
            appearance27.ForeColorDisabled = System.Drawing.SystemColors.WindowText;
            ultraGridColumn30.CellAppearance = appearance27;
            ultraGridColumn30.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn30.Header.VisiblePosition = 1;
            ultraGridColumn30.MinWidth = 80;
            ultraGridColumn30.Width = 168;
            appearance28.ForeColor = System.Drawing.Color.Red;
            ultraGridColumn31.CellAppearance = appearance28;
            ultraGridColumn31.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            ultraGridColumn31.Header.VisiblePosition = 2;
            ultraGridColumn31.MinWidth = 80;
            ultraGridColumn31.Width = 168;
            ultraGridColumn32.Header.VisiblePosition = 3;
            ultraGridColumn32.Hidden = true;
            ultraGridColumn33.Header.VisiblePosition = 4;
            ultraGridColumn33.Hidden = true;
            ultraGridColumn34.Header.VisiblePosition = 5;
            ultraGridColumn34.Hidden = true;
            ultraGridColumn35.Header.VisiblePosition = 6;
            ultraGridColumn35.Hidden = true;
            ultraGridBand5.Columns.AddRange(new object[] {
            ultraGridColumn29,
            ultraGridColumn30,
            ultraGridColumn31,
            ultraGridColumn32,
            ultraGridColumn33,
            ultraGridColumn34,
            ultraGridColumn35});
            this.UnitGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand5);
            this.UnitGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this.UnitGrid.DisplayLayout.DefaultSelectedBackColor = System.Drawing.Color.Empty;
            this.UnitGrid.DisplayLayout.DefaultSelectedForeColor = System.Drawing.Color.Empty;
            this.UnitGrid.DisplayLayout.EmptyRowSettings.Style = Infragistics.Win.UltraWinGrid.EmptyRowStyle.AlignWithDataRows;
            this.UnitGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.UnitGrid.DisplayLayout.MaxRowScrollRegions = 1;
            appearance29.BorderColor = System.Drawing.Color.Black;
            this.UnitGrid.DisplayLayout.Override.ActiveCellAppearance = appearance29;
            this.UnitGrid.DisplayLayout.Override.ActiveCellBorderThickness = 3;
            this.UnitGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.UnitGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.UnitGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
            this.UnitGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.UnitGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
            appearance30.FontData.Name = "Tahoma";
            appearance30.TextHAlignAsString = "Left";
            appearance30.TextVAlignAsString = "Middle";
            this.UnitGrid.DisplayLayout.Override.HeaderAppearance = appearance30;
            this.UnitGrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard;
            this.UnitGrid.DisplayLayout.Override.MaxSelectedCells = 1;
            this.UnitGrid.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            this.UnitGrid.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.SeparateElement;
            this.UnitGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.UnitGrid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFixed;
            this.UnitGrid.DisplayLayout.Override.RowSizingArea = Infragistics.Win.UltraWinGrid.RowSizingArea.RowSelectorsOnly;
            this.UnitGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.UnitGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.UnitGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.UnitGrid.DisplayLayout.Override.SummaryDisplayArea = Infragistics.Win.UltraWinGrid.SummaryDisplayAreas.None;
            this.UnitGrid.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsAndCells;
            scrollBarLook5.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Standard;
            this.UnitGrid.DisplayLayout.ScrollBarLook = scrollBarLook5;
            this.UnitGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical;
            this.UnitGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.UnitGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.UnitGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UnitGrid.ExclusionString = "<>\"&;,.";
            this.UnitGrid.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.UnitGrid.IsRunning = false;
            this.UnitGrid.Location = new System.Drawing.Point(0, 0);
            messageManager5.Resource = null;
            this.UnitGrid.MessageManager = messageManager5;
            this.UnitGrid.Name = "UnitGrid";
            this.UnitGrid.Reentrant = true;
            this.UnitGrid.Size = new System.Drawing.Size(393, 356);
            this.UnitGrid.TabIndex = 3;
            this.UnitGrid.Tag = NameEditGridTypes.Unit;
            this.UnitGrid.AfterCellUpdate += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_AfterCellUpdate);
            this.UnitGrid.AfterEnterEditMode += new System.EventHandler(this.Grid_AfterEnterEditMode);
            this.UnitGrid.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.Grid_CellChange);
            this.UnitGrid.BeforeExitEditMode += new Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventHandler(this.Grid_BeforeExitEditMode);
            this.UnitGrid.BeforeCellUpdate += new Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventHandler(this.Grid_BeforeCellUpdate);
            // 
            // MainWindow
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.ClientSize = new System.Drawing.Size(660, 457);
            this.Controls.Add(this.ToolStripContainer2);
            this.Controls.Add(this.ToolStripContainer1);
            this.Controls.Add(this.TopToolStripPanel);
            this.MinimumSize = new System.Drawing.Size(668, 484);
            this.Name = "MainWindow";
            this.Text = "Section Changeover Software";
            this.MasterMenuStrip.ResumeLayout(false);
            this.MasterMenuStrip.PerformLayout();
            this.MasterToolStrip.ResumeLayout(false);
            this.MasterToolStrip.PerformLayout();
            this.ToolStripContainer1.ResumeLayout(false);
            this.ToolStripContainer1.PerformLayout();
            this.MasterStatusBar.ResumeLayout(false);
            this.MasterStatusBar.PerformLayout();
            this.ToolStripContainer2.BottomToolStripPanel.ResumeLayout(false);
            this.ToolStripContainer2.BottomToolStripPanel.PerformLayout();
            this.ToolStripContainer2.ContentPanel.ResumeLayout(false);
            this.ToolStripContainer2.TopToolStripPanel.ResumeLayout(false);
            this.ToolStripContainer2.TopToolStripPanel.PerformLayout();
            this.ToolStripContainer2.ResumeLayout(false);
            this.ToolStripContainer2.PerformLayout();
            this.MasterSplitContainer.Panel1.ResumeLayout(false);
            this.MasterSplitContainer.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MasterSplitContainer)).EndInit();
            this.MasterSplitContainer.ResumeLayout(false);
            this.Panel1.ResumeLayout(false);
            this.Panel1.PerformLayout();
            this.ZoneTabControl.ResumeLayout(false);
            this.FloorTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.FloorGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ZoneNameCollectionBindingSource)).EndInit();
            this.TenantTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.TenantGrid)).EndInit();
            this.AreaTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.AreaGrid)).EndInit();
            this.MonthlyReportTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.MonthlyReportGrid)).EndInit();
            this.UnitTabPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.UnitGrid)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.MenuStrip MasterMenuStrip;
        private System.Windows.Forms.ToolStripMenuItem FileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem FileDownloadToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem FileUploadToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem FileSaveToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem FileOpenToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem FileExitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem HelpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem HelpVersionToolStripMenuItem;
        private System.Windows.Forms.ToolStrip MasterToolStrip;
        private System.Windows.Forms.ToolStripButton DownloadToolStripButton;
        private System.Windows.Forms.ToolStripButton UploadToolStripButton;
        private System.Windows.Forms.ToolStripSeparator ToolStripSeparator5;
        private System.Windows.Forms.ToolStripButton SaveToolStripButton;
        private System.Windows.Forms.ToolStripSeparator ToolStripSeparator6;
        private System.Windows.Forms.ToolStripButton ExitToolStripButton;
        private System.Windows.Forms.Panel TopToolStripPanel;
        private System.Windows.Forms.ToolStripContainer ToolStripContainer1;
        private System.Windows.Forms.ToolStripStatusLabel ToolStripStatusLabel1;
        private PSC.Framework.UI.Forms.Control.BasicStatusBar MasterStatusBar;
        private System.Windows.Forms.ToolStripStatusLabel ToolStripStatusLabel2;
        private System.Windows.Forms.ToolStripContainer ToolStripContainer2;
        private System.Windows.Forms.TabControl ZoneTabControl;
        private System.Windows.Forms.TabPage AreaTabPage;
        private System.Windows.Forms.TabPage MonthlyReportTabPage;
        private System.Windows.Forms.ToolStripButton ViewTreeStripButton;
        private System.Windows.Forms.ToolStripSeparator ToolStripSeparator3;
        private System.Windows.Forms.TreeView ZoneTreeView;
        private System.Windows.Forms.Button TreeViewCloseButton;
        private System.Windows.Forms.Label TreeViewLabel;
        private System.Windows.Forms.TabPage FloorTabPage;
        private System.Windows.Forms.TabPage TenantTabPage;
        private System.Windows.Forms.SplitContainer MasterSplitContainer;
        private System.Windows.Forms.Panel Panel1;
        private System.Windows.Forms.ToolStripMenuItem ViewToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ViewTreeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageJapaneseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageEnglishToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageFrenchToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageItalianToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageGermanToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageSpanishToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageChineseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageCroatianToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageCzechToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageDutchToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageGreekToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguagePortugueseToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageRussianToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageTurkishToolStripMenuItem;
        private Midarel.SCS.UI.Forms.Control.NameWinGrid FloorGrid;
        private System.Windows.Forms.BindingSource ZoneNameCollectionBindingSource;
        private Midarel.SCS.UI.Forms.Control.NameWinGrid TenantGrid;
        private Midarel.SCS.UI.Forms.Control.NameWinGrid AreaGrid;
        private Midarel.SCS.UI.Forms.Control.NameWinGrid MonthlyReportGrid;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguagePolishToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem ToolLanguageKoreaToolStripMenuItem;
        private System.Windows.Forms.TabPage UnitTabPage;
        private Midarel.SCS.UI.Forms.Control.NameWinGrid UnitGrid;
    }
}
