// Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle): the Sheet grid control, built on a
// WinForms DataGridView that it hosts. The sheet keeps its own cells (values, editors, colours,
// borders); the DataGridView only shows them and takes the user's keys, clicks and typing.
//
// Event rules:
// - LeaveCell is raised before the active cell moves, by the user or by setting ActivePosition to
//   another cell; ActivePosition is still the old cell and e.NewPosition the new one. Cancel keeps
//   the active cell where it was. EnteredCell follows once the move is done. Setting ActivePosition
//   to the cell that is already active raises nothing, nor do moves caused by rows or columns
//   going away.
// - ValueChanged is raised when the user changes a cell's value (typing, the combo list, the check
//   box, Delete, paste); never for changes made by code.
// - CellDoubleClick, ColumnHeaders.HeaderClick and RowHeaders.HeaderDoubleClick follow the mouse.
// - KeyDown and MouseDown of the grid are raised as the sheet's own, with the sheet's coordinates.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    public class Sheet : Control, ISupportInitialize
    {
        internal readonly SheetGrid grid;
        internal readonly List<Column> columns = new List<Column>();
        internal readonly List<Row> rows = new List<Row>();
        internal readonly GridEditor defaultEditor = new TextEditor();
        internal int defaultRowHeight;
        private int activeColumn;
        private int activeRow;
        private int quiet;
        private int updating;
        private bool redraw = true;
        private object dataSource;
        private SheetData data;
        private ViewMode viewMode;
        private EditType editType;
        private SelectionType selectionType = SelectionType.Multiple;
        private bool autoExtendLastColumn;
        private bool allowClipboard;

        public Sheet()
        {
            SetStyle(ControlStyles.Selectable, true);
            ColumnHeaders = new ColumnHeaders(this);
            RowHeaders = new RowHeaders(this);
            Rows = new RowCollection(this);
            Columns = new ColumnCollection(this);
            ShortCuts = new ShortCutCollection();
            DisabledForeColor = Color.Empty;
            HighlightEditText = true;
            grid = new SheetGrid(this);
            Controls.Add(grid);
            defaultRowHeight = Font.Height + 7;
            ApplyViewMode();
        }

        public event EventHandler EnteredCell;
        public event EventHandler<LeaveCellEventArgs> LeaveCell;
        public event EventHandler<ValueChangedEventArgs> ValueChanged;
        public event EventHandler<ClickEventArgs> CellDoubleClick;

        public RowCollection Rows { get; private set; }
        public ColumnCollection Columns { get; private set; }
        public ColumnHeaders ColumnHeaders { get; private set; }
        public RowHeaders RowHeaders { get; private set; }
        public ShortCutCollection ShortCuts { get; private set; }

        /// <summary>Text colour of disabled cells (Empty: grey).</summary>
        public Color DisabledForeColor { get; set; }
        /// <summary>Typing into a cell starts with its whole text selected.</summary>
        public bool HighlightEditText { get; set; }
        /// <summary>Kept: the grid shows the selection whether it has the focus or not.</summary>
        public bool KeepHighlighted { get; set; }
        /// <summary>The block that ValueBlock and CellEditor work on.</summary>
        public Range CellRange { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>The layout from the form's resources (see SheetData); setting it lays the sheet out.</summary>
        public SheetData Data
        {
            get { return data; }
            set
            {
                data = value;
                if (value != null)
                {
                    value.ApplyTo(this);
                }
            }
        }

        /// <summary>The cell at a column and row (0-based).</summary>
        public Cell this[int column, int row]
        {
            get { return rows[row].cells[column]; }
        }

        public int MaxRows
        {
            get { return rows.Count; }
            set
            {
                if (value < 0)
                {
                    throw new ArgumentOutOfRangeException("value");
                }
                while (rows.Count > value)
                {
                    rows.RemoveAt(rows.Count - 1);
                }
                while (rows.Count < value)
                {
                    rows.Add(NewRow());
                }
                SyncRows();
            }
        }

        public int MaxColumns
        {
            get { return columns.Count; }
            set
            {
                if (value < 0)
                {
                    throw new ArgumentOutOfRangeException("value");
                }
                while (columns.Count > value)
                {
                    RemoveColumnAt(columns.Count - 1);
                }
                while (columns.Count < value)
                {
                    AddColumn(columns.Count);
                }
                SyncColumns();
            }
        }

        /// <summary>False suspends painting (several changes at once); True paints the sheet again.</summary>
        public bool Redraw
        {
            get { return redraw; }
            set
            {
                redraw = value;
                if (value)
                {
                    grid.Invalidate();
                }
            }
        }

        /// <summary>
        /// A DataTable or DataView: its rows become the sheet's rows, column i filling column i (the
        /// sheet gains columns when the table has more; new ones take the table's column names as
        /// captions). The sheet stays a plain cell grid afterwards: nothing is written back, and
        /// MaxRows may grow or shrink. Nothing empties the sheet.
        /// </summary>
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                dataSource = value;
                DataView view = value is DataTable ? ((DataTable)value).DefaultView : value as DataView;
                if (value != null && view == null)
                {
                    throw new ArgumentException("DataSource takes a DataTable or a DataView.");
                }
                updating++;
                try
                {
                    rows.Clear();
                    if (view != null)
                    {
                        DataColumnCollection cols = view.Table.Columns;
                        while (columns.Count < cols.Count)
                        {
                            AddColumn(columns.Count).header.Value = cols[columns.Count - 1].ColumnName;
                        }
                        foreach (DataRowView rv in view)
                        {
                            Row r = NewRow();
                            for (int c = 0; c < cols.Count; c++)
                            {
                                object v = rv.Row[c];
                                r.cells[c].value = v is DBNull ? null : r.cells[c].Editor.Normalize(v);
                            }
                            rows.Add(r);
                        }
                    }
                }
                finally
                {
                    updating--;
                }
                SyncColumns();
            }
        }

        /// <summary>The active cell. Row is -1 while the sheet has no rows, Column -1 while it has no columns.</summary>
        public Position ActivePosition
        {
            get
            {
                ClampActive();
                return new Position(activeColumn, activeRow);
            }
            set
            {
                if (value.Column < 0 || value.Column >= columns.Count || value.Row < 0 || value.Row >= rows.Count)
                {
                    throw new ArgumentOutOfRangeException("value", "No such cell: " + value);
                }
                MoveActive(value.Column, value.Row);
            }
        }

        /// <summary>The same as ActivePosition; a position outside the cells (a header) is ignored.</summary>
        public Position CellPosition
        {
            get { return ActivePosition; }
            set
            {
                if (value.Column >= 0 && value.Column < columns.Count && value.Row >= 0 && value.Row < rows.Count)
                {
                    MoveActive(value.Column, value.Row);
                }
            }
        }

        public Cell ActiveCell
        {
            get
            {
                ClampActive();
                return activeRow < 0 || activeColumn < 0 ? null : this[activeColumn, activeRow];
            }
        }

        public EditType EditType
        {
            get { return editType; }
            set { editType = value; ApplyViewMode(); }
        }

        /// <summary>True while the user is typing into a cell.</summary>
        public bool EditState
        {
            get { return grid.IsCurrentCellInEditMode; }
        }

        public ViewMode ViewMode
        {
            get { return viewMode; }
            set { viewMode = value; ApplyViewMode(); }
        }

        public SelectionType SelectionType
        {
            get { return selectionType; }
            set { selectionType = value; ApplyViewMode(); }
        }

        /// <summary>Ctrl+C copies the selected cells as text, Ctrl+V pastes text into the cells from the active one.</summary>
        public bool AllowClipboard
        {
            get { return allowClipboard; }
            set
            {
                allowClipboard = value;
                grid.ClipboardCopyMode = value ? DataGridViewClipboardCopyMode.EnableWithoutHeaderText : DataGridViewClipboardCopyMode.Disable;
            }
        }

        /// <summary>The last visible column takes the width left over.</summary>
        public bool AutoExtendLastColumn
        {
            get { return autoExtendLastColumn; }
            set { autoExtendLastColumn = value; SyncColumns(); }
        }

        public ScrollBars ScrollBars
        {
            get { return grid.ScrollBars; }
            set { grid.ScrollBars = value; }
        }

        /// <summary>The values of CellRange as object(rows, columns); setting takes such an array, or an array of row arrays.</summary>
        public object ValueBlock
        {
            get
            {
                Range r = CellRange.Resolve(columns.Count, rows.Count);
                object[,] block = new object[r.BottomRow - r.TopRow + 1, r.RightColumn - r.LeftColumn + 1];
                for (int i = 0; i < block.GetLength(0); i++)
                {
                    for (int j = 0; j < block.GetLength(1); j++)
                    {
                        block[i, j] = this[r.LeftColumn + j, r.TopRow + i].Value;
                    }
                }
                return block;
            }
            set
            {
                Range r = CellRange.Resolve(columns.Count, rows.Count);
                Array a = (Array)value;
                for (int i = 0; i <= r.BottomRow - r.TopRow && i < a.GetLength(0); i++)
                {
                    Array line = a.Rank == 1 ? a.GetValue(i) as Array : null;
                    int width = a.Rank == 2 ? a.GetLength(1) : line == null ? 0 : line.Length;
                    for (int j = 0; j <= r.RightColumn - r.LeftColumn && j < width; j++)
                    {
                        this[r.LeftColumn + j, r.TopRow + i].Value = a.Rank == 2 ? a.GetValue(i, j) : line.GetValue(j);
                    }
                }
            }
        }

        /// <summary>The editor of CellRange's first cell (a copy to change and set back); setting gives it to every cell of CellRange.</summary>
        public GridEditor CellEditor
        {
            get
            {
                Range r = CellRange.Resolve(columns.Count, rows.Count);
                return (GridEditor)this[r.LeftColumn, r.TopRow].Editor.Clone();
            }
            set
            {
                Range r = CellRange.Resolve(columns.Count, rows.Count);
                ForEachCell(r, c => c.Editor = value);
            }
        }

        /// <summary>Copies a block of this sheet to another place of it.</summary>
        public void Copy(Range source, Position destination)
        {
            Copy(this, source, destination, DataTransferMode.All);
        }

        public void Copy(Range source, Position destination, DataTransferMode mode)
        {
            Copy(this, source, destination, mode);
        }

        /// <summary>
        /// Copies a block of sourceSheet to this sheet with its top-left cell at destination. Cells
        /// falling outside this sheet are dropped. With whole columns ("*:*", "A:C") and a mode
        /// other than InputData the columns' width and hidden flag come along.
        /// </summary>
        public void Copy(Sheet sourceSheet, Range source, Position destination, DataTransferMode mode)
        {
            Range r = source.Resolve(sourceSheet.columns.Count, sourceSheet.rows.Count);
            List<KeyValuePair<Point, Cell>> snapshot = new List<KeyValuePair<Point, Cell>>();
            for (int row = r.TopRow; row <= r.BottomRow; row++)
            {
                for (int col = r.LeftColumn; col <= r.RightColumn; col++)
                {
                    Cell from = sourceSheet[col, row];
                    Cell copy = new Cell(sourceSheet, from.column, from.row);
                    copy.CopyFrom(from, DataTransferMode.All);
                    copy.editor = from.Editor;
                    snapshot.Add(new KeyValuePair<Point, Cell>(new Point(col - r.LeftColumn, row - r.TopRow), copy));
                }
            }
            updating++;
            try
            {
                foreach (KeyValuePair<Point, Cell> p in snapshot)
                {
                    int col = destination.Column + p.Key.X;
                    int row = destination.Row + p.Key.Y;
                    if (col < columns.Count && row < rows.Count)
                    {
                        this[col, row].CopyFrom(p.Value, mode);
                    }
                }
                if (source.AllRows && mode != DataTransferMode.InputData)
                {
                    for (int col = r.LeftColumn; col <= r.RightColumn && destination.Column + col - r.LeftColumn < columns.Count; col++)
                    {
                        Column to = columns[destination.Column + col - r.LeftColumn];
                        to.Width = sourceSheet.columns[col].Width;
                        to.Hidden = sourceSheet.columns[col].Hidden;
                    }
                }
            }
            finally
            {
                updating--;
            }
            SyncColumns();
        }

        /// <summary>Exchanges a block with the block of the same size at destination (values, editors, colours, tags and borders).</summary>
        public void Swap(Range source, Position destination, DataTransferMode mode)
        {
            Range r = source.Resolve(columns.Count, rows.Count);
            for (int row = r.TopRow; row <= r.BottomRow; row++)
            {
                for (int col = r.LeftColumn; col <= r.RightColumn; col++)
                {
                    Cell a = this[col, row];
                    Cell b = this[destination.Column + col - r.LeftColumn, destination.Row + row - r.TopRow];
                    Cell keep = new Cell(this, a.column, a.row);
                    keep.CopyFrom(a, DataTransferMode.All);
                    keep.editor = a.editor;
                    a.CopyFrom(b, DataTransferMode.All);
                    a.editor = b.editor;
                    b.CopyFrom(keep, DataTransferMode.All);
                    b.editor = keep.editor;
                }
            }
        }

        /// <summary>Inserts a blank row before row; with keepMaxRows the last row drops off so MaxRows stays the same.</summary>
        public void InsertRow(int row, bool keepMaxRows)
        {
            rows.Insert(row, NewRow());
            if (keepMaxRows)
            {
                rows.RemoveAt(rows.Count - 1);
            }
            SyncRows();
        }

        /// <summary>Removes a row; with keepMaxRows a blank row is added at the end so MaxRows stays the same.</summary>
        public void RemoveRow(int row, bool keepMaxRows)
        {
            rows.RemoveAt(row);
            if (keepMaxRows)
            {
                rows.Add(NewRow());
            }
            SyncRows();
        }

        /// <summary>Removes count columns from column on; with keepMaxColumns blank columns are added at the end.</summary>
        public void RemoveColumn(int column, int count, bool keepMaxColumns)
        {
            count = Math.Min(count, columns.Count - column);
            for (int i = 0; i < count; i++)
            {
                RemoveColumnAt(column);
                if (keepMaxColumns)
                {
                    AddColumn(columns.Count);
                }
            }
            SyncColumns();
        }

        /// <summary>Draws line round every cell of range; "*:*" and whole columns also cover rows added later.</summary>
        public void SetBorder(Range range, BorderLine line, Borders borders)
        {
            Range r = range.Resolve(columns.Count, rows.Count);
            if (range.AllRows)
            {
                for (int col = r.LeftColumn; col <= r.RightColumn; col++)
                {
                    columns[col].border = line;
                }
            }
            ForEachCell(r, c => c.border = line);
            Invalidate(true);
        }

        /// <summary>
        /// The user's selection as blocks of cells, each run of adjacent rows one block. Rows: only
        /// whole selected rows. In a Normal view a lone active cell is no block. Never Nothing.
        /// </summary>
        public Range[] GetBlocks(BlocksType type)
        {
            SortedDictionary<int, List<int>> selected = new SortedDictionary<int, List<int>>();
            foreach (DataGridViewCell c in grid.SelectedCells)
            {
                if (!selected.ContainsKey(c.RowIndex))
                {
                    selected[c.RowIndex] = new List<int>();
                }
                selected[c.RowIndex].Add(c.ColumnIndex);
            }
            if (type == BlocksType.Rows)
            {
                int visible = columns.Count(col => !col.Hidden);
                foreach (int row in selected.Keys.ToList())
                {
                    if (!grid.Rows[row].Selected && selected[row].Count(i => !columns[i].Hidden) < visible)
                    {
                        selected.Remove(row);
                    }
                }
            }
            else if (viewMode == ViewMode.Normal && grid.SelectedCells.Count == 1 && grid.SelectedCells[0] == grid.CurrentCell)
            {
                selected.Clear();
            }
            List<Range> blocks = new List<Range>();
            foreach (KeyValuePair<int, List<int>> p in selected)
            {
                int left = type == BlocksType.Rows ? 0 : p.Value.Min();
                int right = type == BlocksType.Rows ? columns.Count - 1 : p.Value.Max();
                Range last = blocks.Count > 0 ? blocks[blocks.Count - 1] : null;
                if (last != null && last.BottomRow == p.Key - 1)
                {
                    last.BottomRow = p.Key;
                    last.LeftColumn = Math.Min(last.LeftColumn, left);
                    last.RightColumn = Math.Max(last.RightColumn, right);
                }
                else
                {
                    blocks.Add(new Range(left, p.Key, right, p.Key));
                }
            }
            return blocks.ToArray();
        }

        /// <summary>What lies at point (sheet coordinates); range gets the cell, or the row (column 0) of a row header, or the column (row -1) of a column header.</summary>
        public SheetArea HitTest(Point point, ref Range range)
        {
            DataGridView.HitTestInfo hit = grid.HitTest(point.X, point.Y);
            switch (hit.Type)
            {
                case DataGridViewHitTestType.Cell:
                    range = new Range(hit.ColumnIndex, hit.RowIndex, hit.ColumnIndex, hit.RowIndex);
                    return SheetArea.Cells;
                case DataGridViewHitTestType.RowHeader:
                    range = new Range(0, hit.RowIndex, 0, hit.RowIndex);
                    return SheetArea.RowHeaders;
                case DataGridViewHitTestType.ColumnHeader:
                    range = new Range(hit.ColumnIndex, -1, hit.ColumnIndex, -1);
                    return SheetArea.ColumnHeaders;
                case DataGridViewHitTestType.TopLeftHeader:
                    range = new Range(-1, -1, -1, -1);
                    return SheetArea.CornerHeader;
                default:
                    return SheetArea.None;
            }
        }

        public void UIClearAllSelection()
        {
            grid.ClearSelection();
        }

        /// <summary>Orders the rows by the keys, first key first. Rows whose key cell is empty go last; the active cell keeps its place.</summary>
        public void Sort(SortItem[] keys)
        {
            Dictionary<Row, int> place = new Dictionary<Row, int>();
            for (int i = 0; i < rows.Count; i++)
            {
                place[rows[i]] = i;
            }
            List<Row> sorted = rows.ToList();
            sorted.Sort((a, b) =>
            {
                foreach (SortItem k in keys)
                {
                    int c = CompareCells(a.cells[k.Column], b.cells[k.Column], k);
                    if (c != 0)
                    {
                        return c;
                    }
                }
                return place[a].CompareTo(place[b]);
            });
            rows.Clear();
            rows.AddRange(sorted);
            SyncRows();
        }

        private static int CompareCells(Cell a, Cell b, SortItem key)
        {
            bool emptyA = a.Text.Length == 0;
            bool emptyB = b.Text.Length == 0;
            if (emptyA || emptyB)
            {
                return emptyA.CompareTo(emptyB);
            }
            int c;
            object x = a.Value;
            object y = b.Value;
            if (IsNumber(x) && IsNumber(y))
            {
                c = Convert.ToDecimal(x).CompareTo(Convert.ToDecimal(y));
            }
            else if (x is DateTime && y is DateTime)
            {
                c = ((DateTime)x).CompareTo((DateTime)y);
            }
            else
            {
                c = string.Compare(a.Text, b.Text, key.CaseSensitive ? StringComparison.CurrentCulture : StringComparison.CurrentCultureIgnoreCase);
            }
            return key.Order == SortOrder.Descending ? -c : c;
        }

        private static bool IsNumber(object v)
        {
            return v is int || v is long || v is short || v is byte || v is decimal || v is double || v is float;
        }

        // ---- internals -----------------------------------------------------------------

        private Row NewRow()
        {
            Row r = new Row(this);
            foreach (Column c in columns)
            {
                r.cells.Add(new Cell(this, c, r));
            }
            return r;
        }

        private Column AddColumn(int index)
        {
            Column c = new Column(this);
            columns.Insert(index, c);
            foreach (Row r in rows)
            {
                r.cells.Insert(index, new Cell(this, c, r));
            }
            return c;
        }

        private void RemoveColumnAt(int index)
        {
            columns.RemoveAt(index);
            foreach (Row r in rows)
            {
                r.cells.RemoveAt(index);
            }
        }

        private void ForEachCell(Range r, Action<Cell> action)
        {
            for (int row = Math.Max(0, r.TopRow); row <= r.BottomRow && row < rows.Count; row++)
            {
                for (int col = Math.Max(0, r.LeftColumn); col <= r.RightColumn && col < columns.Count; col++)
                {
                    action(this[col, row]);
                }
            }
        }

        internal void SetColumnLocked(int column, bool locked)
        {
            columns[column].Locked = locked;
        }

        internal bool Quiet
        {
            get { return quiet > 0; }
        }

        internal Position PositionOf(Cell cell)
        {
            return new Position(columns.IndexOf(cell.column), rows.IndexOf(cell.row));
        }

        internal void CellChanged(Cell cell)
        {
            if (updating == 0 && redraw)
            {
                grid.Invalidate();
            }
        }

        internal void RowChanged(Row row)
        {
            if (updating > 0)
            {
                return;
            }
            int i = rows.IndexOf(row);
            if (i >= 0 && i < grid.RowCount && grid.Rows[i].Height != row.Height)
            {
                quiet++;
                grid.Rows[i].Height = row.Height;
                quiet--;
            }
            if (redraw)
            {
                grid.Invalidate();
            }
        }

        internal void ColumnChanged(Column column)
        {
            if (updating == 0)
            {
                SyncColumns();
            }
        }

        internal void HeadersChanged()
        {
            grid.ColumnHeadersDefaultCellStyle.Font = ColumnHeaders.Font;
            grid.RowHeadersDefaultCellStyle.Font = RowHeaders.Font;
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            HeadersChanged();
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            grid.Invalidate();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            grid.Focus();
        }

        /// <summary>Brings the grid's columns in line with the sheet's, then its rows.</summary>
        private void SyncColumns()
        {
            if (updating > 0)
            {
                return;
            }
            quiet++;
            try
            {
                if (columns.Count == 0)
                {
                    grid.RowCount = 0;
                }
                grid.ColumnCount = columns.Count;
                int last = columns.FindLastIndex(c => !c.Hidden);
                for (int i = 0; i < columns.Count; i++)
                {
                    DataGridViewColumn g = grid.Columns[i];
                    Column c = columns[i];
                    g.SortMode = DataGridViewColumnSortMode.NotSortable;
                    g.HeaderText = c.header.Caption;
                    g.Visible = !c.Hidden;
                    g.AutoSizeMode = autoExtendLastColumn && i == last ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.None;
                    g.MinimumWidth = 2;
                    if (g.AutoSizeMode != DataGridViewAutoSizeColumnMode.Fill)
                    {
                        // a filling column keeps the width the grid gave it; a hidden one takes none, as
                        // Mono's horizontal scrolling counts hidden widths and could not reach the last columns
                        g.Width = c.Hidden ? 2 : Math.Max(2, c.Width);
                    }
                }
            }
            finally
            {
                quiet--;
            }
            SyncRows();
        }

        private void SyncRows()
        {
            if (updating > 0)
            {
                return;
            }
            quiet++;
            try
            {
                grid.RowCount = columns.Count == 0 ? 0 : rows.Count;
                for (int i = 0; i < grid.RowCount; i++)
                {
                    if (grid.Rows[i].Height != rows[i].Height)
                    {
                        grid.Rows[i].Height = rows[i].Height;
                    }
                }
            }
            finally
            {
                quiet--;
            }
            ClampActive();
            PlaceGridCurrent();
            if (redraw)
            {
                grid.Invalidate();
            }
        }

        private void ClampActive()
        {
            activeRow = rows.Count == 0 ? -1 : Math.Min(Math.Max(activeRow, 0), rows.Count - 1);
            activeColumn = columns.Count == 0 ? -1 : Math.Min(Math.Max(activeColumn, 0), columns.Count - 1);
        }

        /// <summary>Puts the grid's current cell on the sheet's active cell (when that column is shown).</summary>
        private void PlaceGridCurrent()
        {
            if (activeRow < 0 || activeColumn < 0 || activeRow >= grid.RowCount || !grid.Columns[activeColumn].Visible)
            {
                return;
            }
            if (grid.CurrentCellAddress.X == activeColumn && grid.CurrentCellAddress.Y == activeRow)
            {
                return;
            }
            quiet++;
            try
            {
                grid.CurrentCell = grid[activeColumn, activeRow];
            }
            catch (InvalidOperationException)
            {
                // the grid refuses while it is busy committing an edit; it follows on the next move
            }
            finally
            {
                quiet--;
            }
        }

        private void SelectActiveOnly()
        {
            PlaceGridCurrent();
            if (grid.CurrentCell != null)
            {
                quiet++;
                grid.ClearSelection();
                if (viewMode == ViewMode.Normal)
                {
                    grid.CurrentCell.Selected = true;
                }
                else
                {
                    grid.CurrentCell.OwningRow.Selected = true;
                }
                quiet--;
            }
        }

        /// <summary>Moves the active cell with LeaveCell (cancellable) and EnteredCell.</summary>
        internal bool MoveActive(int column, int row)
        {
            ClampActive();
            if (column == activeColumn && row == activeRow)
            {
                return true;
            }
            LeaveCellEventArgs e = new LeaveCellEventArgs(new Position(column, row), MoveStatus.Normal, false);
            if (LeaveCell != null)
            {
                LeaveCell(this, e);
            }
            if (e.Cancel)
            {
                PlaceGridCurrent();
                if (grid.IsHandleCreated)
                {
                    // a mouse click selects the clicked cell after this; select the active one again
                    grid.BeginInvoke((MethodInvoker)SelectActiveOnly);
                }
                return false;
            }
            activeColumn = column;
            activeRow = row;
            PlaceGridCurrent();
            if (EnteredCell != null)
            {
                EnteredCell(this, EventArgs.Empty);
            }
            return true;
        }

        /// <summary>True when the user may change the cell.</summary>
        internal bool Editable(Cell cell)
        {
            return viewMode == ViewMode.Normal && editType != EditType.Invisible && cell.Enabled && !cell.column.Locked;
        }

        /// <summary>A change made by the user: stores it and raises ValueChanged when the cell's value changed.</summary>
        internal void UserSet(Cell cell, object value, bool fromText)
        {
            string oldText = cell.Text;
            object oldValue = cell.value;
            if (fromText)
            {
                bool ok;
                object parsed = cell.Editor.ParseText((string)value, out ok);
                if (!ok)
                {
                    grid.Invalidate();
                    return;
                }
                cell.value = parsed;
            }
            else
            {
                cell.value = cell.Editor.Normalize(value);
            }
            grid.Invalidate();
            if (cell.Text != oldText || !Equals(cell.value, oldValue))
            {
                if (ValueChanged != null)
                {
                    ValueChanged(this, new ValueChangedEventArgs(PositionOf(cell)));
                }
            }
        }

        internal void OnCellDoubleClick(ClickEventArgs e)
        {
            if (CellDoubleClick != null)
            {
                CellDoubleClick(this, e);
            }
        }

        internal void RaiseKeyDown(KeyEventArgs e)
        {
            OnKeyDown(e);
        }

        internal void RaiseMouseDown(MouseEventArgs e)
        {
            OnMouseDown(e);
        }

        private void ApplyViewMode()
        {
            bool rowView = viewMode != ViewMode.Normal;
            grid.SelectionMode = rowView ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.RowHeaderSelect;
            grid.MultiSelect = selectionType != SelectionType.Single;
            grid.Invalidate();
        }

        /// <summary>The size a cell's text needs (wrapped at its column's width where it wraps).</summary>
        internal Size MeasureCell(Cell cell)
        {
            Font font = cell.row.Font ?? Font;
            if (Wraps(cell))
            {
                Size s = TextRenderer.MeasureText(cell.Text, font, new Size(Math.Max(1, cell.column.Width - 6), 0), TextFormatFlags.WordBreak);
                return new Size(s.Width + 6, s.Height + 7);
            }
            Size t = MeasureText(cell.Text, font);
            return new Size(t.Width, t.Height + 7);
        }

        internal Size MeasureText(string text, Font font)
        {
            Size s = TextRenderer.MeasureText(string.IsNullOrEmpty(text) ? " " : text, font);
            return new Size(string.IsNullOrEmpty(text) ? 0 : s.Width + 6, s.Height);
        }

        internal bool Wraps(Cell cell)
        {
            TextEditor t = cell.Editor as TextEditor;
            return editType == EditType.Multiline || (t != null && (t.Multiline || t.WordWrap));
        }
    }
}
