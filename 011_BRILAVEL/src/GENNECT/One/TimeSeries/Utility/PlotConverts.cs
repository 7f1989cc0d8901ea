/*
 * Converts stored plot settings into OxyPlot values: a six-digit hex colour string into an
 * OxyColor, a bold flag into a numeric font weight, and an angle code into degrees.
 */
using OxyPlot;

namespace BRILAVEL.GENNECT.One.TimeSeries.Utility {
    /// <summary>
    /// OxyPlotにかかわる変換を提供するクラスです。
    /// </summary>
    public static class PlotConverts {
        /// <summary>
        /// 指定された色コード(文字列)を色に変換します。
        /// </summary>
        /// <param name="color">RGBが16進数の形で連なった色コード(文字列)</param>
        /// <returns>指定された色。色コードが不当な場合は、黒になります。</returns>
        public static OxyColor GetColor(this string color) {
            // Only exactly six hex digits are accepted, so a leading '#' makes the length 7 and
            // gives black. Each pair is parsed as a byte, e.g. "FF8000" gives 255, 128, 0, and a
            // non-hex character makes byte.Parse throw.
            if (color.Length != 6)
                return OxyColors.Black;

            return OxyColor.FromRgb(byte.Parse(color.Substring(0, 2), System.Globalization.NumberStyles.HexNumber),
                                    byte.Parse(color.Substring(2, 2), System.Globalization.NumberStyles.HexNumber),
                                    byte.Parse(color.Substring(4, 2), System.Globalization.NumberStyles.HexNumber));
        }

        /// <summary>
        /// フォントのウェイト（太字/標準）をdouble形で求めます。
        /// </summary>
        /// <param name="mode">モード</param>
        /// <returns>指定されたモードに対応する値。0の時は標準、0以外の時は太字を返します。</returns>
        public static double GetFontWeight(int mode) {
            // 400 and 700 are the standard numeric weights for normal and bold text.
            if (mode == 0)
                return 400.0; // normal
            else
                return 700.0; // bold
        }

        /// <summary>
        /// スケールアングルをdouble単位で求めます。
        /// </summary>
        /// <param name="angle">アングル</param>
        /// <returns>指定されたアングルに対するdoubleの単位。未知の値が指定された場合は、0とします。</returns>
        public static double GetScaleAngle(int angle) {

            switch (angle) {
                case (int)ScaleAngleType.Angle_00:
                    return 0;
                case (int)ScaleAngleType.Angle_90:
                    return 90;
                case (int)ScaleAngleType.Angle_n90:
                    return -90;
                case (int)ScaleAngleType.Angle_45:
                    return 45;
                case (int)ScaleAngleType.Angle_n45:
                    return -45;
                default:
                    return 0;
            }
        }
    }
}
