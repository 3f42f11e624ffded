// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): Edit, a text box for free text and codes.
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    public class Edit : TextInputBase
    {
        private const string Signs = "+-*/.,()";

        /// <summary>
        /// Kept only. The forms that set it pad nothing themselves and look codes up as typed
        /// (staff codes are 3 characters in fields of MaxLength 10), so padding to MaxLength would
        /// break the look-up: the text stays as typed.
        /// </summary>
        public bool AutoPad { get; set; }

        /// <summary>Kept only, see AutoPad.</summary>
        public char PadString { get; set; }

        /// <summary>True selects the whole text when the control is entered.</summary>
        public bool HighlightText { get; set; }

        /// <summary>None refuses half-width and full-width spaces.</summary>
        public AllowSpace AllowSpace { get; set; }

        /// <summary>
        /// The characters that may be typed, by class: "9" half-width digits, "#" digits and the signs
        /// + - * / . , ( ); any other character stands for itself. Empty allows everything.
        /// </summary>
        public string Format { get; set; }

        public ScrollBarMode ScrollBarMode { get; set; }

        protected override bool SelectAllOnEnter
        {
            get { return HighlightText; }
        }

        protected override bool AcceptsChar(char c)
        {
            if (AllowSpace == AllowSpace.None && (c == ' ' || c == '\u3000')) return false;
            if (string.IsNullOrEmpty(Format)) return true;
            bool digit = c >= '0' && c <= '9';
            foreach (char f in Format)
            {
                if (f == '9' && digit) return true;
                if (f == '#' && (digit || Signs.IndexOf(c) >= 0)) return true;
                if (f != '9' && f != '#' && f == c) return true;
            }
            return false;
        }
    }
}
