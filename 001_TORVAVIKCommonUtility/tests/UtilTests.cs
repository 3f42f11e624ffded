/*
 * These tests fix how the shared conversion helpers behave. Text becomes a quoted SQL literal with
 * doubled quotes, and empty text becomes NULL. There are LIKE patterns, date literals in the #
 * form, lenient number and date parsing that falls back to 0 or MinValue, and byte-length string
 * functions that count each Japanese character as two bytes.
 */
using System;
using TORVAVIK.Common.Utility;
using Xunit;

namespace TORVAVIK.Common.Utility.Tests
{
    public class UtilTests
    {
        [Fact]
        public void TextToSqlDoublesQuotesAndTurnsEmptyIntoNull()
        {
            Assert.Equal("'O''Neil'", "O'Neil".ToSql());
            Assert.Equal(" NULL ", "".ToSql());
            Assert.Equal(" NULL ", UtilString.ToSql((string)null));
            Assert.Equal("'001'", UtilString.ToSql("001", SqlStringMember.Normal));
        }

        [Fact]
        public void TextToSqlBuildsEachLikeForm()
        {
            Assert.Equal("'05%'", UtilString.ToSql("05", SqlStringMember.Front));
            Assert.Equal("'%机''s%'", UtilString.ToSql("机's", SqlStringMember.Middle));
            // This is the integer overload: 2 gives the pattern with a leading wildcard only
            // ('%x'), and 0 gives plain quoting with no wildcard.
            Assert.Equal("'%x'", "x".ToSql(2));
            Assert.Equal("'x'", "x".ToSql(0));
        }

        [Fact]
        public void DateToSqlGivesJetLiteralsForDateTimeAndDayEnd()
        {
            DateTime d = new DateTime(2024, 5, 10, 13, 45, 30);
            // A '/' in a custom .NET date format prints as the current culture's date separator,
            // so the separator is read from the culture and the expected literals hold under any
            // culture the tests run in.
            string sep = d.ToString("yyyy/MM/dd").Substring(4, 1);
            Assert.Equal(" #2024" + sep + "05" + sep + "10 00:00:00# ", UtilDate.ToSql(d, SqlDateMember.Normal));
            // Time keeps hour and minute but drops seconds, so 13:45:30 becomes 13:45:00. Normal
            // drops the whole time, and EndTime moves it to the last second of the day.
            Assert.Equal(" #2024" + sep + "05" + sep + "10 13:45:00# ", UtilDate.ToSql(d, SqlDateMember.Time));
            Assert.Equal(" #2024" + sep + "05" + sep + "10 23:59:59# ", UtilDate.ToSql(d, SqlDateMember.EndTime));
            // Text that cannot be read as a date gives the same " NULL " text as an empty string
            // does.
            Assert.Equal(" NULL ", UtilDate.ToSql("not a date", 0));
        }

        [Fact]
        public void NumberConvertersGiveZeroForEmptyTextAndNull()
        {
            Assert.Equal(0, UtilNumber.ToInt(""));
            Assert.Equal(0, UtilNumber.ToInt("abc"));
            Assert.Equal(0, UtilNumber.ToInt(DBNull.Value));
            Assert.Equal(-1, UtilNumber.ToInt(" -1 "));
            // Surrounding spaces and a thousands separator are accepted. Text with a fraction,
            // such as "3.5", gives 0 instead of a rounded value.
            Assert.Equal(1234, UtilNumber.ToInt("1,234"));
            Assert.Equal(0, UtilNumber.ToInt("3.5"));
            // A value outside the byte range gives 0 rather than wrapping.
            Assert.Equal((byte)0, UtilNumber.ToByte("-1"));
            Assert.Equal((byte)12, UtilNumber.ToByte(12L));
            Assert.Equal(2400001L, UtilNumber.ToLong("2400001"));
            Assert.Equal(0L, UtilNumber.ToLong(null));
        }

        [Fact]
        public void ToDateGivesMinValueForEmptyAndParsesText()
        {
            Assert.Equal(DateTime.MinValue, UtilDate.ToDate(""));
            Assert.Equal(DateTime.MinValue, UtilDate.ToDate(DBNull.Value));
            Assert.Equal(new DateTime(2024, 4, 1), UtilDate.ToDate("2024-04-01"));
        }

        [Fact]
        public void ByteLengthCountsJapaneseAsTwoBytes()
        {
            // 備品 counts as 2 + 2 bytes and ABC as 3, giving 7.
            Assert.Equal(7, UtilString.LenB("備品ABC"));
            Assert.Equal("備品", UtilString.LeftB("備品ABC", 4));
            // A limit of 3 bytes falls inside the second character, so that character is dropped
            // whole and never split.
            Assert.Equal("備", UtilString.LeftB("備品ABC", 3));
            Assert.Equal("備品ABC", UtilString.LeftB("備品ABC", 7));
            Assert.Equal("", UtilString.LeftB("備品", 0));
        }
    }
}
