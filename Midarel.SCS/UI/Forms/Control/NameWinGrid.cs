/*
 * A grid that applies localized captions from a resource collection and toggles selection of the
 * active cell on double-click. InitializeCulture matches resource entries by the form's name and
 * the grid's own name. It then sets either the grid caption or a column header caption on the
 * first band.
 */
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using PSC.Framework.Globalization.Localizer;
using PSC.Framework.UI.Forms.Control;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Midarel.SCS.UI.Forms.Control {
    [LicenseProvider(typeof(LicenseProvider))] 
    public class NameWinGrid : UltraGrid { 
        
        private ResourceCollection _controlResource; 
        private MessageManager _messageManager;

        /// <summary>
        /// Created on first access, so InitializeCulture sees an empty collection rather than null
        /// when none was assigned.
        /// </summary>
        public ResourceCollection ControlResource { get { if (this._controlResource == null) { this._controlResource = new ResourceCollection(); } return this._controlResource; } set { this._controlResource = value; } }

        public MessageManager MessageManager { get { if (this._messageManager == null) { this._messageManager = new MessageManager(); } return this._messageManager; } set { this._messageManager = value; } }
        public bool Reentrant { get; set; }
        public bool IsRunning { get; set; }

        public string ExclusionString { get; set; }


        #region コンストラクタ

        public NameWinGrid() { 
            this.DoubleClickCell  += new DoubleClickCellEventHandler(this.NameWinGrid_DoubleClickCell); 
        }

        #endregion

        private void NameWinGrid_DoubleClickCell(object sender, DoubleClickCellEventArgs e) {
            if (e.Cell.IsActiveCell) {
                // Only the active cell toggles; double-clicking another cell does nothing here.
                this.PerformAction(UltraGridAction.ToggleCellSel, false, false);
            }
        }
        /// <summary>
        /// リソースの設定に従ってグリッドの表示文字列を設定します。
        /// </summary>
        public void InitializeCulture() {
            // Only band 0 is localized. The grid must already be on a form and have band 0 when
            // this runs.
            UltraGridBand band = this.DisplayLayout.Bands[0];
            foreach (ResourceEntity entity in this.ControlResource) {
                if (entity.Window.Equals(this.FindForm().Name, StringComparison.OrdinalIgnoreCase) && entity.Control.Equals(this.Name, StringComparison.OrdinalIgnoreCase)) {
                    // Entries with neither a row nor a column set the grid's own caption.
                    if (string.IsNullOrEmpty(entity.Row) && string.IsNullOrEmpty(entity.Column)) {
                        this.Text = entity.Text; 
                    }
                    else if (!entity.Row.StartsWith("H", StringComparison.OrdinalIgnoreCase) && entity.Column.StartsWith("H", StringComparison.OrdinalIgnoreCase)) {
                        int index = -1;
                        // The digits after the leading "H" give the column index; for example,
                        // Column "H2" sets the header caption of column 2. Indexes past the last
                        // column are skipped.
                        int.TryParse(entity.Column.Substring(1), out index);
                        if (index > -1 && band.Columns.Count > index) {
                            band.Columns[index].Header.Caption = entity.Text; 
                        }
                    }
                }
            }
        }
    }
}
