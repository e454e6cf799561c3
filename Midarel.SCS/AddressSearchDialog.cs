/*
 * Lets the user search the network for device addresses and pick one. The search button disables
 * the form and starts a background worker, which runs a multicast searcher off the UI thread. When
 * it finishes, the returned string array fills the list and the form is enabled again. Closing the
 * dialog or double-clicking an item copies the selected item's address into SelectedIpAddress for
 * the caller to read.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Midarel.SCS.Connects;

namespace Midarel.SCS
{
    public partial class AddressSearchDialog : BaseWindow
    {
        /// <summary>
        /// Stays unset unless an item was selected when the dialog closed, and holds the bare
        /// address from the item Tag, not the padded display text.
        /// </summary>
        public string SelectedIpAddress { get; set; }

        public AddressSearchDialog()
        {
            InitializeComponent();
        }

        private void DeviceSearchButton_Click(object sender, System.EventArgs e)
        {
            try
            {
                // Disabling the form first stops a second click while the worker is busy, since
                // starting a busy worker throws.
                Enabled = false;
                DeviceSearchBackgroundWorker.RunWorkerAsync();
            }
            catch (Exception ex)
            {
                ShowException(ex);
            }
        }

        private void DeviceSearchBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Runs on a worker thread, so it touches no controls and hands its result to
            // RunWorkerCompleted through e.Result.
            MulticastMultiSearcher searcher = new MulticastMultiSearcher();
            e.Result = searcher.Execute();
        }

        private void DeviceSearchBackgroundWorker_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            try
            {
                // NOP
            }
            catch (Exception) { }
        }

        private void DeviceSearchBackgroundWorker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            try
            {
                if (e.Error != null)
                {
                    ShowException(e.Error);
                }
                else if (!e.Cancelled)
                {
                    // A result that is not a string array, including null, leaves the current list
                    // as it was.
                    if (!(e.Result is string[]))
                    {
                        return;
                    }
                    UpdateResultListView((string[])e.Result);
                }
            }
            catch (Exception ex)
            {
                ShowException(ex);
            }
            finally
            {
                // Runs on every path out of the try, including the early return above.
                Enabled = true;
            }
        }

        private void CloseButton_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (ResultListView.SelectedItems.Count > 0)
                {
                    this.SelectedIpAddress = ResultListView.SelectedItems[0].Tag.ToString();
                }
                Close();
            }
            catch (Exception ex)
            {
                ShowException(ex);
            }
        }

        private void ResultListView_DoubleClick(object sender, System.EventArgs e)
        {
            try
            {
                // A double-click with no selected item does nothing, so the dialog stays open.
                if (ResultListView.SelectedItems.Count > 0)
                {
                    this.SelectedIpAddress = ResultListView.SelectedItems[0].Tag.ToString();
                    Close();
                }
            }
            catch (Exception ex)
            {
                ShowException(ex);
            }
        }

        protected override void Initialize()
        {
            base.Initialize();

            Font defaultFont = this.ResultListView.Font;
            // Builds a copy of the list font 1.5 larger, keeping family, style and charset; for
            // example, 9 points becomes 10.5.
            this.ResultListView.Font = new Font(defaultFont.FontFamily, defaultFont.SizeInPoints + 1.5f, defaultFont.Style, defaultFont.Unit, defaultFont.GdiCharSet, defaultFont.GdiVerticalFont);
        }

        private void UpdateResultListView(string[] results)
        {
            try
            {
                ResultListView.BeginUpdate();
                ResultListView.Clear();

                foreach (string hostAddress in results)
                {
                    // The count is zero only before the first Add, so only the first address
                    // starts out selected. Text pads the address with a space on each side, while
                    // Tag keeps it bare.
                    ListViewItem item = new ListViewItem()
                    {
                        Text = String.Format(" {0} ", hostAddress),
                        Tag = hostAddress,
                        Selected = ResultListView.Items.Count < 1,
                    };
                    ResultListView.Items.Add(item);
                }
            }
            finally
            {
                ResultListView.EndUpdate();
                this.ResultListView.Focus();
            }
        }
    }
}
