/*
 * Validates formula text before evaluation and resolves references between stored formulas.
 * Formura pulls tokens from GetToken, which relies on the Is* helpers, and checks each token
 * against the previous one while keeping bracket counts. On the first problem it throws a
 * FormulaException with an absolute character position and an ExpCode. Function calls are split
 * into arguments, and each argument is checked again by a recursive Formura call. ValidateZFormula
 * and ValidateNestFormula follow Z references through a name-to-formula dictionary to catch
 * undefined, out-of-range and cyclic references, and ExpandFormula inlines those references in
 * brackets.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula
{
    public class Check
    {
        // TOKENの定義
        private enum TOKEN
        {
            EMPTY = -1,         // end of expression
            NONE = 0,           // ERROR
            NUMBER = 1,         // 数値
            OPERATER = 2,       // 演算子(+,-,*,/)
            LEFTPAREN = 3,      // 左カッコ /(/
            RIGHTPAREN = 4,     // 右カッコ /)/
            FUNCTION = 5,       // 関数(***,***)
            VARIABLE = 6,       // 定数変数名(a-p)
            CHANNEL = 7,        // チャンネル番号(CXX)
            ZNO = 8,            // 演算式の登録(ZXX)
        }

        /// <summary>
        /// Running tallies for one Formura call; the bracket counts feed the check for a ')'
        /// without a matching '(' and the check for an unclosed '(' at the end.
        /// </summary>
        private class Count
        {
            public int LeftParen { get; set; }
            public int Number { get; set; }
            public int Operater { get; set; }
            public int Sign { get; set; }
            public int RightParen { get; set; }
        }

        /// <summary>
        /// Checks one expression from left to right. spos is the offset of exp within the outermost
        /// formula, so positions in thrown exceptions are absolute even inside function arguments.
        /// prev holds the previous token kind, and every operand kind is stored as NUMBER so the
        /// next check only has to tell operands, operators and brackets apart.
        /// </summary>
        public static void Formura(string exp, int spos = 0)
        {
            TOKEN token = TOKEN.EMPTY;
            TOKEN prev = TOKEN.EMPTY;
            string value = string.Empty;
            int pos = 0;

            // データカウント用
            Count count = new Count();

            // 処理
            for (int p = 0; p < exp.Length; p++)
            {
                // The position is taken before GetToken skips blanks, so an error after spaces
                // points at the first space.
                pos = p + spos;
                // GetToken leaves p on the token's last character, and the loop's p++ moves past
                // it. When only blanks remain it returns NONE, so trailing spaces are rejected.
                token = GetToken(exp, out value, ref p);

                switch (token)
                {
                    case TOKEN.NUMBER:
                    case TOKEN.VARIABLE:
                    case TOKEN.CHANNEL:
                    case TOKEN.ZNO:
                        // An operand may start the expression or follow an operator or '('. Two
                        // operands in a row, such as "2 3" or "C01a", fail.
                        if (prev == TOKEN.EMPTY || prev == TOKEN.OPERATER || prev == TOKEN.LEFTPAREN)
                        {
                            if (token == TOKEN.CHANNEL)
                            {
                                // CXXのXXがデータ範囲内か
                                if (int.TryParse(value.Substring(1), NumberStyles.Float, CultureInfo.InvariantCulture, out int cno) == false)
                                {
                                    throw new FormulaException(pos, Const.ExpCode.INVALIDATE_VALUE);
                                }
                                else if (cno <= 0 || cno > 99)
                                {
                                    throw new FormulaException(pos, Const.ExpCode.INVALIDATE_CHANNEL_NO);
                                }
                            }
                            else if (token == TOKEN.ZNO)
                            {
                                // ZXXのXXがデータ範囲内か
                                if (int.TryParse(value.Substring(1), NumberStyles.Float, CultureInfo.InvariantCulture, out int zno) == false)
                                {
                                    throw new FormulaException(pos, Const.ExpCode.INVALIDATE_VALUE);
                                }
                                // Z references must lie between 1 and CALC_MAX_CHANNEL (16), so
                                // "Z17" fails with INVALIDATE_FORMULA_NO.
                                if (zno <= 0 || zno > Const.CALC_MAX_CHANNEL)
                                {
                                    throw new FormulaException(pos, Const.ExpCode.INVALIDATE_FORMULA_NO);
                                }
                            }
                            count.Number++;
                            token = TOKEN.NUMBER;
                        }
                        else
                        {
                            throw new FormulaException(pos, Const.ExpCode.INVALIDATE_EXPRESSION);
                        }
                        break;
                    case TOKEN.OPERATER:
                        // A binary operator needs an operand or ')' before it; + and - may also be
                        // unary at the start or after '('. So "-3" and "(-3)" pass, but "2*-3" and
                        // "+*" fail.
                        if (prev == TOKEN.RIGHTPAREN || prev == TOKEN.NUMBER)
                        {
                            count.Operater++;
                        }
                        else if ((value[0] == '+' || value[0] == '-') && (prev == TOKEN.EMPTY || prev == TOKEN.LEFTPAREN))
                        {
                            count.Sign++;
                        }
                        else
                        {
                            throw new FormulaException(pos, Const.ExpCode.INVALIDATE_EXPRESSION);
                        }
                        break;
                    case TOKEN.LEFTPAREN:
                        // '(' may open the expression or follow an operator or another '('. After
                        // an operand or ')' it fails, as in "2(3)".
                        if (prev == TOKEN.EMPTY || prev == TOKEN.OPERATER || prev == TOKEN.LEFTPAREN)
                        {
                            count.LeftParen++;
                        }
                        else
                        {
                            throw new FormulaException(pos, Const.ExpCode.INVALIDATE_EXPRESSION);
                        }
                        break;
                    case TOKEN.RIGHTPAREN:
                        // ')' must follow an operand or another ')', so "()" and "(1+)" fail here.
                        if (prev == TOKEN.NUMBER || prev == TOKEN.RIGHTPAREN)
                        {
                            count.RightParen++;
                        }
                        else
                        {
                            throw new FormulaException(pos, Const.ExpCode.INVALIDATE_EXPRESSION);
                        }
                        break;
                    case TOKEN.FUNCTION:
                        if (prev == TOKEN.EMPTY || prev == TOKEN.OPERATER || prev == TOKEN.LEFTPAREN)
                        {
                            // value is the whole call text from IsFunction, such as "PWR(2,3)". sp
                            // and ep are then moved to the first and last characters inside the
                            // outer brackets.
                            int sp = value.IndexOf('(');
                            int ep = value.LastIndexOf(')');
                            int cnt = 0;
                            int args = 1;

                            string funcname = value.Substring(0, sp).TrimEnd((char[])null);
                            string funcvalue = string.Empty;

                            sp++;
                            ep--;

                            // 関数余分な)に対する判定　一括変換に対して必要
                            if (sp > ep)
                            {
                                throw new FormulaException(pos + sp, Const.ExpCode.INVALIDATE_EXPRESSION);
                            }

                            // 引数をセパレーターで分割する
                            bool flg = false;
                            List<string> list = new List<string>();
                            List<int> poss = new List<int>();
                            // poss keeps each argument's start offset within value, so the
                            // recursive check below reports positions inside that argument
                            // correctly.
                            poss.Add(sp);

                            // cnt is the bracket depth inside the argument list, and only commas
                            // at depth 0 split arguments. So "PWR(ATAN2(1,2),3)" splits into
                            // "ATAN2(1,2)" and "3".
                            for (int i = sp; i <= ep; i++)
                            {
                                funcvalue += value[i].ToString();
                                if (value[i] == '(')
                                {
                                    if (cnt == 0)
                                    {
                                        // When a known function's call opens at depth 0 and the
                                        // argument so far is just a sign plus that name, the sign
                                        // is dropped from the argument text. For example, "-ABS("
                                        // becomes "ABS(", so the recursive check sees the call
                                        // without the sign.
                                        if (IsOperator(funcvalue[0]))
                                        {
                                            if (Const.FunctionArg.ContainsKey(funcvalue.Substring(1, funcvalue.Length - 2)))
                                            {
                                                flg = true;
                                                funcvalue = funcvalue.Substring(1);
                                            }
                                        }
                                        else if (Const.FunctionArg.ContainsKey(funcvalue.Substring(0, funcvalue.Length - 1)))
                                        {
                                            flg = true;
                                        }
                                    }
                                    cnt++;
                                }
                                else if (value[i] == ')')
                                {
                                    cnt--;
                                    if (cnt == 0 & flg == true)
                                    {
                                        // The nested call stays in the current argument, so any
                                        // operator and operand after it are checked together with it.
                                        flg = false;
                                    }
                                }
                                else if (cnt == 0 && i != ep && value[i] == ',')
                                {
                                    if (funcvalue.Length > 1)
                                    {
                                        list.Add(funcvalue.Substring(0, funcvalue.Length - 1)); // セパレータに引っかかるまで
                                        poss.Add(i + 1);
                                    }
                                    else
                                    {
                                        throw new FormulaException(pos + i, Const.ExpCode.INVALIDATE_EXPRESSION);
                                    }
                                    args++;     // 引数の数制御用
                                    funcvalue = string.Empty;
                                }
                            }
                            // The text after the last separator becomes the final argument.
                            if (string.IsNullOrEmpty(funcvalue) == false)
                            {
                                list.Add(funcvalue);
                            }

                            // 関数の引数チェック
                            if (cnt != 0 || Const.FunctionArg[funcname] != args)
                            {
                                throw new FormulaException(pos + sp - 1, Const.ExpCode.INVALIDATE_FUNCTION_ARG);
                            }

                            // 分割した引数を再検査
                            for (int l = 0; l < list.Count; l++)
                            {
                                Formura(list[l], pos + poss[l]);
                            }
                            count.Number++;
                            token = TOKEN.NUMBER;
                        }
                        else
                        {
                            throw new FormulaException(pos, Const.ExpCode.INVALIDATE_EXPRESSION);
                        }
                        break;
                    case TOKEN.NONE:
                    default:
                        throw new FormulaException(pos, Const.ExpCode.INVALIDATE_EXPRESSION);
                }
                prev = token;

                // 先行チェック + 以外では開始
                if (count.LeftParen - count.RightParen < 0)
                {
                    throw new FormulaException(pos, Const.ExpCode.INVALIDATE_LEFT_ROUND_BRACKET);
                }
            }

            // 終端の処理
            switch (prev)
            {
                case TOKEN.NUMBER:
                case TOKEN.RIGHTPAREN:
                    if (count.LeftParen - count.RightParen != 0)
                    {
                        pos = exp.LastIndexOf('(');
                        throw new FormulaException(pos, Const.ExpCode.INVALIDATE_RIGHT_ROUND_BRACKET);
                    }
                    break;
                default:
                    throw new FormulaException(pos, Const.ExpCode.INVALIDATE_LEFT_ROUND_BRACKET);
            }
        }

        /// <summary>
        /// Runs the Z reference check with an empty reference path and reports only pass or fail;
        /// the exception's code and position are not passed on.
        /// </summary>
        public static bool ValidateZFormula(string expression, Dictionary<string, string> zformula)
        {
            Dictionary<string, object> useformula = new Dictionary<string, object>();
            try
            {
                ValidateNestFormula(expression, zformula, useformula);
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Copies expression, replacing each Z reference with its formula from zformula, expanded
        /// recursively and wrapped in brackets so precedence is kept. With Z1 = "C01*2" and Z2 =
        /// "Z1+1", "Z2/2" becomes "((C01*2)+1)/2". A reference is 'Z' plus at most two digits, and
        /// no visited set is kept here.
        /// </summary>
        public static string ExpandFormula(string expression, Dictionary<string, string> zformula)
        {
            string ret = string.Empty;
            string zno = string.Empty;

            for (int pos = 0; pos < expression.Length; pos++)
            {
                if (expression[pos] == 'Z')
                {
                    zno = string.Empty;
                    zno += expression[pos].ToString();
                    pos++;
                    // 数値想定なので数値として認識できない物は許可しない
                    if (char.IsDigit(expression[pos]))
                    {
                        zno += expression[pos].ToString();
                    }
                    if (pos + 1 < expression.Length && char.IsDigit(expression[pos + 1]))
                    {
                        pos++;
                        zno += expression[pos].ToString();
                    }

                    if (!zformula.ContainsKey(zno))
                    {
                        return string.Empty;
                    }
                    string exp = ExpandFormula(zformula[zno], zformula);
                    // An empty expansion ends the whole expansion with an empty string. It comes
                    // from an undefined reference deeper down or from an empty stored formula.
                    if (exp == string.Empty)
                    {
                        return string.Empty;
                    }
                    ret += string.Format("({0})", exp);
                }
                else
                {
                    ret += expression[pos].ToString();
                }
            }

            return ret;
        }

        private static bool IsOperator(char c)
        {
            switch (c)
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
        /// Accepts one lowercase letter from a to p, the keys of Calculate.ConstValues, so the
        /// token is always one character.
        /// </summary>
        private static bool IsVariable(string exp, ref string token, int pos)
        {
            if (exp[pos] >= 'a' && exp[pos] <= 'p')
            {
                token = exp.Substring(pos, 1);
                return true;
            }
            return false;
        }


        /// <summary>
        /// A channel is 'C' followed by exactly two digits, so function names starting with C never
        /// match. "C1" is not a channel. "C123" yields "C12" with "3" left as a following number,
        /// which Formura then rejects.
        /// </summary>
        private static bool IsChannelNo(string exp, ref string token, int pos)
        {
            if (exp[pos] == 'C' && (pos + 2 < exp.Length) && char.IsDigit(exp[pos + 1]) == true && char.IsDigit(exp[pos + 2]) == true)
            {
                token = exp.Substring(pos, 3);

                return true;
            }
            return false;
        }

        /// <summary>
        /// 'Z' followed by one or two digits, so "Z5" and "Z12" are tokens while a bare "Z" or "Zx"
        /// is not.
        /// </summary>
        private static bool IsZNo(string exp, ref string token, int pos)
        {
            if (exp[pos] == 'Z')
            {
                int end = pos + 1;
                if (end >= exp.Length)
                {
                    return false;
                }
                if (char.IsDigit(exp[end++]))
                {
                    if (end >= exp.Length)
                    {
                        token = exp.Substring(pos, end - pos);
                        return true;
                    }
                    else if (char.IsDigit(exp[end]))
                    {
                        end++;
                        token = exp.Substring(pos, end - pos);
                        return true;
                    }
                    else
                    {
                        token = exp.Substring(pos, end - pos);
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Takes everything from pos up to the first '(' as the name and trims trailing blanks, so
        /// "ABS (1)" matches; the name must be a Const.FunctionArg key. It then finds the matching
        /// ')' by depth and returns the whole call as the token. An unknown name or an unclosed
        /// call returns false.
        /// </summary>
        private static bool IsFunction(string exp, ref string token, int pos)
        {
            int end = exp.Length;
            int cnt;

            for (int p = pos; p < end; p++)
            {
                if (exp[p] == '(')
                {
                    // 関数名を剥がして、関数名あったらループ中断して大丈夫とする
                    string functoken = exp.Substring(pos, p - pos);
                    functoken = functoken.TrimEnd((char[])null);            // 行頭からに対してAS DIN(0)のような存在しない関数を通す

                    if (Const.FunctionArg.ContainsKey(functoken) == false)
                    {
                        break;
                    }
                    else
                    {
                        cnt = 1;
                        for (int i = (p + 1); i < end; i++)
                        {
                            if (exp[i] == '(')
                            {
                                cnt++;
                            }
                            else if (exp[i] == ')')
                            {
                                cnt--;
                                if (cnt == 0)
                                {
                                    token = exp.Substring(pos, (i - pos + 1));
                                    return true;
                                }
                            }
                        }
                        // ここまで進直ければ、LEFTPARENのカッコの数が合っていない
                        // 直接未定義の関数名が直接くれば、エラー（未定義の関数名）
                        break;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Skips blanks, classifies the token that starts at pos, and leaves pos on its last
        /// character. The tests run in a fixed order: brackets, number, operator, variable,
        /// channel, Z reference, function. So a lowercase a–p is always a variable.
        /// </summary>
        private static TOKEN GetToken(string exp, out string token, ref int pos)
        {
            int end = exp.Length;

            token = string.Empty;
            while (pos < end)
            {
                if (exp[pos] == ' ')
                {
                    pos++;
                    continue;
                }
                else if (exp[pos] == '(')
                {
                    token = "(";
                    return TOKEN.LEFTPAREN;
                }
                else if (exp[pos] == ')')
                {
                    token = ")";
                    return TOKEN.RIGHTPAREN;
                }
                else if (char.IsDigit(exp[pos]))
                {
                    // A number starts with a digit and may contain one '.' and one E or e,
                    // optionally followed by a sign. Any other character ends the number, and pos
                    // steps back one so the outer loop reads it next. "1.5E-3" is one token,
                    // "1.2.3" is NONE, and "2-1" stops before the '-'.
                    bool eflg = false;
                    bool pflg = false;
                    while (end > pos)
                    {
                        if (!char.IsDigit(exp[pos]))
                        {
                            if (char.ToUpperInvariant(exp[pos]) == 'E')
                            {
                                if (eflg)
                                {
                                    return TOKEN.NONE;
                                }
                                eflg = true;
                            }
                            else if (exp[pos] == '-' || exp[pos] == '+')
                            {
                                if (!eflg || char.ToUpperInvariant(exp[pos - 1]) != 'E')
                                {
                                    pos -= 1;
                                    break;
                                }
                                eflg = false;
                            }
                            else if (exp[pos] == '.')
                            {
                                if (pflg)
                                {
                                    return TOKEN.NONE;
                                }
                                pflg = true;
                            }
                            else
                            {
                                pos -= 1;
                                break;
                            }
                        }
                        token += exp[pos].ToString();
                        pos++;
                    }
                    // 軽く日付とかはじいて見る
                    if (double.TryParse(token, NumberStyles.Float, CultureInfo.InvariantCulture, out double val) == false)
                    {
                        return TOKEN.NONE;
                    }
                    return TOKEN.NUMBER;
                }
                else if (IsOperator(exp[pos]))
                {
                    token += exp[pos].ToString();
                    return TOKEN.OPERATER;
                }
                else if (IsVariable(exp, ref token, pos))
                {
                    pos += (token.Length - 1);
                    return TOKEN.VARIABLE;
                }
                else if (IsChannelNo(exp, ref token, pos))
                {
                    pos += (token.Length - 1);
                    return TOKEN.CHANNEL;
                }
                else if (IsZNo(exp, ref token, pos))
                {
                    pos += (token.Length - 1);
                    return TOKEN.ZNO;
                }
                else if (IsFunction(exp, ref token, pos) == true)
                {
                    pos += (token.Length - 1);
                    return TOKEN.FUNCTION;
                }
                else
                {
                    return TOKEN.NONE;
                }
            }
            return TOKEN.NONE;
        }

        private static void ValidateNestFormula(string expression, Dictionary<string, string> zformula, Dictionary<string, object> useformula)
        {
            // Follows Z references depth first. useformula holds the references on the current
            // path: each one is added before its formula is checked and removed after. So reaching
            // one already on the path (Z1 → Z2 → Z1) throws INVALIDATE_FORMULA_LOOP, while the
            // same formula used on two separate branches passes.
            for (int p = 0; p < expression.Length; p++)
            {
                if (expression[p] == 'Z')
                {
                    // Zチェック
                    string zno = "Z";
                    int pos = p;
                    p++;

                    // Reads every digit after 'Z', not just two, so "Z123" is checked as 123 and
                    // fails the range test. A bare "Z" leaves no digits and throws
                    // INVALIDATE_FORMULA.
                    for (; p < expression.Length; p++)
                    {
                        if (!char.IsDigit(expression[p]))
                        {
                            break;
                        }
                        zno += expression[p].ToString();
                    }
                    if (int.TryParse(zno.Substring(1), NumberStyles.Float, CultureInfo.InvariantCulture, out int cno) == false)
                    {
                        throw new FormulaException(pos, Const.ExpCode.INVALIDATE_FORMULA);
                    }
                    else if (cno <= 0 || cno > Const.CALC_MAX_CHANNEL)
                    {
                        throw new FormulaException(pos, Const.ExpCode.INVALIDATE_FORMULA_NO);
                    }
                    if (useformula.ContainsKey(zno))
                    {
                        throw new FormulaException(pos, Const.ExpCode.INVALIDATE_FORMULA_LOOP, zno);
                    }
                    // A reference with no entry in zformula throws INVALIDATE_FORMULA_EMPTY, with
                    // its name stored in Variable.
                    if (!zformula.ContainsKey(zno))
                    {
                        throw new FormulaException(pos, Const.ExpCode.INVALIDATE_FORMULA_EMPTY, zno);
                    }
                    useformula[zno] = null;
                    ValidateNestFormula(zformula[zno], zformula, useformula);
                    useformula.Remove(zno);
                }
            }
        }
    }
}
