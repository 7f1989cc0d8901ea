/*
 * Coeff and Offset turn the fastest test pass into a delay. Loop sets the number of timed passes
 * and defaults to 5 in the two-argument constructor.
 */
namespace BRILAVEL.GENNECT.Communication
{
    public class LoggingTestParameter
    {
        public int Coeff { get; set; }
        public int Offset { get; set; }
        public int Loop { get; set; }

        public LoggingTestParameter(int coeff, int offset)
        {
            this.Coeff = coeff;
            this.Offset = offset;
            this.Loop = 5;
        }

        public LoggingTestParameter(int coeff, int offset, int loop)
        {
            this.Coeff = coeff;
            this.Offset = offset;
            this.Loop = loop;
        }



    }
}
