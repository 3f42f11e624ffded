// Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle): the DataGridView inside a Sheet. It
// holds no values: every cell is drawn from the sheet's cells (CellFormatting/CellPainting), and
// what the user types, picks or toggles is handed back to the sheet.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>
    /// Renders and edits a Sheet's cells through a DataGridView that owns no data of its own. Every
    /// cell lookup goes through CellAt, which returns null for header and out-of-range indexes
    /// (checked against the sheet's rows and columns lists), so those are skipped. Formatting reads
    /// each Cell's text, colours, font, alignment and wrapping, and painting draws its check mark,
    /// image and border, then marks the event handled. User input (typed text, clipboard blocks,
    /// combo menu picks, check toggles and Delete) goes to sheet.UserSet, gated by sheet.Editable
    /// and the editor's Typed flag; current-cell changes go to sheet.MoveActive unless sheet.Quiet
    /// is set. The sheet's KeyDown handlers run first and can stop the grid's own key handling by
    /// setting Handled. Keys found in the sheet's ShortCuts map are always swallowed, and
    /// NextCellWithWrap is the only action that does anything.
    /// </summary>
    internal class SheetGrid : DataGridView
    {
        private readonly Sheet sheet;

        internal SheetGrid(Sheet sheet)
        {
            this.sheet = sheet;
            Dock = DockStyle.Fill;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToOrderColumns = false;
            ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable;
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
            RowHeadersWidth = 40;
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            BackgroundColor = SystemColors.Window;
            GridColor = Color.FromArgb(208, 208, 208);
        }

        private Cell CellAt(int column, int row)
        {
            if (row < 0 || column < 0 || row >= sheet.rows.Count || column >= sheet.columns.Count)
            {
                return null;
            }
            return sheet[column, row];
        }

        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            base.OnCellFormatting(e);
            Cell cell = CellAt(e.ColumnIndex, e.RowIndex);
            if (cell == null)
            {
                return;
            }
            GridEditor editor = cell.Editor;
            e.Value = editor is CheckBoxEditor || (editor is ImageEditor && ((ImageEditor)editor).Image != null) ? "" : cell.Text;
            e.FormattingApplied = true;
            DataGridViewCellStyle style = e.CellStyle;
            if (cell.Enabled)
            {
                style.BackColor = cell.BackColor;
                style.ForeColor = cell.ForeColor;
            }
            else
            {
                style.BackColor = cell.DisabledBackColor.IsEmpty ? Color.FromArgb(224, 224, 224) : cell.DisabledBackColor;
                style.ForeColor = cell.DisabledForeColor.IsEmpty ? SystemColors.GrayText : cell.DisabledForeColor;
            }
            DateEditor date = editor as DateEditor;
            if (date != null && !date.LiteralColor.IsEmpty)
            {
                style.ForeColor = date.LiteralColor;
            }
            if (cell.row.Font != null)
            {
                style.Font = cell.row.Font;
            }
            switch (cell.row.AlignHorizontal)
            {
                case AlignHorizontal.Center:
                    style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                    break;
                case AlignHorizontal.Right:
                    style.Alignment = DataGridViewContentAlignment.MiddleRight;
                    break;
                default:
                    style.Alignment = editor is NumberEditor ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft;
                    break;
            }
            style.WrapMode = sheet.Wraps(cell) ? DataGridViewTriState.True : DataGridViewTriState.False;
        }

        protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            base.OnCellPainting(e);
            if (e.RowIndex >= 0 && e.ColumnIndex < 0)
            {
                // row headers show the 1-based row number
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground);
                TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(CultureInfo.InvariantCulture), RowHeadersDefaultCellStyle.Font ?? Font,
                                      e.CellBounds, SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                e.Handled = true;
                return;
            }
            Cell cell = CellAt(e.ColumnIndex, e.RowIndex);
            if (cell == null)
            {
                return;
            }
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
            Rectangle b = e.CellBounds;
            GridEditor editor = cell.Editor;
            if (editor is CheckBoxEditor)
            {
                int size = Math.Min(13, b.Height - 4);
                Rectangle box = new Rectangle(b.X + (b.Width - size) / 2, b.Y + (b.Height - size) / 2, size, size);
                ControlPaint.DrawCheckBox(e.Graphics, box, CheckBoxEditor.ToBool(cell.Value) ? ButtonState.Checked | ButtonState.Flat : ButtonState.Flat);
            }
            ImageEditor image = editor as ImageEditor;
            if (image != null && image.Image != null)
            {
                DrawImage(e.Graphics, image, Rectangle.Inflate(b, -2, -2));
            }
            BorderLine line = cell.Border;
            if (line != null && line.Style != BorderLineStyle.None)
            {
                using (Pen pen = new Pen(line.Color))
                {
                    if (line.Style == BorderLineStyle.Hair)
                    {
                        pen.DashStyle = DashStyle.Dot;
                    }
                    e.Graphics.DrawLine(pen, b.Left, b.Bottom - 1, b.Right - 1, b.Bottom - 1);
                    e.Graphics.DrawLine(pen, b.Right - 1, b.Top, b.Right - 1, b.Bottom - 1);
                }
            }
            e.Handled = true;
        }

        private static void DrawImage(Graphics g, ImageEditor editor, Rectangle area)
        {
            if (area.Width <= 0 || area.Height <= 0)
            {
                return;
            }
            Image img = editor.Image;
            Rectangle target = new Rectangle(area.Location, img.Size);
            if (editor.DisplayMode == ImageDisplayMode.Fit)
            {
                target = area;
                if (editor.MaintainScale)
                {
                    double scale = Math.Min((double)area.Width / img.Width, (double)area.Height / img.Height);
                    Size s = new Size(Math.Max(1, (int)(img.Width * scale)), Math.Max(1, (int)(img.Height * scale)));
                    target = new Rectangle(area.X + (area.Width - s.Width) / 2, area.Y + (area.Height - s.Height) / 2, s.Width, s.Height);
                }
            }
            GraphicsState state = g.Save();
            g.SetClip(area);
            g.DrawImage(img, target);
            g.Restore(state);
        }

        protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            base.OnCellBeginEdit(e);
            // A key held with Ctrl or Alt is a shortcut (the form's Ctrl+F), not typing.
            if ((ModifierKeys & (Keys.Control | Keys.Alt)) != 0)
            {
                e.Cancel = true;
                return;
            }
            Cell cell = CellAt(e.ColumnIndex, e.RowIndex);
            if (cell == null || !sheet.Editable(cell) || !cell.Editor.Typed)
            {
                e.Cancel = true;
            }
            if (cell != null && sheet.Editable(cell) && cell.Editor is SuperiorComboEditor)
            {
                ShowComboList(cell, e.ColumnIndex, e.RowIndex);
            }
        }

        /// <summary>The combo cell's list, dropped below the cell; a click picks the item.</summary>
        private void ShowComboList(Cell cell, int column, int row)
        {
            SuperiorComboEditor combo = (SuperiorComboEditor)cell.Editor;
            ContextMenuStrip menu = new ContextMenuStrip();
            foreach (ComboItem item in combo.Items)
            {
                ComboItem picked = item;
                ToolStripMenuItem mi = new ToolStripMenuItem(item.Text.Length == 0 ? " " : item.Text);
                mi.Checked = Equals(combo.FindByValue(cell.Value), item);
                mi.Click += (s, a) => sheet.UserSet(cell, picked.Value, false);
                menu.Items.Add(mi);
            }
            menu.Closed += (s, a) => BeginInvoke((MethodInvoker)menu.Dispose);
            Rectangle r = GetCellDisplayRectangle(column, row, false);
            menu.Show(this, new Point(r.Left, r.Bottom));
        }

        protected override void OnEditingControlShowing(DataGridViewEditingControlShowingEventArgs e)
        {
            base.OnEditingControlShowing(e);
            TextBox box = e.Control as TextBox;
            Cell cell = CellAt(CurrentCellAddress.X, CurrentCellAddress.Y);
            if (box == null || cell == null)
            {
                return;
            }
            TextEditor text = cell.Editor as TextEditor;
            box.MaxLength = text != null && text.MaxLength > 0 ? text.MaxLength : 32767;
            box.ImeMode = text != null ? text.ImeMode : ImeMode.NoControl;
            box.Multiline = sheet.Wraps(cell);
            box.KeyPress -= NarrowOnlyKeyPress;
            box.KeyPress += NarrowOnlyKeyPress;
            if (sheet.HighlightEditText)
            {
                box.SelectAll();
            }
        }

        private void NarrowOnlyKeyPress(object sender, KeyPressEventArgs e)
        {
            Cell cell = CellAt(CurrentCellAddress.X, CurrentCellAddress.Y);
            TextEditor text = cell == null ? null : cell.Editor as TextEditor;
            if (text != null && text.NarrowOnly && e.KeyChar >= ' ' && e.KeyChar > '~')
            {
                e.Handled = true;
            }
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            Cell cell = CellAt(e.ColumnIndex, e.RowIndex);
            if (cell != null)
            {
                object typed = this[e.ColumnIndex, e.RowIndex].Value;
                sheet.UserSet(cell, typed == null ? "" : Convert.ToString(typed, CultureInfo.CurrentCulture), true);
            }
        }

        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
        {
            e.ThrowException = false;
        }

        protected override void OnCurrentCellChanged(EventArgs e)
        {
            base.OnCurrentCellChanged(e);
            if (sheet.Quiet)
            {
                return;
            }
            Point p = CurrentCellAddress;
            if (p.X >= 0 && p.Y >= 0)
            {
                sheet.MoveActive(p.X, p.Y);
            }
        }

        protected override void OnCellDoubleClick(DataGridViewCellEventArgs e)
        {
            base.OnCellDoubleClick(e);
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0)
            {
                sheet.OnCellDoubleClick(new ClickEventArgs(e.ColumnIndex, e.RowIndex));
            }
        }

        protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnCellMouseClick(e);
            Cell cell = CellAt(e.ColumnIndex, e.RowIndex);
            if (e.Button == MouseButtons.Left && cell != null && cell.Editor is CheckBoxEditor && sheet.Editable(cell))
            {
                sheet.UserSet(cell, !CheckBoxEditor.ToBool(cell.Value), false);
            }
        }

        protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnColumnHeaderMouseClick(e);
            if (e.Button == MouseButtons.Left && e.ColumnIndex >= 0)
            {
                sheet.ColumnHeaders.OnHeaderClick(new ClickEventArgs(e.ColumnIndex, -1));
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left && e.Clicks == 2)
            {
                HitTestInfo hit = HitTest(e.X, e.Y);
                if (hit.Type == DataGridViewHitTestType.RowHeader || hit.Type == DataGridViewHitTestType.TopLeftHeader)
                {
                    sheet.RowHeaders.OnHeaderDoubleClick(new ClickEventArgs(-1, hit.RowIndex));
                }
            }
            sheet.RaiseMouseDown(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            sheet.RaiseKeyDown(e);
            if (e.Handled)
            {
                return;
            }
            Cell cell = CellAt(CurrentCellAddress.X, CurrentCellAddress.Y);
            if (e.KeyCode == Keys.Delete && e.Modifiers == Keys.None)
            {
                foreach (DataGridViewCell c in SelectedCells)
                {
                    Cell target = CellAt(c.ColumnIndex, c.RowIndex);
                    if (target != null && sheet.Editable(target) && (target.Editor.Typed || target.Editor is SuperiorComboEditor))
                    {
                        sheet.UserSet(target, null, false);
                    }
                }
                e.Handled = true;
                return;
            }
            if (e.KeyCode == Keys.Space && e.Modifiers == Keys.None && cell != null && cell.Editor is CheckBoxEditor && sheet.Editable(cell))
            {
                sheet.UserSet(cell, !CheckBoxEditor.ToBool(cell.Value), false);
                e.Handled = true;
                return;
            }
            if ((e.KeyCode == Keys.F4 || (e.KeyCode == Keys.Down && e.Alt)) && cell != null && cell.Editor is SuperiorComboEditor && sheet.Editable(cell))
            {
                ShowComboList(cell, CurrentCellAddress.X, CurrentCellAddress.Y);
                e.Handled = true;
                return;
            }
            if (e.KeyCode == Keys.V && e.Control && sheet.AllowClipboard && cell != null)
            {
                Paste(CurrentCellAddress.X, CurrentCellAddress.Y);
                e.Handled = true;
                return;
            }
            base.OnKeyDown(e);
        }

        /// <summary>Pastes tab- and line-separated text from the clipboard, the active cell at its top left.</summary>
        private void Paste(int column, int row)
        {
            string text = Clipboard.GetText();
            if (string.IsNullOrEmpty(text))
            {
                return;
            }
            string[] lines = text.TrimEnd('\r', '\n').Replace("\r\n", "\n").Split('\n');
            for (int i = 0; i < lines.Length && row + i < sheet.rows.Count; i++)
            {
                string[] values = lines[i].Split('\t');
                for (int j = 0; j < values.Length && column + j < sheet.columns.Count; j++)
                {
                    Cell target = sheet[column + j, row + i];
                    if (sheet.Editable(target) && target.Editor.Typed)
                    {
                        sheet.UserSet(target, values[j], true);
                    }
                }
            }
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            int[] actions;
            if (sheet.ShortCuts.map.TryGetValue(keyData, out actions))
            {
                foreach (int action in actions)
                {
                    if (action == ShortCutCollection.NextCellWithWrap)
                    {
                        MoveNextWithWrap();
                    }
                }
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>Commits any typing, then moves right to the next shown column, or to the first one of the next row.</summary>
        private void MoveNextWithWrap()
        {
            if (IsCurrentCellInEditMode && !EndEdit())
            {
                return;
            }
            Position p = sheet.ActivePosition;
            if (p.Row < 0 || p.Column < 0 || sheet.columns.TrueForAll(c => c.Hidden))
            {
                return;
            }
            int col = p.Column;
            int row = p.Row;
            do
            {
                col++;
                if (col >= sheet.columns.Count)
                {
                    col = 0;
                    row++;
                }
            }
            while (row < sheet.rows.Count && sheet.columns[col].Hidden);
            if (row < sheet.rows.Count)
            {
                sheet.MoveActive(col, row);
            }
        }
    }
}
