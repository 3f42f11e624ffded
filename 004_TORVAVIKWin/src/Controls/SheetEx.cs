/*
 * This grid control adds three things: sorting when a header is clicked, with a mark appended to
 * the sorted column's caption; helpers that set column captions, widths, colours and editors; and
 * an export to an .xls workbook through NPOI. Sorting state lives in sortedColumn and sortedOrder,
 * which let a repeat click on the same column flip the order. RemoveMarks strips every mark before
 * a new one is written, so at most one header carries a mark. The export walks every cell, writes
 * a typed value, and looks up a cell style by a key built from everything that goes into it.
 * Styles and fonts are cached, so cells that look the same share one workbook style.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle;
using GrapeCity.Win.ElTabelle.Editors;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace TORVAVIK.Win.Controls
{
    /// <summary>
    /// 一覧・入力シート。Sheet に列設定、エディタ設定、見出しクリックによるソート（マーク付き）、
    /// Excel(.xls) 保存を加えたもの。
    /// </summary>
    public class SheetEx : Sheet
    {
        /// <summary>
        /// ソートマークの種類（デザイナが設定する）。マークはどの種類でも見出しの後ろに付く。
        /// </summary>
        public enum SrotStrings
        {
            Ascending,
            Ascending_Descending,
            CellValue,
            Custom,
            EinzeilenString,
            Mark,
            Sort,
            Unicode
        }

        /// <summary>
        /// -1 means no column is sorted, so the next click on any column starts ascending.
        /// ClearSortString resets it to this value.
        /// </summary>
        private int sortedColumn = -1;
        /// <summary>
        /// This is only read together with sortedColumn. Its value does not matter while
        /// sortedColumn is -1.
        /// </summary>
        private GrapeCity.Win.ElTabelle.SortOrder sortedOrder;

        public SheetEx()
        {
            // Both marks start empty. Until the designer sets them, nothing is appended to
            // captions and RemoveMarks skips its replacements.
            SortAscString = "";
            SortDescString = "";
            // The handler is attached once, here, and it returns at once while AutoSort is false.
            ColumnHeaders.HeaderClick += HeaderClickSort;
        }

        /// <summary>True: 見出しクリックでその列をソートする（同じ列を続けて押すと昇順・降順が替わる）。</summary>
        public bool AutoSort { get; set; }

        /// <summary>昇順ソート中の列見出しに付けるマーク</summary>
        public string SortAscString { get; set; }

        /// <summary>降順ソート中の列見出しに付けるマーク</summary>
        public string SortDescString { get; set; }

        public SrotStrings SrotString { get; set; }

        private void HeaderClickSort(object sender, ClickEventArgs e)
        {
            // A click that reports a negative column index is ignored.
            if (!AutoSort || e.Column < 0)
            {
                return;
            }
            // Descending only when the same column was last sorted ascending; every other case is
            // ascending. Clicking column 2 three times gives ascending, then descending, then
            // ascending again.
            GrapeCity.Win.ElTabelle.SortOrder order = e.Column == sortedColumn && sortedOrder == GrapeCity.Win.ElTabelle.SortOrder.Ascending
                ? GrapeCity.Win.ElTabelle.SortOrder.Descending : GrapeCity.Win.ElTabelle.SortOrder.Ascending;
            Sort(new[] { new SortItem(e.Column, false, order) });
            // Marks are cleared on every header first, so the column sorted before loses its mark.
            RemoveMarks();
            // The caption is rebuilt from Caption rather than the current Value, so marks never
            // stack up on repeated clicks.
            ColumnHeaders[e.Column].Value = ColumnHeaders[e.Column].Caption
                + (order == GrapeCity.Win.ElTabelle.SortOrder.Ascending ? SortAscString : SortDescString);
            sortedColumn = e.Column;
            sortedOrder = order;
        }

        /// <summary>見出しのソートマークを外す（行の並びはそのまま）。</summary>
        public void ClearSortString()
        {
            RemoveMarks();
            // Rows keep their current order; only the mark and the remembered column are reset.
            sortedColumn = -1;
        }

        private void RemoveMarks()
        {
            for (int i = 0; i < MaxColumns; i++)
            {
                // Headers whose value is not a string are left untouched.
                string caption = ColumnHeaders[i].Value as string;
                if (caption == null)
                {
                    continue;
                }
                // string.Replace throws on an empty old value, so an unset mark must be skipped.
                if (SortAscString.Length > 0)
                {
                    caption = caption.Replace(SortAscString, "");
                }
                if (SortDescString.Length > 0)
                {
                    caption = caption.Replace(SortDescString, "");
                }
                // Trim removes any space left between caption and mark, along with any leading or
                // trailing spaces of the caption itself.
                ColumnHeaders[i].Value = caption.Trim();
            }
        }

        /// <summary>列の見出しと幅（ピクセル）</summary>
        public void SetColumn(int column, string caption, int width)
        {
            // The overloads chain: each wider overload calls the narrower one and then sets its
            // extra column properties.
            ColumnHeaders[column].Value = caption;
            Columns[column].Width = width;
        }

        /// <summary>列の見出し、幅、背景色（Empty: 既定）、非表示</summary>
        public void SetColumn(int column, string caption, int width, Color backColor, bool hidden)
        {
            SetColumn(column, caption, width);
            Columns[column].BackColor = backColor;
            Columns[column].Hidden = hidden;
        }

        /// <summary>列の見出し、幅、背景色、無効時の背景色、非表示</summary>
        public void SetColumn(int column, string caption, int width, Color backColor, Color disabledBackColor, bool hidden)
        {
            SetColumn(column, caption, width, backColor, hidden);
            Columns[column].DisabledBackColor = disabledBackColor;
        }

        /// <summary>
        /// 文字エディタ。maxLength 0 は無制限。narrowOnly: 半角文字のみ、multiline: 複数行、wordWrap: 列幅で折り返す。
        /// </summary>
        public void SetTextEditor(int column, int maxLength, ImeMode imeMode, bool narrowOnly = false, bool multiline = false, bool wordWrap = false)
        {
            // A new editor replaces whatever editor the column had. Any earlier settings are lost.
            Columns[column].Editor = new TextEditor
            {
                MaxLength = maxLength,
                ImeMode = imeMode,
                NarrowOnly = narrowOnly,
                Multiline = multiline,
                WordWrap = wordWrap
            };
        }

        /// <summary>日付エディタ（yyyy/MM/dd）。ドロップダウンは出さないので visibility は使わない。</summary>
        public void SetDateEditor(int column, Visibility visibility = default(Visibility))
        {
            Columns[column].Editor = new DateEditor();
        }

        /// <summary>日時エディタ（yyyy/MM/dd HH:mm:ss）</summary>
        public void SetTimeDateEditor(int column, Visibility visibility = default(Visibility))
        {
            // This format string is what WriteValue later turns into the Excel number format for
            // these cells.
            Columns[column].Editor = new DateEditor { Format = "yyyy/MM/dd HH:mm:ss" };
        }

        /// <summary>画像エディタ（画像なし）を列に設定する。</summary>
        public void SetImageEditor(int column)
        {
            Columns[column].Editor = new ImageEditor();
        }

        /// <summary>
        /// セルに画像エディタを設定し、fileName の画像を表示する（ファイルがない・読めないときは画像なし）。
        /// セルの Text はそのまま。
        /// </summary>
        public void SetImageEditor(int column, int row, ImageDisplayMode displayMode, bool maintainScale, string fileName)
        {
            // The file is read at once. A missing or unreadable file gives an editor with no
            // image.
            this[column, row].Editor = new ImageEditor
            {
                Image = LoadImage(fileName),
                DisplayMode = displayMode,
                MaintainScale = maintainScale
            };
        }

        private static Image LoadImage(string fileName)
        {
            // An empty name and a file that is not there both mean no image, without reading
            // anything.
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName))
            {
                return null;
            }
            try
            {
                // ファイルを開いたままにしないよう、読み込んだ画像を複製する
                using (MemoryStream stream = new MemoryStream(File.ReadAllBytes(fileName)))
                using (Image image = Image.FromStream(stream))
                {
                    // An image from Image.FromStream needs its stream for its whole life. Copying
                    // into a new Bitmap lets both using blocks dispose the stream and source here.
                    return new Bitmap(image);
                }
            }
            catch (ArgumentException)
            {
                // Image.FromStream throws ArgumentException for data it cannot read as an image.
                // Errors while reading the file itself are not caught here.
                return null;
            }
        }

        /// <summary>表示のみ（入力不可）の列にする。</summary>
        public void SetLabelEditor(int column)
        {
            Columns[column].Editor = new LabelEditor();
        }

        /// <summary>
        /// 一覧から選ぶコンボの列にする。kindCd（項目の出所）、allowText、imeMode は使わない（一覧から選ぶだけ）。
        /// </summary>
        public void SetSuperiorComboEditor(int column, List<ComboItem> items, string kindCd, bool allowText, ImeMode imeMode)
        {
            SuperiorComboEditor editor = new SuperiorComboEditor();
            // The given items are used as they are; the editor's list is filled from them in
            // order.
            editor.Items.AddRange(items);
            Columns[column].Editor = editor;
        }

        /// <summary>コンボのセルで値が value（文字列で一致）の項目を選ぶ。該当がなければ未選択。</summary>
        public void SetSupComboValue(int column, int row, string value)
        {
            this[column, row].Value = value;
        }

        /// <summary>コンボのセルで選ばれている項目の値（未選択は Nothing）</summary>
        public object GetSupComboValue(int column, int row)
        {
            return this[column, row].Value;
        }

        /// <summary>
        /// シートを Excel ブック(.xls) に保存する。シート名は Name、セルの値（日付は日付、数値は数値、
        /// チェックは真偽、ほかは表示文字列）、背景色・文字色・フォント・中央寄せ、罫線、列幅・非表示、行の高さ。
        /// </summary>
        public void SaveXlsFile(string fileName)
        {
            HSSFWorkbook book = new HSSFWorkbook();
            // CreateSafeSheetName turns the control's Name into a name Excel accepts. An empty
            // Name falls back to "Sheet1".
            ISheet sheet = book.CreateSheet(WorkbookUtil.CreateSafeSheetName(string.IsNullOrEmpty(Name) ? "Sheet1" : Name));
            // Keyed by the look of a cell, so every cell that looks the same shares one workbook
            // style instead of adding a style per cell.
            Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();
            Dictionary<string, IFont> fonts = new Dictionary<string, IFont>();
            // The .xls format uses indexed colours, so every RGB colour is mapped to its nearest
            // palette entry through this palette.
            HSSFPalette palette = book.GetCustomPalette();

            for (int c = 0; c < MaxColumns; c++)
            {
                // Excel widths are in 1/256 of a character, taken here as 7 px. So 70 px gives 70
                // * 256 / 7 = 2560, which is 10 characters. The value is capped at 255 characters.
                sheet.SetColumnWidth(c, Math.Min(255 * 256, Columns[c].Width * 256 / 7));
                sheet.SetColumnHidden(c, Columns[c].Hidden);
            }
            for (int r = 0; r < MaxRows; r++)
            {
                IRow row = sheet.CreateRow(r);
                // Pixels become points at 0.75 each, the 96 dpi ratio, so a 20 px row is 15 pt.
                row.HeightInPoints = Rows[r].Height * 0.75f;
                // A row without its own font uses the sheet's Font.
                Font font = Rows[r].Font ?? Font;
                for (int c = 0; c < MaxColumns; c++)
                {
                    Cell cell = this[c, r];
                    ICell xls = row.CreateCell(c);
                    // Only date cells return a format. Every other cell gets null here, and its
                    // style has no data format.
                    string format = WriteValue(xls, cell);

                    Color back = cell.BackColor;
                    // White and the system window colour count as no fill, so plain cells keep
                    // Excel's default background.
                    bool fill = back.ToArgb() != Color.White.ToArgb() && back.ToArgb() != SystemColors.Window.ToArgb();
                    BorderLine line = cell.Border;
                    // The key holds every input to the style. The fill colour enters only when
                    // fill is true, so white cells and window-coloured cells share one key.
                    string key = string.Join("|", format, fill ? back.ToArgb().ToString() : "", cell.ForeColor.ToArgb(), font.Name, font.SizeInPoints,
                                             font.Bold, Rows[r].AlignHorizontal, line == null ? "" : line.Color.ToArgb() + "/" + line.Style);
                    ICellStyle style;
                    if (!styles.TryGetValue(key, out style))
                    {
                        style = book.CreateCellStyle();
                        // Fonts are cached separately by GetFont, so styles that differ only in
                        // fill or border share a font.
                        style.SetFont(GetFont(book, fonts, palette, font, cell.ForeColor));
                        if (format != null)
                        {
                            // GetFormat registers the format string in the workbook if it is new
                            // and returns its index.
                            style.DataFormat = book.CreateDataFormat().GetFormat(format);
                        }
                        if (fill)
                        {
                            style.FillForegroundColor = ColorIndex(palette, back);
                            style.FillPattern = FillPattern.SolidForeground;
                        }
                        // Only centring is carried over; any other alignment leaves Excel's
                        // default.
                        if (Rows[r].AlignHorizontal == AlignHorizontal.Center)
                        {
                            style.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Center;
                        }
                        if (line != null && line.Style != BorderLineStyle.None)
                        {
                            // Hair stays hair. Every other line style that is not None is written
                            // as a thin line on all four sides.
                            NPOI.SS.UserModel.BorderStyle b = line.Style == BorderLineStyle.Hair ? NPOI.SS.UserModel.BorderStyle.Hair : NPOI.SS.UserModel.BorderStyle.Thin;
                            short color = ColorIndex(palette, line.Color);
                            style.BorderTop = style.BorderBottom = style.BorderLeft = style.BorderRight = b;
                            style.TopBorderColor = style.BottomBorderColor = style.LeftBorderColor = style.RightBorderColor = color;
                        }
                        styles[key] = style;
                    }
                    xls.CellStyle = style;
                }
            }
            // FileMode.Create overwrites an existing file of the same name.
            using (FileStream stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
            {
                book.Write(stream);
            }
        }

        /// <summary>セルの値を書き、日付なら Excel の書式を返す。</summary>
        private static string WriteValue(ICell xls, Cell cell)
        {
            // The checks run in this order: checkbox, date, number, then display text. The first
            // match decides how the cell is written.
            object value = cell.Value;
            GridEditor editor = cell.Editor;
            if (editor is CheckBoxEditor)
            {
                // A checkbox cell whose value is not a bool is written as FALSE.
                xls.SetCellValue(value is bool && (bool)value);
                return null;
            }
            if (editor is DateEditor && value is DateTime)
            {
                xls.SetCellValue((DateTime)value);
                // "yyyy/MM/dd HH:mm:ss" becomes "yyyy/mm/dd hh:mm:ss". Excel reads mm after hh as
                // minutes and elsewhere as months, and hh without AM/PM as 24-hour time.
                return ((DateEditor)editor).Format.Replace("MM", "mm").Replace("HH", "hh");
            }
            // A combo cell holding a number falls through to its display text, so the sheet shows
            // the item's text rather than its stored value.
            if (!(editor is SuperiorComboEditor) && (value is int || value is long || value is short || value is decimal || value is double || value is float))
            {
                xls.SetCellValue(Convert.ToDouble(value));
                return null;
            }
            // An empty display text leaves the cell blank rather than writing an empty string.
            if (cell.Text.Length > 0)
            {
                xls.SetCellValue(cell.Text);
            }
            return null;
        }

        private static IFont GetFont(HSSFWorkbook book, Dictionary<string, IFont> fonts, HSSFPalette palette, Font font, Color color)
        {
            // The colour is part of the key because an HSSF font carries its own colour.
            string key = font.Name + "|" + font.SizeInPoints + "|" + font.Bold + "|" + color.ToArgb();
            IFont f;
            if (!fonts.TryGetValue(key, out f))
            {
                f = book.CreateFont();
                // OriginalFontName is the name the Font was requested with. Name, used when it is
                // null, is the family actually used.
                f.FontName = font.OriginalFontName ?? font.Name;
                f.FontHeightInPoints = font.SizeInPoints;
                f.IsBold = font.Bold;
                f.Color = ColorIndex(palette, color);
                fonts[key] = f;
            }
            return f;
        }

        private static short ColorIndex(HSSFPalette palette, Color color)
        {
            HSSFColor similar = palette.FindSimilarColor(color.R, color.G, color.B);
            // With no similar palette colour, Excel's automatic colour is used.
            return similar == null ? HSSFColor.Automatic.Index : similar.Indexed;
        }
    }
}
