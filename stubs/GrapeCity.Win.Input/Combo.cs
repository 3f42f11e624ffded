// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): Combo, a WinForms ComboBox whose items are
// ComboItems (text and value), with InputMan's length, alignment, read-only and disabled colours.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    public class Combo : ComboBox, ISupportInitialize
    {
        private static readonly Encoding ShiftJis = Encoding.GetEncoding(932);

        private readonly ComboItemCollection items;
        private Color backColor = Color.Empty;
        private Color foreColor = Color.Empty;
        private Color disabledBackColor = SystemColors.Control;
        private Color disabledForeColor = SystemColors.GrayText;
        private int maxLength;
        private string shownText = "";

        public Combo()
        {
            items = new ComboItemCollection(base.Items);
        }

        public new ComboItemCollection Items
        {
            get { return items; }
        }

        public new ComboItem SelectedItem
        {
            get { return base.SelectedItem as ComboItem; }
            set { base.SelectedItem = value; }
        }

        /// <summary>
        /// The selected item's Value; with no selection, Nothing (DropDownList) or the typed text
        /// (DropDown, also when the text typed differs from the selected item's).
        /// Setting it selects the first item whose Value reads the same (1 and "1" match); with no
        /// such item nothing is selected and a DropDown shows the value as its text.
        /// </summary>
        public object Value
        {
            get
            {
                bool list = DropDownStyle == ComboBoxStyle.DropDownList;
                if (SelectedItem != null && (list || SelectedItem.Text == Text)) return SelectedItem.Value;
                return list ? null : Text;
            }
            set
            {
                string key = Convert.ToString(value);
                for (int i = 0; i < items.Count; i++)
                {
                    if (Convert.ToString(items[i].Value) == key)
                    {
                        SelectedIndex = i;
                        return;
                    }
                }
                SelectedIndex = -1;
                if (DropDownStyle != ComboBoxStyle.DropDownList) Text = key;
            }
        }

        /// <summary>Most characters that may be typed (bytes in Shift_JIS when LengthAsByte); 0 is no limit.</summary>
        public new int MaxLength
        {
            get { return maxLength; }
            set { maxLength = value; }
        }

        public bool LengthAsByte { get; set; }

        /// <summary>True refuses typing, selecting with the keys and dropping the list down.</summary>
        public bool ReadOnly { get; set; }

        public HighlightText HighlightText { get; set; }

        // Kept only: the text is drawn left-aligned.
        public AlignHorizontal TextHAlign { get; set; }

        public AlignVertical TextVAlign { get; set; }

        public Color DisabledBackColor
        {
            get { return disabledBackColor; }
            set { disabledBackColor = value; ApplyColors(); }
        }

        public Color DisabledForeColor
        {
            get { return disabledForeColor; }
            set { disabledForeColor = value; ApplyColors(); }
        }

        /// <summary>Reads the colour shown now (DisabledBackColor while disabled).</summary>
        public override Color BackColor
        {
            get { return base.BackColor; }
            set { backColor = value; ApplyColors(); }
        }

        /// <summary>Reads the colour shown now (DisabledForeColor while disabled).</summary>
        public override Color ForeColor
        {
            get { return base.ForeColor; }
            set { foreColor = value; ApplyColors(); }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (ReadOnly && e.KeyCode != Keys.Tab)
            {
                e.Handled = true;
                e.SuppressKeyPress = true;
                return;
            }
            base.OnKeyDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar) || DropDownStyle == ComboBoxStyle.DropDownList) return;

            string text = Text;
            int start = Math.Min(SelectionStart, text.Length);
            int length = Math.Min(SelectionLength, text.Length - start);
            string candidate = text.Substring(0, start) + e.KeyChar + text.Substring(start + length);
            if (ReadOnly || (maxLength > 0 && (LengthAsByte ? ShiftJis.GetByteCount(candidate) : candidate.Length) > maxLength))
            {
                e.Handled = true;
            }
        }

        protected override void OnDropDown(EventArgs e)
        {
            base.OnDropDown(e);
            if (ReadOnly) BeginInvoke((MethodInvoker)delegate { DroppedDown = false; });
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            if (HighlightText != HighlightText.None && DropDownStyle != ComboBoxStyle.DropDownList && IsHandleCreated)
            {
                BeginInvoke((MethodInvoker)SelectAll);
            }
        }

        // A DropDownList is drawn here so that, disabled, it shows DisabledForeColor; a DropDown
        // shows its text in its own text box.
        protected override void OnDropDownStyleChanged(EventArgs e)
        {
            DrawMode = DropDownStyle == ComboBoxStyle.DropDownList ? DrawMode.OwnerDrawFixed : DrawMode.Normal;
            base.OnDropDownStyleChanged(e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            shownText = Text;
            base.OnTextChanged(e);
        }

        // Mono's DropDownList changes its text on a new selection without raising TextChanged.
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (Text != shownText) OnTextChanged(EventArgs.Empty);
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            ApplyColors();
            base.OnEnabledChanged(e);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            Color back, fore;
            if (!Enabled)
            {
                back = disabledBackColor;
                fore = disabledForeColor;
            }
            else if ((e.State & DrawItemState.Selected) != 0)
            {
                back = SystemColors.Highlight;
                fore = SystemColors.HighlightText;
            }
            else
            {
                back = BackColor;
                fore = ForeColor;
            }
            using (var brush = new SolidBrush(back))
            {
                e.Graphics.FillRectangle(brush, e.Bounds);
            }
            if (e.Index >= 0 && e.Index < base.Items.Count)
            {
                TextRenderer.DrawText(e.Graphics, GetItemText(base.Items[e.Index]), Font, e.Bounds, fore,
                                      TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix);
            }
            base.OnDrawItem(e);
        }

        private void ApplyColors()
        {
            base.BackColor = Enabled ? backColor : disabledBackColor;
            base.ForeColor = Enabled ? foreColor : TextInputBase.ShownWhenDisabled(disabledForeColor);
        }
    }
}
