/*
 * Tests the grid's Excel export, its header-click sorting and the Excel writer, by saving real
 * .xls files under the temp folder and reading them back with NPOI's HSSF reader. Each file is
 * loaded into memory and deleted before the assertions run, so a failed assertion leaves nothing
 * behind. The sort test reaches the grid's protected header-click handler by reflection, since it
 * has no public way to click.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle;
using GrapeCity.Win.ElTabelle.Editors;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using TORVAVIK.Win.Controls;
using TORVAVIK.Win.Utility;
using Xunit;

namespace TORVAVIK.Win.Tests
{
    public class SheetTests
    {
        private static string TempXls()
        {
            // A GUID in the name keeps concurrent runs from writing to the same file.
            return Path.Combine(Path.GetTempPath(), "sheettest_" + Guid.NewGuid().ToString("N") + ".xls");
        }

        private static HSSFWorkbook Read(string path)
        {
            // The workbook is built from the whole stream inside the constructor, so the stream
            // can close on return.
            using (FileStream s = File.OpenRead(path))
            {
                return new HSSFWorkbook(s);
            }
        }

        // The Excel export (modBaseFunction.G_fncElTabelleSaveXlsFile): copy the screen sheet, put the
        // captions in an inserted row 0, drop hidden columns, draw borders, save; the workbook reads back so.
        [Fact]
        public void SaveXlsFile_WritesCopiedSheetWithHeaderRowAndBorders()
        {
            string path = TempXls();
            using (SheetEx screen = new SheetEx())
            using (SheetEx copy = new SheetEx())
            {
                screen.MaxColumns = 4;
                screen.MaxRows = 2;
                screen.SetColumn(0, "番号", 80);
                screen.SetColumn(1, "区分", 70);
                // This column is marked hidden. It is the only one the export removes, so the
                // saved sheet keeps three columns.
                screen.SetColumn(2, "CODE", 0, Color.Empty, true);
                screen.SetColumn(3, "開始日", 90);
                // Item 消耗品 has value 0 and 備品 has value 1. Selecting "1" below makes the saved
                // cell hold the text 備品, not the value.
                screen.SetSuperiorComboEditor(1, new List<ComboItem> { new ComboItem(0, null, "消耗品", "", 0), new ComboItem(0, null, "備品", "", 1) }, "K", false, ImeMode.Disable);
                screen.SetDateEditor(3);
                screen[0, 0].Text = "0000001";
                screen.SetSupComboValue(1, 0, "1");
                screen[2, 0].Text = "hidden";
                // The date is set as a string, but the assertions expect it to come back as a real
                // date cell.
                screen[3, 0].Value = "2024/04/01";
                screen[0, 1].Text = "0000002";

                copy.MaxRows = screen.MaxRows;
                copy.MaxColumns = screen.MaxColumns;
                copy.Copy(screen, new GrapeCity.Win.ElTabelle.Range("*:*"), new Position("A1"), (DataTransferMode)3);
                // The inserted header row pushes the two data rows down to rows 1 and 2, giving 3
                // rows in all.
                copy.InsertRow(0, false);
                // A text editor on the header row keeps the captions plain text instead of going
                // through the combo and date editors.
                copy.Rows[0].Editor = new TextEditor();
                copy.Rows[0].AlignHorizontal = (AlignHorizontal)2;
                for (int c = 0; c < screen.ColumnHeaders.MaxColumns; c++)
                {
                    copy[c, 0].Text = screen.ColumnHeaders[c, 0].Caption;
                    copy[c, 0].BackColor = Color.Navy;
                }
                // Columns are walked from the right, so removing one does not shift the indexes
                // still to be visited.
                for (int c = copy.MaxColumns - 1; c >= 0; c--)
                {
                    if (copy.Columns[c].Hidden)
                    {
                        copy.RemoveColumn(c, 1, false);
                    }
                }
                // MaxColumns is read after the removal, so the border spans 3 columns by 3 rows;
                // the assertions check its bottom-right cell.
                copy.SetBorder(new GrapeCity.Win.ElTabelle.Range(0, 0, copy.MaxColumns - 1, copy.MaxRows - 1), new BorderLine(Color.Black, (BorderLineStyle)7), Borders.All);
                copy.Name = "備品一覧";
                copy.SaveXlsFile(path);
            }

            ISheet sheet = Read(path).GetSheetAt(0);
            File.Delete(path);
            Assert.Equal("備品一覧", sheet.SheetName);
            Assert.Equal(new[] { "番号", "区分", "開始日" }, new[] { sheet.GetRow(0).GetCell(0).StringCellValue, sheet.GetRow(0).GetCell(1).StringCellValue, sheet.GetRow(0).GetCell(2).StringCellValue });
            Assert.Equal(NPOI.SS.UserModel.HorizontalAlignment.Center, sheet.GetRow(0).GetCell(0).CellStyle.Alignment);
            Assert.Equal(FillPattern.SolidForeground, sheet.GetRow(0).GetCell(0).CellStyle.FillPattern);
            Assert.Equal("0000001", sheet.GetRow(1).GetCell(0).StringCellValue);
            Assert.Equal("備品", sheet.GetRow(1).GetCell(1).StringCellValue);
            Assert.Equal(new DateTime(2024, 4, 1), sheet.GetRow(1).GetCell(2).DateCellValue);
            Assert.Equal("0000002", sheet.GetRow(2).GetCell(0).StringCellValue);
            Assert.Equal(3, sheet.LastRowNum + 1);
            Assert.NotEqual(NPOI.SS.UserModel.BorderStyle.None, sheet.GetRow(2).GetCell(2).CellStyle.BorderBottom);
        }

        // AutoSort: a header click sorts by that column, a second click reverses it, and the header
        // shows the mark; ClearSortString removes the mark and keeps the order.
        [Fact]
        public void AutoSort_HeaderClickSortsAndMarks_ClearSortStringKeepsOrder()
        {
            using (SheetEx sheet = new SheetEx())
            {
                sheet.AutoSort = true;
                sheet.SortAscString = "▲";
                sheet.SortDescString = "▼";
                sheet.MaxColumns = 2;
                sheet.MaxRows = 3;
                sheet.SetColumn(1, "名称", 100);
                // Column 0 keeps each row's original index, so the sorted result shows that whole
                // rows moved: ascending a, b, c comes from rows 2, 0, 1.
                string[] names = { "b", "c", "a" };
                for (int r = 0; r < 3; r++)
                {
                    sheet[0, r].Text = r.ToString();
                    sheet[1, r].Text = names[r];
                }

                ClickHeader(sheet, 1);
                Assert.Equal("abc", sheet[1, 0].Text + sheet[1, 1].Text + sheet[1, 2].Text);
                Assert.Equal("201", sheet[0, 0].Text + sheet[0, 1].Text + sheet[0, 2].Text);
                // The caption gains the ascending mark; a second click gives the descending mark.
                Assert.Equal("名称▲", sheet.ColumnHeaders[1, 0].Value);

                ClickHeader(sheet, 1);
                Assert.Equal("cba", sheet[1, 0].Text + sheet[1, 1].Text + sheet[1, 2].Text);
                Assert.Equal("名称▼", sheet.ColumnHeaders[1, 0].Value);

                sheet.ClearSortString();
                Assert.Equal("名称", sheet.ColumnHeaders[1, 0].Value);
                // Clearing the marks leaves the last sorted order as it is.
                Assert.Equal("cba", sheet[1, 0].Text + sheet[1, 1].Text + sheet[1, 2].Text);
            }
        }

        private static void ClickHeader(Sheet sheet, int column)
        {
            // The sheet's first child is taken to be its DataGridView.
            DataGridView grid = (DataGridView)sheet.Controls[0];
            MethodInfo click = typeof(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.Instance | BindingFlags.NonPublic);
            // Column index with row -1 stands for a left click on that column's header.
            click.Invoke(grid, new object[] { new DataGridViewCellMouseEventArgs(column, -1, 5, 5, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)) });
        }

        // The ledger and item-sheet workbooks (frmRPT161, frmSRC161): A1 addresses, merges, edge and
        // inside borders, page breaks, column widths, header/footer and print titles read back so.
        [Fact]
        public void Excel_RangesMergesBordersAndPageBreaksReadBack()
        {
            // The writer takes the folder and file name apart and saves as 台帳.xls, so each run
            // gets its own folder.
            string folder = Path.Combine(Path.GetTempPath(), "exceltest_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            using (Excel xls = new Excel())
            {
                xls.FilePath = folder;
                xls.FileName = "台帳";
                // These are Excel header and footer codes: &"font,style" and &16 set the font and
                // size, and &P/&N print page number over page count.
                xls.CenterHeader = "&\"ＭＳ ゴシック,標準\"&16台帳";
                xls.CenterFooter = "&P/&N";
                xls.PrintTitleRows = "$1:$1";
                xls.Open();
                // Row and column are 1-based here: (1, 2) is B1, read back as row 0, cell 1.
                xls.CellsValue(1, 2, "見出し");
                // The leading apostrophe keeps 0001 as text, and it does not appear in the saved
                // value.
                xls.RangeValue("A2", "'0001");
                // A range value fills every cell, so A3 and B3 both hold 5.
                xls.RangeValue("A3:B3", 5);
                xls.RangeMergeCells("C2:D3", true);
                // NPOI column widths are in 1/256 of a character, so a width of 10 is checked
                // within 10 to 11.
                xls.ColumnsColumnWidth("B:B", 10);
                xls.RangeBorders("A1:C3", Excel.XlBordersIndex.xlEdgeTop, Excel.XlLineStyle.xlContinuous);
                // The inside lines are expected as the bottom border of the upper cell: A2 has a
                // bottom but no top, and A3, at the range's bottom edge, has none.
                xls.RangeBorders("A1:C3", Excel.XlBordersIndex.xlInsideHorizontal, Excel.XlLineStyle.xlContinuous);
                // A break above A3, zero-based row 2, reads back as a row break at 1, the row just
                // above it.
                xls.HPageBreaksAdd("A3");
                xls.SaveClose(true);
            }

            string path = Path.Combine(folder, "台帳.xls");
            ISheet sheet = Read(path).GetSheetAt(0);
            Directory.Delete(folder, true);
            Assert.Equal("見出し", sheet.GetRow(0).GetCell(1).StringCellValue);
            Assert.Equal("0001", sheet.GetRow(1).GetCell(0).StringCellValue);
            Assert.Equal(5.0, sheet.GetRow(2).GetCell(1).NumericCellValue);
            Assert.Equal("C2:D3", sheet.GetMergedRegion(0).FormatAsString());
            Assert.InRange(sheet.GetColumnWidth(1) / 256.0, 10.0, 11.0);
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.Thin, sheet.GetRow(0).GetCell(2).CellStyle.BorderTop);
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.None, sheet.GetRow(1).GetCell(0).CellStyle.BorderTop);
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.Thin, sheet.GetRow(1).GetCell(0).CellStyle.BorderBottom);
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.None, sheet.GetRow(2).GetCell(0).CellStyle.BorderBottom);
            Assert.Equal(new[] { 1 }, sheet.RowBreaks);
            Assert.Equal("&P/&N", sheet.Footer.Center);
            // The dollar signs are stripped so the check does not depend on how the address is
            // formatted.
            Assert.Equal("1:1", sheet.RepeatingRows.FormatAsString().Replace("$", ""));
        }
    }
}
