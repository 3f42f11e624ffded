/*
 * xUnit tests for the date, combo, byte-limited edit and mask input controls, checked through
 * their public properties and, for the edit and mask controls, through per-character key presses.
 * The TypedEdit and TypedMask helpers call OnKeyPress for each character and append it only when
 * the control leaves it unhandled. Each test disposes its control at the end.
 */
using System;
using System.Windows.Forms;
using TORVAVIK.Common.Utility;
using TORVAVIK.Win.Controls;
using Xunit;

namespace TORVAVIK.Win.Tests
{
    public class InputControlTests
    {
        // Types at the caret as a keyboard would: the control may refuse each character.
        private class TypedEdit : EditEx
        {
            public void Type(string keys)
            {
                foreach (char c in keys)
                {
                    var e = new KeyPressEventArgs(c);
                    OnKeyPress(e);
                    // A handled key press means the control refused the character, so only
                    // unhandled ones are appended, as a keyboard's default insertion would.
                    if (!e.Handled)
                    {
                        Text += c;
                        // The caret is kept at the end so the next key press is judged where its
                        // character will land.
                        SelectionStart = Text.Length;
                    }
                }
            }
        }

        /// <summary>
        /// Unlike TypedEdit, this helper moves the caret after every character, refused or not, so
        /// the mask keeps filling from the end.
        /// </summary>
        private class TypedMask : MaskEx
        {
            public void Type(string keys)
            {
                foreach (char c in keys)
                {
                    var e = new KeyPressEventArgs(c);
                    OnKeyPress(e);
                    if (!e.Handled)
                    {
                        Text += c;
                    }
                    SelectionStart = Text.Length;
                }
            }
        }

        [Fact]
        public void DateToSqlIsNullWhenEmptyAndAJetLiteralOfTheDateOtherwise()
        {
            using (var date = new DateEx())
            {
                Assert.Null(date.Value);
                // An empty control turns into an SQL NULL, padded with spaces like the date
                // literals below.
                Assert.Equal(" NULL ", date.ToSql());

                date.Value = new DateTime(2024, 4, 1, 13, 31, 20);
                // A '/' in a custom format is replaced by the current culture's date separator, so
                // the fifth character of "2024-04-01" gives "-".
                string sep = new DateTime(2024, 4, 1).ToString("yyyy/MM/dd").Substring(4, 1);
                // The time 13:31:20 is dropped: by default the literal starts the day, and EndTime
                // ends it at 23:59:59.
                Assert.Equal(" #2024" + sep + "04" + sep + "01 00:00:00# ", date.ToSql());
                Assert.Equal(" #2024" + sep + "04" + sep + "01 23:59:59# ", date.ToSql(SqlDateMember.EndTime));
            }
        }

        [Fact]
        public void TypedDateTextSetsTheValueAndEmptyTextClearsIt()
        {
            using (var date = new DateEx())
            {
                int changes = 0;
                date.ValueChanged += (s, e) => changes++;

                date.Text = "2024/05/10";
                Assert.Equal(new DateTime(2024, 5, 10), date.Value.ToDateTime());
                date.Text = "20240511";
                Assert.Equal(new DateTime(2024, 5, 11), date.Value.ToDateTime());
                // February 30 is not a date, so the value stays May 11 and no change is raised.
                date.Text = "2024/02/30";
                Assert.Equal(new DateTime(2024, 5, 11), date.Value.ToDateTime());
                date.Text = "";
                Assert.Null(date.Value);
                // Three changes are counted: the two valid dates and the clearing; the invalid
                // text raised none.
                Assert.Equal(3, changes);
            }
        }

        [Fact]
        public void ComboItemsKeepTheirValuesAndNoSelectionGivesNothing()
        {
            using (var combo = new ComboEx())
            {
                // The blank first item has value -1 and takes index 0, so the real items sit at 1
                // and 2.
                combo.SetItem("", -1, "");
                combo.SetItem("貸出", 1, "");
                combo.SetItem("修理", 2, "");

                combo.SelectedIndex = 1;
                Assert.Equal(1, combo.SelectedItem.Value);
                Assert.Equal("貸出", combo.SelectedItem.Text);

                // Setting Value as the string "2" selects the item whose value is 2.
                combo.Value = "2";
                Assert.Equal(2, combo.SelectedIndex);

                combo.SelectedIndex = -1;
                Assert.Null(combo.SelectedItem);
                combo.Items.Clear();
                Assert.Equal(0, combo.Items.Count);
            }
        }

        [Fact]
        public void TypingPastAMaxLengthCountedInShiftJisBytesIsRefused()
        {
            using (var edit = new TypedEdit { LengthAsByte = true, MaxLength = 5 })
            {
                // In Shift_JIS, あ and い take 2 bytes each and a takes 1, so "あaい" fills 5 bytes; b
                // and う would go past the limit and are refused.
                edit.Type("あaいbう");
                Assert.Equal("あaい", edit.Text);
                edit.Type("c");
                Assert.Equal("あaい", edit.Text);

                edit.LengthAsByte = false;
                // Counted in characters, "あaい" is 3, so c and う bring it to exactly 5.
                edit.Type("cう");
                Assert.Equal("あaいcう", edit.Text);
            }
        }

        [Fact]
        public void PostcodeMaskWritesItsHyphenAndTakesDigitsOnly()
        {
            using (var mask = new TypedMask { Format = new GrapeCity.Win.Input.MaskFormat("\\D{3}-\\D{4}", "", "") })
            {
                // The letter is refused, and the typed '-' falls on the literal hyphen. The eighth
                // digit finds the mask full, and Value leaves out the literal.
                mask.Type("12a3-45678");
                Assert.Equal("123-4567", mask.Text);
                Assert.Equal("1234567", mask.Value);

                mask.Text = "";
                Assert.Equal("", mask.Text);
                mask.Text = "9876543";
                // Setting seven digits as text also gets the hyphen inserted.
                Assert.Equal("987-6543", mask.Text);
            }
        }
    }
}
