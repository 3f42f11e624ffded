/*
 * Provides lenient number parsing, decimal rounding helpers and a small arithmetic evaluator for
 * formula text. The To* parsers turn null, DBNull, overflow or unparsable input into 0. Each
 * matching Is* method uses the same styles, so it reports whether the To* method really parsed.
 * CalcFormula evaluates the innermost parentheses first: it hands each bracket's text to
 * CalcFormulaChild and splices the result back as text. CalcFormulaChild scans an operator string
 * left to right and applies every operator through CalcFormulaChildSub. CalcFormulaChildSub
 * computes in decimal and returns the result as text, so values move between steps as strings. No
 * state is shared between calls.
 */
using System;

namespace TORVAVIK.Common.Utility
{
    public static class UtilNumber
    {
        public static int ToInt(object args)
        {
            // The integer parsers accept surrounding whitespace, a leading sign and the current
            // culture's thousands separators (a null provider means the current culture), but no
            // decimal point. So "1,234" gives 1234 while "1.5" gives 0. Junk, overflow and a real
            // zero all return 0; IsInt tells them apart.
            int retVal = 0;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    int.TryParse(
                        args.ToString(), 
                        System.Globalization.NumberStyles.AllowLeadingWhite | 
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowThousands, 
                        null, 
                        out retVal);
                }
            }

            return retVal;
        }

        public static bool IsInt(object args)
        {
            bool retVal = false;

            if (args != null)
            {
                if(args != DBNull.Value)
                {
                    int tmp;
                    // Uses exactly the styles of ToInt, so this is true precisely when ToInt
                    // parses instead of falling back.
                    retVal = int.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowThousands,
                        null, 
                        out tmp);
                }
            }

            return retVal;
        }

        public static byte ToByte(object args)
        {
            byte retVal = 0;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    // AllowLeadingSign lets "+7" through, but any negative value or anything above
                    // 255 fails and leaves 0.
                    byte.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowThousands,
                        null, 
                        out retVal);
                }
            }

            return retVal;
        }

        public static bool IsByte(object args)
        {
            bool retVal = false;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    byte tmp;
                    retVal = byte.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowThousands,
                        null, 
                        out tmp);
                }
            }

            return retVal;
        }

        public static double ToDouble(object args)
        {
            double retVal = 0;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    // Doubles additionally accept a decimal point and an exponent, so "1.5e3"
                    // parses to 1500.
                    double.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowDecimalPoint |
                            System.Globalization.NumberStyles.AllowThousands |
                            System.Globalization.NumberStyles.AllowExponent,
                        null, 
                        out retVal);
                }
            }

            return retVal;
        }

        public static bool IsDouble(object args)
        {
            bool retVal = false;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    double tmp;
                    retVal = double.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowDecimalPoint |
                            System.Globalization.NumberStyles.AllowThousands |
                            System.Globalization.NumberStyles.AllowExponent,
                        null, 
                        out tmp);
                }
            }

            return retVal;
        }


        public static long ToLong(object args)
        {
            long retVal = 0;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    long.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowThousands,
                        null, 
                        out retVal);
                }
            }

            return retVal;
        }

        public static bool IsLong(object args)
        {
            bool retVal = false;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    long tmp;
                    retVal = long.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.AllowLeadingWhite |
                            System.Globalization.NumberStyles.AllowTrailingWhite |
                            System.Globalization.NumberStyles.AllowLeadingSign |
                            System.Globalization.NumberStyles.AllowThousands,
                        null, 
                        out tmp);
                }
            }

            return retVal;
        }

        public static decimal ToDecimal(object args)
        {
            decimal retVal = 0;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    // NumberStyles.Number allows a decimal point, thousands separators and a
                    // leading or trailing sign ("5-" reads as -5), but no exponent. Text such as
                    // "1E+20" therefore gives 0.
                    decimal.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.Number,
                        null, 
                        out retVal);
                }
            }

            return retVal;
        }

        public static bool IsDecimal(object args)
        {
            bool retVal = false;

            if (args != null)
            {
                if (args != DBNull.Value)
                {
                    decimal tmp;
                    retVal = decimal.TryParse(
                        args.ToString(),
                        System.Globalization.NumberStyles.Number,
                        null, 
                        out tmp);
                }
            }

            return retVal;
        }

        public static object DecRound(object args, int pos)
        {
            // Scales by 10^pos, adds half a unit carrying the value's own sign, truncates toward
            // zero and scales back, so halves round away from zero. 2.345 at pos 2: 234.5+0.5=235,
            // giving 2.35. -2.345: -234.5-0.5=-235, giving -2.35. A negative pos rounds to tens:
            // 123 at pos -1 gives 12.3+0.5, truncated to 12, then 120. The power comes from
            // Math.Pow as a double and reaches decimal through ToDecimal's text parsing. The
            // result is a boxed decimal.
            return (Math.Truncate(ToDecimal(args) * ToDecimal(Math.Pow(10, pos)) + Math.Sign(ToDecimal(args)) * 0.5m)) / ToDecimal(Math.Pow(10, pos));
        }
        public static object DecRound(object args)
        {
            return DecRound(args, 0);
        }

        public static object DecCeil(object args, int pos)
        {
            // The floor of the negated magnitude equals minus its ceiling, and multiplying by
            // -Sign restores the sign, so the magnitude is rounded up. 1.21 at pos 1:
            // floor(-12.1)=-13, times -1 gives 13, divided by 10 gives 1.3. -1.21 gives -1.3, not
            // -1.2. Zero has Sign 0 and returns 0.
            return ((Math.Sign(ToDecimal(args)) * -1) * (Math.Floor(-1 * Math.Abs(ToDecimal(args) * ToDecimal(Math.Pow(10, pos)))) / ToDecimal(Math.Pow(10, pos))));
        }
        public static object DecCeil(object args)
        {
            return DecCeil(args, 0);
        }

        public static object DecFloor(object args, int pos)
        {
            // Truncation drops digits past pos toward zero, so -1.29 at pos 1 goes -12.9 → -12 →
            // -1.2, not -1.3.
            return (Math.Truncate(ToDecimal(args) * ToDecimal(Math.Pow(10, pos)))) / ToDecimal(Math.Pow(10, pos));
        }
        public static object DecFloor(object args)
        {
            return DecFloor(args, 0);
        }

        /// <summary>
        /// 計算式を文字列で与えて計算した値を返却します
        /// (+ - * /の足し算と引き算と掛け算と割り算が利用可能です)
        /// </summary>
        /// <param name="args">計算式</param>
        /// <returns>計算した値</returns>
        public static double CalcFormula(string args)
        {
            double retVal = 0;

            // 作業用書き込み一時保存領域
            string tmp = args;

            // ループ用カウンタ
            int i = 0;

            // 括弧始点位置
            int j = 0;

            // Each pass rescans from the start. j ends at the last '(' before the first ')', so
            // that pair is innermost. Its contents are evaluated and spliced back, then the scan
            // restarts. A pass that finds no ')' leaves i at the end, which stops the loop.
            // "2*(3+(1+1))" becomes "2*(3+2)", then "2*5".
            while (i < tmp.Length)
            {
                i = 0;
                
                while(i < tmp.Length)
                {
                    if (tmp.Substring(i, 1) == "(")
                    {
                        j = i;
                    }
                    if (tmp.Substring(i, 1) == ")")
                    {
                        // The piece handed over runs from just after '(' through the ')' itself.
                        // CalcFormulaChild has no case for ')' and skips it.
                        tmp = tmp.Substring(0, j) + CalcFormulaChild(tmp.Substring(j + 1, i - j)) + tmp.Substring(i + 1);
                        j = 0;
                        i = 0;
                        break;
                    }

                    i = i + 1;
                }
            }

            retVal = ToDouble(CalcFormulaChild(tmp));

            return retVal;
        }

        /// <summary>
        /// Evaluates strictly left to right with no operator precedence. retVal holds the running
        /// result as text, wk_parm the right operand being read, and flag the pending operator (1
        /// +, 2 -, 3 /, 4 *). Each new operator first applies the pending one, so "2+3*4" becomes 5
        /// at '*' and ends as 20.
        /// </summary>
        private static string CalcFormulaChild(string args)
        {
            // 返却変数
            string retVal = "";

            // 作業変数
            string wk_parm = "";

            // どんな計算式が記述されているか判定
            byte flag = 0;

            // 作業変数に１文字READ
            for (int i = 0; i < args.Length; i++)
            {
                // 空白スペースがあれば取り除く
                if (args.Substring(i, 1) != " ")
                {
                    // Characters other than digits, '.' and the four operators, such as ')',
                    // letters or ',', match no case and are ignored.
                    switch (args.Substring(i, 1))
                    {
                        // 数値判定(小数点判定も含む)
                        case "0":
                        case "1":
                        case "2":
                        case "3":
                        case "4":
                        case "5":
                        case "6":
                        case "7":
                        case "8":
                        case "9":
                        case ".":
                            // Before the first operator, digits build the first operand; after it,
                            // they build the right operand. A second '.' in one operand gives text
                            // that ToDecimal rejects, so that operand counts as 0.
                            if (flag == 0)
                            {
                                // 値がない場合のみ代入
                                retVal = retVal + args.Substring(i, 1);
                            }
                            else
                            {
                                // 計算式が選択された場合は作業変数に代入
                                wk_parm = wk_parm + args.Substring(i, 1);
                            }
                            break;

                        // 足し算
                        case "+":
                            // ハナから符号が代入されていた場合
                            if ((flag == 0) && (retVal == ""))
                            {
                                // A '+' or '-' before any digit signs the first operand. Right
                                // after an operator, with no operand read yet, it signs the right
                                // operand, so "3*-2" gives -6.
                                retVal = retVal + args.Substring(i, 1);
                            }
                            else if ((flag != 0) && (wk_parm == ""))
                            {
                                // 符号が一度代入されていた場合
                                wk_parm = wk_parm + args.Substring(i, 1);
                            }
                            else
                            {
                                // 掛け算引き算含ありの場合
                                if (flag != 0)
                                {
                                    // Otherwise the pending operation, if there is one, folds into
                                    // retVal, and '+' becomes the new pending operator.
                                    retVal = CalcFormulaChildSub(flag, retVal, wk_parm);
                                }

                                wk_parm = "";
                                flag = 1;
                            }
                            break;

                        // 引き算
                        case "-":
                            // ハナから符号が代入されていた場合
                            if ((flag == 0) && (retVal == ""))
                            {
                                retVal = retVal + args.Substring(i, 1);
                            }
                            else if ((flag != 0) && (wk_parm == ""))
                            {
                                // 符号が一度代入されていた場合
                                wk_parm = wk_parm + args.Substring(i, 1);
                            }
                            else
                            {
                                // 掛け算割り算以外
                                if (flag != 0)
                                {
                                    retVal = CalcFormulaChildSub(flag, retVal, wk_parm);
                                }

                                wk_parm = "";
                                flag = 2;
                            }
                            break;

                        // 割り算
                        case "/":
                            // 符号以外
                            if (flag != 0)
                            {
                                // '/' and '*' are never read as signs. The pending operation is
                                // applied even when its right operand is still empty, which
                                // ToDecimal reads as 0.
                                retVal = CalcFormulaChildSub(flag, retVal, wk_parm);
                            }
                            
                            wk_parm = "";
                            flag = 3;
                            break;

                        // 掛け算
                        case "*":
                            // 符号以外
                            if (flag != 0)
                            {
                                retVal = CalcFormulaChildSub(flag, retVal, wk_parm);
                            }
                            
                            wk_parm = "";
                            flag = 4;
                            break;
                    }
                }
            }

            // 括弧のない一連の計算は最後にその計算結果から計算を実行します
            // fig->括弧有りの(1+2)+(2+3)でも最後に括弧のない計算5+5の計算が実行される
            if (flag != 0)
            {
                retVal = CalcFormulaChildSub(flag, retVal, wk_parm);
            }

            return retVal;
        }

        private static string CalcFormulaChildSub(byte calc, string left, string right)
        {
            double ret = 0;

            switch (calc)
            {
                // 足し算
                case 1:
                    // Operands are parsed and combined as decimal, so 0.1+0.2 gives exactly 0.3
                    // within a step. The result then reaches double by reparsing its text.
                    ret = ToDouble(ToDecimal(left) + ToDecimal(right));
                    break;
                // 引き算
                case 2:
                    ret = ToDouble(ToDecimal(left) - ToDecimal(right));
                    break;
                // 割り算
                case 3:
                    // A zero divisor, including an empty or unparsable one, yields 0 instead of
                    // throwing.
                    if (ToDecimal(right) == 0)
                    {
                        ret = 0;
                    }
                    else
                    {
                        ret = ToDouble(ToDecimal(left) / ToDecimal(right));
                    }
                    break;
                // 掛け算
                case 4:
                    ret = ToDouble(ToDecimal(left) * ToDecimal(right));
                    break;
            }

            // The result goes back as text in fixed-point form (ToDecimal reads no exponent), so
            // large values may lose digits between steps.
            return ret.ToString("0.############################");
        }
    }
}
