// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): Date, a text box for a date typed in the
// Format pattern and shown in the DisplayFormat pattern; Value is Nothing while it is empty.
using System;
using System.Globalization;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    /// <summary>
    /// Date keeps a DateTimeEx value and its text in step. Typed text is parsed in the Format
    /// pattern, in that pattern without leading zeros, or in its separator-free form, and
    /// ValueChanged is raised only when SetValue reports a change. ShowValue writes the value in
    /// Format while the control is focused and in DisplayFormat otherwise, and its showing flag
    /// stops OnTextChanged from parsing that text again.
    /// </summary>
    public class Date : TextInputBase
    {
        private DateTimeEx value;
        private DateFormat format = new DateFormat("yyyy/MM/dd", "", "");
        private DateDisplayFormat displayFormat = new DateDisplayFormat("yyyy/MM/dd", "", "");
        private bool showing;

        public event EventHandler ValueChanged;

        public DateFormat Format
        {
            get { return format; }
            set { format = value; ShowValue(); }
        }

        public DateDisplayFormat DisplayFormat
        {
            get { return displayFormat; }
            set { displayFormat = value; ShowValue(); }
        }

        public HighlightText HighlightText { get; set; }

        /// <summary>
        /// The date, or Nothing when the control is empty. Typing a whole date in the Format pattern
        /// (or its digits alone, e.g. 20240401) sets it; clearing the text sets Nothing; an
        /// unfinished or impossible date is dropped when the control is left.
        /// </summary>
        public DateTimeEx Value
        {
            get { return value; }
            set
            {
                bool changed = SetValue(value);
                ShowValue();
                if (changed) OnValueChanged(EventArgs.Empty);
            }
        }

        protected override bool SelectAllOnEnter
        {
            get { return HighlightText != HighlightText.None; }
        }

        protected override bool AcceptsChar(char c)
        {
            return (c >= '0' && c <= '9') || (!char.IsLetter(c) && format.Pattern.IndexOf(c) >= 0);
        }

        protected override bool AcceptsText(string text)
        {
            return text.Length <= format.Pattern.Length;
        }

        protected virtual void OnValueChanged(EventArgs e)
        {
            if (ValueChanged != null) ValueChanged(this, e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (!showing)
            {
                DateTime parsed;
                bool changed = false;
                if (base.Text.Trim().Length == 0) changed = SetValue(null);
                else if (TryParse(base.Text.Trim(), out parsed)) changed = SetValue(parsed);
                if (changed) OnValueChanged(EventArgs.Empty);
            }
            base.OnTextChanged(e);
        }

        protected override void OnEnter(EventArgs e)
        {
            ShowValue();
            base.OnEnter(e);
        }

        protected override void OnLeave(EventArgs e)
        {
            ShowValue();
            base.OnLeave(e);
        }

        private bool TryParse(string text, out DateTime parsed)
        {
            string pattern = format.Pattern;
            string digitsOnly = "";
            foreach (char c in pattern) if (char.IsLetter(c)) digitsOnly += c;
            string loose = pattern.Replace("MM", "M").Replace("dd", "d").Replace("HH", "H").Replace("mm", "m");
            return DateTime.TryParseExact(text, new[] { pattern, loose, digitsOnly }, CultureInfo.InvariantCulture,
                                          DateTimeStyles.None, out parsed);
        }

        private bool SetValue(DateTimeEx newValue)
        {
            bool same = newValue == null ? value == null : value != null && value.ToDateTime() == newValue.ToDateTime();
            value = newValue;
            return !same;
        }

        private void ShowValue()
        {
            string pattern = Focused ? format.Pattern : displayFormat.Pattern;
            string text = value == null ? "" : value.ToDateTime().ToString(pattern, CultureInfo.InvariantCulture);
            if (text == base.Text) return;
            showing = true;
            try
            {
                Text = text;
            }
            finally
            {
                showing = false;
            }
        }
    }
}
