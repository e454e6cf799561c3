// Stand-in for the maker's framework (PSC.Framework.UI.Forms.Control): the splash / about window.
// Written from the program's calls only.
using System;
using System.Drawing;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using PSC.Framework.Globalization.Localizer;
using PSC.Framework.Util;

namespace PSC.Framework.UI.Forms.Control
{
    /// <summary>
    /// A borderless window showing the entry assembly's copyright and version. ShowSplash shows a new one on its
    /// own thread until CloseSplash; ShowDialog shows it as an about box, which a click closes. With CanRollChange,
    /// a click inside ClickableRange shows RollDialog instead, and its result becomes this dialog's result.
    /// </summary>
    public class SplashForm : Form
    {
        private const int CS_DROPSHADOW = 0x20000;
        private bool _dropShadow;
        private SplashForm _splash;
        private Thread _splashThread;

        public SplashForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            ControlManager = new ControlManager(this);
            StatusStripManager = new StatusStripManager(this);
            MessageManager = new MessageManager(this);
        }

        public ControlManager ControlManager { get; private set; }

        public StatusStripManager StatusStripManager { get; private set; }

        public MessageManager MessageManager { get; private set; }

        /// <summary>The AssemblyCopyright of the entry assembly; "" when it has none.</summary>
        public string Copyright
        {
            get
            {
                AssemblyCopyrightAttribute attribute = (AssemblyCopyrightAttribute)System.Attribute.GetCustomAttribute(
                    AppUtils.GetEntryAssembly(), typeof(AssemblyCopyrightAttribute));
                return attribute == null ? string.Empty : attribute.Copyright;
            }
        }

        /// <summary>The version of the entry assembly.</summary>
        public string Version { get { return AppUtils.GetEntryAssembly().GetName().Version.ToString(); } }

        public bool DropShadow
        {
            get { return _dropShadow; }
            set
            {
                _dropShadow = value;
                if (IsHandleCreated) RecreateHandle();
            }
        }

        public bool CanRollChange { get; set; }

        /// <summary>The client area where a click shows RollDialog.</summary>
        public Rectangle ClickableRange { get; set; }

        public Form RollDialog { get; set; }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                if (_dropShadow) cp.ClassStyle |= CS_DROPSHADOW;
                return cp;
            }
        }

        /// <summary>Shows a new splash of type (a SplashForm) on its own thread, in front, until CloseSplash.</summary>
        public void ShowSplash(Type type)
        {
            if (_splashThread != null) return;
            ManualResetEvent shown = new ManualResetEvent(false);
            _splashThread = new Thread(() =>
            {
                try
                {
                    _splash = (SplashForm)Activator.CreateInstance(type);
                    _splash.TopMost = true;
                    _splash.Shown += delegate { shown.Set(); };
                    Application.Run(_splash);
                }
                finally
                {
                    shown.Set();
                }
            });
            _splashThread.SetApartmentState(ApartmentState.STA);
            _splashThread.IsBackground = true;
            _splashThread.Start();
            shown.WaitOne();
        }

        /// <summary>Closes the splash that ShowSplash showed.</summary>
        public void CloseSplash()
        {
            if (_splashThread == null) return;
            if (_splash != null && _splash.IsHandleCreated) _splash.BeginInvoke((MethodInvoker)_splash.Close);
            _splashThread.Join();
            _splashThread = null;
            _splash = null;
        }

        /// <summary>Loads the culture texts; the program's splash window overrides it.</summary>
        protected virtual void LoadResource() { }

        protected override void OnLoad(EventArgs e)
        {
            LoadResource();
            base.OnLoad(e);
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            e.Control.MouseClick += delegate (object sender, MouseEventArgs m)
            {
                System.Windows.Forms.Control child = (System.Windows.Forms.Control)sender;
                OnMouseClick(new MouseEventArgs(m.Button, m.Clicks, m.X + child.Left, m.Y + child.Top, m.Delta));
            };
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (!Modal) return;
            if (CanRollChange && RollDialog != null && ClickableRange.Contains(e.Location)) DialogResult = RollDialog.ShowDialog(this);
            else Close();
        }
    }
}
