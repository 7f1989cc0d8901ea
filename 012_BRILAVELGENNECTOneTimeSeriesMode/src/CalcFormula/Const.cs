/*
 * Holds shared limits and lookup tables for the formula code. CALC_MAX_CHANNEL bounds Z reference
 * numbers in Check, ExpCode tells which rule a FormulaException reports, and FunctionArg gives
 * each function name its argument count.
 */
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula
{
    public static class Const
    {
        public const int CALC_MAX_CHANNEL = 16;

        public enum ExpCode
        {
            NONE = 0,
            INVALIDATE_EMPTY_VALUE = 1,
            INVALIDATE_LEFT_ROUND_BRACKET = 2,
            INVALIDATE_RIGHT_ROUND_BRACKET = 3,
            INVALIDATE_CHANNEL = 4,
            INVALIDATE_CHANNEL_NO = 5,
            INVALIDATE_FORMULA = 6,
            INVALIDATE_FORMULA_NO = 7,
            INVALIDATE_FORMULA_LOOP = 8,
            INVALIDATE_FORMULA_EMPTY = 9,
            INVALIDATE_VALUE = 10,
            INVALIDATE_FUNCTION = 11,
            INVALIDATE_FUNCTION_ARG = 12,
            INVALIDATE_EXPRESSION = 13,
        }

        /// <summary>
        /// Keys are uppercase and matched exactly. Check uses them to recognise calls and count
        /// arguments, and Calculate uses them to accept a call before evaluating it; each key has a
        /// case in CalcFunction.
        /// </summary>
        public static Dictionary<string, int> FunctionArg { get; set; } = new Dictionary<string, int>()
        {
            {"ABS",1},
            {"EXP",1},
            {"LOG",1},
            {"SQR",1},
            {"CBR",1},
            {"SIN",1},
            {"COS",1},
            {"TAN",1},
            {"ASIN",1},
            {"ACOS",1},
            {"ATAN",1},
            {"ATAN2",2},
            {"PWR",2},
            {"LN",1},
            {"FLOOR",2},
            {"CEIL",2},
            {"ROUND",2},
        };
    }
}
