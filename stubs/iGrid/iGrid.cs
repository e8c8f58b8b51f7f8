// Stand-in for the TenTec iGrid control (namespace TenTec.Windows.iGridLib), which no registry
// serves. Written from the calls this repository makes (parts 003, 005, 006, 009), with only those
// members: the grid holds its columns, rows and cell values itself and shows them through a
// DataGridView in virtual mode, which also turns the user's clicks and edits into the grid's events.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TenTec.Windows.iGridLib
{
    public enum iGBool { False = 0, True = 1 }

    public enum iGCellType { Text, Check }

    public enum iGContentAlignment { MiddleLeft, MiddleCenter }

    public enum iGRowResizeMode { None, NotAllowed }

    public enum iGSelectionMode { None, One }

    public enum iGActions { EndEdit, SelectToggleCheckbox, iGaClearSortOrder }

    /// <summary>Named by an Imports line only.</summary>
    public class iGColPattern { }

    /// <summary>Look of the cells of a column, or of one cell (iGCell.Style).</summary>
    public class iGCellStyle
    {
        internal Action Changed;
        private iGCellType _type;
        private iGContentAlignment _textAlign;
        private iGBool _readOnly;
        private Color _backColor;
        private Font _font;

        public iGCellType Type { get { return _type; } set { _type = value; OnChanged(); } }
        public iGContentAlignment TextAlign { get { return _textAlign; } set { _textAlign = value; OnChanged(); } }
        public iGContentAlignment ImageAlign { get; set; }
        public iGBool ReadOnly { get { return _readOnly; } set { _readOnly = value; OnChanged(); } }
        /// <summary>
        /// Stored but never read. Edit mode comes only from the grid's own SingleClickEdit, set in
        /// Synchronize. In iGrid, this setting makes the cells of this one column start editing on
        /// a single click.
        /// </summary>
        public iGBool SingleClickEdit { get; set; }
        public Color BackColor { get { return _backColor; } set { _backColor = value; OnChanged(); } }
        public Font Font { get { return _font; } set { _font = value; OnChanged(); } }
        public ImageList ImageList { get; set; }

        private void OnChanged()
        {
            if (Changed != null) Changed();
        }
    }

    /// <summary>Look of a column header.</summary>
    public class iGColHdrStyle
    {
        internal Action Changed;
        private Font _font;
        private iGContentAlignment _textAlign;
        private Color _backColor;

        public Font Font { get { return _font; } set { _font = value; OnChanged(); } }
        public iGContentAlignment TextAlign { get { return _textAlign; } set { _textAlign = value; OnChanged(); } }
        public Color BackColor { get { return _backColor; } set { _backColor = value; OnChanged(); } }

        private void OnChanged()
        {
            if (Changed != null) Changed();
        }
    }

    public class iGCol
    {
        private readonly iGrid _grid;
        private int _width;
        private bool _visible = true;

        internal iGCol(iGrid grid, string key, string text, int width)
        {
            _grid = grid;
            Key = key;
            Text = text;
            _width = width;
            CellStyle = new iGCellStyle { Changed = grid.ColumnsChanged };
            ColHdrStyle = new iGColHdrStyle { Changed = grid.ColumnsChanged };
            AllowSizing = true;
        }

        public string Key { get; private set; }
        public string Text { get; private set; }
        public iGCellStyle CellStyle { get; private set; }
        public iGColHdrStyle ColHdrStyle { get; private set; }
        public int MinWidth { get; set; }
        /// <summary>
        /// AllowMoving and AllowGrouping are stored but never read. The DataGridView is not set to
        /// let columns be reordered, and this stub has no grouping, whereas iGrid lets the user
        /// drag such columns and group rows by them.
        /// </summary>
        public bool AllowMoving { get; set; }
        public bool AllowGrouping { get; set; }
        public bool AllowSizing { get; set; }
        public int Index { get { return _grid.Cols.IndexOf(this); } }

        public int Width
        {
            get { return _width; }
            set { _width = Math.Max(value, MinWidth); _grid.ColumnsChanged(); }
        }

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; _grid.ColumnsChanged(); }
        }

        /// <summary>Fits the width to the header text and the widest value of the column.</summary>
        public void AutoWidth()
        {
            Font font = ColHdrStyle.Font ?? _grid.Font;
            int width = TextRenderer.MeasureText(Text ?? "", font).Width;
            int index = Index;
            foreach (iGRow row in _grid.Rows)
            {
                object value = row.Cells[index].Value;
                if (value != null)
                    width = Math.Max(width, TextRenderer.MeasureText(value.ToString(), _grid.Font).Width);
            }
            Width = width + 12;
        }
    }

    public class iGCell
    {
        private readonly iGRow _row;
        private readonly iGCol _col;
        private object _value;
        private Color _backColor;
        private iGBool? _readOnly;
        private iGBool _enabled = iGBool.True;
        private ImageList _imageList;
        private iGCellStyle _style;

        internal iGCell(iGRow row, iGCol col)
        {
            _row = row;
            _col = col;
            ImageIndex = -1;
        }

        public object Value
        {
            get { return _value; }
            set { _value = value; _row.Grid.InvalidateView(); }
        }

        /// <summary>The cell's own colour, else its column's.</summary>
        public Color BackColor
        {
            get { return _backColor.IsEmpty ? _col.CellStyle.BackColor : _backColor; }
            set { _backColor = value; _row.Grid.InvalidateView(); }
        }

        /// <summary>The cell's own setting, else its column's.</summary>
        public iGBool ReadOnly
        {
            get { return _readOnly ?? _col.CellStyle.ReadOnly; }
            set { _readOnly = value; }
        }

        public iGBool Enabled
        {
            get { return _enabled; }
            set { _enabled = value; _row.Grid.InvalidateView(); }
        }

        /// <summary>
        /// ImageIndex, ImageAlign and ImageList are only stored here: this stub draws no images in
        /// cells, whereas iGrid shows the image at ImageIndex of the cell's image list.
        /// </summary>
        public int ImageIndex { get; set; }
        public iGContentAlignment ImageAlign { get; set; }

        public ImageList ImageList
        {
            get { return _imageList ?? _col.CellStyle.ImageList ?? _row.Grid.ImageList; }
            set { _imageList = value; }
        }

        /// <summary>
        /// Only the Font of a cell's own style is read (see the Font property below). Its Type,
        /// TextAlign, ReadOnly and BackColor have no effect in this stub, whereas iGrid applies a
        /// cell's own style to that cell alone.
        /// </summary>
        public iGCellStyle Style
        {
            get
            {
                if (_style == null) _style = new iGCellStyle { Changed = _row.Grid.InvalidateView };
                return _style;
            }
        }

        public iGCol Col { get { return _col; } }
        public int ColIndex { get { return _col.Index; } }
        public string ColKey { get { return _col.Key; } }
        public int RowIndex { get { return _row.Index; } }

        internal Font Font
        {
            get { return (_style != null ? _style.Font : null) ?? _col.CellStyle.Font; }
        }

        internal bool IsEditable
        {
            get { return ReadOnly == iGBool.False && Enabled != iGBool.False; }
        }
    }

    public class iGRow
    {
        internal readonly List<iGCell> CellList = new List<iGCell>();
        private bool _visible = true;

        internal iGRow(iGrid grid)
        {
            Grid = grid;
            Cells = new iGRowCellCollection(this);
            foreach (iGCol col in grid.Cols) CellList.Add(new iGCell(this, col));
        }

        internal iGrid Grid { get; private set; }
        public iGRowCellCollection Cells { get; private set; }
        public int Index { get { return Grid.Rows.IndexOf(this); } }

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; Grid.RowsChanged(); }
        }

        /// <summary>Moves the row so that it stands before the row now at newIndex.</summary>
        public void Move(int newIndex)
        {
            Grid.Rows.Move(this, newIndex);
        }

        public void EnsureVisible()
        {
            Grid.ScrollTo(this);
        }
    }

    public class iGRowCellCollection : IEnumerable<iGCell>
    {
        private readonly iGRow _row;

        internal iGRowCellCollection(iGRow row)
        {
            _row = row;
        }

        public iGCell this[int index] { get { return _row.CellList[index]; } }

        public iGCell this[string key] { get { return _row.CellList[_row.Grid.Cols[key].Index]; } }

        public int Count { get { return _row.CellList.Count; } }

        public IEnumerator<iGCell> GetEnumerator() { return _row.CellList.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class iGColCollection : IEnumerable<iGCol>
    {
        private readonly iGrid _grid;
        private readonly List<iGCol> _cols = new List<iGCol>();

        internal iGColCollection(iGrid grid)
        {
            _grid = grid;
        }

        public iGCol this[int index] { get { return _cols[index]; } }

        public iGCol this[string key]
        {
            get
            {
                int index = IndexOfKey(key);
                if (index < 0) throw new ArgumentException("No column has the key '" + key + "'.");
                return _cols[index];
            }
        }

        public int Count { get { return _cols.Count; } }

        public iGCol Add(string key, string text)
        {
            return Add(key, text, 100);
        }

        public iGCol Add(string key, string text, int width)
        {
            if (KeyExists(key)) throw new ArgumentException("A column with the key '" + key + "' exists already.");
            var col = new iGCol(_grid, key, text, width);
            _cols.Add(col);
            foreach (iGRow row in _grid.Rows) row.CellList.Add(new iGCell(row, col));
            _grid.ColumnsChanged();
            return col;
        }

        public void Clear()
        {
            _cols.Clear();
            foreach (iGRow row in _grid.Rows) row.CellList.Clear();
            _grid.ColumnsChanged();
        }

        public bool KeyExists(string key)
        {
            return IndexOfKey(key) >= 0;
        }

        internal int IndexOfKey(string key)
        {
            return _cols.FindIndex(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        }

        internal int IndexOf(iGCol col) { return _cols.IndexOf(col); }

        public IEnumerator<iGCol> GetEnumerator() { return _cols.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class iGRowCollection : IEnumerable<iGRow>
    {
        private readonly iGrid _grid;
        internal readonly List<iGRow> List = new List<iGRow>();

        internal iGRowCollection(iGrid grid)
        {
            _grid = grid;
        }

        public iGRow this[int index] { get { return List[index]; } }

        public int Count { get { return List.Count; } }

        public iGRow Add()
        {
            var row = new iGRow(_grid);
            List.Add(row);
            _grid.RowsChanged();
            return row;
        }

        public void RemoveAt(int index)
        {
            List.RemoveAt(index);
            _grid.RowsChanged();
        }

        public void Clear()
        {
            List.Clear();
            _grid.RowsChanged();
        }

        internal void Move(iGRow row, int newIndex)
        {
            int oldIndex = List.IndexOf(row);
            if (newIndex > oldIndex) newIndex -= 1;
            newIndex = Math.Max(0, Math.Min(newIndex, List.Count - 1));
            List.RemoveAt(oldIndex);
            List.Insert(newIndex, row);
            _grid.RowsChanged();
            _grid.SelectRow(newIndex);
        }

        internal int IndexOf(iGRow row) { return List.IndexOf(row); }

        public IEnumerator<iGRow> GetEnumerator() { return List.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class iGSelectedRowsCollection : IEnumerable<iGRow>
    {
        private readonly List<iGRow> _rows;

        internal iGSelectedRowsCollection(List<iGRow> rows)
        {
            _rows = rows;
        }

        public iGRow this[int index] { get { return _rows[index]; } }
        public int Count { get { return _rows.Count; } }

        public IEnumerator<iGRow> GetEnumerator() { return _rows.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>One column of the sort order.</summary>
    public class iGSortItem
    {
        internal iGSortItem(string colKey)
        {
            ColKey = colKey;
        }

        internal string ColKey { get; private set; }
    }

    /// <summary>The sort order that iGrid.Sort applies: the columns in the order added.</summary>
    public class iGSortObject
    {
        internal readonly List<iGSortItem> Items = new List<iGSortItem>();

        public iGSortItem Add(string colKey)
        {
            var item = new iGSortItem(colKey);
            Items.Add(item);
            return item;
        }

        public void Clear()
        {
            Items.Clear();
        }
    }

    /// <summary>Settings of the rows the grid adds (DefaultRow, DefaultAutoGroupRow).</summary>
    public class iGRowPattern
    {
        private readonly iGrid _grid;
        private int _height = 20;

        internal iGRowPattern(iGrid grid)
        {
            _grid = grid;
        }

        public int Height
        {
            get { return _height; }
            set { _height = value; _grid.ColumnsChanged(); }
        }

        public int NormalCellHeight { get; set; }
    }

    public class iGHeader
    {
        private readonly iGrid _grid;
        private int _height = 20;

        internal iGHeader(iGrid grid)
        {
            _grid = grid;
        }

        public int Height
        {
            get { return _height; }
            set { _height = value; _grid.ColumnsChanged(); }
        }
    }

    public class iGRowHeader
    {
        private readonly iGrid _grid;
        private bool _visible = true;

        internal iGRowHeader(iGrid grid)
        {
            _grid = grid;
        }

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; _grid.ColumnsChanged(); }
        }
    }

    public class iGAfterCommitEditEventArgs : EventArgs
    {
        public iGAfterCommitEditEventArgs(int rowIndex, int colIndex)
        {
            RowIndex = rowIndex;
            ColIndex = colIndex;
        }

        public int RowIndex { get; private set; }
        public int ColIndex { get; private set; }
    }

    public class iGCellClickEventArgs : EventArgs
    {
        public iGCellClickEventArgs(int rowIndex, int colIndex, MouseButtons button)
        {
            RowIndex = rowIndex;
            ColIndex = colIndex;
            Button = button;
        }

        public int RowIndex { get; private set; }
        public int ColIndex { get; private set; }
        public MouseButtons Button { get; private set; }
    }

    public class iGCellMouseDownEventArgs : iGCellClickEventArgs
    {
        public iGCellMouseDownEventArgs(int rowIndex, int colIndex, MouseButtons button) : base(rowIndex, colIndex, button) { }
    }

    public class iGRequestCellToolTipTextEventArgs : EventArgs
    {
        public iGRequestCellToolTipTextEventArgs(int rowIndex, int colIndex)
        {
            RowIndex = rowIndex;
            ColIndex = colIndex;
        }

        public int RowIndex { get; private set; }
        public int ColIndex { get; private set; }
        public string Text { get; set; }
    }

    /// <summary>Asked for the tooltip of a cell's button or other element control.</summary>
    public class iGRequestCellElemControlToolTipTextEventArgs : iGRequestCellToolTipTextEventArgs
    {
        public iGRequestCellElemControlToolTipTextEventArgs(int rowIndex, int colIndex) : base(rowIndex, colIndex) { }
    }

    public class iGRequestColHdrToolTipTextEventArgs : EventArgs
    {
        public iGRequestColHdrToolTipTextEventArgs(int colIndex)
        {
            ColIndex = colIndex;
        }

        public int ColIndex { get; private set; }
        public string Text { get; set; }
    }

    public class iGrid : Control, ISupportInitialize
    {
        private readonly DataGridView _view;
        private int _updateDepth;
        private bool _columnsDirty;
        private bool _rowsDirty;
        private bool _rowMode;
        private iGSelectionMode _selectionMode = iGSelectionMode.One;

        public event EventHandler<iGAfterCommitEditEventArgs> AfterCommitEdit;
        public event EventHandler<iGCellMouseDownEventArgs> CellMouseDown;
        public event EventHandler<iGCellClickEventArgs> CellClick;
        public event EventHandler<iGRequestCellToolTipTextEventArgs> RequestCellToolTipText;
        /// <summary>Not raised: the stand-in's cells hold no element controls.</summary>
        public event EventHandler<iGRequestCellElemControlToolTipTextEventArgs> RequestCellElemControlToolTipText
        {
            add { }
            remove { }
        }
        public event EventHandler<iGRequestColHdrToolTipTextEventArgs> RequestColHdrToolTipText;

        public iGrid()
        {
            Cols = new iGColCollection(this);
            Rows = new iGRowCollection(this);
            SortObject = new iGSortObject();
            DefaultRow = new iGRowPattern(this);
            DefaultAutoGroupRow = new iGRowPattern(this);
            Header = new iGHeader(this);
            RowHeader = new iGRowHeader(this);

            _view = new DataGridView
            {
                Dock = DockStyle.Fill,
                VirtualMode = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                MultiSelect = false,
                EnableHeadersVisualStyles = false,
                ShowCellToolTips = true,
            };
            _view.CellValueNeeded += View_CellValueNeeded;
            _view.CellValuePushed += View_CellValuePushed;
            _view.CellBeginEdit += View_CellBeginEdit;
            _view.CellFormatting += View_CellFormatting;
            _view.CurrentCellDirtyStateChanged += View_CurrentCellDirtyStateChanged;
            _view.CellMouseDown += View_CellMouseDown;
            _view.CellMouseClick += View_CellMouseClick;
            _view.CellToolTipTextNeeded += View_CellToolTipTextNeeded;
            Controls.Add(_view);
            Size = new Size(240, 150);
        }

        public iGColCollection Cols { get; private set; }
        public iGRowCollection Rows { get; private set; }
        public iGSortObject SortObject { get; private set; }
        public iGRowPattern DefaultRow { get; private set; }
        public iGRowPattern DefaultAutoGroupRow { get; private set; }
        public iGHeader Header { get; private set; }
        public iGRowHeader RowHeader { get; private set; }
        public ImageList ImageList { get; set; }
        public iGRowResizeMode RowResizeMode { get; set; }
        public bool SingleClickEdit { get; set; }

        public Color SelCellsBackColorNoFocus
        {
            get { return _view.DefaultCellStyle.SelectionBackColor; }
            set { _view.DefaultCellStyle.SelectionBackColor = value; }
        }

        public Color SelCellsForeColorNoFocus
        {
            get { return _view.DefaultCellStyle.SelectionForeColor; }
            set { _view.DefaultCellStyle.SelectionForeColor = value; }
        }

        /// <summary>True: a click selects the whole row.</summary>
        public bool RowMode
        {
            get { return _rowMode; }
            set { _rowMode = value; ColumnsChanged(); }
        }

        public iGSelectionMode SelectionMode
        {
            get { return _selectionMode; }
            set { _selectionMode = value; ColumnsChanged(); }
        }

        public iGSelectedRowsCollection SelectedRows
        {
            get
            {
                var rows = new List<iGRow>();
                if (_selectionMode != iGSelectionMode.None && !_rowsDirty)
                {
                    foreach (DataGridViewCell cell in _view.SelectedCells)
                    {
                        if (cell.RowIndex < 0 || cell.RowIndex >= Rows.Count) continue;
                        iGRow row = Rows[cell.RowIndex];
                        if (!rows.Contains(row)) rows.Add(row);
                    }
                }
                return new iGSelectedRowsCollection(rows);
            }
        }

        public void BeginInit() { BeginUpdate(); }

        public void EndInit() { EndUpdate(); }

        /// <summary>Holds back the drawing until the matching EndUpdate.</summary>
        public void BeginUpdate()
        {
            _updateDepth += 1;
        }

        public void EndUpdate()
        {
            if (_updateDepth > 0) _updateDepth -= 1;
            if (_updateDepth == 0) Synchronize();
        }

        /// <summary>Orders the rows by the columns of SortObject, each ascending.</summary>
        public void Sort()
        {
            var indexes = new List<int>();
            foreach (iGSortItem item in SortObject.Items)
            {
                int index = Cols.IndexOfKey(item.ColKey);
                if (index >= 0) indexes.Add(index);
            }
            if (indexes.Count == 0) return;
            var ordered = new List<iGRow>(Rows.List);
            ordered.Sort((a, b) =>
            {
                foreach (int index in indexes)
                {
                    int result = CompareValues(a.CellList[index].Value, b.CellList[index].Value);
                    if (result != 0) return result;
                }
                return Rows.List.IndexOf(a).CompareTo(Rows.List.IndexOf(b));
            });
            Rows.List.Clear();
            Rows.List.AddRange(ordered);
            RowsChanged();
        }

        public void PerformAction(iGActions action)
        {
            switch (action)
            {
                case iGActions.EndEdit:
                    if (_view.IsCurrentCellInEditMode) _view.EndEdit();
                    break;
                case iGActions.SelectToggleCheckbox:
                    ToggleCurrentCheckbox();
                    break;
                case iGActions.iGaClearSortOrder:
                    SortObject.Clear();
                    break;
            }
        }

        private void ToggleCurrentCheckbox()
        {
            DataGridViewCell current = _view.CurrentCell;
            if (current == null || _rowsDirty || _columnsDirty) return;
            iGCell cell = Rows[current.RowIndex].CellList[current.ColumnIndex];
            if (cell.Col.CellStyle.Type != iGCellType.Check || !cell.IsEditable) return;
            cell.Value = !ToBoolean(cell.Value);
            OnAfterCommitEdit(new iGAfterCommitEditEventArgs(current.RowIndex, current.ColumnIndex));
        }

        protected virtual void OnAfterCommitEdit(iGAfterCommitEditEventArgs e)
        {
            if (AfterCommitEdit != null) AfterCommitEdit(this, e);
        }

        internal void ColumnsChanged()
        {
            _columnsDirty = true;
            if (_updateDepth == 0) Synchronize();
        }

        internal void RowsChanged()
        {
            _rowsDirty = true;
            if (_updateDepth == 0) Synchronize();
        }

        internal void InvalidateView()
        {
            if (_updateDepth == 0) _view.Invalidate();
        }

        internal void ScrollTo(iGRow row)
        {
            int index = row.Index;
            if (_updateDepth == 0 && index >= 0 && index < _view.RowCount && row.Visible)
                _view.FirstDisplayedScrollingRowIndex = index;
        }

        internal void SelectRow(int index)
        {
            if (_updateDepth > 0 || _selectionMode == iGSelectionMode.None || index >= _view.RowCount || Cols.Count == 0) return;
            int colIndex = _view.CurrentCell != null ? _view.CurrentCell.ColumnIndex : 0;
            if (_view.Columns[colIndex].Visible && Rows[index].Visible) _view.CurrentCell = _view.Rows[index].Cells[colIndex];
        }

        /// <summary>Brings the DataGridView in line with the columns and rows held here.</summary>
        private void Synchronize()
        {
            if (_columnsDirty)
            {
                _view.RowCount = 0;
                _view.Columns.Clear();
                foreach (iGCol col in Cols)
                {
                    DataGridViewColumn column = col.CellStyle.Type == iGCellType.Check
                        ? (DataGridViewColumn)new DataGridViewCheckBoxColumn()
                        : new DataGridViewTextBoxColumn();
                    column.HeaderText = col.Text;
                    column.Width = Math.Max(col.Width, Math.Max(col.MinWidth, 2));
                    column.Visible = col.Visible;
                    column.SortMode = DataGridViewColumnSortMode.NotSortable;
                    column.Resizable = col.AllowSizing ? DataGridViewTriState.True : DataGridViewTriState.False;
                    column.DefaultCellStyle.Alignment = ToAlignment(col.CellStyle.TextAlign);
                    if (col.ColHdrStyle.Font != null) column.HeaderCell.Style.Font = col.ColHdrStyle.Font;
                    if (!col.ColHdrStyle.BackColor.IsEmpty) column.HeaderCell.Style.BackColor = col.ColHdrStyle.BackColor;
                    column.HeaderCell.Style.Alignment = ToAlignment(col.ColHdrStyle.TextAlign);
                    _view.Columns.Add(column);
                }
                _view.RowTemplate.Height = Math.Max(DefaultRow.Height, 2);
                _view.ColumnHeadersHeight = Math.Max(Header.Height, 4);
                _view.RowHeadersVisible = RowHeader.Visible;
                _view.AllowUserToResizeRows = false;
                _view.SelectionMode = _rowMode ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.CellSelect;
                _view.EditMode = SingleClickEdit ? DataGridViewEditMode.EditOnEnter : DataGridViewEditMode.EditOnKeystrokeOrF2;
                _columnsDirty = false;
                _rowsDirty = true;
            }
            if (_rowsDirty)
            {
                // Emptying the view drops the current cell and the selection that pointed at the
                // old rows. So adding or removing a row clears the selection in this stub, whereas
                // iGrid keeps its selected rows across such changes.
                _view.RowCount = 0;
                if (Cols.Count > 0)
                {
                    _view.RowCount = Rows.Count;
                    for (int i = 0; i < Rows.Count; i++)
                        if (!Rows[i].Visible) _view.Rows[i].Visible = false;
                }
                if (_selectionMode == iGSelectionMode.None) _view.ClearSelection();
                _rowsDirty = false;
            }
            _view.Invalidate();
        }

        private iGCell CellAt(int rowIndex, int colIndex)
        {
            if (_rowsDirty || _columnsDirty || rowIndex < 0 || colIndex < 0 || rowIndex >= Rows.Count || colIndex >= Cols.Count) return null;
            return Rows[rowIndex].CellList[colIndex];
        }

        private void View_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            iGCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            e.Value = cell.Col.CellStyle.Type == iGCellType.Check ? ToBoolean(cell.Value) : cell.Value;
        }

        private void View_CellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            iGCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            cell.Value = e.Value;
            OnAfterCommitEdit(new iGAfterCommitEditEventArgs(e.RowIndex, e.ColumnIndex));
        }

        private void View_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            iGCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null || !cell.IsEditable) e.Cancel = true;
        }

        private void View_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            // A check box commits on the click itself rather than when the cell is left.
            if (_view.IsCurrentCellDirty && _view.CurrentCell is DataGridViewCheckBoxCell)
                _view.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        private void View_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            iGCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            if (!cell.BackColor.IsEmpty) e.CellStyle.BackColor = cell.BackColor;
            if (cell.Font != null) e.CellStyle.Font = cell.Font;
            if (cell.Enabled == iGBool.False) e.CellStyle.ForeColor = SystemColors.GrayText;
        }

        /// <summary>
        /// DataGridView also raises its mouse events for header cells. Handlers of CellMouseDown
        /// and CellClick here therefore get RowIndex -1 for a column header and ColIndex -1 for a
        /// row header, whereas iGrid reports header clicks through its own header events.
        /// </summary>
        private void View_CellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (CellMouseDown != null) CellMouseDown(this, new iGCellMouseDownEventArgs(e.RowIndex, e.ColumnIndex, e.Button));
        }

        private void View_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (CellClick != null) CellClick(this, new iGCellClickEventArgs(e.RowIndex, e.ColumnIndex, e.Button));
        }

        private void View_CellToolTipTextNeeded(object sender, DataGridViewCellToolTipTextNeededEventArgs e)
        {
            if (e.RowIndex < 0 && e.ColumnIndex >= 0)
            {
                var args = new iGRequestColHdrToolTipTextEventArgs(e.ColumnIndex);
                if (RequestColHdrToolTipText != null) RequestColHdrToolTipText(this, args);
                e.ToolTipText = args.Text ?? "";
            }
            else if (e.RowIndex >= 0 && e.ColumnIndex >= 0)
            {
                var args = new iGRequestCellToolTipTextEventArgs(e.RowIndex, e.ColumnIndex);
                if (RequestCellToolTipText != null) RequestCellToolTipText(this, args);
                e.ToolTipText = args.Text ?? "";
            }
        }

        private static DataGridViewContentAlignment ToAlignment(iGContentAlignment alignment)
        {
            return alignment == iGContentAlignment.MiddleCenter ? DataGridViewContentAlignment.MiddleCenter : DataGridViewContentAlignment.MiddleLeft;
        }

        private static bool ToBoolean(object value)
        {
            if (value == null || value is DBNull) return false;
            if (value is bool) return (bool)value;
            bool parsed;
            if (value is string) return bool.TryParse((string)value, out parsed) && parsed;
            try { return Convert.ToDouble(value) != 0; }
            catch (Exception) { return false; }
        }

        private static int CompareValues(object a, object b)
        {
            if (a == null || a is DBNull) return (b == null || b is DBNull) ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture);
        }
    }
}
