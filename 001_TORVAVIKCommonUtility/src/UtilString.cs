/*
 * Turns values into text for other outputs: SQL literals (quoted strings, LIKE patterns and
 * checked numbers), CSV fields, and byte-length cuts measured in Shift_JIS. It also has
 * null-default, zero-blanking and labelled display helpers, plus builders for grouped number
 * format strings. Every ToSql overload ends in the three-argument method; those without a
 * DbClientType use the SQL Server/OleDb rules. The methods keep no state.
 */
using System;
using System.Text;

namespace TORVAVIK.Common.Utility
{
    public static class UtilString
    {
        /// <summary>
        /// SQL文の抽出条件に利用できる文字列に変換
        /// </summary>
        /// <param name="args"></param>
        /// <param name="sqlStringMember"></param>
        /// <returns></returns>
        public static string ToSql(string args, SqlStringMember sqlStringMember, DbClientType dbClientType)
        {
            string retVal = "";

            // Null becomes the keyword NULL for every member, including the LIKE kinds.
            if (args == null)
            {
                retVal = " NULL ";
            }
            else
            {
                // SQL Server and OleDb share one table of forms. The other branch, for Oracle and
                // anything else, differs only in how an empty string under Normal is written.
                if (dbClientType == DbClientType.Sql || dbClientType == DbClientType.OleDb)
                {
                    switch (sqlStringMember)
                    {
                        // 数値型です
                        case SqlStringMember.Number:
                            retVal = ToSqlNumber(args);
                            break;

                        // 前方一致です
                        case SqlStringMember.Front:
                            // Single quotes are doubled so they stay inside the literal. '%' and
                            // '_' in args are left as they are, so they keep their LIKE meaning.
                            // Front turns abc into 'abc%'.
                            retVal = "'" + args.Replace("'", "''") + "%'";
                            break;

                        // 後方一致です
                        case SqlStringMember.Backward:
                            retVal = "'%" + args.Replace("'", "''") + "'";
                            break;

                        // 部分一致です
                        case SqlStringMember.Middle:
                            retVal = "'%" + args.Replace("'", "''") + "%'";
                            break;

                        // ToSqlで引数が空文字でNullが返ってくるのはおかしいと思われるので
                        // 空文字対応をしました
                        default:
                            // Normal, and any value not listed, maps an empty string to NULL here;
                            // the other branch writes '' instead.
                            if (args.Length == 0)
                            {
                                retVal = " NULL ";
                            }
                            else
                            {
                                retVal = "'" + args.Replace("'", "''") + "'";
                            }
                            break;
                    }
                }
                else
                {
                    //　デフォルトは文字列型です
                    switch (sqlStringMember)
                    {
                        // 数値型です
                        case SqlStringMember.Number:
                            retVal = ToSqlNumber(args);
                            break;

                        // 前方一致です
                        case SqlStringMember.Front:
                            retVal = "'" + args.Replace("'", "''") + "%'";
                            break;

                        // 後方一致です
                        case SqlStringMember.Backward:
                            retVal = "'%" + args.Replace("'", "''") + "'";
                            break;

                        // 部分一致です
                        case SqlStringMember.Middle:
                            retVal = "'%" + args.Replace("'", "''") + "%'";
                            break;


                        default:
                            // In this branch an empty string stays the quoted empty literal ''.
                            retVal = "'" + args.Replace("'", "''") + "'";
                            break;
                    }
                }
            }

            return retVal;
        }
        public static string ToSql(string args, SqlStringMember sqlStringMember)
        {
            // Callers that give no client type get the SQL Server/OleDb rules.
            return ToSql(args, sqlStringMember, DbClientType.OleDb);
        }
        /// <summary>
        /// Integer codes follow the enum order: 0 Normal, 1 Front, 2 Backward, 3 Middle, 4 Number.
        /// Any other number is treated as Normal.
        /// </summary>
        public static string ToSql(this string args, int sqlStringMember)
        {
            string retVal = "";

            switch (sqlStringMember)
            {
                // 数値型です
                case (int)SqlStringMember.Number:
                    retVal = ToSql(args, SqlStringMember.Number);
                    break;

                // 前方一致です
                case (int)SqlStringMember.Front:
                    retVal = ToSql(args, SqlStringMember.Front);
                    break;

                // 後方一致です
                case (int)SqlStringMember.Backward:
                    retVal = ToSql(args, SqlStringMember.Backward);
                    break;

                // 部分一致です
                case (int)SqlStringMember.Middle:
                    retVal = ToSql(args, SqlStringMember.Middle);
                    break;

                default:
                    retVal = ToSql(args, SqlStringMember.Normal);
                    break;
            }

            return retVal;
        }
        public static string ToSql(object args, SqlStringMember sqlStringMember)
        {
            string retVal = "";

            if (args == null)
            {
                retVal = " NULL ";
            }
            else
            {
                // Non-null objects go through ToString. DBNull.Value yields empty text, which
                // under Normal becomes NULL.
                retVal = ToSql(args.ToString(), sqlStringMember);
            }

            return retVal;
        }
        public static string ToSql(this string args)
        {
            return ToSql(args, SqlStringMember.Normal);
        }

        /// <summary>
        /// 数値として解釈できる文字列のみSQLに埋め込みます
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        private static string ToSqlNumber(string args)
        {
            string retVal = " NULL ";
            decimal tmp;

            // Parsing uses the invariant culture and allows only whitespace, a leading sign and a
            // '.' decimal point, so "1,000" or "1e3" give NULL. On success the trimmed original
            // text is written out, not the parsed value: " -3.50 " becomes -3.50, unquoted.
            if (decimal.TryParse(
                    args,
                    System.Globalization.NumberStyles.AllowLeadingWhite |
                        System.Globalization.NumberStyles.AllowTrailingWhite |
                        System.Globalization.NumberStyles.AllowLeadingSign |
                        System.Globalization.NumberStyles.AllowDecimalPoint,
                    System.Globalization.CultureInfo.InvariantCulture,
                    out tmp))
            {
                retVal = args.Trim();
            }

            return retVal;
        }

        /// <summary>
        /// 文字列をCSVファイル出力用に変換
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        public static string ToCsv(string args)
        {
            // The result is always wrapped in double quotes, and each embedded double quote is
            // doubled, so a"b becomes "a""b".
            return "\"" +
                   args.Replace("\"", "\"\"") +
                   "\"";
        }

        /// <summary>
        /// 文字列のバイト数を取得します
        /// </summary>
        /// <param name="args">判定文字列</param>
        public static int LenB(string args)
        {
            //Shift-JISのエンコーディング情報を取得
            System.Text.Encoding enc = System.Text.Encoding.GetEncoding(932);

            // Code page 932 (Shift_JIS) counts ASCII and half-width katakana as one byte and most
            // other Japanese characters as two, so "aあ" counts as 3.
            return enc.GetByteCount(args);
        }

        /// <summary>
        /// 文字列を左から引数で指定した長さ（バイト数）分文字変数を取得します
        /// </summary>
        /// <param name="args">判定文字列</param>
        /// <param name="length">取得する長さ</param>
        public static string LeftB(string args, int length)
        {
            string retStrByte = "";

            // A length of zero or less gives empty text; a length above the byte count returns the
            // whole string.
            if (length > 0)
            {
                if (length > LenB(args))
                {
                    retStrByte = args;
                }
                else
                {
                    // Grows the prefix one character at a time until it reaches length bytes. If a
                    // double-byte last character overshoots, that character is dropped so none is
                    // split: "aあb" with length 2 gives "a". A length equal to the byte count ends
                    // on the full string.
                    for (int cnt = 1; cnt < (args.Length + 1); cnt++)
                    {
                        if (LenB(args.Substring(0, cnt)) >= length)
                        {
                            if (LenB(args.Substring(0, cnt)) > length)
                            {
                                retStrByte = args.Substring(0, cnt - 1);
                            }
                            else
                            {
                                retStrByte = args.Substring(0, cnt);
                            }

                            break;
                        }
                    }
                }
            }

            return retStrByte;
        }

        /// <summary>
        /// 文字列を右から引数で指定した長さ（バイト数）分文字変数を取得します
        /// </summary>
        /// <param name="args">判定文字列</param>
        /// <param name="length">取得する長さ</param>
        public static string RightB(string args, int length)
        {
            string retStrByte = "";

            if (length > 0)
            {
                if (length > LenB(args))
                {
                    retStrByte = args;
                }
                else
                {
                    // Works like LeftB from the end: "aあb" with length 2 reaches "あb" at 3 bytes
                    // and falls back to "b".
                    for (int cnt = 1; cnt < (args.Length + 1); cnt++)
                    {
                        if (LenB(args.Substring(args.Length - cnt, cnt)) >= length)
                        {
                            if (LenB(args.Substring(args.Length - cnt, cnt)) > length)
                            {
                                retStrByte = args.Substring(args.Length - (cnt - 1), cnt - 1);
                            }
                            else
                            {
                                retStrByte = args.Substring(args.Length - cnt, cnt);
                            }

                            break;
                        }
                    }
                }
            }

            return retStrByte;
        }

        /// <summary>
        /// Oracleファンクション(NVL)
        /// </summary>
        /// <returns></returns>
        public static string NVL(object args, string def)
        {
            // def is returned unchanged, even when it is null, for a null or DBNull args. Any
            // other value, including an empty string, goes through ToString.
            string retVal = def;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    retVal = args.ToString();
                }
            }

            return retVal;
        }

        /// <summary>
        /// String型のZeroをNull（空文字）に変換する
        /// </summary>
        /// <param name="args"></param>
        /// <returns></returns>
        public static string ZeroToNullString(object args)
        {
            object retVal = args;
            // Only the exact text "0" is cleared. An int 0 is blanked, but a decimal 0.00 reads
            // "0.00" and is kept.
            if (args.ToString() == "0")
            {
                retVal = "";
            }

            return retVal.ToString();
        }

        /// <summary>
        /// 数値型であってもタイトル付きで表示し、Null値なら非表示する（ゼロとスペースで区切る）
        /// </summary>
        /// <param name="title">0123456789←見出し</param>
        /// <param name="data">０←データ</param>
        /// <param name="space">数字とスペースで出力する文字数</param>
        /// <returns>0123456789　　２００５／０１／０１　　　９７７－８２２１</returns>
        public static string AlkaNika(string title, object data, int space, string foot)
        {
            string message = "";

            // Nothing is produced when space is negative or data's text is empty, which includes
            // DBNull. Otherwise the parts join as title, trimmed data, foot, then space blanks:
            // title "No.", data " 12 " and space 2 give "No.12" followed by two spaces.
            if (space >= 0)
            {
                if (data.ToString() != "")
                {
                    message += title;
                    message += data.ToString().Trim();
                    message += foot;
                    message += new String(' ', space);
                }
            }

            return message;
        }
        public static string AlkaNika(string title, object data, int space)
        {
            return AlkaNika(title, data, space, "");
        }

        public static string GetFormatString(byte length, byte dec)
        {
            string formatString = "";

            // length counts every character of the pattern before commas are added, the decimal
            // point and decimals included. So there are length - dec - 1 integer placeholders when
            // dec > 0: length 9 with dec 2 gives "#####0.00", then "###,##0.00". A length of 0
            // gives empty text.
            if (length > 0)
            {
                formatString = "0";
                if (dec > 0)
                {
                    formatString = formatString + "." + "0".PadRight(dec, '0');
                }
                formatString = formatString.PadLeft(length, '#');
                formatString = formatString.Replace("###0", "#,##0");
                // Each pass puts one more comma ahead of the last group. The loop stops once no
                // run of four '#' comes before a comma: "######,##0" becomes "###,###,##0".
                while (formatString.IndexOf("####,") >= 0)
                {
                    formatString = formatString.Replace("####,", "#,###,");
                }
            }

            return formatString;
        }
        public static string GetFormatString(byte length)
        {
            return GetFormatString(length, 0);
        }
        public static string GetFormatString()
        {
            // The default is 9 integer placeholders with grouping: "###,###,##0".
            return GetFormatString(9, 0);
        }
    }
}
