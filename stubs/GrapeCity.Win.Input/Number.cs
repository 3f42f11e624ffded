// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): Number, a text box for a number;
// Value is Nothing while it is empty.
using System;
using System.Globalization;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    /// <summary>
    /// Each text change parses the text again as a current-culture decimal, giving null if that
    /// fails, and raises ValueChanged only when the result differs.
    /// </summary>
    public class Number : TextInputBase
    {
        private decimal? value;

        public event EventHandler ValueChanged;

        public decimal? Value
        {
            get { return value; }
            set { Text = value.HasValue ? value.Value.ToString(CultureInfo.CurrentCulture) : ""; }
        }

        protected override bool SelectAllOnEnter
        {
            get { return false; }
        }

        protected override bool AcceptsChar(char c)
        {
            return (c >= '0' && c <= '9') || c == '-' || c == '.' || c == ',';
        }

        protected virtual void OnValueChanged(EventArgs e)
        {
            if (ValueChanged != null) ValueChanged(this, e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            decimal parsed;
            decimal? newValue = decimal.TryParse(base.Text, NumberStyles.Number, CultureInfo.CurrentCulture, out parsed) ? parsed : (decimal?)null;
            if (newValue != value)
            {
                value = newValue;
                OnValueChanged(EventArgs.Empty);
            }
            base.OnTextChanged(e);
        }
    }
}
