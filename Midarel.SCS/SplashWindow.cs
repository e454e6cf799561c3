using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using PSC.Framework.UI.Forms.Control;
using PSC.Framework.Globalization.Formatter;
using PSC.Framework.Util;
using PSC.Framework.Serialization;
using PSC.Framework.Globalization.Localizer;

namespace Midarel.SCS
{
    /// <summary>
    /// 自定义启动画面
    /// </summary>
    public class SplashWindow : SplashForm
    {
        #region ■ 变量 ■
        /// <summary>
        /// 加载文化信息实体
        /// </summary>
        private CultureEntity _cultureEntity;
        #endregion ■ 变量 ■

        /// <summary>
        /// 构造函数
        /// </summary>
        public SplashWindow() :
            base()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Releases the designer container and the file-loaded background image, then always
        /// reaches base cleanup through finally, even if one of those calls throws.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
                // Image.FromFile keeps the image file open until the image is disposed, so
                // disposing it here releases splash.png.
                if (disposing && this.BackgroundImage != null)
                {
                    this.BackgroundImage.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        #region ■ 属性 ■
        #endregion ■ 属性 ■

        #region ■ 方法 ■
        /// <summary>
        /// 显示启用界面时执行的方法
        /// </summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();

            // Builds the path with a backslash, so an application path of C:\App gives
            // C:\App\image\splash.png. If the file is absent, the form keeps its designer
            // background.
            string splashImage = string.Format(@"{0}\image\splash.png", AppUtils.GetAppPath());
            if (File.Exists(splashImage))
            {
                this.BackgroundImage = Image.FromFile(splashImage);
            }

            // Breaks the line after every period, so "A. B" becomes "A.\r\n B" and wraps inside
            // the two-line label.
            CopyrightLabel.Text = this.Copyright.Replace(".", ".\r\n");
            // A Version of "1.2.0" is shown as "Version 1.2.0".
            VersionLabel.Text = string.Format("Version {0}", this.Version);
        }

        /// <summary>
        /// 加载资料 - 加载文化相关的资料
        /// </summary>
        protected override void LoadResource()
        {
            // The culture file is read only while nothing is cached. A successful read is reused
            // on later calls, but a missing file leaves the field null, so the lookup is repeated
            // next time.
            if (_cultureEntity == null)
            {
                // A non-empty "culture" app setting overrides the default config\culture.xml under
                // the application path.
                string fileName = AppUtils.GetAppSetting("culture");
                if (string.IsNullOrEmpty(fileName))
                {
                    fileName = string.Format(@"{0}\config\culture.xml", AppUtils.GetAppPath());
                }
                if (File.Exists(fileName))
                {
                    XmlFileSerializer<CultureEntity> xmlFileSerializer = new XmlFileSerializer<CultureEntity>();
                    _cultureEntity = xmlFileSerializer.Deserialize(fileName);
                }
            }

            // Each section is applied on its own. A null section is skipped and leaves that
            // manager's current resource as it was.
            if (_cultureEntity != null && _cultureEntity.ControlResource != null)
            {
                this.ControlManager.Resource = _cultureEntity.ControlResource;
                this.ControlManager.Load();
            }
            if (_cultureEntity != null && _cultureEntity.StatusBarResource != null)
            {
                this.StatusStripManager.Resource = _cultureEntity.StatusBarResource;
                this.StatusStripManager.Load();
            }
            // Message resources are only assigned. Unlike the two sections above, no Load call
            // follows.
            if (_cultureEntity != null && _cultureEntity.MessageResource != null)
            {
                this.MessageManager.Resource = _cultureEntity.MessageResource;
            }
        }

        /// <summary>
        /// 窗口重绘时发生的方法
        /// </summary>
        /// <param name="e">窗口重绘的事件数据</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Adds no drawing of its own, so painting is left entirely to the base form.
            base.OnPaint(e);
        }
        #endregion ■ 方法 ■


        #region ■ Windows 窗体设计器生成的代码 ■
        /// <summary>
        /// 必需的设计器变量。
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// 版权标签。
        /// </summary>
        internal PSC.Framework.UI.Forms.Control.BasicLabel CopyrightLabel;
        /// <summary>
        /// 版本标签。
        /// </summary>
        internal PSC.Framework.UI.Forms.Control.BasicLabel VersionLabel;
        /// <summary>
        /// 产品名称标签。
        /// </summary>
        internal PSC.Framework.UI.Forms.Control.BasicLabel ProductNameLabel;
        /// <summary>
        /// 产品副名称标签。
        /// </summary>
        internal PSC.Framework.UI.Forms.Control.BasicLabel ProductSubNameLabel;

        /// <summary>
        /// 设计器支持所需的方法。
        /// </summary>
        private void InitializeComponent()
        {
            PSC.Framework.Globalization.Formatter.CustomFormatter customFormatter1 = new PSC.Framework.Globalization.Formatter.CustomFormatter();
            PSC.Framework.Globalization.Formatter.CustomFormatter customFormatter2 = new PSC.Framework.Globalization.Formatter.CustomFormatter();
            PSC.Framework.Globalization.Formatter.CustomFormatter customFormatter3 = new PSC.Framework.Globalization.Formatter.CustomFormatter();
            PSC.Framework.Globalization.Formatter.CustomFormatter customFormatter4 = new PSC.Framework.Globalization.Formatter.CustomFormatter();
            this.CopyrightLabel = new PSC.Framework.UI.Forms.Control.BasicLabel();
            this.VersionLabel = new PSC.Framework.UI.Forms.Control.BasicLabel();
            this.ProductNameLabel = new PSC.Framework.UI.Forms.Control.BasicLabel();
            this.ProductSubNameLabel = new PSC.Framework.UI.Forms.Control.BasicLabel();
            this.SuspendLayout();
            // 
            // CopyrightLabel
            // 
            this.CopyrightLabel.BackColor = System.Drawing.Color.Transparent;
            customFormatter1.FormatPattern = "";
            this.CopyrightLabel.CustomFormatter = customFormatter1;
            this.CopyrightLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.CopyrightLabel.ForeColor = System.Drawing.Color.Black;
            this.CopyrightLabel.Location = new System.Drawing.Point(12, 296);
            this.CopyrightLabel.Name = "CopyrightLabel";
            this.CopyrightLabel.Size = new System.Drawing.Size(320, 30);
            this.CopyrightLabel.TabIndex = 1;
            this.CopyrightLabel.Text = "Copyright 2011 Northwind Climate Systems Ltd";
            this.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.CopyrightLabel.Value = "Copyright 2011 Northwind Climate Systems Ltd";
            // 
            // VersionLabel
            // 
            this.VersionLabel.BackColor = System.Drawing.Color.Transparent;
            customFormatter2.FormatPattern = "";
            this.VersionLabel.CustomFormatter = customFormatter2;
            this.VersionLabel.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.VersionLabel.Location = new System.Drawing.Point(152, 268);
            this.VersionLabel.Name = "VersionLabel";
            this.VersionLabel.Size = new System.Drawing.Size(180, 20);
            this.VersionLabel.TabIndex = 0;
            this.VersionLabel.Text = "Version X.X.X";
            this.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.VersionLabel.Value = "Version X.X.X";
            // 
            // ProductNameLabel
            // 
            this.ProductNameLabel.AutoSize = true;
            this.ProductNameLabel.BackColor = System.Drawing.Color.Transparent;
            customFormatter3.FormatPattern = "";
            this.ProductNameLabel.CustomFormatter = customFormatter3;
            this.ProductNameLabel.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ProductNameLabel.Location = new System.Drawing.Point(13, 63);
            this.ProductNameLabel.Name = "ProductNameLabel";
            this.ProductNameLabel.Size = new System.Drawing.Size(291, 24);
            this.ProductNameLabel.TabIndex = 2;
            this.ProductNameLabel.Text = "Section Changeover Software";
            this.ProductNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ProductNameLabel.Value = "Section Changeover Software";
            // 
            // ProductSubNameLabel
            // 
            this.ProductSubNameLabel.BackColor = System.Drawing.Color.Transparent;
            customFormatter4.FormatPattern = "";
            this.ProductSubNameLabel.CustomFormatter = customFormatter4;
            this.ProductSubNameLabel.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ProductSubNameLabel.Location = new System.Drawing.Point(13, 90);
            this.ProductSubNameLabel.Name = "ProductSubNameLabel";
            this.ProductSubNameLabel.Size = new System.Drawing.Size(258, 24);
            this.ProductSubNameLabel.TabIndex = 4;
            this.ProductSubNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ProductSubNameLabel.Value = "";
            // 
            // SplashWindow
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(344, 342);
            this.Controls.Add(this.ProductSubNameLabel);
            this.Controls.Add(this.ProductNameLabel);
            this.Controls.Add(this.CopyrightLabel);
            this.Controls.Add(this.VersionLabel);
            this.DropShadow = true;
            this.Name = "SplashWindow";
            this.Text = "SplashWindow";
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion ■ Windows 窗体设计器生成的代码 ■
    }
}
