/*
 * Evaluates formula text to a double by building a binary expression tree and then folding it.
 * Value strips spaces and calls Parse, which splits the text at its lowest-precedence top-level
 * operator into child nodes. Parse recurses until each leaf is a number, a constant from
 * ConstValues, a channel from ChannelValues, or a function call evaluated through its own trees.
 * Compute then folds the tree bottom-up. Any exception along the way makes Value return NaN, and
 * very large results are replaced by special values. ConstValues and ChannelValues are static and
 * shared by every evaluation, so channels must be loaded before Value is called.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model.Tables;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula
{
    public class Calculate
    {
        /// <summary>
        /// Holds the formula text before Parse and the operator character of an inner node after
        /// Parse. It holds a double once a leaf is resolved or Compute has folded the node, so
        /// callers test its runtime type.
        /// </summary>
        private object Expression { get; set; }

        /// <summary>
        /// LeftNode and RightNode are the operand subtrees of an inner node. Both are null for a
        /// leaf, and Compute sets them back to null once it has folded them.
        /// </summary>
        private Calculate LeftNode { get; set; }

        private Calculate RightNode { get; set; }

        /// <summary>
        /// 計算ロジッククラスのコンストラクタ
        /// </summary>
        /// <param name="expression">数式</param>
        public Calculate(string expression)
        {
            this.Expression = expression;
        }

        public static double Value(string expression)
        {
            // Spaces are stripped so that names and literals match their keys; for example "ABS
            // (1)" becomes "ABS(1)".
            Calculate calc = new Calculate(expression.Replace(" ", String.Empty));
            // Any exception from parsing or computing makes the result NaN instead of propagating.
            // This covers an unknown token, an empty bracket, division by zero, or a channel at
            // the sentinel magnitude.
            try
            {
                calc.Parse();
                calc.Compute();
            }
            catch (Exception)
            {
                return double.NaN;
            }

            if (calc.Expression.GetType() != typeof(double))
            {
                return double.NaN;
            }
            double ret = (double)calc.Expression;
            // Magnitudes past ±9.9999E+99 are replaced by the OVER or MINUSOVER entries of the
            // special-value table, including infinities from overflow such as EXP(1000). NaN fails
            // both tests and is returned unchanged, as with SQR(-1).
            if (ret > 9.9999E+99)
            {
                ret = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse["OVER"]);
            }
            else if (ret < -9.9999E+99)
            {
                ret = double.Parse(Tables.Constant.TimeSeriesSpecialValueDictReverse["MINUSOVER"]);
            }
            return ret;
        }

        /// <summary>
        /// 引数を配列で取得
        /// </summary>
        private static string[] GetArgugument(string args)
        {
            // Splits a function's argument text at commas outside nested brackets, with level
            // tracking the depth; "ATAN2(1,2),3" gives ["ATAN2(1,2)", "3"]. Text after the last
            // comma is added only when non-empty, so "1," yields a single argument and then fails
            // the count check in Function.
            List<string> argList = new List<string>();
            string arg = string.Empty;
            int level = 0;

            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case '(':
                        level++;
                        break;
                    case ')':
                        level--;
                        break;
                    case ',':
                        if (level == 0)
                        {
                            argList.Add(arg);
                            arg = string.Empty;
                            continue;
                        }
                        break;
                    default:
                        break;
                }
                arg += args[i].ToString();
            }
            if (!string.IsNullOrEmpty(arg))
            {
                argList.Add(arg);
            }
            return argList.ToArray();
        }

        /// <summary>
        /// 数式を外側のカッコでまとめていたら剥がす
        /// </summary>
        /// <param name="expression">数式</param>
        private static string RemoveOuterMostBracket(string expression)
        {
            // searchpos counts open brackets and starts at 1 when the first character is '('. If
            // it falls to 0 before the last character, the first bracket closes early and nothing
            // is stripped: "(1+2)*(3+4)" is returned unchanged, while "(1+2)" becomes "1+2". An
            // empty string throws on expression[0], which Value reports as NaN.
            bool isdelete = false;
            int searchpos = 0;

            if (expression[0] == '(')
            {
                isdelete = true;
                searchpos = 1;
            }

            for (int spos = 1; spos < expression.Length; spos++)
            {
                if (expression[spos] == '(')
                {
                    searchpos++;
                }
                else if (expression[spos] == ')')
                {
                    searchpos--;
                    if (searchpos == 0)
                    {
                        if (spos < expression.Length - 1)
                        {
                            isdelete = false;
                            break;
                        }
                    }
                }
            }

            if (!isdelete)
            {
                return expression;
            }

            // Two characters or fewer here means "()" or a lone "(", which throw instead of giving
            // an empty formula.
            if (expression.Length <= 2)
            {
                throw new Exception("empty bracket: " + expression);
            }

            expression = expression.Substring(1, expression.Length - 2);
            // Strips repeated wrapping, so "((1+2))" becomes "(1+2)" and then "1+2". The recursive
            // call re-checks that the brackets really enclose everything, so "((1)+(2))" stops at
            // "(1)+(2)".
            if (expression[0] == '(' && expression[expression.Length - 1] == ')')
            {
                expression = RemoveOuterMostBracket(expression);
            }
            return expression;
        }

        /// <summary>
        /// 演算子の位置を取得
        /// </summary>
        /// <param name="expression">数式</param>
        /// <returns>演算子の位置</returns>
        private static int GetOperatorPosition(string expression)
        {
            if (String.IsNullOrEmpty(expression))
            {
                return -1;
            }
            // Finds the top-level operator to split at, and the lower precedence wins (1 for + and
            // -, 2 for * and /). Ties use <=, so the rightmost operator is kept and chains become
            // left-associative: "8-2-1" splits at the second '-' into "8-2" and "1", giving 5.
            // "1+2*3" splits at '+'. The result is -1 when no operator lies outside brackets.
            int ope_pos = -1;
            int ope_val = int.MaxValue;
            int round_brackets = 0;

            for (int pos = 0; pos < expression.Length; pos++)
            {
                int val = 0;
                switch (expression[pos])
                {
                    case '+':
                        val = 1;
                        break;
                    case '-':
                        val = 1;
                        break;
                    case '*':
                        val = 2;
                        break;
                    case '/':
                        val = 2;
                        break;
                    case '(':
                        round_brackets++;
                        continue;
                    case ')':
                        round_brackets--;
                        continue;
                    default:
                        continue;
                }
                // Position 0 is never a split point, so a leading sign stays with its operand. A +
                // or - right after E or after another operator is also skipped as an exponent or
                // unary sign, so "1E-5" is not split and "2*-3" splits only at '*'.
                if (round_brackets == 0 && val <= ope_val && pos != 0)
                {
                    if (!(expression[pos] == '-' || expression[pos] == '+') || ((pos > 0) && (expression[pos - 1] != 'E') && !IsOperator(expression[pos - 1])))
                    {
                        ope_val = val;
                        ope_pos = pos;
                    }
                }
            }
            return ope_pos;
        }

        private static double CalcPowValue(double val)
        {
            // Truncates the digit count toward zero: 2.7 gives 2, -2.7 gives -2, and -0.4 gives 0
            // without becoming negative zero.
            double ret = Math.Floor(Math.Abs(val));
            if (ret != 0.0 && val < 0)
            {
                ret *= -1;
            }
            return ret;
        }

        /// <summary>
        /// 関数の計算 
        /// </summary>
        /// <param name="name">関数名</param>
        /// <param name="values">関数の引数</param>
        /// <returns>関数の計算結果</returns>
        private static double CalcFunction(string name, params double[] values)
        {
            // Angles are in degrees. SIN, COS and TAN convert their input from degrees, and ASIN,
            // ACOS, ATAN and ATAN2 return degrees, so SIN(30) ≈ 0.5 and ATAN(1) = 45. LOG is base
            // 10 and LN is natural.
            double pow;
            double temp;

            switch (name)
            {
                case ("ABS"):
                    return (Math.Abs(values[0]));

                case ("EXP"):
                    return (Math.Exp(values[0]));

                case ("LOG"):
                    return (Math.Log10(values[0]));

                case ("SQR"):
                    return (Math.Sqrt(values[0]));

                case ("CBR"):
                    // Math.Pow returns NaN for a negative base with a fractional exponent, so
                    // negative inputs are handled by symmetry: CBR(-8) = -2.
                    return (values[0] < 0 ? -Math.Pow(-values[0], 1.0 / 3.0) : Math.Pow(values[0], 1.0 / 3.0));

                case ("SIN"):
                    return (Math.Sin(values[0] * Math.PI / 180));

                case ("COS"):
                    return (Math.Cos(values[0] * Math.PI / 180));

                case ("TAN"):
                    return (Math.Tan(values[0] * Math.PI / 180));

                case ("ASIN"):
                    return (Math.Asin(values[0]) * 180 / Math.PI);

                case ("ACOS"):
                    return (Math.Acos(values[0]) * 180 / Math.PI);

                case ("ATAN"):
                    return (Math.Atan(values[0]) * 180 / Math.PI);

                case ("ATAN2"):
                    return (Math.Atan2(values[0], values[1]) * 180 / Math.PI);

                case ("PWR"):
                    return (Math.Pow(values[0], values[1]));

                case ("LN"):
                    return (Math.Log(values[0]));

                case ("FLOOR"): // （第1引数を切り捨て後、第2引数の値を10のべき乗で除して、その値を小数点以下第1位とする値を求める。
                    // Works on the magnitude at 10^n places and then restores the sign, so it
                    // rounds toward zero: FLOOR(-2.37,1) gives floor(23.7) = 23, then 2.3, then
                    // -2.3.
                    pow = Math.Pow(10, CalcPowValue(values[1]));
                    temp = Math.Floor(Math.Abs(values[0]) * pow) / pow;

                    if (values[0] < 0)
                    {
                        temp = temp * -1;
                    }
                    return temp;

                case ("CEIL"): // （第1引数を切り上げ後、第2引数の値を10のべき乗で除して、その値を小数点以下第1位とする値を求める。
                    // Also works on the magnitude, so negative values move away from zero:
                    // CEIL(-2.31,1) gives ceiling(23.1) = 24, then -2.4.
                    pow = Math.Pow(10, CalcPowValue(values[1]));
                    temp = Math.Ceiling(Math.Abs(values[0]) * pow) / pow;
                    if (values[0] < 0)
                    {
                        temp = temp * -1;
                    }
                    return temp;

                case ("ROUND"): // 第1引数を10の第2引数のべき乗で除して、その値を小数点以下第1位どする値に四捨五入した値を求める。
                    pow = Math.Pow(10, CalcPowValue(values[1]));
                    // Midpoints are rounded away from zero. For example, ROUND(0.25,1)
                    // gives round(2.5)/10 = 0.3.
                    temp = Math.Round(Math.Abs(values[0]) * pow, MidpointRounding.AwayFromZero) / pow;
                    if (values[0] < 0)
                    {
                        temp = temp * -1;
                    }
                    return temp;

                default:
                    // A name not handled above yields positive infinity, which Value maps to the
                    // OVER value.
                    return double.PositiveInfinity;
            }
        }

        /// <summary>
        /// 演算子かどうか判定
        /// </summary>
        /// <param name="ope">文字</param>
        /// <returns>演算子ならtrue</returns>
        private static bool IsOperator(char ope)
        {
            switch (ope)
            {
                case '+':
                    break;
                case '-':
                    break;
                case '*':
                    break;
                case '/':
                    break;
                default:
                    return false;
            }
            return true;
        }

        /// <summary>
        /// 関数の判定及び計算
        /// </summary>
        /// <returns>関数かどうか</returns>
        private bool Function()
        {
            // Called only for a leaf with no top-level operator. The name is the text before the
            // first '(' and must be a Const.FunctionArg key exactly as written; otherwise the
            // method returns false and Parse reports an invalid expression.
            int pos = (Expression as string).IndexOf('(');
            if (pos >= 0)
            {
                string name = (Expression as string).Substring(0, pos);
                if (Const.FunctionArg.ContainsKey(name))
                {
                    string expression = (Expression as string).Substring(pos + 1);
                    pos = expression.LastIndexOf(')');
                    if (pos >= 0)
                    {
                        // 最後の')'から右側は無視する
                        expression = expression.Substring(0, pos);
                    }
                    string[] args = GetArgugument(expression);
                    // A wrong argument count, such as PWR with one argument, returns false, and
                    // Parse turns that into an exception.
                    if (args == null || args.Length != Const.FunctionArg[name])
                    {
                        return false;
                    }

                    // 引数の計算
                    double[] values = new double[args.Length];
                    Calculate[] calcs = new Calculate[args.Length];

                    // Each argument is a full formula evaluated by its own tree, so nesting such
                    // as ABS(PWR(2,3)-10) works. Exceptions from an argument propagate up to
                    // Value.
                    for (int i = 0; i < args.Length; i++)
                    {
                        calcs[i] = new Calculate(args[i]);
                        calcs[i].Parse();
                        calcs[i].Compute();
                        values[i] = (double)calcs[i].Expression;
                    }

                    // 関数を計算
                    Expression = CalcFunction(name, values);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 計算ロジックの解釈処理
        /// </summary>
        private void Parse()
        {
            //　カッコが外側を囲んでいたら外す
            Expression = RemoveOuterMostBracket(Expression as string);

            // 演算子の位置を調べる
            int ope_pos = GetOperatorPosition(Expression as string);
            // With no top-level operator, the text is resolved in this order: number, constant
            // letter, channel key, then function call. Constants are checked before channels, so a
            // channel key equal to a constant name resolves to the constant.
            if (ope_pos < 0)
            {
                LeftNode = null;
                RightNode = null;
                // Invariant culture with Float style accepts a leading sign and an exponent, for
                // example "-3" and "1.5E-3".
                if (Double.TryParse(Expression as string, NumberStyles.Float, CultureInfo.InvariantCulture, out double resval))
                {
                    // 数値の場合
                    // 数式を数値に変更
                    Expression = resval;
                    return;
                }
                else if (ConstValues.ContainsKey(Expression as string))
                {
                    // 定数の場合 a - pで設定されている
                    // 定数値に変更
                    Expression = ConstValues[Expression as string];
                    return;
                }
                else if (ChannelValues.ContainsKey(Expression as string))
                {
                    // チャンネルの場合
                    resval = ChannelValues[Expression as string];
                    // A channel value whose magnitude is 9E+99 or more throws, so any formula that
                    // uses that channel evaluates to NaN.
                    if (Math.Abs(resval) >= 9E+99)  // 1番目の + とかが変な計算になるので・・・（小数点位置特殊文字も含まれる）
                    {
                        throw new Exception();
                    }
                    Expression = resval;
                    return;
                }
                else if (Function())
                {
                    // 関数の場合
                    return;
                }
                throw new Exception("invalid expression: " + Expression.ToString());
            }

            // Rejects an operator in the last position; for example, in "3+" the '+' is the final
            // character.
            if (ope_pos == 0 || ope_pos == (Expression as string).Length - 1)
            {
                throw new Exception("invalid expression: " + Expression.ToString());
            }
            // カッコが外側を囲んでいなかったら、演算子の左と右に分けて探索
            LeftNode = new Calculate((Expression as string).Substring(0, ope_pos));
            LeftNode.Parse();

            RightNode = new Calculate((Expression as string).Substring(ope_pos + 1));
            RightNode.Parse();

            // 探索結果から演算指定子を取得
            Expression = (Expression as string).Substring(ope_pos, 1);
        }

        /// <summary>
        /// 左と右のノードで計算
        /// </summary>
        /// <returns>true:成功 false:失敗</returns>
        private bool Compute()
        {
            // Post-order fold. A leaf already holds its value. An inner node computes both
            // children first, then replaces its operator with the result and drops the children,
            // so the node becomes a leaf.
            if (LeftNode == null && RightNode == null)
            {
                return true;
            }

            LeftNode.Compute();
            RightNode.Compute();
            double left, right;

            try
            {
                // Children hold doubles after Compute; text is parsed as a fallback, and any
                // conversion failure becomes an ArithmeticException.
                if (LeftNode.Expression is string)
                {
                    left = double.Parse(LeftNode.Expression as string);
                }
                else
                {
                    left = (double)LeftNode.Expression;
                }
                if (RightNode.Expression is string)
                {
                    right = double.Parse(RightNode.Expression as string);
                }
                else
                {
                    right = (double)RightNode.Expression;
                }
            }
            catch
            {
                throw new ArithmeticException();
            }

            switch ((Expression as string)[0])
            {
                case '+':
                    Expression = left + right;
                    break;
                case '-':
                    Expression = left - right;
                    break;
                case '*':
                    Expression = left * right;
                    break;
                case '/':
                    // An exact zero divisor throws instead of giving infinity, so "1/0" makes
                    // Value return NaN. A tiny nonzero divisor can still overflow to the OVER
                    // value.
                    if (right == 0)
                    {
                        throw new DivideByZeroException();
                    }
                    Expression = left / right;
                    break;
                default:
                    throw new ArithmeticException();
            }
            LeftNode = null;
            RightNode = null;
            return true;
        }

        /// <summary>
        /// Single lowercase letters a through p map to 1–9, then 0, then 1–6 again. The dictionary
        /// is static and settable, so a change affects every evaluation; Check accepts the same a–p
        /// range as variables.
        /// </summary>
        public static Dictionary<string, double> ConstValues { get; set; } = new Dictionary<string, double>()
        {
            {"a",1},
            {"b",2},
            {"c",3},
            {"d",4},
            {"e",5},
            {"f",6},
            {"g",7},
            {"h",8},
            {"i",9},
            {"j",0},
            {"k",1},
            {"l",2},
            {"m",3},
            {"n",4},
            {"o",5},
            {"p",6}
        };

        /// <summary>
        /// Static lookup for channel names used as operands. It starts empty and must be filled
        /// before Value is called; otherwise such names fail and the result is NaN.
        /// </summary>
        public static Dictionary<string, double> ChannelValues { get; set; } = new Dictionary<string, double>();
    }
}
