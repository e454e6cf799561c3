// Stand-in for the Infragistics grid: the layout, band, column, row and cell objects of UltraGrid, its settings
// enums and its event types (Infragistics.Win.UltraWinGrid), as far as the program uses them.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using Infragistics.Win.UltraWinScrollBar;

namespace Infragistics.Win.UltraWinGrid
{
    #region Settings

    public enum Activation { AllowEdit, Disabled }
    public enum AllowAddNew { No }
    public enum AllowColMoving { NotAllowed }
    public enum AllowColSwapping { NotAllowed }
    public enum CellClickAction { CellSelect }
    public enum EmptyRowStyle { AlignWithDataRows }
    public enum MergedCellStyle { Always }
    public enum RowSelectorHeaderStyle { SeparateElement }
    public enum RowSizing { AutoFixed }
    public enum RowSizingArea { RowSelectorsOnly }
    public enum Scrollbars { Vertical }
    public enum ScrollBounds { ScrollToLastItem }
    public enum ScrollStyle { Immediate }
    public enum SelectType { None, Single }
    public enum SummaryDisplayAreas { None }
    public enum SupportDataErrorInfo { RowsAndCells }

    /// <summary>Actions for <see cref="UltraGrid.PerformAction"/>.</summary>
    public enum UltraGridAction { EnterEditMode, ExitEditMode, ToggleCellSel }

    /// <summary>Whole-grid look and the bands (UltraGrid.DisplayLayout).</summary>
    public class UltraGridLayout
    {
        private readonly BandsCollection _bands = new BandsCollection();
        private readonly UltraGridOverride _override = new UltraGridOverride();
        private readonly EmptyRowSettings _emptyRowSettings = new EmptyRowSettings();

        public Appearance Appearance { get; set; }
        public BandsCollection Bands { get { return _bands; } }
        /// <summary>The designer adds its bands here; the same list as <see cref="Bands"/>.</summary>
        public BandsCollection BandsSerializer { get { return _bands; } }
        public DefaultableBoolean CaptionVisible { get; set; }
        public Color DefaultSelectedBackColor { get; set; }
        public Color DefaultSelectedForeColor { get; set; }
        public EmptyRowSettings EmptyRowSettings { get { return _emptyRowSettings; } }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public UltraGridOverride Override { get { return _override; } }
        public ScrollBarLook ScrollBarLook { get; set; }
        public Scrollbars Scrollbars { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
    }

    /// <summary>Grid-wide defaults for cells, headers and user rights (DisplayLayout.Override).</summary>
    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; }
        public int ActiveCellBorderThickness { get; set; }
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        /// <summary>False makes every cell read-only.</summary>
        public DefaultableBoolean AllowUpdate { get; set; }
        public Appearance HeaderAppearance { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public int MaxSelectedCells { get; set; }
        public MergedCellStyle MergedCellStyle { get; set; }
        public RowSelectorHeaderStyle RowSelectorHeaderStyle { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public RowSizing RowSizing { get; set; }
        public RowSizingArea RowSizingArea { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public SelectType SelectTypeCol { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SummaryDisplayAreas SummaryDisplayArea { get; set; }
        public SupportDataErrorInfo SupportDataErrorInfo { get; set; }
    }

    public class EmptyRowSettings
    {
        public EmptyRowStyle Style { get; set; }
    }

    #endregion

    #region Bands and columns

    /// <summary>The bands of a layout. Band 0 exists as soon as it is asked for.</summary>
    public class BandsCollection
    {
        private readonly List<UltraGridBand> _list = new List<UltraGridBand>();

        public UltraGridBand this[int index]
        {
            get
            {
                if (index == 0 && _list.Count == 0) _list.Add(new UltraGridBand(string.Empty, -1));
                return _list[index];
            }
        }

        /// <summary>Adds a band; an empty band 0 made on demand is replaced by it.</summary>
        public void Add(UltraGridBand band)
        {
            if (_list.Count == 1 && _list[0].Columns.Count == 0) _list[0] = band;
            else _list.Add(band);
        }
    }

    /// <summary>A level of the data (here only band 0, the rows of the data source) and its columns.</summary>
    public class UltraGridBand
    {
        private readonly ColumnsCollection _columns = new ColumnsCollection();

        public UltraGridBand(string key, int parentIndex)
        {
        }

        public ColumnsCollection Columns { get { return _columns; } }
    }

    /// <summary>The columns of a band; a column's Index is its place here.</summary>
    public class ColumnsCollection
    {
        private readonly List<UltraGridColumn> _list = new List<UltraGridColumn>();

        public int Count { get { return _list.Count; } }
        public UltraGridColumn this[int index] { get { return _list[index]; } }

        public void AddRange(object[] columns)
        {
            foreach (UltraGridColumn column in columns) Add(column);
        }

        internal void Add(UltraGridColumn column)
        {
            column.Index = _list.Count;
            _list.Add(column);
        }

        internal UltraGridColumn Find(string key)
        {
            return _list.Find(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        }

        internal List<UltraGridColumn> List { get { return _list; } }
    }

    /// <summary>A column, bound by its key to the property (or DataTable column) of that name.</summary>
    public class UltraGridColumn
    {
        private readonly ColumnHeader _header;

        public UltraGridColumn(string key)
        {
            Key = key;
            _header = new ColumnHeader(this);
            Width = 100;
        }

        internal string Key { get; private set; }
        /// <summary>The data source's property for this column; null while unbound.</summary>
        internal PropertyDescriptor Property { get; set; }
        internal Type DataType { get { return Property == null ? typeof(string) : Property.PropertyType; } }

        public Activation CellActivation { get; set; }
        public Appearance CellAppearance { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public ColumnHeader Header { get { return _header; } }
        public bool Hidden { get; set; }
        public int Index { get; internal set; }
        /// <summary>Most characters the cell editor takes; 0 = no limit.</summary>
        public int MaxLength { get; set; }
        public int MinWidth { get; set; }
        public int Width { get; set; }
    }

    /// <summary>A column's header: its caption (the key unless set) and display order.</summary>
    public class ColumnHeader
    {
        private readonly UltraGridColumn _column;
        private string _caption;

        internal ColumnHeader(UltraGridColumn column)
        {
            _column = column;
        }

        public string Caption { get { return _caption ?? _column.Key; } set { _caption = value; } }
        public int VisiblePosition { get; set; }
    }

    #endregion

    #region Rows and cells

    /// <summary>The grid's rows, one for each item of the data source's list, in list order.</summary>
    public class RowsCollection
    {
        private readonly UltraGrid _grid;
        private readonly List<UltraGridRow> _list = new List<UltraGridRow>();

        internal RowsCollection(UltraGrid grid)
        {
            _grid = grid;
        }

        public int Count { get { Sync(); return _list.Count; } }
        public UltraGridRow this[int index] { get { Sync(); return _list[index]; } }

        internal void Clear()
        {
            _list.Clear();
        }

        /// <summary>Matches the rows to the list's length; each new row raises InitializeRow.</summary>
        internal void Sync()
        {
            int count = _grid.ListCount;
            if (_list.Count > count) _list.RemoveRange(count, _list.Count - count);
            while (_list.Count < count)
            {
                UltraGridRow row = new UltraGridRow(_grid, _list.Count);
                _list.Add(row);
                _grid.OnInitializeRow(row);
            }
        }
    }

    /// <summary>A row: the list item at <see cref="Index"/>.</summary>
    public class UltraGridRow
    {
        private readonly CellsCollection _cells;

        internal UltraGridRow(UltraGrid grid, int index)
        {
            Grid = grid;
            Index = index;
            _cells = new CellsCollection(this);
        }

        internal UltraGrid Grid { get; private set; }
        internal object Item { get { return Grid.ItemAt(Index); } }
        public CellsCollection Cells { get { return _cells; } }
        public int Index { get; private set; }
    }

    /// <summary>A row's cells, indexed like the band's columns.</summary>
    public class CellsCollection
    {
        private readonly UltraGridRow _row;
        private readonly List<UltraGridCell> _list = new List<UltraGridCell>();

        internal CellsCollection(UltraGridRow row)
        {
            _row = row;
        }

        public UltraGridCell this[int index]
        {
            get
            {
                ColumnsCollection columns = _row.Grid.DisplayLayout.Bands[0].Columns;
                if (index < 0 || index >= columns.Count) throw new ArgumentOutOfRangeException("index");
                while (_list.Count <= index) _list.Add(new UltraGridCell(_row, columns[_list.Count]));
                return _list[index];
            }
        }
    }

    /// <summary>A cell: reads and writes its column's property on the row's item; while it is edited its text is the editor's.</summary>
    public class UltraGridCell
    {
        private Appearance _appearance;
        private object _unboundValue;

        internal UltraGridCell(UltraGridRow row, UltraGridColumn column)
        {
            Row = row;
            Column = column;
        }

        internal Appearance AppearanceOrNull { get { return _appearance; } }
        internal bool Selected { get; set; }
        private UltraGrid Grid { get { return Row.Grid; } }

        public Appearance Appearance { get { return _appearance ?? (_appearance = new Appearance()); } }
        public UltraGridColumn Column { get; private set; }
        public UltraGridRow Row { get; private set; }
        public bool IsActiveCell { get { return Grid.ActiveCell == this; } }
        public bool IsInEditMode { get { return IsActiveCell && Grid.Editing; } }

        public object Value
        {
            get
            {
                object item = Row.Item;
                return Column.Property == null || item == null ? _unboundValue : Column.Property.GetValue(item);
            }
        }

        /// <summary>The editor's text while in edit mode, else the value as text.</summary>
        public string Text
        {
            get
            {
                if (IsInEditMode) return Grid.Editor.Text;
                object value = Value;
                return value == null || value is DBNull ? string.Empty : Convert.ToString(value);
            }
        }

        public int SelStart
        {
            get { return IsInEditMode ? Grid.Editor.SelectionStart : 0; }
            set { if (IsInEditMode) Grid.Editor.SelectionStart = Math.Max(0, Math.Min(value, Grid.Editor.TextLength)); }
        }

        /// <summary>Replaces the editor's selected text (raising CellChange).</summary>
        public string SelText
        {
            set { if (IsInEditMode) Grid.Editor.SelectedText = value; }
        }

        public void SelectAll()
        {
            if (IsInEditMode) Grid.Editor.SelectAll();
        }

        /// <summary>Drops what was typed since edit mode began: the editor shows the cell's value again.</summary>
        public void CancelUpdate()
        {
            if (IsInEditMode) Grid.RevertEditor();
        }

        /// <summary>Writes a value as an edit would: BeforeCellUpdate (cancellable), write, AfterCellUpdate.</summary>
        public void SetValue(object value, bool suppressErrorMessage)
        {
            Grid.Commit(this, value);
        }

        internal bool CanEdit
        {
            get
            {
                return Column.CellActivation != Activation.Disabled && Grid.DisplayLayout.Override.AllowUpdate != DefaultableBoolean.False
                    && Column.DataType != typeof(bool) && (Column.Property == null || !Column.Property.IsReadOnly);
            }
        }

        internal void Write(object value)
        {
            object item = Row.Item;
            if (Column.Property == null || item == null)
            {
                _unboundValue = value;
                return;
            }
            Column.Property.SetValue(item, value);
            IEditableObject editable = item as IEditableObject;
            if (editable != null) editable.EndEdit();
        }
    }

    #endregion

    #region Events

    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public delegate void BeforeCellUpdateEventHandler(object sender, BeforeCellUpdateEventArgs e);
    public delegate void BeforeExitEditModeEventHandler(object sender, BeforeExitEditModeEventArgs e);
    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; private set; }
    }

    /// <summary>Raised before a cell's value is written; Cancel keeps the old value (and edit mode).</summary>
    public class BeforeCellUpdateEventArgs : CancelEventArgs
    {
        public BeforeCellUpdateEventArgs(UltraGridCell cell, object newValue) { Cell = cell; NewValue = newValue; }
        public UltraGridCell Cell { get; private set; }
        public object NewValue { get; private set; }
    }

    /// <summary>Raised before edit mode ends; Cancel keeps the cell in edit mode.</summary>
    public class BeforeExitEditModeEventArgs : CancelEventArgs
    {
    }

    public class DoubleClickCellEventArgs : EventArgs
    {
        public DoubleClickCellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; private set; }
    }

    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; private set; }
    }

    #endregion
}
