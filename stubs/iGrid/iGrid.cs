// Stand-in for TenTec.Windows.iGridLib, the commercial 10Tec iGrid WinForms grid control, which no
// package registry serves. It holds only the types, members, events and enum values that this
// project's callers use (001 frmMetaDataExplorer, 002 frmMain, 004's VB editor). Rows, columns and
// cells live in the classes below; a DataGridView in virtual mode draws them and takes the user's
// clicks, selections, sorting and edits. Column keys are matched without regard to case.
// Grouping: with the group box shown (a strip above the rows), a column header dragged onto it
// groups the rows by that column: they are ordered by the grouped columns and an AutoGroupRow row
// (Level = its depth, RowTextCell = the group's value) goes above each group, whose rows then have
// Level = the number of grouped columns. A click on a column in the box takes it out again.
// Under Mono this uses only what Mono's Windows Forms has (no DPI members, no Windows DLL calls).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TenTec.Windows.iGridLib
{
    // GoFirstRow is 6: 004 frmMain.Commands.vb once passed CType(6, iGActions) for it, to get a current row.
    public enum iGActions { RowUp, RowDown, PgUp, PgDn, GoNextRow, CurRowFirst, GoFirstRow = 6, DeselectAllRows, UnselectAllRows, EndEdit, ColBestFit }
    public enum iGRowType { Normal, AutoGroupRow }
    [Flags] public enum iGCellTypeFlags { DropDownList = 1 }
    // 0, the default, commits the new value.
    public enum iGEditResult { Cancel = 1 }
    // 0, the default, selects one row at a time.
    public enum iGSelectionMode { MultiSimple = 1, MultiExtended = 2 }
    // 0, the default, does not sort.
    public enum iGSortType { ByValue = 1 }
    // 0, the default, is left aligned.
    public enum iGContentAlignment { MiddleRight = 1 }

    public class iGCurRowChangedEventArgs : EventArgs { }
    public class iGCurCellChangeRequestEventArgs : EventArgs { }
    public class iGColHdrMouseEnterLeaveEventArgs : EventArgs { }
    public class iGColHdrMouseUpEventArgs : EventArgs
    {
        public iGColHdrMouseUpEventArgs(int colIndex, MouseButtons button, Rectangle bounds) { ColIndex = colIndex; Button = button; Bounds = bounds; }
        public int ColIndex { get; }
        public MouseButtons Button { get; }
        public Rectangle Bounds { get; }
    }
    public class iGRequestEditEventArgs : EventArgs
    {
        public iGRequestEditEventArgs(int colIndex) { ColIndex = colIndex; }
        public int ColIndex { get; }
        public bool DoDefault { get; set; } = true;
    }
    public class iGBeforeCommitEditEventArgs : EventArgs
    {
        public iGBeforeCommitEditEventArgs(int colIndex, object newValue) { ColIndex = colIndex; NewValue = newValue; }
        public int ColIndex { get; }
        public object NewValue { get; set; }
        public iGEditResult Result { get; set; }
    }
    public class iGAfterCommitEditEventArgs : EventArgs
    {
        public iGAfterCommitEditEventArgs(int rowIndex, int colIndex) { RowIndex = rowIndex; ColIndex = colIndex; }
        public int RowIndex { get; }
        public int ColIndex { get; }
    }
    public class iGCellDynamicFormattingEventArgs : EventArgs
    {
        public iGCellDynamicFormattingEventArgs(int rowIndex, int colIndex) { RowIndex = rowIndex; ColIndex = colIndex; }
        public int RowIndex { get; }
        public int ColIndex { get; }
        public Color BackColor { get; set; }
    }

    public delegate void iGCurRowChangedEventHandler(object sender, iGCurRowChangedEventArgs e);
    public delegate void iGRequestEditEventHandler(object sender, iGRequestEditEventArgs e);
    public delegate void iGCellDynamicFormattingEventHandler(object sender, iGCellDynamicFormattingEventArgs e);
    public delegate void iGBeforeCommitEditEventHandler(object sender, iGBeforeCommitEditEventArgs e);
    public delegate void iGAfterCommitEditEventHandler(object sender, iGAfterCommitEditEventArgs e);
    public delegate void iGColHdrMouseEnterLeaveEventHandler(object sender, iGColHdrMouseEnterLeaveEventArgs e);
    public delegate void iGColHdrMouseUpEventHandler(object sender, iGColHdrMouseUpEventArgs e);

    public class iGCellStyle
    {
        public iGCellStyle() { }
        public iGCellStyle(bool designerDefault) { }
        public string FormatString { get; set; }
        public IFormatProvider FormatProvider { get; set; }
        public iGContentAlignment TextAlign { get; set; }
        public iGCellTypeFlags TypeFlags { get; set; }
        public object DropDownControl { get; set; }
    }
    public class iGColHdrStyle
    {
        public iGColHdrStyle() { }
        public iGColHdrStyle(bool designerDefault) { }
    }
    public class iGColPattern { public iGCellStyle CellStyle { get; set; } public iGColHdrStyle ColHdrStyle { get; set; } }
    public class iGRowPattern
    {
        internal iGrid Grid;
        int _height;
        public int Height { get { return _height; } set { _height = value; Grid?.Changed(true); } }
        public int NormalCellHeight { get; set; }
    }
    public class iGHeader
    {
        internal iGrid Grid;
        public int Height { get { return Grid.View.ColumnHeadersHeight; } set { Grid.View.ColumnHeadersHeight = Math.Max(4, value); } }
    }
    public class iGRowHeader
    {
        internal iGrid Grid;
        public int Width { get { return Grid.View.RowHeadersVisible ? Grid.View.RowHeadersWidth : 0; } set { Grid.View.RowHeadersVisible = value > 0; Grid.View.RowHeadersWidth = Math.Max(4, value); } }
    }
    public class iGRowTextCol { public iGCellStyle CellStyle { get; set; } }
    /// <summary>
    /// Nothing in this stub draws tree lines, so this colour is only stored. The real grid uses it
    /// for the tree lines it draws in its tree column.
    /// </summary>
    public class iGTreeLines { public Color Color { get; set; } }
    public class iGScrollBarSettings { public double Opacity { get; set; } }
    /// <summary>The strip above the rows that shows the grouped columns; it takes height only when shown.</summary>
    public class iGGroupBox
    {
        internal iGrid Grid;
        bool _visible;
        public bool Visible { get { return _visible; } set { _visible = value; Grid.Box.Visible = value; } }
        public int Height { get { return _visible ? Grid.Box.Height : 0; } }
    }
    /// <summary>The grouped columns, outermost first. Adding or removing one groups the rows anew.</summary>
    public class iGGroupObject
    {
        internal iGrid Grid;
        internal readonly List<iGCol> Cols = new List<iGCol>();
        public int Count { get { return Cols.Count; } }
        public void Add(string colKey)
        {
            iGCol col = Grid.Cols[colKey];
            if (Cols.Contains(col)) return;
            Cols.Add(col);
            Grid.Regroup();
        }
        internal void Remove(iGCol col) { Cols.Remove(col); Grid.Regroup(); }
    }

    /// <summary>The column layout as a string: "key|visible|width" per column, in display order, joined by ";".</summary>
    public class iGLayoutObject
    {
        internal iGrid Grid;
        public string Text
        {
            get
            {
                Grid.ReadLayoutFromView();
                return string.Join(";", Grid.Cols.OrderBy(c => c.Order).Select(c => c.Key + "|" + (c.Visible ? "1" : "0") + "|" + c.Width));
            }
            set
            {
                string[] parts = (value ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
                int n = 0;
                foreach (string p in parts)
                {
                    string[] f = p.Split('|');
                    iGCol col = Grid.Cols.Find(f[0]);
                    if (col == null || f.Length < 3) continue;
                    col.Order = n++;
                    col.Visible = f[1] == "1";
                    col.Width = int.Parse(f[2]);
                }
                foreach (iGCol col in Grid.Cols.Where(c => parts.All(p => Grid.Cols.Find(p.Split('|')[0]) != c)).ToList())
                    col.Order = n++;
                Grid.Changed(true);
            }
        }
    }

    public class iGDropDownListItem { internal iGDropDownListItem(object value) { Value = value; } public object Value { get; } }
    public class iGDropDownListItemCollection : IEnumerable<iGDropDownListItem>
    {
        readonly List<iGDropDownListItem> _items = new List<iGDropDownListItem>();
        public iGDropDownListItem Add(object value) { var it = new iGDropDownListItem(value); _items.Add(it); return it; }
        public IEnumerator<iGDropDownListItem> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
    public class iGDropDownList { public iGDropDownListItemCollection Items { get; } = new iGDropDownListItemCollection(); }

    public class iGCell
    {
        readonly iGRow _row;
        readonly iGCol _col;
        object _value;
        iGCellStyle _style;
        internal iGCell(iGRow row, iGCol col) { _row = row; _col = col; }
        public object Value { get { return _value; } set { _value = value; _row.Grid?.Repaint(); } }
        public object AuxValue { get; set; }
        public object DropDownControl { get; set; }
        public iGCellStyle Style { get { return _style ?? (_style = new iGCellStyle()); } }

        /// <summary>The value formatted through the cell's or else the column's FormatString and FormatProvider.</summary>
        public string Text
        {
            get
            {
                string fmt = _style?.FormatString ?? _col?.CellStyle.FormatString;
                IFormatProvider fp = _style?.FormatProvider ?? _col?.CellStyle.FormatProvider;
                // An empty value is "" unless the column's formatter gives it a text (004 shows "No").
                if (_value == null || _value is DBNull)
                    return (fp?.GetFormat(typeof(ICustomFormatter)) as ICustomFormatter)?.Format(null, _value, fp) ?? "";
                if (fmt != null) return string.Format(fp, fmt, _value);
                return Convert.ToString(_value, fp);
            }
        }
        internal iGDropDownList DropDownList
        {
            get { return (DropDownControl ?? _style?.DropDownControl ?? _col?.CellStyle.DropDownControl) as iGDropDownList; }
        }
        internal iGContentAlignment Align { get { return _style != null && _style.TextAlign != 0 ? _style.TextAlign : _col.CellStyle.TextAlign; } }
    }

    public class iGCol
    {
        internal iGrid Grid;
        internal int Order;
        string _key;
        object _text;
        bool _visible = true;
        int _width;
        public string Key { get { return _key; } set { _key = value; } }
        public object Text { get { return _text; } set { _text = value; Grid?.Changed(true); } }
        public bool Visible { get { return _visible; } set { _visible = value; Grid?.Changed(true); } }
        public int Width { get { return _width; } set { _width = value; Grid?.Changed(true); } }
        public iGCellStyle CellStyle { get; } = new iGCellStyle();
        public iGSortType SortType { get; set; }
        public bool AllowGrouping { get; set; } = true;
        internal int Index { get { return Grid.Cols.IndexOf(this); } }

        /// <summary>Sets the width that fits the header and every row's text.</summary>
        public void AutoWidth()
        {
            Font font = Grid.Font;
            int w = TextRenderer.MeasureText(Convert.ToString(_text) ?? "", font).Width;
            foreach (iGRow r in Grid.Rows)
                if (r.Visible) w = Math.Max(w, TextRenderer.MeasureText(r.Cells[Index].Text, font).Width);
            Width = w + 12;
        }
    }

    public class iGColCollection : IEnumerable<iGCol>
    {
        readonly iGrid _grid;
        readonly List<iGCol> _cols = new List<iGCol>();
        internal iGColCollection(iGrid grid) { _grid = grid; }
        public iGCol Add() { var c = new iGCol { Grid = _grid, Order = _cols.Count }; _cols.Add(c); _grid.Changed(true); return c; }
        public iGCol Add(string key, string text) { iGCol c = Add(); c.Key = key; c.Text = text; return c; }
        public void AddRange(int count) { for (int i = 0; i < count; i++) Add(); }
        public void Clear() { _cols.Clear(); _grid.GroupObject.Cols.Clear(); _grid.RefreshGroupBox(); _grid.Changed(true); }
        public void AutoWidth() { foreach (iGCol c in _cols) c.AutoWidth(); }
        public int Count { get { return _cols.Count; } }
        public iGCol this[int index] { get { return _cols[index]; } }
        public iGCol this[string key] { get { return Find(key) ?? throw new ArgumentException("No column has the key " + key + "."); } }
        internal iGCol Find(string key) { return _cols.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); }
        internal int IndexOf(iGCol col) { return _cols.IndexOf(col); }
        public IEnumerator<iGCol> GetEnumerator() { return _cols.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class iGRowCellCollection
    {
        readonly iGRow _row;
        readonly Dictionary<iGCol, iGCell> _cells = new Dictionary<iGCol, iGCell>();
        internal iGRowCellCollection(iGRow row) { _row = row; }
        public iGCell this[int colIndex] { get { return Get(_row.Grid.Cols[colIndex]); } }
        public iGCell this[string colKey] { get { return Get(_row.Grid.Cols[colKey]); } }
        internal iGCell Get(iGCol col)
        {
            iGCell c;
            if (!_cells.TryGetValue(col, out c)) _cells[col] = c = new iGCell(_row, col);
            return c;
        }
    }

    public class iGRow
    {
        internal iGrid Grid;
        internal int RowIndex;
        internal bool IsSelected;
        internal iGRowType RowType;
        /// <summary>
        /// Here a row's Level comes only from grouping and cannot be set. The real grid lets code
        /// set a row's Level to build a tree under TreeCol.
        /// </summary>
        internal int GroupLevel;
        bool _visible = true;
        int _height;
        internal iGRow(iGrid grid) { Grid = grid; Cells = new iGRowCellCollection(this); RowTextCell = new iGCell(this, null); }
        public iGRowCellCollection Cells { get; }
        public iGCell RowTextCell { get; }
        public int Index { get { return RowIndex; } }
        public object Tag { get; set; }
        public iGRowType Type { get { return RowType; } }
        /// <summary>A group row's depth (0 outermost); a normal row is one level below the deepest group.</summary>
        public int Level { get { return RowType == iGRowType.Normal ? Grid.GroupObject.Count : GroupLevel; } }
        public bool Visible { get { return _visible; } set { _visible = value; Grid.Changed(true); } }
        public bool Selected { get { return IsSelected; } set { IsSelected = value; Grid.Changed(false); } }
        public int Height { get { return _height; } set { _height = value; Grid.Changed(true); } }
        public void EnsureVisible() { Grid.ScrollTo = this; Grid.Changed(false); }
    }

    public class iGRowCollection : IEnumerable<iGRow>
    {
        readonly iGrid _grid;
        internal readonly List<iGRow> List = new List<iGRow>();
        internal iGRowCollection(iGrid grid) { _grid = grid; }
        public iGRow Add() { var r = new iGRow(_grid) { RowIndex = List.Count }; List.Add(r); _grid.Changed(true); return r; }
        public void AddRange(int count) { for (int i = 0; i < count; i++) Add(); }
        public int Count { get { return List.Count; } }
        public iGRow this[int index] { get { return List[index]; } }
        public void Clear() { List.Clear(); _grid.Changed(true); _grid.SetCurRow(null, false); }
        /// <summary>Removes a row. When it was the current row, the row that takes its place becomes current.</summary>
        public void RemoveAt(int index)
        {
            iGRow r = List[index];
            List.RemoveAt(index);
            // Group rows left with no rows under them go too.
            for (int i = List.Count - 1; i >= 0; i--)
                if (List[i].Type != iGRowType.Normal && (i == List.Count - 1 || List[i + 1].Level <= List[i].Level)) List.RemoveAt(i);
            Renumber();
            _grid.Changed(true);
            if (r == _grid.CurRow) _grid.SetCurRow(List.Count == 0 ? null : List[Math.Min(index, List.Count - 1)], false);
        }
        internal void Renumber() { for (int i = 0; i < List.Count; i++) List[i].RowIndex = i; }
        public IEnumerator<iGRow> GetEnumerator() { return List.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class iGSelectedRowsCollection : IEnumerable<iGRow>
    {
        readonly List<iGRow> _rows;
        internal iGSelectedRowsCollection(IEnumerable<iGRow> rows) { _rows = rows.ToList(); }
        public int Count { get { return _rows.Count; } }
        public iGRow this[int index] { get { return _rows[index]; } }
        public IEnumerator<iGRow> GetEnumerator() { return _rows.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class iGCellCollection
    {
        readonly iGrid _grid;
        internal iGCellCollection(iGrid grid) { _grid = grid; }
        public iGCell this[int rowIndex, int colIndex] { get { return _grid.Rows[rowIndex].Cells[colIndex]; } }
        public iGCell this[int rowIndex, string colKey] { get { return _grid.Rows[rowIndex].Cells[colKey]; } }
    }

    public class iGrid : Control, ISupportInitialize
    {
        internal readonly DataGridView View;
        internal readonly FlowLayoutPanel Box;
        iGCol _dragCol;
        int _hoverCol = -1;
        Font _bold;
        List<iGRow> _shown = new List<iGRow>();
        iGRow _cur;
        int _updates;
        bool _dirty, _rebuild, _pending, _syncing, _sortDesc, _autoResizeCols;
        iGCol _sortCol;
        int _builtRowHeight;
        Color _selBack, _selFore;
        internal iGRow ScrollTo;

        public iGrid()
        {
            View = new DataGridView
            {
                Dock = DockStyle.Fill, VirtualMode = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false, AllowUserToOrderColumns = true, RowHeadersVisible = false, MultiSelect = false,
                SelectionMode = DataGridViewSelectionMode.CellSelect, BackgroundColor = SystemColors.Window,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
            };
            Box = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 30, Padding = new Padding(2), BackColor = SystemColors.ControlDark, Visible = false };
            Controls.Add(View);
            Controls.Add(Box);
            Cols = new iGColCollection(this);
            Rows = new iGRowCollection(this);
            Cells = new iGCellCollection(this);
            DefaultRow = new iGRowPattern { Grid = this };
            DefaultAutoGroupRow = new iGRowPattern();
            Header = new iGHeader { Grid = this };
            RowHeader = new iGRowHeader { Grid = this };
            LayoutObject = new iGLayoutObject { Grid = this };
            GroupBox = new iGGroupBox { Grid = this };
            GroupObject = new iGGroupObject { Grid = this };
            RefreshGroupBox();

            View.CellValueNeeded += (s, e) =>
            {
                if (e.RowIndex >= _shown.Count || e.ColumnIndex >= Cols.Count) return;
                iGRow row = _shown[e.RowIndex];
                // A group row shows its text, indented by its level, in the first column shown.
                if (row.Type == iGRowType.Normal) e.Value = row.Cells[e.ColumnIndex].Text;
                else if (e.ColumnIndex == FirstShownColumn()?.Index) e.Value = new string(' ', 4 * row.Level) + row.RowTextCell.Text;
            };
            View.CellFormatting += View_CellFormatting;
            View.CurrentCellChanged += (s, e) =>
            {
                if (_syncing) return;
                DataGridViewCell c = View.CurrentCell;
                SetCurRow(c == null || c.RowIndex >= _shown.Count ? null : _shown[c.RowIndex], false);
            };
            View.SelectionChanged += (s, e) =>
            {
                if (_syncing) return;
                var sel = new HashSet<int>();
                foreach (DataGridViewCell c in View.SelectedCells) sel.Add(c.RowIndex);
                for (int i = 0; i < _shown.Count; i++) _shown[i].IsSelected = sel.Contains(i);
                SelectionChanged?.Invoke(this, EventArgs.Empty);
            };
            View.CellBeginEdit += View_CellBeginEdit;
            View.CellValuePushed += (s, e) => Commit(_shown[e.RowIndex], Cols[e.ColumnIndex], e.Value);
            // Mono's DataGridView raises no cell mouse events for header cells, so the header events
            // come from the mouse's own events and a hit test.
            View.MouseMove += (s, e) =>
            {
                DataGridView.HitTestInfo h = View.HitTest(e.X, e.Y);
                HoverHeader(h.Type == DataGridViewHitTestType.ColumnHeader ? h.ColumnIndex : -1);
            };
            View.MouseLeave += (s, e) => HoverHeader(-1);
            View.ColumnHeaderMouseClick += (s, e) => { if (e.Button == MouseButtons.Left && Cols[e.ColumnIndex].SortType == iGSortType.ByValue) Sort(Cols[e.ColumnIndex]); };
            View.ColumnWidthChanged += (s, e) => { if (!_syncing && View.AutoSizeColumnsMode != DataGridViewAutoSizeColumnsMode.Fill) Cols[e.Column.Index].Width = e.Column.Width; };
            View.Click += (s, e) => OnClick(e);
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.KeyDown += (s, e) => OnKeyDown(e);
            // A column header dragged onto the group box groups the rows by that column.
            View.MouseDown += (s, e) =>
            {
                // A click gives the grid the keyboard, as the real grid takes focus.
                View.Focus();
                DataGridView.HitTestInfo h = View.HitTest(e.X, e.Y);
                _dragCol = e.Button == MouseButtons.Left && h.Type == DataGridViewHitTestType.ColumnHeader && Cols[h.ColumnIndex].AllowGrouping ? Cols[h.ColumnIndex] : null;
            };
            View.MouseUp += (s, e) =>
            {
                DataGridView.HitTestInfo h = View.HitTest(e.X, e.Y);
                if (h.Type == DataGridViewHitTestType.ColumnHeader)
                    ColHdrMouseUp?.Invoke(this, new iGColHdrMouseUpEventArgs(h.ColumnIndex, e.Button, View.GetCellDisplayRectangle(h.ColumnIndex, -1, false)));
                iGCol col = _dragCol;
                _dragCol = null;
                if (col != null && Box.Visible && Box.ClientRectangle.Contains(Box.PointToClient(View.PointToScreen(e.Location)))) GroupObject.Add(col.Key);
            };
        }

        // The mouse moved onto the header of column col (-1: off the headers).
        void HoverHeader(int col)
        {
            if (col == _hoverCol) return;
            if (_hoverCol >= 0) ColHdrMouseLeave?.Invoke(this, new iGColHdrMouseEnterLeaveEventArgs());
            _hoverCol = col;
            if (col >= 0) ColHdrMouseEnter?.Invoke(this, new iGColHdrMouseEnterLeaveEventArgs());
        }

        public iGColCollection Cols { get; }
        public iGRowCollection Rows { get; }
        public iGCellCollection Cells { get; }
        public iGColPattern DefaultCol { get; } = new iGColPattern();
        public iGRowPattern DefaultRow { get; }
        /// <summary>
        /// Unlike DefaultRow, this pattern is made without a grid link, so setting its Height marks
        /// nothing out of date. None of its settings reach the group rows either, whereas the real
        /// grid lays out its automatic group rows by this pattern.
        /// </summary>
        public iGRowPattern DefaultAutoGroupRow { get; }
        public iGHeader Header { get; }
        public iGRowHeader RowHeader { get; }
        /// <summary>
        /// This style is only stored here. A group row's text goes into the first shown column,
        /// indented by level. The real grid shows a row text cell across the row's width.
        /// </summary>
        public iGRowTextCol RowTextCol { get; } = new iGRowTextCol();
        /// <summary>
        /// TreeCol is only stored. No tree lines or expand buttons appear in any column here,
        /// unlike the real grid, which shows them in this column.
        /// </summary>
        public iGCol TreeCol { get; set; }
        public iGTreeLines TreeLines { get; } = new iGTreeLines();
        public iGScrollBarSettings ScrollBarSettings { get; } = new iGScrollBarSettings();
        public iGGroupBox GroupBox { get; }
        public iGGroupObject GroupObject { get; }
        public iGLayoutObject LayoutObject { get; }
        public iGSelectedRowsCollection SelectedRows { get { return new iGSelectedRowsCollection(Rows.Where(r => r.IsSelected)); } }

        public bool ReadOnly { get { return View.ReadOnly; } set { View.ReadOnly = value; } }
        public bool RowMode
        {
            get { return View.SelectionMode == DataGridViewSelectionMode.FullRowSelect; }
            set { View.SelectionMode = value ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.CellSelect; }
        }
        iGSelectionMode _selectionMode;
        public iGSelectionMode SelectionMode { get { return _selectionMode; } set { _selectionMode = value; View.MultiSelect = value != 0; } }
        public bool SingleClickEdit
        {
            get { return View.EditMode == DataGridViewEditMode.EditOnEnter; }
            set { View.EditMode = value ? DataGridViewEditMode.EditOnEnter : DataGridViewEditMode.EditOnKeystrokeOrF2; }
        }
        public bool AutoResizeCols { get { return _autoResizeCols; } set { _autoResizeCols = value; Changed(true); } }
        public Color BackColorOddRows { get; set; }
        public Color BackColorEvenRows { get; set; }
        public Color SelRowsBackColor
        {
            get { return _selBack; }
            set { _selBack = value; View.DefaultCellStyle.SelectionBackColor = value.IsEmpty ? SystemColors.Highlight : value; }
        }
        public Color SelRowsForeColor
        {
            get { return _selFore; }
            set { _selFore = value; View.DefaultCellStyle.SelectionForeColor = value.IsEmpty ? SystemColors.HighlightText : value; }
        }

        public event iGCurRowChangedEventHandler CurRowChanged;
        public event EventHandler SelectionChanged;
        public event EventHandler AfterContentsGrouped;
        public event iGRequestEditEventHandler RequestEdit;
        public event iGBeforeCommitEditEventHandler BeforeCommitEdit;
        public event iGAfterCommitEditEventHandler AfterCommitEdit;
        public event iGCellDynamicFormattingEventHandler CellDynamicFormatting;
        public event iGColHdrMouseEnterLeaveEventHandler ColHdrMouseEnter;
        public event iGColHdrMouseEnterLeaveEventHandler ColHdrMouseLeave;
        public event iGColHdrMouseUpEventHandler ColHdrMouseUp;

        /// <summary>The current row; setting it raises CurRowChanged when it changes.</summary>
        public iGRow CurRow { get { return _cur; } set { SetCurRow(value, true); } }

        internal void SetCurRow(iGRow row, bool fromCode)
        {
            if (row == _cur) return;
            _cur = row;
            if (_selectionMode == 0 && row != null)
            {
                foreach (iGRow r in Rows) r.IsSelected = false;
                row.IsSelected = true;
            }
            if (fromCode) Changed(false);
            CurRowChanged?.Invoke(this, new iGCurRowChangedEventArgs());
        }

        public void BeginUpdate() { _updates++; }
        public void EndUpdate() { if (_updates > 0 && --_updates == 0 && _dirty) Changed(false); }
        void ISupportInitialize.BeginInit() { BeginUpdate(); }
        void ISupportInitialize.EndInit() { EndUpdate(); }

        /// <summary>
        /// Both arguments are ignored here: the result is always the height of one line of the
        /// grid's font plus 4 pixels, whatever the cells hold. The real grid takes the cells or the
        /// row text into account, as the arguments ask.
        /// </summary>
        public int GetPreferredRowHeight(bool cells, bool rowText) { return TextRenderer.MeasureText("Ag", Font).Height + 4; }

        public void PerformAction(iGActions action)
        {
            List<iGRow> vis = Rows.Where(r => r.Visible).ToList();
            int page = IsHandleCreated ? Math.Max(1, View.DisplayedRowCount(false)) : 10;
            switch (action)
            {
                case iGActions.CurRowFirst:
                    // Raises CurRowChanged also when the first row already was current (002's batch reloads the editor so).
                    if (vis.Count > 0 && vis[0] == _cur) CurRowChanged?.Invoke(this, new iGCurRowChangedEventArgs());
                    else SetCurRow(vis.FirstOrDefault(), true);
                    break;
                case iGActions.GoFirstRow: SetCurRow(vis.FirstOrDefault(), true); break;
                case iGActions.GoNextRow:
                case iGActions.RowDown: MoveCur(vis, 1); break;
                case iGActions.RowUp: MoveCur(vis, -1); break;
                case iGActions.PgDn: MoveCur(vis, page); break;
                case iGActions.PgUp: MoveCur(vis, -page); break;
                case iGActions.DeselectAllRows:
                case iGActions.UnselectAllRows: foreach (iGRow r in Rows) r.IsSelected = false; Changed(false); break;
                case iGActions.EndEdit: View.EndEdit(); break;
                case iGActions.ColBestFit: Cols.AutoWidth(); break;
            }
        }

        void MoveCur(List<iGRow> vis, int step)
        {
            if (vis.Count == 0) return;
            int i = _cur == null ? -1 : vis.IndexOf(_cur);
            SetCurRow(vis[i < 0 ? 0 : Math.Max(0, Math.Min(vis.Count - 1, i + step))], true);
        }

        /// <summary>Fills the rows from the command's reader. Fields go to the column of the same key
        /// (any case); fields without one get a new column. When keepCols is False the columns are made anew.</summary>
        public void FillWithData(IDbCommand command, bool keepCols)
        {
            BeginUpdate();
            try
            {
                Rows.Clear();
                if (!keepCols) Cols.Clear();
                using (IDataReader rd = command.ExecuteReader())
                {
                    var map = new iGCol[rd.FieldCount];
                    for (int i = 0; i < map.Length; i++)
                        map[i] = Cols.Find(rd.GetName(i)) ?? Cols.Add(rd.GetName(i), rd.GetName(i));
                    while (rd.Read())
                    {
                        iGRow row = Rows.Add();
                        for (int i = 0; i < map.Length; i++) row.Cells.Get(map[i]).Value = rd.GetValue(i);
                    }
                }
            }
            finally { EndUpdate(); }
            if (GroupObject.Count > 0) Regroup();
        }

        /// <summary>Orders the normal rows by the grouped columns and puts a group row above each
        /// group and subgroup, then raises AfterContentsGrouped.</summary>
        internal void Regroup()
        {
            List<iGCol> groups = GroupObject.Cols;
            IEnumerable<iGRow> rows = Rows.List.Where(r => r.Type == iGRowType.Normal);
            if (groups.Count > 0)
                rows = rows.OrderBy(r => r, Comparer<iGRow>.Create((a, b) =>
                    groups.Select(c => CompareValues(a.Cells.Get(c).Value, b.Cells.Get(c).Value)).FirstOrDefault(n => n != 0)));
            var list = new List<iGRow>();
            iGRow prev = null;
            foreach (iGRow r in rows.ToList())
            {
                // The first grouped column whose value differs from the row before starts new groups from that level down.
                int k = 0;
                while (prev != null && k < groups.Count && CompareValues(prev.Cells.Get(groups[k]).Value, r.Cells.Get(groups[k]).Value) == 0) k++;
                for (; k < groups.Count; k++)
                {
                    // Group rows here have no expand or collapse button, so a group's rows always
                    // stay shown. In the real grid a group row can be collapsed to hide its group.
                    var g = new iGRow(this) { RowType = iGRowType.AutoGroupRow, GroupLevel = k };
                    g.RowTextCell.Value = r.Cells.Get(groups[k]).Text;
                    list.Add(g);
                }
                list.Add(r);
                prev = r;
            }
            Rows.List.Clear();
            Rows.List.AddRange(list);
            Rows.Renumber();
            if (_cur != null && !list.Contains(_cur)) SetCurRow(null, false);
            RefreshGroupBox();
            Changed(true);
            AfterContentsGrouped?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The group box lists the grouped columns; a click on one takes it out.</summary>
        internal void RefreshGroupBox()
        {
            Box.Controls.Clear();
            if (GroupObject.Count == 0)
                Box.Controls.Add(new Label { Text = "Drag a column header here to group by that column", AutoSize = true, ForeColor = SystemColors.ControlLightLight, Margin = new Padding(4, 6, 4, 0) });
            foreach (iGCol c in GroupObject.Cols)
            {
                var b = new Button { Text = Convert.ToString(c.Text) + "  \u00d7", AutoSize = true, FlatStyle = FlatStyle.Flat, BackColor = SystemColors.Control, Margin = new Padding(2) };
                b.Click += (s, e) => GroupObject.Remove(c);
                Box.Controls.Add(b);
            }
        }

        void Sort(iGCol col)
        {
            _sortDesc = col == _sortCol && !_sortDesc;
            _sortCol = col;
            Comparison<iGRow> cmp = (a, b) => CompareValues(a.Cells.Get(col).Value, b.Cells.Get(col).Value);
            var sorted = Rows.List.Where(r => r.Type == iGRowType.Normal).OrderBy(r => r, Comparer<iGRow>.Create(_sortDesc ? (a, b) => cmp(b, a) : cmp)).ToList();
            Rows.List.Clear();
            Rows.List.AddRange(sorted);
            Rows.Renumber();
            // Grouped rows are sorted within their groups.
            if (GroupObject.Count > 0) Regroup();
            Changed(true);
        }

        static int CompareValues(object a, object b)
        {
            bool na = a == null || a is DBNull, nb = b == null || b is DBNull;
            if (na || nb) return na == nb ? 0 : na ? -1 : 1;
            if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }

        void Commit(iGRow row, iGCol col, object value)
        {
            var b = new iGBeforeCommitEditEventArgs(col.Index, value);
            BeforeCommitEdit?.Invoke(this, b);
            if (b.Result == iGEditResult.Cancel) return;
            row.Cells.Get(col).Value = b.NewValue;
            AfterCommitEdit?.Invoke(this, new iGAfterCommitEditEventArgs(row.Index, col.Index));
        }

        void View_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            iGRow row = _shown[e.RowIndex];
            iGCol col = Cols[e.ColumnIndex];
            if (row.Type != iGRowType.Normal) { e.Cancel = true; return; }
            var a = new iGRequestEditEventArgs(e.ColumnIndex);
            RequestEdit?.Invoke(this, a);
            if (!a.DoDefault) { e.Cancel = true; return; }
            iGDropDownList list = row.Cells.Get(col).DropDownList;
            if (list == null) return;
            // A drop-down cell is edited in a list box laid over the cell.
            e.Cancel = true;
            var box = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Bounds = View.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false) };
            foreach (iGDropDownListItem it in list.Items) box.Items.Add(it.Value);
            box.SelectedItem = row.Cells.Get(col).Value;
            box.SelectionChangeCommitted += (s, x) => { Commit(row, col, box.SelectedItem); View.Focus(); };
            box.LostFocus += (s, x) => BeginInvoke((MethodInvoker)(() => { View.Controls.Remove(box); box.Dispose(); }));
            View.Controls.Add(box);
            box.Focus();
            box.DroppedDown = true;
        }

        void View_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.RowIndex >= _shown.Count || e.ColumnIndex >= Cols.Count) return;
            iGRow row = _shown[e.RowIndex];
            if (row.Type != iGRowType.Normal)
            {
                e.CellStyle.BackColor = SystemColors.Control;
                e.CellStyle.Font = _bold ?? (_bold = new Font(View.Font, FontStyle.Bold));
                return;
            }
            Color back = e.RowIndex % 2 == 0 ? BackColorOddRows : BackColorEvenRows;
            if (CellDynamicFormatting != null)
            {
                var a = new iGCellDynamicFormattingEventArgs(row.Index, e.ColumnIndex);
                CellDynamicFormatting(this, a);
                if (!a.BackColor.IsEmpty) back = a.BackColor;
            }
            if (!back.IsEmpty) e.CellStyle.BackColor = back;
            if (row.Cells.Get(Cols[e.ColumnIndex]).Align == iGContentAlignment.MiddleRight) e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }

        internal void ReadLayoutFromView()
        {
            if (View.ColumnCount != Cols.Count) return;
            for (int i = 0; i < Cols.Count; i++) Cols[i].Order = View.Columns[i].DisplayIndex;
        }

        internal void Repaint() { if (_updates == 0) View.Invalidate(); }

        /// <summary>Marks the view out of date; it is brought up to date once the current message is handled.</summary>
        internal void Changed(bool structure)
        {
            _dirty = true;
            _rebuild |= structure;
            if (_updates > 0 || _pending || !IsHandleCreated) return;
            _pending = true;
            BeginInvoke((MethodInvoker)Sync);
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); _rebuild = true; Sync(); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); View.Focus(); }
        // Mono's Select only makes the grid the form's active control and leaves the keyboard where it
        // was, so the code's Select (004 frmMain's FocusGrid) hands it to the view as Focus does.
        protected override void Select(bool directed, bool forward) { base.Select(directed, forward); View.Focus(); }
        protected override void OnContextMenuStripChanged(EventArgs e) { base.OnContextMenuStripChanged(e); View.ContextMenuStrip = ContextMenuStrip; }

        // The first column shown, by display order. Mono's Columns.GetFirstColumn(Visible) gives none,
        // which left the view's current cell unset when the code chose the current row.
        DataGridViewColumn FirstShownColumn() { return View.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).FirstOrDefault(); }

        void Sync()
        {
            _pending = false;
            if (_updates > 0 || IsDisposed) return;
            _dirty = false;
            _syncing = true;
            try
            {
                if (_rebuild)
                {
                    _rebuild = false;
                    int first = View.RowCount > 0 ? View.FirstDisplayedScrollingRowIndex : -1;
                    ReadLayoutFromView();
                    View.RowCount = 0;
                    View.Columns.Clear();
                    View.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                    foreach (iGCol c in Cols)
                    {
                        var vc = new DataGridViewTextBoxColumn
                        {
                            HeaderText = Convert.ToString(c.Text), Visible = c.Visible,
                            SortMode = c.SortType == iGSortType.ByValue ? DataGridViewColumnSortMode.Programmatic : DataGridViewColumnSortMode.NotSortable,
                        };
                        if (c.Width > 0) { vc.Width = c.Width; vc.FillWeight = c.Width; }
                        View.Columns.Add(vc);
                    }
                    foreach (iGCol c in Cols.OrderBy(c => c.Order)) View.Columns[c.Index].DisplayIndex = Math.Min(c.Order, Cols.Count - 1);
                    if (_autoResizeCols) View.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
                    if (DefaultRow.Height > 0) View.RowTemplate.Height = DefaultRow.Height;
                    _shown = Rows.Where(r => r.Visible).ToList();
                    if (View.ColumnCount > 0) View.RowCount = _shown.Count;
                    for (int i = 0; i < View.RowCount; i++) if (_shown[i].Height > 0) View.Rows[i].Height = _shown[i].Height;
                    if (first >= 0 && first < View.RowCount) View.FirstDisplayedScrollingRowIndex = first;
                }
                int cur = _cur == null ? -1 : _shown.IndexOf(_cur);
                DataGridViewColumn vis = FirstShownColumn();
                if (cur >= 0 && cur < View.RowCount && vis != null) View.CurrentCell = View[vis.Index, cur];
                else if (View.CurrentCell != null) View.CurrentCell = null;
                View.ClearSelection();
                if (RowMode)
                    for (int i = 0; i < View.RowCount; i++) if (_shown[i].IsSelected) View.Rows[i].Selected = true;
                int scroll = ScrollTo == null ? -1 : _shown.IndexOf(ScrollTo);
                ScrollTo = null;
                if (scroll >= 0 && scroll < View.RowCount && !View.Rows[scroll].Displayed) View.FirstDisplayedScrollingRowIndex = scroll;
                View.Invalidate();
            }
            finally { _syncing = false; }
        }
    }
}
