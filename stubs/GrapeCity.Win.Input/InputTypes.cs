// Stand-in for GrapeCity InputMan (GrapeCity.Win.Input): the value, item and format types and the
// enums that the program's forms name. Written from the program's callers only.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GrapeCity.Win.Input
{
    public enum AlignHorizontal { Left, Center, Right }

    // Kept only: single-line text is always centred vertically. CType(2, AlignVertical) is Middle.
    public enum AlignVertical { Top, Bottom, Middle, Center = Middle }

    public enum AllowSpace { Both, None }

    // Any value but None selects the whole text when the control is entered.
    public enum HighlightText { None, Field, All, Always, InitiallySelect }

    // Kept only: the scroll bars follow the ScrollBars property.
    public enum ScrollBarMode { Automatic, Fixed }

    // Kept only: Tab always moves to the next control.
    public enum TabAction { Control, Field }

    /// <summary>
    /// A date and time value of the Date control; Nothing stands for an empty control.
    /// </summary>
    public class DateTimeEx
    {
        private readonly DateTime value;

        public DateTimeEx(DateTime value)
        {
            this.value = value;
        }

        public static DateTimeEx FromDateTime(DateTime value)
        {
            return new DateTimeEx(value);
        }

        /// <summary>The date part, time 00:00.</summary>
        public DateTime Date
        {
            get { return value.Date; }
        }

        public DateTime ToDateTime()
        {
            return value;
        }

        public override string ToString()
        {
            return value.ToString();
        }

        public string ToString(string format)
        {
            return value.ToString(format);
        }

        public static implicit operator DateTimeEx(DateTime value)
        {
            return new DateTimeEx(value);
        }

        public static bool operator <(DateTimeEx a, DateTimeEx b)
        {
            return a.value < b.value;
        }

        public static bool operator >(DateTimeEx a, DateTimeEx b)
        {
            return a.value > b.value;
        }
    }

    /// <summary>
    /// One item of a Combo: the text shown and the value behind it.
    /// </summary>
    public class ComboItem
    {
        public ComboItem(string text, object value, string description)
        {
            Text = text;
            Value = value;
            Description = description;
        }

        // The Designer form: only the text and the value are used; the image, colours and flags are
        // accepted and not used.
        public ComboItem(int imageIndex, Image image, string text, object description, object value,
                         Color backColor, bool enabled, Color foreColor, object tag, bool visible)
            : this(text, value, description as string)
        {
        }

        public string Text { get; set; }

        public object Value { get; set; }

        public string Description { get; set; }

        public override string ToString()
        {
            return Text;
        }
    }

    /// <summary>
    /// The items of a Combo (the list behind the ComboBox).
    /// </summary>
    public class ComboItemCollection
    {
        private readonly ComboBox.ObjectCollection items;

        internal ComboItemCollection(ComboBox.ObjectCollection items)
        {
            this.items = items;
        }

        public int Count
        {
            get { return items.Count; }
        }

        public ComboItem this[int index]
        {
            get { return (ComboItem)items[index]; }
        }

        public int Add(ComboItem item)
        {
            return items.Add(item);
        }

        public void AddRange(ComboItem[] newItems)
        {
            items.AddRange(newItems);
        }

        public void Clear()
        {
            items.Clear();
        }
    }

    /// <summary>
    /// A mask such as "\D{3}-\D{4}": \D is one half-width digit, {n} repeats the token before it n
    /// times in all, \x is the literal x, and any other character is a literal.
    /// The second and third arguments are accepted and not used.
    /// </summary>
    public class MaskFormat
    {
        // One entry per position: '\0' for a digit field, otherwise the literal character.
        private readonly string slots;

        public MaskFormat(string pattern, string arg2, string arg3)
        {
            Pattern = pattern ?? "";
            var sb = new System.Text.StringBuilder();
            char last = '\0';
            for (int i = 0; i < Pattern.Length; i++)
            {
                char c = Pattern[i];
                if (c == '\\' && i + 1 < Pattern.Length)
                {
                    i++;
                    last = Pattern[i] == 'D' ? '\0' : Pattern[i];
                    sb.Append(last);
                }
                else if (c == '{' && sb.Length > 0 && Pattern.IndexOf('}', i) > i)
                {
                    int end = Pattern.IndexOf('}', i);
                    int count = int.Parse(Pattern.Substring(i + 1, end - i - 1));
                    sb.Append(last, count - 1);
                    i = end;
                }
                else
                {
                    last = c;
                    sb.Append(c);
                }
            }
            slots = sb.ToString();
        }

        public string Pattern { get; private set; }

        /// <summary>The field characters of text, without literals; null if text does not fit.</summary>
        internal string Fields(string text)
        {
            var sb = new System.Text.StringBuilder();
            int fieldCount = slots.Split('\0').Length - 1;
            foreach (char c in text)
            {
                if (c >= '0' && c <= '9')
                {
                    if (sb.Length == fieldCount) return null;
                    sb.Append(c);
                }
                else if (slots.IndexOf(c) < 0)
                {
                    return null;
                }
            }
            return sb.ToString();
        }

        /// <summary>The field characters laid into the mask; a literal is written only before a filled field.</summary>
        internal string Arrange(string fields)
        {
            var sb = new System.Text.StringBuilder();
            int next = 0;
            var pending = new System.Text.StringBuilder();
            foreach (char slot in slots)
            {
                if (next == fields.Length) break;
                if (slot == '\0')
                {
                    sb.Append(pending).Append(fields[next++]);
                    pending.Length = 0;
                }
                else
                {
                    pending.Append(slot);
                }
            }
            return sb.ToString();
        }
    }

    /// <summary>
    /// The pattern in which a Date is typed (a .NET date format such as "yyyy/MM/dd").
    /// The second and third arguments are accepted and not used.
    /// </summary>
    public class DateFormat
    {
        public DateFormat(string pattern, string arg2, string arg3)
        {
            Pattern = pattern;
        }

        public string Pattern { get; private set; }
    }

    /// <summary>
    /// The pattern in which a Date shows its value while it is not being edited.
    /// The second and third arguments are accepted and not used.
    /// </summary>
    public class DateDisplayFormat
    {
        public DateDisplayFormat(string pattern, string arg2, string arg3)
        {
            Pattern = pattern;
        }

        public string Pattern { get; private set; }
    }
}
