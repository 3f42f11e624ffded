// Stand-in for GrapeCity ElTabelle (GrapeCity.Win.ElTabelle.Editors): the cell editors. An editor
// decides how a cell's Value is shown as Text, how typed text becomes a Value, and whether the
// user can type into the cell.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace GrapeCity.Win.ElTabelle.Editors
{
    /// <summary>Base of every cell editor. Editors are shared between cells; Clone gives a separate one.</summary>
    public abstract class GridEditor : IDisposable, ICloneable
    {
        public virtual object Clone()
        {
            return MemberwiseClone();
        }

        /// <summary>An editor owns nothing; an ImageEditor's Image stays with the caller and its clones.</summary>
        public void Dispose()
        {
        }

        /// <summary>The text shown for a value.</summary>
        internal virtual string FormatValue(object value)
        {
            return value == null ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        /// <summary>The value stored for typed text; ok is false when the text is not accepted.</summary>
        internal virtual object ParseText(string text, out bool ok)
        {
            ok = true;
            return string.IsNullOrEmpty(text) ? null : text;
        }

        /// <summary>The value stored when code sets Value (DataSource, ValueBlock, Copy).</summary>
        internal virtual object Normalize(object value)
        {
            return value;
        }

        /// <summary>True when the user may type into the cell.</summary>
        internal virtual bool Typed
        {
            get { return true; }
        }
    }

    /// <summary>Plain text. MaxLength 0 means no limit.</summary>
    public class TextEditor : GridEditor
    {
        public int MaxLength { get; set; }
        public ImeMode ImeMode { get; set; }
        /// <summary>Only half-width (ASCII) characters can be typed.</summary>
        public bool NarrowOnly { get; set; }
        /// <summary>Text may hold line breaks (Ctrl+Enter while typing) and shows on several lines.</summary>
        public bool Multiline { get; set; }
        /// <summary>Long text wraps at the column width.</summary>
        public bool WordWrap { get; set; }
    }

    /// <summary>Text typed through a mask; here kept as plain text.</summary>
    public class MaskEditor : GridEditor
    {
    }

    /// <summary>A number: Value is a Decimal, Text its plain form.</summary>
    public class NumberEditor : GridEditor
    {
        internal override object ParseText(string text, out bool ok)
        {
            ok = true;
            if (string.IsNullOrEmpty(text))
            {
                return null;
            }
            decimal d;
            ok = decimal.TryParse(text.Replace(",", ""), NumberStyles.Number, CultureInfo.CurrentCulture, out d);
            return ok ? (object)d : null;
        }

        internal override object Normalize(object value)
        {
            if (value == null || value is decimal)
            {
                return value;
            }
            if (value is string)
            {
                bool ok;
                return ParseText((string)value, out ok);
            }
            return Convert.ToDecimal(value, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>A date: Value is a DateTime (Nothing when empty), Text the value in Format.</summary>
    public class DateEditor : GridEditor
    {
        public DateEditor()
        {
            Format = "yyyy/MM/dd";
            LiteralColor = Color.Empty;
        }

        /// <summary>The display and input format, e.g. "yyyy/MM/dd" or "yyyy/MM/dd HH:mm:ss".</summary>
        public string Format { get; set; }

        /// <summary>Colour of the literal characters (/ :); the cell shows its text in this colour when set.</summary>
        public Color LiteralColor { get; set; }

        internal override string FormatValue(object value)
        {
            return value is DateTime ? ((DateTime)value).ToString(Format, CultureInfo.InvariantCulture) : base.FormatValue(value);
        }

        internal override object ParseText(string text, out bool ok)
        {
            ok = true;
            if (string.IsNullOrEmpty(text))
            {
                return null;
            }
            DateTime d;
            ok = DateTime.TryParseExact(text, Format, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)
                 || DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out d)
                 || DateTime.TryParseExact(text, new[] { "yyyyMMdd", "yyyyMMddHHmmss" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
            return ok ? (object)d : null;
        }

        internal override object Normalize(object value)
        {
            if (value is string)
            {
                bool ok;
                return ParseText((string)value, out ok);
            }
            return value;
        }
    }

    /// <summary>A check box: Value is a Boolean; Text "True" or "False". Clicking or Space toggles it.</summary>
    public class CheckBoxEditor : GridEditor
    {
        internal override string FormatValue(object value)
        {
            return ToBool(value) ? bool.TrueString : bool.FalseString;
        }

        internal override object ParseText(string text, out bool ok)
        {
            ok = true;
            return ToBool(text);
        }

        internal override object Normalize(object value)
        {
            return ToBool(value);
        }

        internal override bool Typed
        {
            get { return false; }
        }

        internal static bool ToBool(object value)
        {
            if (value == null || value is DBNull)
            {
                return false;
            }
            if (value is bool)
            {
                return (bool)value;
            }
            string s = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
            double d;
            if (double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out d))
            {
                return d != 0;
            }
            return string.Equals(s, bool.TrueString, StringComparison.OrdinalIgnoreCase);
        }
    }

    /// <summary>
    /// A drop-down list. Value is the chosen item's Value; Text is its Text ("" when the value
    /// matches no item). Values match when their text forms are equal, so "3" finds the item 3.
    /// </summary>
    public class SuperiorComboEditor : GridEditor
    {
        public SuperiorComboEditor()
        {
            Items = new List<ComboItem>();
        }

        public List<ComboItem> Items { get; private set; }

        internal ComboItem FindByValue(object value)
        {
            if (value == null)
            {
                return null;
            }
            string key = Convert.ToString(value, CultureInfo.InvariantCulture);
            return Items.Find(i => i.Value != null && Convert.ToString(i.Value, CultureInfo.InvariantCulture) == key);
        }

        internal override string FormatValue(object value)
        {
            ComboItem item = FindByValue(value);
            return item == null ? "" : item.Text;
        }

        internal override object ParseText(string text, out bool ok)
        {
            ComboItem item = Items.Find(i => i.Text == text);
            ok = item != null || string.IsNullOrEmpty(text);
            return item == null ? null : item.Value;
        }

        /// <summary>A value that matches no item is not kept.</summary>
        internal override object Normalize(object value)
        {
            ComboItem item = FindByValue(value);
            return item == null ? null : item.Value;
        }

        internal override bool Typed
        {
            get { return false; }
        }
    }

    /// <summary>Read-only text.</summary>
    public class LabelEditor : GridEditor
    {
        internal override bool Typed
        {
            get { return false; }
        }
    }

    /// <summary>Shows Image in the cell (read-only); the cell's Text stays as it is (the program keeps the file path there).</summary>
    public class ImageEditor : GridEditor
    {
        public Image Image { get; set; }
        public ImageDisplayMode DisplayMode { get; set; }
        public bool MaintainScale { get; set; }

        internal override bool Typed
        {
            get { return false; }
        }
    }

    /// <summary>How an ImageEditor draws its image: Fit scales it into the cell.</summary>
    public enum ImageDisplayMode
    {
        Normal = 0,
        Fit = 1
    }

    /// <summary>When a date editor shows its drop-down button (0: never). The grid here has no drop-down calendar.</summary>
    public enum Visibility
    {
        NotShown = 0,
        Always = 1
    }

    /// <summary>One entry of a SuperiorComboEditor: Text is shown, Value is stored.</summary>
    public class ComboItem
    {
        /// <summary>imageIndex, image and description are accepted for the list's look; the grid shows the text only.</summary>
        public ComboItem(int imageIndex, Image image, string text, string description, object value)
        {
            Text = text ?? "";
            Value = value;
        }

        public string Text { get; private set; }
        public object Value { get; private set; }
    }
}
