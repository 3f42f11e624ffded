/*
 * Converts loosely typed values, which may be null or DBNull, into DateTime values, display
 * strings and date literals to be spliced into SQL text. Bad input never throws here: it becomes
 * DateTime.MinValue, an empty string or " NULL ". The int-taking overloads map their number onto
 * the enums and forward to the typed methods. SQL literals come in three syntaxes: SQL Server
 * CONVERT, Access '#' literals for OleDb, and Oracle TO_DATE for every other client type.
 * Overloads without a DbClientType produce the OleDb form. No state is kept between calls.
 */
using System;

namespace TORVAVIK.Common.Utility
{
    public static class UtilDate
    {
        /// <summary>
        /// 引数からシステム用の日付型を取得します
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        public static DateTime ToDate(object args)
        {
            // MinValue is the fallback for null, DBNull and any text that DateTime.TryParse
            // rejects under the current culture. TryParse also writes MinValue into retVal when it
            // fails, so the result is the same either way.
            DateTime retVal = DateTime.MinValue;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    DateTime.TryParse(args.ToString(), out retVal);
                }
            }

            return retVal;
        }

        /// <summary>
        /// 引数が日付型か否かを判定します
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        public static bool IsDate(object args)
        {
            bool retVal = false;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    DateTime tmp;
                    // The checks and the parse are the same as in ToDate, so a true result here
                    // means ToDate returns the parsed value rather than the fallback.
                    retVal = DateTime.TryParse(args.ToString(), out tmp);
                }
            }

            return retVal;
        }

        /// <summary>
        /// 引数の日付を指定した形式に変換
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        public static string ToString(object args, DateToStringMember dateToStringMember)
        {
            string retVal = "";

            if (args != null)
            {
                // Text that is not a date, and any enum value outside the four cases, yields the
                // empty string. In these custom formats '/' and ':' are replaced by the current
                // culture's date and time separators.
                if (IsDate(args))
                {
                    switch (dateToStringMember)
                    {
                        case DateToStringMember.yyMMdd:
                            retVal = ToDate(args).ToString("yy/MM/dd");
                            break;

                        case DateToStringMember.yyMMddHHmm:
                            retVal = ToDate(args).ToString("yy/MM/dd HH:mm");
                            break;

                        case DateToStringMember.yyyyMMdd:
                            retVal = ToDate(args).ToString("yyyy/MM/dd");
                            break;

                        case DateToStringMember.yyyyMMddHHmm:
                            retVal = ToDate(args).ToString("yyyy/MM/dd HH:mm");
                            break;
                    }
                }
            }

            return retVal;
        }
        public static string ToString(object args, int dateToStringMember)
        {
            string retVal = "";
            // Maps the enum's integer value onto the typed overload: 0 yyyyMMddHHmm, 1 yyyyMMdd, 2
            // yyMMddHHmm, 3 yyMMdd. Any other number returns the empty string without looking at
            // args.
            switch (dateToStringMember)
            {
                case (int)DateToStringMember.yyMMdd:
                    retVal = ToString(args, DateToStringMember.yyMMdd);
                    break;

                case (int)DateToStringMember.yyMMddHHmm:
                    retVal = ToString(args, DateToStringMember.yyMMddHHmm);
                    break;

                case (int)DateToStringMember.yyyyMMdd:
                    retVal = ToString(args, DateToStringMember.yyyyMMdd);
                    break;

                case (int)DateToStringMember.yyyyMMddHHmm:
                    retVal = ToString(args, DateToStringMember.yyyyMMddHHmm);
                    break;
            }

            return retVal;
        }
        /// <summary>
        /// デフォルトは(yyyy/MM/dd HH:mm)です
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        public static string ToString(object args)
        {
            return ToString(args, DateToStringMember.yyyyMMddHHmm);
        }
        public static string ToString(object args, string format)
        {
            string retVal = "";

            if (args != null)
            {
                if (IsDate(args))
                {
                    // a "g" custom format specifier appears. Use the date information from the Japanese era calendar, not the invariant
                    if (format.Contains("g"))
                    {
                        // Passing true lets user overrides of ja-JP apply. Swapping in
                        // JapaneseCalendar makes 'g' print the era name and makes year specifiers
                        // count years within that era instead of Gregorian years.
                        System.Globalization.CultureInfo ci = new System.Globalization.CultureInfo("ja-JP", true);
                        ci.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();
                        retVal = ToDate(args).ToString(format, ci);
                    } else {
                        // Without 'g', the current culture and its default calendar format the
                        // value.
                        retVal = ToDate(args).ToString(format);
                    }
                }
            }

            return retVal;
        }


        public static string ToSql(DateTime args, SqlDateMember sqlDateMember, DbClientType dbClientType)
        {
            string retVal = "";

            // Every branch pads its literal with a space on both sides so it can be concatenated
            // straight into a WHERE clause. The SQL Server end of day is 23:59:59.998 because
            // datetime stores time in steps of about 3 ms, and .999 would round up to the next
            // midnight.
            if (dbClientType == DbClientType.Sql)
            {
                switch (sqlDateMember)
                {
                    // 時刻指定した日付で取得します(秒まで)
                    case SqlDateMember.Time:
                        // Time keeps the hours and minutes and forces the seconds to zero, so
                        // 14:37:52 becomes 14:37:00.000.
                        retVal = " CONVERT(datetime, '" + args.ToString("yyyy/MM/dd HH:mm") + ":00.000', 121) ";
                        break;

                    case SqlDateMember.EndTime:
                        retVal = " CONVERT(datetime, '" + args.ToString("yyyy/MM/dd") + " 23:59:59.998', 121) ";
                        break;

                    // 時刻指定しない日付
                    default:
                        retVal = " CONVERT(datetime, '" + args.ToString("yyyy/MM/dd") + " 00:00:00.000', 121) ";
                        break;
                }
            }
            else if (dbClientType == DbClientType.OleDb)
            {
                // Accessのケース
                switch (sqlDateMember)
                {
                    // 時刻指定した日付で取得します(秒まで)
                    case SqlDateMember.Time:
                        retVal = " #" + args.ToString("yyyy/MM/dd HH:mm") + ":00# ";
                        break;

                    case SqlDateMember.EndTime:
                        // Access literals carry no fractional seconds, so the end of day is
                        // 23:59:59.
                        retVal = " #" + args.ToString("yyyy/MM/dd") + " 23:59:59# ";
                        break;

                    // 時刻指定しない日付
                    default:
                        retVal = " #" + args.ToString("yyyy/MM/dd") + " 00:00:00# ";
                        break;
                }
            }
            else
            {
                // Oracle and any other client type get TO_DATE with an explicit mask. Normal
                // passes only the date part, which TO_DATE reads as midnight.
                switch (sqlDateMember)
                {
                    // 時刻指定した日付で取得します(秒まで)
                    case SqlDateMember.Time:
                        retVal = " TO_DATE('" + args.ToString("yyyy/MM/dd HH:mm") + ":00', 'YYYY/MM/DD HH24:MI:SS') ";
                        break;

                    case SqlDateMember.EndTime:
                        retVal = " TO_DATE('" + args.ToString("yyyy/MM/dd") + " 23:59:59', 'YYYY/MM/DD HH24:MI:SS') ";
                        break;

                    // 時刻指定しない日付
                    default:
                        retVal = " TO_DATE('" + args.ToString("yyyy/MM/dd") + "', 'YYYY/MM/DD') ";
                        break;
                }
            }

            return retVal;
        }

        public static string ToSql(DateTime args, SqlDateMember sqlDateMember)
        {
            // Two-argument callers get the OleDb (Access '#') form.
            return ToSql(args, sqlDateMember, DbClientType.OleDb);
        }

        public static string ToSql(DateTime args, int sqlDateMember)
        {
            string retVal = "";

            // Maps 1 to Time and 3 to EndTime; 0, 2 and every other number fall back to Normal.
            // All results use the OleDb form.
            switch (sqlDateMember)
            {
                // 時刻指定した日付で取得します(秒まで)
                case (int)SqlDateMember.Time:
                    retVal = ToSql(args, SqlDateMember.Time);
                    break;

                // 時刻指定未満の日付で取得します(秒まで)
                case (int)SqlDateMember.EndTime:
                    retVal = ToSql(args, SqlDateMember.EndTime);
                    break;

                // 時刻指定しない日付
                default:
                    retVal = ToSql(args, SqlDateMember.Normal);
                    break;
            }

            return retVal;
        }

        public static string ToSql(string args, int sqlDateMember)
        {
            // Both null and text that IsDate rejects become the SQL keyword NULL, so the result
            // can stand where a date literal would go. Valid text is parsed under the current
            // culture and then handled like the DateTime overload.
            string retVal = " NULL ";
            if (args != null)
            {
                if (IsDate(args))
                {
                    retVal = ToSql(ToDate(args), sqlDateMember);
                }
            }

            return retVal;
        }
 
        public static string ToSql(DateTime args)
        {
            // Gives the date-only OleDb literal, with the time fixed at 00:00:00.
            return ToSql(args, SqlDateMember.Normal);
        }
    }
}
