// Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle): the small types the program uses
// with the Sheet grid (addresses, positions, border lines, sort keys, enums, event args).
using System;
using System.Drawing;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>A cell address: column and row, both 0-based.</summary>
    public class Position
    {
        public int Column { get; set; }
        public int Row { get; set; }

        public Position(int column, int row)
        {
            Column = column;
            Row = row;
        }

        /// <summary>An A1-style address such as "A1" or "C12".</summary>
        public Position(string address)
        {
            int c, r;
            if (!Range.ParseCell(address, out c, out r) || c < 0 || r < 0)
            {
                throw new ArgumentException("Invalid cell address: " + address);
            }
            Column = c;
            Row = r;
        }

        public override string ToString()
        {
            return "(" + Column + "," + Row + ")";
        }
    }

    /// <summary>
    /// A block of cells. Built from corners or from an address: "A1:C3" (cells), "B2" (one cell),
    /// "A:C" (whole columns), "2:4" (whole rows, 1-based like Excel), "*:*" (the whole sheet).
    /// A whole-column range has AllRows set and its rows are taken from the sheet when used;
    /// a whole-row range likewise has AllColumns.
    /// </summary>
    public class Range
    {
        public int LeftColumn { get; set; }
        public int TopRow { get; set; }
        public int RightColumn { get; set; }
        public int BottomRow { get; set; }
        internal bool AllRows;
        internal bool AllColumns;

        public Range()
        {
        }

        public Range(int leftColumn, int topRow, int rightColumn, int bottomRow)
        {
            // Kept as given: a range whose bottom is above its top (an empty sheet) holds no cells.
            LeftColumn = leftColumn;
            TopRow = topRow;
            RightColumn = rightColumn;
            BottomRow = bottomRow;
        }

        public Range(string address)
        {
            string[] parts = (address ?? "").Trim().Split(':');
            if (parts.Length > 2)
            {
                throw new ArgumentException("Invalid range address: " + address);
            }
            int c1, r1, c2, r2;
            if (!ParseCell(parts[0], out c1, out r1) || !ParseCell(parts[parts.Length - 1], out c2, out r2)
                || (c1 < 0) != (c2 < 0) || (r1 < 0) != (r2 < 0) || (c1 < 0 && r1 < 0 && parts[0].Trim() != "*"))
            {
                throw new ArgumentException("Invalid range address: " + address);
            }
            AllColumns = c1 < 0;
            AllRows = r1 < 0;
            LeftColumn = Math.Min(c1, c2);
            RightColumn = Math.Max(c1, c2);
            TopRow = Math.Min(r1, r2);
            BottomRow = Math.Max(r1, r2);
        }

        /// <summary>Reads "B3" (column 1, row 2), "B" (column only, row -1), "3" (row only, column -1) or "*" (both -1).</summary>
        internal static bool ParseCell(string text, out int column, out int row)
        {
            column = -1;
            row = -1;
            string s = (text ?? "").Trim().Replace("$", "").ToUpperInvariant();
            if (s == "*")
            {
                return true;
            }
            int i = 0;
            int c = 0;
            while (i < s.Length && s[i] >= 'A' && s[i] <= 'Z')
            {
                c = c * 26 + (s[i] - 'A' + 1);
                i++;
            }
            int r = 0;
            int digits = 0;
            while (i < s.Length && char.IsDigit(s[i]))
            {
                r = r * 10 + (s[i] - '0');
                i++;
                digits++;
            }
            if (i != s.Length || (c == 0 && digits == 0) || (digits > 0 && r == 0))
            {
                return false;
            }
            column = c - 1;
            row = digits > 0 ? r - 1 : -1;
            return true;
        }

        /// <summary>The range with "all rows/columns" replaced by the sheet's current extent.</summary>
        internal Range Resolve(int maxColumns, int maxRows)
        {
            return new Range(AllColumns ? 0 : LeftColumn, AllRows ? 0 : TopRow,
                             AllColumns ? maxColumns - 1 : RightColumn, AllRows ? maxRows - 1 : BottomRow);
        }
    }

    /// <summary>A border line: colour and style.</summary>
    public class BorderLine
    {
        public Color Color { get; private set; }
        public BorderLineStyle Style { get; private set; }

        public BorderLine(Color color, BorderLineStyle style)
        {
            Color = color;
            Style = style;
        }
    }

    /// <summary>One sort key for Sheet.Sort.</summary>
    public class SortItem
    {
        public int Column { get; private set; }
        public bool CaseSensitive { get; private set; }
        public SortOrder Order { get; private set; }

        public SortItem(int column, bool caseSensitive, SortOrder order)
        {
            Column = column;
            CaseSensitive = caseSensitive;
            Order = order;
        }
    }

    /// <summary>Horizontal alignment of a row's cells (the program sets 2, centred, on the header row of an export).</summary>
    public enum AlignHorizontal
    {
        Left = 1,
        Center = 2,
        Right = 3
    }

    /// <summary>What Sheet.GetBlocks returns: All and Data give the selected cell blocks, Rows only whole selected rows, Selection the selected blocks of a row-view sheet.</summary>
    public enum BlocksType
    {
        All,
        Data,
        Rows,
        Selection
    }

    /// <summary>Line styles; the program passes 7 (hair) for its usual sheet lines.</summary>
    public enum BorderLineStyle
    {
        None = 0,
        Thin = 1,
        Hair = 7
    }

    /// <summary>Which edges SetBorder draws: All is every edge of every cell in the range.</summary>
    public enum Borders
    {
        All = 15
    }

    /// <summary>What Copy and Swap carry: InputData the values only; All (3) the values with the cells' editors, colours, tags and borders, and for whole columns their width and hidden flag; Move the whole cells (Swap).</summary>
    public enum DataTransferMode
    {
        InputData = 1,
        All = 3,
        Move = 4
    }

    /// <summary>
    /// How cells are edited. Default, Normal and None are the one ordinary mode (typing into the
    /// active cell); Multiline shows and edits text on several lines; Invisible allows no editing.
    /// </summary>
    public enum EditType
    {
        Default = 0,
        Normal = 0,
        None = 0,
        Multiline = 1,
        Invisible = 2
    }

    /// <summary>Why the active cell moves (LeaveCellEventArgs).</summary>
    public enum MoveStatus
    {
        Normal = 0,
        ForcedMoveToTop = 1
    }

    /// <summary>Selection: 0 one cell or row at a time, 1 several blocks (Ctrl/Shift).</summary>
    public enum SelectionType
    {
        Single = 0,
        Multiple = 1
    }

    /// <summary>Where a point lies (Sheet.HitTest).</summary>
    public enum SheetArea
    {
        None,
        Cells,
        ColumnHeaders,
        RowHeaders,
        CornerHeader
    }

    public enum SortOrder
    {
        Ascending,
        Descending
    }

    /// <summary>Normal: cells are selected and edited; ReadOnly (1): no editing, whole rows highlighted; Row: no editing, clicks select whole rows.</summary>
    public enum ViewMode
    {
        Normal = 0,
        ReadOnly = 1,
        Row = 2
    }

    /// <summary>Args of CellDoubleClick and the header click events; a header gives -1 for the other coordinate.</summary>
    public class ClickEventArgs : EventArgs
    {
        public int Column { get; private set; }
        public int Row { get; private set; }

        public ClickEventArgs(int column, int row)
        {
            Column = column;
            Row = row;
        }
    }

    /// <summary>Args of LeaveCell: raised before the active cell moves; Cancel keeps it where it is.</summary>
    public class LeaveCellEventArgs : EventArgs
    {
        public Position NewPosition { get; private set; }
        public MoveStatus MoveStatus { get; private set; }
        public bool Cancel { get; set; }

        public LeaveCellEventArgs(Position newPosition, MoveStatus moveStatus, bool cancel)
        {
            NewPosition = newPosition;
            MoveStatus = moveStatus;
            Cancel = cancel;
        }
    }

    /// <summary>Args of ValueChanged: the cell the user changed.</summary>
    public class ValueChangedEventArgs : EventArgs
    {
        public Position Position { get; private set; }

        public ValueChangedEventArgs(Position position)
        {
            Position = position;
        }
    }
}
