// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): Mask, a text box that takes input in a
// fixed pattern such as a postcode "\D{3}-\D{4}" and writes the literals itself.
using System;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    public class Mask : TextInputBase
    {
        private MaskFormat format;

        /// <summary>Text holds the literals ("123-4567"); an empty mask has the text "".</summary>
        public MaskFormat Format
        {
            get { return format; }
            set { format = value; Text = base.Text; }
        }

        public HighlightText HighlightText { get; set; }

        public TabAction TabAction { get; set; }

        /// <summary>The typed characters without the literals ("1234567"). Setting it sets Text.</summary>
        public string Value
        {
            get { return format == null ? Text : format.Fields(Text) ?? Text; }
            set { Text = value; }
        }

        /// <summary>Text that fits the mask is laid into it; other text is kept as given.</summary>
        public override string Text
        {
            get { return base.Text; }
            set { base.Text = Arranged(value ?? "") ?? value; }
        }

        protected override bool SelectAllOnEnter
        {
            get { return HighlightText != HighlightText.None; }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || ReadOnly || char.IsControl(e.KeyChar) || format == null) return;

            // The typed character goes in at the caret, and the literals are laid out again.
            string text = base.Text;
            int start = SelectionStart;
            string before = text.Substring(0, start) + e.KeyChar;
            string arranged = Arranged(before + text.Substring(start + SelectionLength));
            e.Handled = true;
            if (arranged == null) return;
            base.Text = arranged;
            SelectionStart = Math.Min(arranged.Length, format.Arrange(format.Fields(before) ?? "").Length);
        }

        protected override void OnLeave(EventArgs e)
        {
            // A literal left at the end by deleting is dropped.
            if (format != null && Arranged(base.Text) != null && Arranged(base.Text) != base.Text) base.Text = Arranged(base.Text);
            base.OnLeave(e);
        }

        private string Arranged(string text)
        {
            if (format == null) return text;
            string fields = format.Fields(text);
            return fields == null ? null : format.Arrange(fields);
        }
    }
}
