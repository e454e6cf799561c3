// Stand-in for the maker's framework (PSC.Framework.UI.Forms.Control): the base form of the program's windows.
// Written from the program's calls only.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using PSC.Framework.Globalization.Localizer;

namespace PSC.Framework.UI.Forms.Control
{
    /// <summary>
    /// A form that takes its texts from the culture file at load (ControlResource and StatusBarResource entries
    /// whose Window is the form's Name) and can keep its position from one run to the next.
    /// </summary>
    public class BasicForm : Form
    {
        private const int CS_NOCLOSE = 0x200;
        private bool _closeBox = true;
        private MessageManager _messageManager;

        /// <summary>The culture of the application (appSetting "Culture").</summary>
        public CultureEntity CultureEntity { get { return CultureEntity.Current; } }

        /// <summary>The messages of CultureEntity, shown over this form.</summary>
        public MessageManager MessageManager
        {
            get
            {
                if (_messageManager == null) _messageManager = new MessageManager(this) { Resource = CultureEntity.MessageResource };
                return _messageManager;
            }
        }

        /// <summary>Whether the bounds are stored at close and restored at the next load.</summary>
        public bool SavePosition { get; set; }

        /// <summary>Whether the size grip shows by itself on a sizable form (else it is hidden).</summary>
        public bool AutoSizingGrip
        {
            get { return SizeGripStyle == SizeGripStyle.Auto; }
            set { SizeGripStyle = value ? SizeGripStyle.Auto : SizeGripStyle.Hide; }
        }

        /// <summary>Whether the title bar's close button is enabled.</summary>
        public bool CloseBox
        {
            get { return _closeBox; }
            set
            {
                _closeBox = value;
                if (IsHandleCreated) RecreateHandle();
            }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                if (!_closeBox) cp.ClassStyle |= CS_NOCLOSE;
                return cp;
            }
        }

        /// <summary>Restores the form if minimized and puts it in front of the other windows.</summary>
        public void BringToForeground()
        {
            if (WindowState == FormWindowState.Minimized) WindowState = FormWindowState.Normal;
            bool topMost = TopMost;
            TopMost = true;
            TopMost = topMost;
            Activate();
        }

        protected override void OnLoad(EventArgs e)
        {
            // Mono lays out a ToolStripPanel of several rows badly: auto-sized, it takes the height of one flow
            // line, which cuts off the rows below the first; and a stretched strip of a lower row, laid out first
            // at width 0, can be left at the top of the panel (under the first row) by the X11 driver.
            if (Type.GetType("Mono.Runtime") != null) FixToolStripPanels(Controls);
            new ControlManager(this) { Resource = CultureEntity.ControlResource }.Load();
            new StatusStripManager(this) { Resource = CultureEntity.StatusBarResource }.Load();
            base.OnLoad(e);
            if (SavePosition) RestorePosition();
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (SavePosition) StorePosition();
            base.OnFormClosed(e);
        }

        /// <summary>Sizes horizontal panels of several strips by their own layout and keeps each strip in its row.</summary>
        private static void FixToolStripPanels(System.Windows.Forms.Control.ControlCollection controls)
        {
            foreach (System.Windows.Forms.Control control in controls)
            {
                ToolStripPanel panel = control as ToolStripPanel;
                if (panel != null && panel.Controls.Count > 1 && panel.Orientation == Orientation.Horizontal)
                {
                    panel.AutoSize = false;
                    foreach (System.Windows.Forms.Control strip in panel.Controls)
                    {
                        strip.LocationChanged += KeepInRow;
                        KeepInRow(strip, EventArgs.Empty);
                    }
                }
                FixToolStripPanels(control.Controls);
            }
        }

        private static void KeepInRow(object sender, EventArgs e)
        {
            System.Windows.Forms.Control strip = (System.Windows.Forms.Control)sender;
            ToolStripPanel panel = strip.Parent as ToolStripPanel;
            if (panel == null || strip.Width == 0) return;
            foreach (ToolStripPanelRow row in panel.Rows)
            {
                if (Array.IndexOf(row.Controls, strip) >= 0 && strip.Top != row.Bounds.Top) strip.Top = row.Bounds.Top;
            }
        }

        #region Position

        /// <summary>Lines "Name,x,y,width,height" in the user's application data folder.</summary>
        private static string PositionFile { get { return Path.Combine(Application.LocalUserAppDataPath, "FormPosition.txt"); } }

        private static Dictionary<string, Rectangle> ReadPositions()
        {
            Dictionary<string, Rectangle> positions = new Dictionary<string, Rectangle>();
            if (!File.Exists(PositionFile)) return positions;
            foreach (string line in File.ReadAllLines(PositionFile))
            {
                string[] parts = line.Split(',');
                int x, y, width, height;
                if (parts.Length == 5 && int.TryParse(parts[1], out x) && int.TryParse(parts[2], out y)
                    && int.TryParse(parts[3], out width) && int.TryParse(parts[4], out height))
                {
                    positions[parts[0]] = new Rectangle(x, y, width, height);
                }
            }
            return positions;
        }

        private void RestorePosition()
        {
            Rectangle bounds;
            if (!ReadPositions().TryGetValue(Name, out bounds) || !Screen.GetWorkingArea(bounds).IntersectsWith(bounds)) return;
            StartPosition = FormStartPosition.Manual;
            bool sizable = FormBorderStyle == FormBorderStyle.Sizable || FormBorderStyle == FormBorderStyle.SizableToolWindow;
            Bounds = sizable ? bounds : new Rectangle(bounds.Location, Size);
        }

        private void StorePosition()
        {
            Dictionary<string, Rectangle> positions = ReadPositions();
            positions[Name] = WindowState == FormWindowState.Normal ? Bounds : RestoreBounds;
            List<string> lines = new List<string>();
            foreach (KeyValuePair<string, Rectangle> pair in positions)
            {
                Rectangle r = pair.Value;
                lines.Add(string.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3},{4}", pair.Key, r.X, r.Y, r.Width, r.Height));
            }
            File.WriteAllLines(PositionFile, lines);
        }

        #endregion
    }
}
