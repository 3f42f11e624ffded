// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): the common part of Edit, Mask, Date and
// Number, a WinForms TextBox with InputMan's length, alignment and disabled-colour properties.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    public abstract class TextInputBase : TextBox, ISupportInitialize
    {
        private static readonly Encoding ShiftJis = Encoding.GetEncoding(932);

        // The colours as set; Color.Empty is the TextBox default. The TextBox itself shows the
        // disabled colours while the control is disabled.
        private Color backColor = Color.Empty;
        private Color foreColor = Color.Empty;
        private Color disabledBackColor = SystemColors.Control;
        private Color disabledForeColor = SystemColors.GrayText;
        private int maxLength;
        private bool lengthAsByte;
        private bool settingText;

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

        /// <summary>Most characters that may be typed (bytes in Shift_JIS when LengthAsByte); 0 is no limit.</summary>
        public override int MaxLength
        {
            get { return maxLength; }
            set { maxLength = value; ApplyMaxLength(); }
        }

        public bool LengthAsByte
        {
            get { return lengthAsByte; }
            set { lengthAsByte = value; ApplyMaxLength(); }
        }

        public AlignHorizontal TextHAlign
        {
            get { return TextAlign == HorizontalAlignment.Center ? AlignHorizontal.Center : TextAlign == HorizontalAlignment.Right ? AlignHorizontal.Right : AlignHorizontal.Left; }
            set { TextAlign = value == AlignHorizontal.Center ? HorizontalAlignment.Center : value == AlignHorizontal.Right ? HorizontalAlignment.Right : HorizontalAlignment.Left; }
        }

        public AlignVertical TextVAlign { get; set; }

        /// <summary>Text set by code is kept whole; only typing and pasting are held to MaxLength.</summary>
        public override string Text
        {
            get { return base.Text; }
            set
            {
                settingText = true;
                try
                {
                    base.Text = value;
                }
                finally
                {
                    settingText = false;
                }
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        /// <summary>Whether the whole text is selected when the control is entered.</summary>
        protected abstract bool SelectAllOnEnter { get; }

        /// <summary>Whether a typed character may go in at all.</summary>
        protected virtual bool AcceptsChar(char c)
        {
            return true;
        }

        /// <summary>Whether the text that typing would give is acceptable.</summary>
        protected virtual bool AcceptsText(string text)
        {
            return Fits(text);
        }

        protected bool Fits(string text)
        {
            return maxLength <= 0 || (lengthAsByte ? ShiftJis.GetByteCount(text) : text.Length) <= maxLength;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || ReadOnly || char.IsControl(e.KeyChar)) return;

            string text = base.Text;
            int start = SelectionStart;
            string candidate = text.Substring(0, start) + e.KeyChar + text.Substring(start + SelectionLength);
            if (!AcceptsChar(e.KeyChar) || !AcceptsText(candidate)) e.Handled = true;
        }

        /// <summary>
        /// Enter moves to the next control and Shift+Enter back (a barcode scanner ends with Enter); a
        /// multi-line box keeps Enter. As on Windows, this control is validated once the focus has
        /// moved, so a Validating handler may send the focus anywhere, back here too (Mono would
        /// validate first and then move on regardless).
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || Multiline || e.KeyCode != Keys.Enter || e.Control || e.Alt) return;
            e.Handled = true;
            e.SuppressKeyPress = true;
            Control container = FindForm() ?? Parent;
            if (container == null) return;
            bool validates = CausesValidation;
            CausesValidation = false;
            try
            {
                container.SelectNextControl(this, !e.Shift, true, true, true);
            }
            finally
            {
                CausesValidation = validates;
            }
            if (!validates || Focused) return;
            CancelEventArgs check = new CancelEventArgs();
            OnValidating(check);
            if (check.Cancel) Focus();
            else OnValidated(EventArgs.Empty);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            // A paste past the limit is cut back to what fits.
            if (!settingText && !Fits(base.Text))
            {
                string text = base.Text;
                while (text.Length > 0 && !Fits(text)) text = text.Substring(0, text.Length - 1);
                Text = text;
                SelectionStart = text.Length;
                return;
            }
            base.OnTextChanged(e);
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            // After the click that focused the control has placed the caret.
            if (SelectAllOnEnter && IsHandleCreated) BeginInvoke((MethodInvoker)SelectAll);
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            ApplyColors();
            base.OnEnabledChanged(e);
        }

        private void ApplyColors()
        {
            base.BackColor = Enabled ? backColor : disabledBackColor;
            base.ForeColor = Enabled ? foreColor : ShownWhenDisabled(disabledForeColor);
        }

        /// <summary>
        /// Mono draws disabled text in GrayText whenever its colour has the RGB of WindowText
        /// (black); a colour one step off that is drawn as given.
        /// </summary>
        internal static Color ShownWhenDisabled(Color color)
        {
            Color windowText = SystemColors.WindowText;
            if (color.R == windowText.R && color.G == windowText.G && color.B == windowText.B)
            {
                return Color.FromArgb(color.A, color.R, color.G, color.B ^ 1);
            }
            return color;
        }

        private void ApplyMaxLength()
        {
            base.MaxLength = lengthAsByte || maxLength <= 0 ? 32767 : maxLength;
        }
    }
}
