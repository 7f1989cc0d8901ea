/*
 * Carries a formula error's character position and its ExpCode; for Z reference errors it also
 * carries the reference name.
 */
using System;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula
{
    public class FormulaException : Exception
    {
        public int Pos { get; }

        public Const.ExpCode ExpCode { get; }

        public string Variable { get; }

        public FormulaException(int pos, Const.ExpCode code, string variable = "")
        {
            this.Pos = pos;
            this.ExpCode = code;
            this.Variable = variable;
        }
    }
}
