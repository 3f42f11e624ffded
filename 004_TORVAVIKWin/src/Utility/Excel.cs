/*
 * This class builds a one-sheet .xls workbook through NPOI, with methods named after the Excel
 * object-model calls. Open creates the book and sheet and must come before every other call.
 * SaveClose writes the file if asked and then drops both, as Dispose does. Text addresses pass
 * through Address and Part into zero-based CellRangeAddress values, and the 1-based row and column
 * arguments are shifted down by one. Each formatting change goes through Restyle, which clones the
 * cell's current style, applies the change, and caches the result by style index and change.
 * Repeating the same change therefore reuses one style instead of creating one per cell.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace TORVAVIK.Win.Utility
{
    /// <summary>
    /// Excel ブック(.xls) 作成。Excel の操作と同じ名前のメソッドで 1 枚のシートを作り、SaveClose で保存する。
    /// 番地は A1 形式（"A1"、"A1:C3"、列 "A:C"、行 "1:3"）、行・列番号は 1 から。
    /// </summary>
    public class Excel : IDisposable
    {
        public enum XlBordersIndex
        {
            xlEdgeLeft = 7,
            xlEdgeTop = 8,
            xlEdgeBottom = 9,
            xlEdgeRight = 10,
            xlInsideVertical = 11,
            xlInsideHorizontal = 12
        }

        public enum XlHAlign
        {
            xlHAlignCenter = -4108
        }

        public enum XlLineStyle
        {
            xlContinuous = 1
        }

        // Excel の標準列幅 1 文字分のピクセル数（ColumnWidth の換算に使う）
        private const int CharPixels = 7;

        /// <summary>
        /// These are null before Open and after SaveClose or Dispose. Every method except the
        /// property setters dereferences them.
        /// </summary>
        private HSSFWorkbook book;
        private ISheet sheet;
        /// <summary>
        /// Keys have the form "style index|change", built in Restyle.
        /// </summary>
        private readonly Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();

        /// <summary>保存先。フォルダならその中に FileName.xls、そうでなければそのファイル</summary>
        public string FilePath { get; set; }
        /// <summary>ブックの名前（シート名にもなる）</summary>
        public string FileName { get; set; }
        /// <summary>ヘッダー・フッター（Excel の書式コード &amp;P &amp;N &amp;D &amp;"フォント" &amp;16 などそのまま）</summary>
        public string CenterHeader { get; set; }
        public string RightHeader { get; set; }
        public string CenterFooter { get; set; }
        /// <summary>各ページに繰り返す行（"$11:$11"）</summary>
        public string PrintTitleRows { get; set; }

        /// <summary>新しいブックを開く。</summary>
        public void Open()
        {
            book = new HSSFWorkbook();
            // The book name also becomes the sheet name, with "Sheet1" used when FileName is
            // empty.
            sheet = book.CreateSheet(WorkbookUtil.CreateSafeSheetName(string.IsNullOrEmpty(FileName) ? "Sheet1" : FileName));
        }

        /// <summary>save が True ならヘッダー・フッター、印刷タイトルを付けて保存し、閉じる。</summary>
        public void SaveClose(bool save)
        {
            if (save)
            {
                sheet.Header.Center = HeaderText(CenterHeader);
                sheet.Header.Right = HeaderText(RightHeader);
                sheet.Footer.Center = HeaderText(CenterFooter);
                if (!string.IsNullOrEmpty(PrintTitleRows))
                {
                    // "$11:$11" becomes "11:11", which is the whole of row 11 (index 10). That row
                    // is repeated at the top of every printed page.
                    sheet.RepeatingRows = CellRangeAddress.ValueOf(PrintTitleRows.Replace("$", ""));
                }
                using (FileStream stream = new FileStream(SavePath(), FileMode.Create, FileAccess.Write))
                {
                    book.Write(stream);
                }
            }
            // The book is dropped whether or not it was saved. Any further call needs a new Open.
            book = null;
            sheet = null;
        }

        /// <summary>Excel takes vbCr as a new line in a header; the file keeps a new line as LF.</summary>
        private static string HeaderText(string text)
        {
            // CRLF is replaced first so that it becomes one LF, not two. "A\r\nB\rC" gives
            // "A\nB\nC". A null header becomes empty.
            return (text ?? "").Replace("\r\n", "\n").Replace('\r', '\n');
        }

        private string SavePath()
        {
            string path = FilePath ?? "";
            // If FilePath is an existing folder, the book's FileName goes inside it. Anything else
            // is taken as the file path itself. A null FilePath becomes "", which is not a folder.
            if (Directory.Exists(path))
            {
                path = Path.Combine(path, FileName);
            }
            // ".xls" is added only when the path has no extension, so a folder "out" with FileName
            // "List" gives out\List.xls.
            return Path.GetExtension(path).Length == 0 ? path + ".xls" : path;
        }

        public void Dispose()
        {
            book = null;
            sheet = null;
        }

        // ---- セル（行・列は 1 から） ----

        public void CellsHorizontalAlignment(int row, int column, XlHAlign align)
        {
            // Subtracting one turns the 1-based arguments into the zero-based indexes NPOI uses.
            // The style key is "center" whatever align holds.
            Restyle(GetCell(row - 1, column - 1), "center", s => s.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Center);
        }

        public void CellsValue(int row, int column, object value)
        {
            SetValue(GetCell(row - 1, column - 1), value);
        }

        public void CellsWrapText(int row, int column, bool wrap)
        {
            // The key holds the bool, so wrap-on and wrap-off clones are cached apart.
            Restyle(GetCell(row - 1, column - 1), "wrap" + wrap, s => s.WrapText = wrap);
        }

        // ---- 列・行 ----

        /// <summary>列幅（Excel の ColumnWidth、文字数単位）</summary>
        public void ColumnsColumnWidth(string columns, double width)
        {
            CellRangeAddress a = Address(columns);
            // Characters become pixels, 5 px of padding is added, and the result goes back to
            // characters in 1/256 units. Width 10 gives (70 + 5) / 7 * 256 = 2742 after the cast
            // truncates.
            int units = (int)((width * CharPixels + 5) / CharPixels * 256);
            for (int c = a.FirstColumn; c <= a.LastColumn; c++)
            {
                // Capped at 255 characters, like the width in SheetEx.
                sheet.SetColumnWidth(c, Math.Min(255 * 256, units));
            }
        }

        /// <summary>列を削除し、右の列を左へ詰める（値・書式・列幅）。</summary>
        public void ColumnsDelete(string columns)
        {
            CellRangeAddress a = Address(columns);
            // "B:C" gives count 2. Each remaining cell moves left by that many columns.
            int count = a.LastColumn - a.FirstColumn + 1;
            // This becomes the widest row's LastCellNum, which bounds the shift of column widths
            // below.
            int last = 0;
            for (int r = sheet.FirstRowNum; r <= sheet.LastRowNum; r++)
            {
                IRow row = sheet.GetRow(r);
                if (row == null)
                {
                    continue;
                }
                last = Math.Max(last, row.LastCellNum);
                // Each cell from the first deleted column onward is replaced by the cell count
                // columns to its right. Deleting B moves C to B and D to C, and the cell at the
                // end of the row is removed and not refilled.
                for (int c = a.FirstColumn; c < row.LastCellNum; c++)
                {
                    ICell target = row.GetCell(c);
                    if (target != null)
                    {
                        row.RemoveCell(target);
                    }
                    ICell source = row.GetCell(c + count);
                    if (source != null)
                    {
                        ICell moved = row.CreateCell(c);
                        // The moved cell takes the same workbook style object, not a copy.
                        moved.CellStyle = source.CellStyle;
                        // Only number, boolean and string values are carried. Any other cell type
                        // leaves the moved cell blank but styled.
                        CopyValue(source, moved);
                    }
                }
            }
            for (int c = a.FirstColumn; c < last; c++)
            {
                // Widths move left by the same count, so each column keeps the width that belonged
                // to its cells.
                sheet.SetColumnWidth(c, sheet.GetColumnWidth(c + count));
            }
        }

        private static void CopyValue(ICell source, ICell target)
        {
            switch (source.CellType)
            {
                case CellType.Numeric:
                    target.SetCellValue(source.NumericCellValue);
                    break;
                case CellType.Boolean:
                    target.SetCellValue(source.BooleanCellValue);
                    break;
                case CellType.String:
                    target.SetCellValue(source.StringCellValue);
                    break;
            }
        }

        /// <summary>行の高さ（ポイント）</summary>
        public void RowsRowHeight(string rows, double height)
        {
            CellRangeAddress a = Address(rows);
            for (int r = a.FirstRow; r <= a.LastRow; r++)
            {
                // Missing rows are created, so a height can be set on rows that hold no cells yet.
                GetRow(r).HeightInPoints = (float)height;
            }
        }

        /// <summary>
        /// 行の高さを内容に合わせる。結合されていない折り返しセルの文字を列幅で折り返した高さ、
        /// ほかのセルは 1 行分（Excel の自動調整と同じく結合セルは見ない）。
        /// </summary>
        public void RowsEntireRowAutoFit(string rows, bool fit)
        {
            CellRangeAddress a = Address(rows);
            for (int r = a.FirstRow; r <= a.LastRow; r++)
            {
                IRow row = GetRow(r);
                // The row starts at the sheet's default height, so fitting never makes it lower
                // than that.
                float points = sheet.DefaultRowHeightInPoints;
                foreach (ICell cell in row.Cells)
                {
                    if (InMergedRegion(r, cell.ColumnIndex))
                    {
                        continue;
                    }
                    IFont f = cell.CellStyle.GetFont(book);
                    using (System.Drawing.Font font = new System.Drawing.Font(f.FontName, (float)f.FontHeightInPoints))
                    {
                        // Cells that do not hold a string are measured by their ToString text.
                        string text = cell.CellType == CellType.String ? cell.StringCellValue : cell.ToString();
                        // The column width goes back to pixels at 7 per character, so 2560 units
                        // is 70 px.
                        int widthPx = (int)(sheet.GetColumnWidth(cell.ColumnIndex) / 256.0 * CharPixels);
                        // Wrapped cells are measured with word breaks inside the column width, so
                        // the height grows with the number of lines. Other cells are measured on
                        // one line, and an empty text is measured as " " so it still counts a
                        // line's height.
                        Size s = cell.CellStyle.WrapText
                            ? TextRenderer.MeasureText(text, font, new Size(Math.Max(1, widthPx), 0), TextFormatFlags.WordBreak)
                            : TextRenderer.MeasureText(text.Length == 0 ? " " : text, font);
                        // Pixels become points at 0.75, plus 2 pt of margin: a 20 px measure gives
                        // 17 pt.
                        points = Math.Max(points, s.Height * 0.75f + 2);
                    }
                }
                row.HeightInPoints = points;
            }
        }

        private bool InMergedRegion(int row, int column)
        {
            for (int i = 0; i < sheet.NumMergedRegions; i++)
            {
                if (sheet.GetMergedRegion(i).IsInRange(row, column))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>cell の行の上で改ページする。</summary>
        public void HPageBreaksAdd(string cell)
        {
            CellRangeAddress a = Address(cell);
            // The break goes after the row above the given cell, so "A11" breaks after row 10. A
            // cell on row 1 has nothing above it and adds no break.
            if (a.FirstRow > 0)
            {
                sheet.SetRowBreak(a.FirstRow - 1);
            }
        }

        // ---- 範囲 ----

        /// <summary>範囲の各セルに値を入れる。"'" で始まる文字列は "'" を除いた文字列として入れる。</summary>
        public void RangeValue(string range, object value)
        {
            // Every cell in the range gets the same value, through the same rules as CellsValue.
            EachCell(range, cell => SetValue(cell, value));
        }

        public void RangeWrapText(string range, bool wrap)
        {
            EachCell(range, cell => Restyle(cell, "wrap" + wrap, s => s.WrapText = wrap));
        }

        public void RangeFontBold(string range, bool bold)
        {
            // Each font change builds a new font from the cell's current one. The cache key holds
            // the change, so equal changes reuse it.
            EachCell(range, cell => RestyleFont(cell, "bold" + bold, f => f.IsBold = bold));
        }

        public void RangeFontSize(string range, double size)
        {
            EachCell(range, cell => RestyleFont(cell, "size" + size, f => f.FontHeightInPoints = size));
        }

        public void RangeHorizontalAlignment(string range, XlHAlign align)
        {
            EachCell(range, cell => Restyle(cell, "center", s => s.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Center));
        }

        /// <summary>True: 範囲を結合する。False: 範囲と重なる結合を解く。</summary>
        public void RangeMergeCells(string range, bool merge)
        {
            CellRangeAddress a = Address(range);
            // Regions are removed from the end backwards, because removing one shifts the indexes
            // of those after it.
            for (int i = sheet.NumMergedRegions - 1; i >= 0; i--)
            {
                if (sheet.GetMergedRegion(i).Intersects(a))
                {
                    sheet.RemoveMergedRegion(i);
                }
            }
            // A single cell is never added as a region. Asking to merge one cell only removes the
            // merges that overlap it.
            if (merge && (a.FirstRow != a.LastRow || a.FirstColumn != a.LastColumn))
            {
                sheet.AddMergedRegion(a);
            }
        }

        /// <summary>範囲の外枠の一辺、または内側の縦線・横線を細線で引く。</summary>
        public void RangeBorders(string range, XlBordersIndex index, XlLineStyle lineStyle)
        {
            CellRangeAddress a = Address(range);
            // Every cell in the range is visited, but each case borders only the cells on its own
            // edge.
            for (int r = a.FirstRow; r <= a.LastRow; r++)
            {
                for (int c = a.FirstColumn; c <= a.LastColumn; c++)
                {
                    ICell cell = GetCell(r, c);
                    switch (index)
                    {
                        case XlBordersIndex.xlEdgeTop:
                            if (r == a.FirstRow) Restyle(cell, "top", s => s.BorderTop = NPOI.SS.UserModel.BorderStyle.Thin);
                            break;
                        case XlBordersIndex.xlEdgeBottom:
                            if (r == a.LastRow) Restyle(cell, "bottom", s => s.BorderBottom = NPOI.SS.UserModel.BorderStyle.Thin);
                            break;
                        case XlBordersIndex.xlEdgeLeft:
                            if (c == a.FirstColumn) Restyle(cell, "left", s => s.BorderLeft = NPOI.SS.UserModel.BorderStyle.Thin);
                            break;
                        case XlBordersIndex.xlEdgeRight:
                            if (c == a.LastColumn) Restyle(cell, "right", s => s.BorderRight = NPOI.SS.UserModel.BorderStyle.Thin);
                            break;
                        case XlBordersIndex.xlInsideVertical:
                            // Inside vertical lines are drawn as the right border of every column
                            // except the last. They use the same "right" key as the outer right
                            // edge, so both share cached styles.
                            if (c < a.LastColumn) Restyle(cell, "right", s => s.BorderRight = NPOI.SS.UserModel.BorderStyle.Thin);
                            break;
                        case XlBordersIndex.xlInsideHorizontal:
                            if (r < a.LastRow) Restyle(cell, "bottom", s => s.BorderBottom = NPOI.SS.UserModel.BorderStyle.Thin);
                            break;
                    }
                }
            }
        }

        public void RangeInteriorColor(string range, Color color)
        {
            // The colour is mapped to its nearest palette entry, and the fill key uses that index,
            // so colours that map to the same entry share styles.
            short index = book.GetCustomPalette().FindSimilarColor(color.R, color.G, color.B).Indexed;
            EachCell(range, cell => Restyle(cell, "fill" + index, s =>
            {
                s.FillForegroundColor = index;
                s.FillPattern = FillPattern.SolidForeground;
            }));
        }

        /// <summary>画像ファイルを範囲いっぱいに貼る（どの形式も PNG にして入れる）。</summary>
        public void RangeAddPicture(string range, string fileName)
        {
            CellRangeAddress a = Address(range);
            byte[] png;
            // Any format Image.FromStream can read is re-encoded as PNG before it goes into the
            // book.
            using (MemoryStream source = new MemoryStream(File.ReadAllBytes(fileName)))
            using (Image image = Image.FromStream(source))
            using (MemoryStream target = new MemoryStream())
            {
                image.Save(target, ImageFormat.Png);
                png = target.ToArray();
            }
            int picture = book.AddPicture(png, PictureType.PNG);
            // If the sheet already has a drawing, that drawing is reused, so every picture on the
            // sheet shares it.
            IDrawing drawing = sheet.DrawingPatriarch ?? sheet.CreateDrawingPatriarch();
            // The anchor runs from the top-left of the first cell to the top-left of the cell past
            // the last, so the picture covers the whole range. "B2:C3" spans columns 1 to 3 and
            // rows 1 to 3.
            HSSFClientAnchor anchor = new HSSFClientAnchor(0, 0, 0, 0, a.FirstColumn, a.FirstRow, a.LastColumn + 1, a.LastRow + 1);
            drawing.CreatePicture(anchor, picture);
        }

        // ---- 内部 ----

        /// <summary>A1 形式の番地。列だけ・行だけの指定はシートの端までとする。</summary>
        private static CellRangeAddress Address(string address)
        {
            // "$" is dropped so absolute addresses parse. A single part serves as both ends, and
            // for three or more parts only the first and last are used.
            string[] parts = address.Replace("$", "").Split(':');
            CellRangeAddress first = Part(parts[0]);
            CellRangeAddress last = Part(parts[parts.Length - 1]);
            // "B:D" takes rows 0–65535 from the parts, column 1 from B and column 3 from D, giving
            // the whole sheet height over columns B to D.
            return new CellRangeAddress(first.FirstRow, last.LastRow, first.FirstColumn, last.LastColumn);
        }

        private static CellRangeAddress Part(string text)
        {
            string s = text.Trim().ToUpperInvariant();
            int i = 0;
            int column = 0;
            while (i < s.Length && s[i] >= 'A' && s[i] <= 'Z')
            {
                // Letters are read as base 26 with A = 1, so "AB" gives 1 * 26 + 2 = 28, which is
                // index 27 after the subtraction below.
                column = column * 26 + (s[i] - 'A' + 1);
                i++;
            }
            // Anything after the letters must be a number. Text such as "A1B" makes int.Parse
            // throw.
            int row = i < s.Length ? int.Parse(s.Substring(i)) : 0;
            // An address with neither letters nor digits is refused. Otherwise the missing
            // dimension spans the whole .xls sheet: rows 0–65535 and columns 0–255.
            if (column == 0 && row == 0)
            {
                throw new ArgumentException("Invalid address: " + text);
            }
            // 列だけなら全行、行だけなら全列
            return new CellRangeAddress(row == 0 ? 0 : row - 1, row == 0 ? 65535 : row - 1,
                                        column == 0 ? 0 : column - 1, column == 0 ? 255 : column - 1);
        }

        private IRow GetRow(int r)
        {
            // Rows are fetched or created on demand, so formatting and values can target cells
            // that do not exist yet.
            return sheet.GetRow(r) ?? sheet.CreateRow(r);
        }

        private ICell GetCell(int r, int c)
        {
            IRow row = GetRow(r);
            return row.GetCell(c) ?? row.CreateCell(c);
        }

        private void EachCell(string range, Action<ICell> action)
        {
            CellRangeAddress a = Address(range);
            for (int r = a.FirstRow; r <= a.LastRow; r++)
            {
                for (int c = a.FirstColumn; c <= a.LastColumn; c++)
                {
                    action(GetCell(r, c));
                }
            }
        }

        private static void SetValue(ICell cell, object value)
        {
            // null and DBNull both clear the cell's value and keep its style.
            if (value == null || value is DBNull)
            {
                cell.SetBlank();
            }
            else if (value is string)
            {
                string s = (string)value;
                // A leading apostrophe is dropped, as when typing in Excel, so "'001" is stored as
                // the text "001".
                cell.SetCellValue(s.StartsWith("'") ? s.Substring(1) : s);
            }
            else if (value is DateTime)
            {
                cell.SetCellValue((DateTime)value);
            }
            else if (value is bool)
            {
                cell.SetCellValue((bool)value);
            }
            else
            {
                cell.SetCellValue(Convert.ToDouble(value));
            }
        }

        /// <summary>セルの書式を変えた書式に替える（同じ変更は同じ書式を使い回す）。</summary>
        private void Restyle(ICell cell, string change, Action<ICellStyle> apply)
        {
            // The key starts from the cell's current style index, so the same change made from two
            // different styles gives two clones. A restyled cell can be restyled again from its
            // new index.
            string key = cell.CellStyle.Index + "|" + change;
            ICellStyle style;
            if (!styles.TryGetValue(key, out style))
            {
                style = book.CreateCellStyle();
                // Cloning keeps every existing attribute, so changes such as wrap, border and fill
                // build up on one cell.
                style.CloneStyleFrom(cell.CellStyle);
                apply(style);
                styles[key] = style;
            }
            // Styles are shared between cells, so a change is always made on a clone and never on
            // the cell's current style.
            cell.CellStyle = style;
        }

        private void RestyleFont(ICell cell, string change, Action<IFont> apply)
        {
            IFont old = cell.CellStyle.GetFont(book);
            // The old font's index is part of the key, so the same change on two different fonts
            // yields two fonts. A font is only created when the key is not cached yet.
            Restyle(cell, "font" + old.Index + change, s =>
            {
                // Only name, size, bold, italic and colour carry over from the old font before the
                // change is applied.
                IFont font = book.CreateFont();
                font.FontName = old.FontName;
                font.FontHeightInPoints = old.FontHeightInPoints;
                font.IsBold = old.IsBold;
                font.IsItalic = old.IsItalic;
                font.Color = old.Color;
                apply(font);
                s.SetFont(font);
            });
        }
    }
}
