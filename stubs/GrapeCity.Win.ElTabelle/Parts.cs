// Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle): the parts of a Sheet that callers
// reach through it: cells, rows, columns, the column and row headers and the key shortcuts.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>
    /// One cell. Value is what the cell holds; Text is Value as the cell's editor shows it, and
    /// setting Text stores what the editor reads from it (see the editors). Colours, editor and
    /// border not set on the cell come from its row, its column or the sheet.
    /// </summary>
    public class Cell
    {
        internal readonly Sheet sheet;
        internal readonly Column column;
        internal Row row;
        internal object value;
        internal GridEditor editor;
        internal Color backColor = Color.Empty;
        internal Color foreColor = Color.Empty;
        internal Color disabledBackColor = Color.Empty;
        internal Color disabledForeColor = Color.Empty;
        internal BorderLine border;

        internal Cell(Sheet sheet, Column column, Row row)
        {
            this.sheet = sheet;
            this.column = column;
            this.row = row;
        }

        public string Text
        {
            get { return Editor.FormatValue(value); }
            set
            {
                bool ok;
                this.value = Editor.ParseText(value, out ok);
                Changed();
            }
        }

        public object Value
        {
            get { return value; }
            set
            {
                this.value = value is DBNull ? null : Editor.Normalize(value);
                Changed();
            }
        }

        public object Tag { get; set; }

        /// <summary>The editor in force: the cell's own, else its row's, else its column's, else plain text.</summary>
        public GridEditor Editor
        {
            get { return editor ?? row.Editor ?? column.Editor ?? sheet.defaultEditor; }
            set
            {
                editor = value;
                Changed();
            }
        }

        public Color BackColor
        {
            get { return !backColor.IsEmpty ? backColor : !column.BackColor.IsEmpty ? column.BackColor : SystemColors.Window; }
            set { backColor = value; Changed(); }
        }

        public Color ForeColor
        {
            get { return !foreColor.IsEmpty ? foreColor : !row.ForeColor.IsEmpty ? row.ForeColor : sheet.ForeColor; }
            set { foreColor = value; Changed(); }
        }

        /// <summary>Back colour while the cell is disabled (its row or the sheet disabled); Empty leaves the grid's grey.</summary>
        public Color DisabledBackColor
        {
            get { return !disabledBackColor.IsEmpty ? disabledBackColor : column.DisabledBackColor; }
            set { disabledBackColor = value; Changed(); }
        }

        public Color DisabledForeColor
        {
            get { return !disabledForeColor.IsEmpty ? disabledForeColor : !row.DisabledForeColor.IsEmpty ? row.DisabledForeColor : sheet.DisabledForeColor; }
            set { disabledForeColor = value; Changed(); }
        }

        /// <summary>The border drawn round the cell (SetBorder), or Nothing.</summary>
        public BorderLine Border
        {
            get { return border ?? column.border; }
        }

        internal bool Enabled
        {
            get { return row.Enabled && sheet.Enabled; }
        }

        /// <summary>Copies what DataTransferMode asks for from another cell.</summary>
        internal void CopyFrom(Cell source, DataTransferMode mode)
        {
            if (mode != DataTransferMode.InputData)
            {
                editor = source.Editor;
                backColor = source.backColor;
                foreColor = source.foreColor;
                disabledBackColor = source.disabledBackColor;
                disabledForeColor = source.disabledForeColor;
                border = source.border;
                Tag = source.Tag;
            }
            value = Editor.Normalize(source.value);
            Changed();
        }

        private void Changed()
        {
            sheet.CellChanged(this);
        }
    }

    /// <summary>A row of the sheet (Sheet.Rows(i)).</summary>
    public class Row
    {
        internal readonly Sheet sheet;
        internal readonly List<Cell> cells = new List<Cell>();
        private bool enabled = true;
        private int height;
        private GridEditor editor;
        private Font font;
        private AlignHorizontal align;
        private Color foreColor = Color.Empty;
        private Color disabledForeColor = Color.Empty;

        internal Row(Sheet sheet)
        {
            this.sheet = sheet;
            height = sheet.defaultRowHeight;
        }

        public object Tag { get; set; }

        /// <summary>A disabled row cannot be edited and shows its disabled colours.</summary>
        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; sheet.RowChanged(this); }
        }

        /// <summary>Editor for the row's cells that have none of their own (before the column's).</summary>
        public GridEditor Editor
        {
            get { return editor; }
            set { editor = value; sheet.RowChanged(this); }
        }

        public AlignHorizontal AlignHorizontal
        {
            get { return align; }
            set { align = value; sheet.RowChanged(this); }
        }

        /// <summary>Font of the row's cells (Nothing: the sheet's font).</summary>
        public Font Font
        {
            get { return font; }
            set { font = value; sheet.RowChanged(this); }
        }

        public Color ForeColor
        {
            get { return foreColor; }
            set { foreColor = value; sheet.RowChanged(this); }
        }

        public Color DisabledForeColor
        {
            get { return disabledForeColor; }
            set { disabledForeColor = value; sheet.RowChanged(this); }
        }

        /// <summary>Height in pixels.</summary>
        public int Height
        {
            get { return height; }
            set { height = Math.Max(2, value); sheet.RowChanged(this); }
        }

        /// <summary>The height the row's tallest text needs (wrapped at the column width where the editor wraps).</summary>
        public int MaxContentHeight
        {
            get
            {
                int h = sheet.defaultRowHeight;
                foreach (Cell c in cells)
                {
                    if (!c.column.Hidden)
                    {
                        h = Math.Max(h, sheet.MeasureCell(c).Height);
                    }
                }
                return h;
            }
        }

        /// <summary>Draws line round every cell of the row.</summary>
        public void SetBorder(BorderLine line, Borders borders)
        {
            foreach (Cell c in cells)
            {
                c.border = line;
            }
            sheet.RowChanged(this);
        }
    }

    /// <summary>Sheet.Rows.</summary>
    public class RowCollection
    {
        private readonly Sheet sheet;

        internal RowCollection(Sheet sheet)
        {
            this.sheet = sheet;
        }

        public Row this[int row]
        {
            get { return sheet.rows[row]; }
        }

        /// <summary>Sets the height of every row, and of rows added later.</summary>
        public void SetAllRowsHeight(int height)
        {
            sheet.defaultRowHeight = Math.Max(2, height);
            foreach (Row r in sheet.rows)
            {
                r.Height = height;
            }
        }
    }

    /// <summary>A column of the sheet (Sheet.Columns(i)).</summary>
    public class Column
    {
        internal readonly Sheet sheet;
        internal readonly HeaderCell header;
        private GridEditor editor;
        internal bool Locked;
        internal BorderLine border;
        private Color backColor = Color.Empty;
        private Color disabledBackColor = Color.Empty;
        private bool hidden;
        private int width = 64;

        internal Column(Sheet sheet)
        {
            this.sheet = sheet;
            header = new HeaderCell(this);
        }

        public Color BackColor
        {
            get { return backColor; }
            set { backColor = value; sheet.ColumnChanged(this); }
        }

        /// <summary>Editor of the column's cells that have none of their own (Nothing: plain text).</summary>
        public GridEditor Editor
        {
            get { return editor; }
            set { editor = value; sheet.ColumnChanged(this); }
        }

        public Color DisabledBackColor
        {
            get { return disabledBackColor; }
            set { disabledBackColor = value; sheet.ColumnChanged(this); }
        }

        public bool Hidden
        {
            get { return hidden; }
            set { hidden = value; sheet.ColumnChanged(this); }
        }

        /// <summary>Width in pixels.</summary>
        public int Width
        {
            get { return width; }
            set { width = Math.Max(0, value); sheet.ColumnChanged(this); }
        }

        /// <summary>The width the column's widest text needs, header included.</summary>
        public int MaxContentWidth
        {
            get
            {
                int w = sheet.MeasureText(header.Caption, sheet.ColumnHeaders.Font).Width;
                int i = sheet.columns.IndexOf(this);
                foreach (Row r in sheet.rows)
                {
                    w = Math.Max(w, sheet.MeasureText(r.cells[i].Text, r.Font ?? sheet.Font).Width);
                }
                return w;
            }
        }
    }

    /// <summary>Sheet.Columns.</summary>
    public class ColumnCollection
    {
        private readonly Sheet sheet;

        internal ColumnCollection(Sheet sheet)
        {
            this.sheet = sheet;
        }

        public Column this[int column]
        {
            get { return sheet.columns[column]; }
        }
    }

    /// <summary>Sheet.ColumnHeaders: one header row whose cells hold the captions.</summary>
    public class ColumnHeaders
    {
        private readonly Sheet sheet;
        private Font font;

        internal ColumnHeaders(Sheet sheet)
        {
            this.sheet = sheet;
        }

        /// <summary>Raised when the user clicks a column header (Row is -1).</summary>
        public event EventHandler<ClickEventArgs> HeaderClick;

        internal void OnHeaderClick(ClickEventArgs e)
        {
            if (HeaderClick != null)
            {
                HeaderClick(sheet, e);
            }
        }

        public HeaderCell this[int column]
        {
            get { return sheet.columns[column].header; }
        }

        /// <summary>The header cell of a column in header row <paramref name="row"/>; there is one header row (0).</summary>
        public HeaderCell this[int column, int row]
        {
            get
            {
                if (row != 0)
                {
                    throw new ArgumentOutOfRangeException("row");
                }
                return sheet.columns[column].header;
            }
        }

        public Font Font
        {
            get { return font ?? sheet.Font; }
            set { font = value; sheet.HeadersChanged(); }
        }

        public bool Visible
        {
            get { return sheet.grid.ColumnHeadersVisible; }
            set { sheet.grid.ColumnHeadersVisible = value; }
        }

        public bool AllowResize
        {
            get { return sheet.grid.AllowUserToResizeColumns; }
            set { sheet.grid.AllowUserToResizeColumns = value; }
        }

        /// <summary>The number of header columns, the sheet's MaxColumns.</summary>
        public int MaxColumns
        {
            get { return sheet.MaxColumns; }
        }
    }

    /// <summary>A column header cell: Value is what it shows; Caption is Value as text.</summary>
    public class HeaderCell
    {
        private readonly Column column;
        private object value;

        internal HeaderCell(Column column)
        {
            this.column = column;
        }

        public object Value
        {
            get { return value; }
            set { this.value = value; column.sheet.ColumnChanged(column); }
        }

        public string Caption
        {
            get { return value == null ? "" : value.ToString(); }
            set { Value = value; }
        }
    }

    /// <summary>Sheet.RowHeaders.</summary>
    public class RowHeaders
    {
        private readonly Sheet sheet;
        private Font font;

        internal RowHeaders(Sheet sheet)
        {
            this.sheet = sheet;
        }

        /// <summary>Raised when the user double-clicks a row header (Column is -1).</summary>
        public event EventHandler<ClickEventArgs> HeaderDoubleClick;

        internal void OnHeaderDoubleClick(ClickEventArgs e)
        {
            if (HeaderDoubleClick != null)
            {
                HeaderDoubleClick(sheet, e);
            }
        }

        public Font Font
        {
            get { return font ?? sheet.Font; }
            set { font = value; sheet.HeadersChanged(); }
        }

        public bool Visible
        {
            get { return sheet.grid.RowHeadersVisible; }
            set { sheet.grid.RowHeadersVisible = value; }
        }

        public bool AllowResize
        {
            get { return sheet.grid.AllowUserToResizeRows; }
            set { sheet.grid.AllowUserToResizeRows = value; }
        }

        /// <summary>Marks the active row's header; the grid draws its row marker there either way.</summary>
        public bool HighLight { get; set; }
    }

    /// <summary>
    /// Sheet.ShortCuts: keys mapped to grid actions, done in order when the key is pressed.
    /// Action 12 moves to the next cell to the right, wrapping to the first column of the next row.
    /// </summary>
    public class ShortCutCollection
    {
        internal const int NextCellWithWrap = 12;
        internal readonly Dictionary<Keys, int[]> map = new Dictionary<Keys, int[]>();

        public void Add(Keys key, int[] actions)
        {
            map[key] = actions;
        }
    }
}
