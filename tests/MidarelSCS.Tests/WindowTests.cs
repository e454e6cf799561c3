using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Midarel.SCS.Entity;
using Midarel.SCS.Manager;
using Midarel.SCS.UI.Forms.Control;
using PSC.Framework.Util;
using Xunit;

namespace Midarel.SCS.Tests
{
    /// <summary>
    /// The windows' own handlers (jobs 3, 5, 6, 8 and 13), run by clicks and edits on this thread, whose message boxes
    /// <see cref="MessageBoxes"/> answers.
    /// </summary>
    public class WindowTests
    {
        private static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(owner);
        }

        private static void Invoke(MainWindow window, string method, string folder)
        {
            typeof(MainWindow).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(window, new object[] { folder });
        }

        /// <summary>The main window as Startup shows it, with the folder (else a copy of the sample tsc) loaded by its LoadFile.</summary>
        private static MainWindow Open(string folder = null)
        {
            MainWindow window = new MainWindow { Parameter = new Parameter { SystemModelNameEntity = new CorrespondenceModelManager().Read() } };
            window.Show();
            Invoke(window, "LoadFile", folder ?? OpenEditSaveTests.CopySample("tsc", SystemTypes.ThermoSightCenter));
            return window;
        }

        /// <summary>Replaces the text of the cell's editor as typing over it does.</summary>
        private static void Type(UltraGridCell cell, string text)
        {
            cell.SelectAll();
            cell.SelText = text;
        }

        [Fact]
        public void GridEditsKeepTheNameRules()
        {
            using (MessageBoxes boxes = new MessageBoxes())
            using (MainWindow window = Open())
            {
                NameWinGrid grid = window.AllGrids[0];
                UltraGridCell cell = grid.ActiveCell;
                TreeNode floor = Field<TreeView>(window, "ZoneTreeView").Nodes.Find("F1", true)[0];
                Assert.True(grid.PerformAction(UltraGridAction.EnterEditMode, false, false));

                // Beyond 100 bytes, a full-width character counting 2, the text goes back to what it was while typing; a
                // blank name is dropped.
                Type(cell, "ロビー");
                cell.SelText = new string('階', 47);
                Assert.Equal(50, cell.Text.Length);
                cell.SelText = "階";
                Assert.Equal("ロビー" + new string('階', 47), cell.Text);
                Type(cell, "　");
                Assert.True(grid.PerformAction(UltraGridAction.ExitEditMode, false, false));
                Assert.Equal("", cell.Text);
                Assert.True(window.IsSave);

                // A name of another row, in any case, is refused with Warning106 and editing goes on.
                grid.PerformAction(UltraGridAction.EnterEditMode, false, false);
                Type(cell, "2f");
                Assert.False(grid.PerformAction(UltraGridAction.ExitEditMode, false, false));
                Assert.Equal(new[] { window.MessageManager.GetMessage(MessageID.Warning106) }, boxes.Texts);

                Type(cell, "ロビー");
                Assert.True(grid.PerformAction(UltraGridAction.ExitEditMode, false, false));
                Assert.Equal(new object[] { "ロビー", Color.Red, false }, new object[] { floor.Text, floor.ForeColor, window.IsSave });
            }
        }

        [Fact]
        public void SaveOfAFolderWithModelZeroKeepsItsDefaultModel()
        {
            string folder = OpenEditSaveTests.CopySample("tsc", SystemTypes.ThermoSightCenter, false);
            new InformationManager().Write(Path.Combine(folder, AppUtils.GetAppSetting("Information")), new InformationEntity { SystemType = SystemTypes.ThermoSightCenter });
            using (MainWindow window = Open(folder))
            {
                CorrespondenceModel model = window.GetTargetModel;
                Invoke(window, "SaveFile", folder);
                Assert.Same(model, window.GetTargetModel);
            }
        }

        [Fact]
        public void ExitAsksToSaveUnsavedChangesElseConfirms()
        {
            using (MessageBoxes boxes = new MessageBoxes(DialogResult.No, DialogResult.Cancel, DialogResult.No))
            using (MainWindow window = Open())
            {
                // Saved, the menu's exit asks Question102 (No keeps the window); after an edit, the toolbar's and the close
                // box's ask Question105: Cancel keeps the window, No closes it.
                Field<ToolStripMenuItem>(window, "FileExitToolStripMenuItem").PerformClick();
                window.AllGrids[0].ActiveCell.SetValue("Roof", false);
                Field<ToolStripButton>(window, "ExitToolStripButton").PerformClick();
                Assert.False(window.IsDisposed);
                window.Close();

                Assert.True(window.IsDisposed);
                Assert.Equal(new[] { MessageID.Question102, MessageID.Question105, MessageID.Question105 }.Select(x => window.MessageManager.GetMessage(x)), boxes.Texts);
            }
        }

        [Fact]
        public void TreePanelHidesByItsCloseButtonAndShowsByViewMenuOrToolbar()
        {
            using (MainWindow window = new MainWindow())
            {
                window.Show();
                SplitContainer split = Field<SplitContainer>(window, "MasterSplitContainer");
                Button close = Field<Button>(window, "TreeViewCloseButton");
                Assert.False(split.Panel1Collapsed);
                close.PerformClick();
                Assert.True(split.Panel1Collapsed);
                Field<ToolStripMenuItem>(window, "ViewTreeToolStripMenuItem").PerformClick();
                Assert.False(split.Panel1Collapsed);
                close.PerformClick();
                Field<ToolStripButton>(window, "ViewTreeStripButton").PerformClick();
                Assert.False(split.Panel1Collapsed);
            }
        }

        [Fact]
        public void PingFromTheDownloadDialogSummarisesFourReplies()
        {
            Parameter parameter = new Parameter
            {
                SystemModelNameEntity = new CorrespondenceModelManager().Read(),
                LastSelectionDownload = new InformationEntity { SystemType = SystemTypes.ThermoSightCenter, SystemModelNo = 1, IPAddress = "127.0.0.1" },
            };
            using (MessageBoxes boxes = new MessageBoxes())
            using (DownloadDialog dialog = new DownloadDialog { Parameter = parameter })
            {
                dialog.Show();
                SynchronizationContext.SetSynchronizationContext(new ControlContext(dialog));
                Field<Button>(dialog, "PingExcuteButton").PerformClick();
                for (int wait = 0; boxes.Texts.Count == 0; wait += 50)
                {
                    Assert.True(wait < 30000, "no end of the ping");
                    Thread.Sleep(50);
                    Application.DoEvents();
                }
                Assert.Contains(string.Format(dialog.MessageManager.GetMessage(MessageID.SummaryPingResult), 4, 4, 0, 0), boxes.Texts.Single());
                Assert.True(dialog.Enabled);
            }
        }

        [Fact]
        public void PasswordDialogRefusesThePassword()
        {
            using (MessageBoxes boxes = new MessageBoxes())
            using (PasswordDialog dialog = new PasswordDialog())
            {
                dialog.Show();
                TextBox password = Field<TextBox>(dialog, "PasswordTextBox");
                password.Text = "secret";
                Field<Button>(dialog, "OkActionButton").PerformClick();

                Assert.Equal(DialogResult.None, dialog.DialogResult);
                Assert.Equal(new[] { dialog.MessageManager.GetMessage(MessageID.M012) }, boxes.Texts);
                Assert.Equal("", password.Text);
            }
        }
    }

    /// <summary>
    /// Posts to the control's thread, as a window's context does under Application.Run (Mono's WinForms context posts to
    /// the first thread that made one, here any test's).
    /// </summary>
    internal sealed class ControlContext : SynchronizationContext
    {
        private readonly Control _control;

        internal ControlContext(Control control)
        {
            _control = control;
        }

        public override void Post(SendOrPostCallback d, object state)
        {
            _control.BeginInvoke(d, state);
        }
    }

    /// <summary>
    /// Answers the message boxes that this thread shows, in turn with the given results (then OK), and keeps their texts:
    /// a timer of this thread, which ticks in the message box's own loop, closes them.
    /// </summary>
    internal sealed class MessageBoxes : IDisposable
    {
        private readonly Queue<DialogResult> _answers;
        private readonly System.Windows.Forms.Timer _timer = new System.Windows.Forms.Timer { Interval = 50 };
        internal readonly List<string> Texts = new List<string>();

        internal MessageBoxes(params DialogResult[] answers)
        {
            _answers = new Queue<DialogResult>(answers);
            _timer.Tick += (s, e) =>
            {
                Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x.GetType().Name.Contains("MessageBox") && !x.InvokeRequired && x.Visible);
                if (box == null) return;
                // Mono's message box form keeps its text in this field.
                Texts.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box));
                box.DialogResult = _answers.Count > 0 ? _answers.Dequeue() : DialogResult.OK;
            };
            _timer.Start();
        }

        public void Dispose()
        {
            _timer.Dispose();
        }
    }
}
