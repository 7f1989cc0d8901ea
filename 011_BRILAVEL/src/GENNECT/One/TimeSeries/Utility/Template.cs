/*
 * Generic helper that exchanges two variables through a temporary.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Utility {
	public static class Template {
        public static void Swap<T>(ref T a, ref T b) {
            T buf = a;
            a = b;
            b = buf;
        }
	}
}
