/*
 * Holds read-only lookup data for time-series code: a numeric range for OLE Automation dates, and
 * a table pairing reserved values near 1E+100, keyed by their text form, with status symbols such
 * as OVER, ERROR or PASS. Two dictionaries hold the 48 pairs, one keyed by value text and the
 * second mirroring it keyed by symbol, so callers can convert either way in a single lookup. The
 * two are built independently, so an entry added to one must be added, reversed, to the other. All
 * members are static and are initialized once, when the type is first used.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model.Properties;
using System.Collections.Generic;


namespace BRILAVEL.GENNECT.One.TimeSeries.Model.Tables
{
    /// <summary>
    /// Keys of the value-to-symbol table are written with trailing zeros dropped, e.g. "9.997E+99"
    /// rather than "9.9970E+99", and "9.995E+99" for PASS. A value turned into text for lookup must
    /// match that spelling exactly: the indexer throws KeyNotFoundException for any other form,
    /// while TryGetValue returns false.
    /// </summary>
    public class Constant
    {
        /// <summary>
        /// Does nothing; every member is static, so an instance carries no state.
        /// </summary>
        public Constant()
        {
        }

        /// <summary>
        /// These are exclusive bounds of the OLE Automation date range. DateTime.FromOADate throws
        /// ArgumentException for a value at or beyond either bound, so checking a double against
        /// both first avoids that exception.
        /// </summary>
        public static readonly double NET_OADATE_MIN = -657435;
        public static readonly double NET_OADATE_MAX = 2958466;

        /// <summary>
        /// 時系列グラフでのキーに紐づく符号（キー:符号）
        /// </summary>
        public static readonly Dictionary<string, string> TimeSeriesSpecialValueDict = new Dictionary<string, string>()
        {
            {"9.9999E+99","OVER"},
            {"9.9998E+99","MINUSOVER"},
            {"9.9997E+99","BURNOUT"},
            {"9.9996E+99","NONE"},
            {"9.9995E+99","ERROR"},
            {"9.9994E+99","BAR"},
            {"9.9993E+99","INVALID"},
            {"9.9992E+99","C_TIMEOUT"},
            {"9.9991E+99","C_ERROR"},
            {"9.9979E+99","DEVICE_ERROR"},
            {"9.9978E+99","OVERHEAT"},
            {"9.9977E+99","C_CHECK_HI_ERROR"},
            {"9.9976E+99","C_CHECK_LO_ERROR"},
            {"9.9975E+99","C_CHECK_HL_ERROR"},
            {"9.9974E+99","C_CHECK_HI_ERROR_B"},
            {"9.9973E+99","C_CHECK_LO_ERROR_B"},
            {"9.9972E+99","C_CHECK_HL_ERROR_B"},
            {"9.9971E+99","C_CHECK_HI_ERROR_A"},
            {"9.997E+99","C_CHECK_LO_ERROR_A"},
            {"9.9969E+99","C_CHECK_HL_ERROR_A"},
            {"9.9968E+99","C_CHECK_FAIL"},
            {"9.9967E+99","DISCHARGE_ERROR"},
            {"9.9966E+99","V_OVER"},
            {"9.9965E+99","OVER_VOLTAGE"},
            {"9.9964E+99","OVER_CURRENT"},
            {"9.9963E+99","DISP_OUT"},
            {"9.9962E+99","RANGE_OVER"},
            {"9.9961E+99","RANGE_UNDER"},
            {"9.996E+99","SIG_LEV_ERROR"},
            {"9.9959E+99","CV_ERROR"},
            {"9.9958E+99","HI_Z"},
            {"9.9957E+99","UNBALANCED"},
            {"9.9956E+99","INVALID_CORR"},
            {"9.9955E+99","REFERENCE_VALUE"},
            {"9.9954E+99","NORMALITY"},
            {"9.9953E+99","UNMEASURED"},
            {"9.9952E+99","NOCOMP"},
            {"9.9951E+99","NO_JUDGE"},
            {"9.995E+99","PASS"},
            {"9.9949E+99","FAIL"},
            {"9.9948E+99","UFAIL"},
            {"9.9947E+99","LFAIL"},
            {"9.9946E+99","ULFAIL"},
            {"9.9945E+99","HI"},
            {"9.9944E+99","IN"},
            {"9.9943E+99","LO"},
            {"9.9942E+99","SUB_NG"},
            {"9.9941E+99","OUT_OF_BINS"}
        };

        /// <summary>
        /// 時系列グラフでのキーに紐づく符号（符号:キー）
        /// </summary>
        public static readonly Dictionary<string, string> TimeSeriesSpecialValueDictReverse = new Dictionary<string, string>()
        {
            { "OVER","9.9999E+99"},
            { "MINUSOVER","9.9998E+99"},
            { "BURNOUT","9.9997E+99"},
            { "NONE","9.9996E+99"},
            { "ERROR","9.9995E+99"},
            { "BAR","9.9994E+99"},
            { "INVALID","9.9993E+99"},
            { "C_TIMEOUT","9.9992E+99"},
            { "C_ERROR","9.9991E+99"},
            { "DEVICE_ERROR","9.9979E+99"},
            { "OVERHEAT","9.9978E+99"},
            { "C_CHECK_HI_ERROR","9.9977E+99"},
            { "C_CHECK_LO_ERROR","9.9976E+99"},
            { "C_CHECK_HL_ERROR","9.9975E+99"},
            { "C_CHECK_HI_ERROR_B","9.9974E+99"},
            { "C_CHECK_LO_ERROR_B","9.9973E+99"},
            { "C_CHECK_HL_ERROR_B","9.9972E+99"},
            { "C_CHECK_HI_ERROR_A","9.9971E+99"},
            { "C_CHECK_LO_ERROR_A","9.997E+99"},
            { "C_CHECK_HL_ERROR_A","9.9969E+99"},
            { "C_CHECK_FAIL","9.9968E+99"},
            { "DISCHARGE_ERROR","9.9967E+99"},
            { "V_OVER","9.9966E+99"},
            { "OVER_VOLTAGE","9.9965E+99"},
            { "OVER_CURRENT","9.9964E+99"},
            { "DISP_OUT","9.9963E+99"},
            { "RANGE_OVER","9.9962E+99"},
            { "RANGE_UNDER","9.9961E+99"},
            { "SIG_LEV_ERROR","9.996E+99"},
            { "CV_ERROR","9.9959E+99"},
            { "HI_Z","9.9958E+99"},
            { "UNBALANCED","9.9957E+99"},
            { "INVALID_CORR","9.9956E+99"},
            { "REFERENCE_VALUE","9.9955E+99"},
            { "NORMALITY","9.9954E+99"},
            { "UNMEASURED","9.9953E+99"},
            { "NOCOMP","9.9952E+99"},
            { "NO_JUDGE","9.9951E+99"},
            { "PASS","9.995E+99"},
            { "FAIL","9.9949E+99"},
            { "UFAIL","9.9948E+99"},
            { "LFAIL","9.9947E+99"},
            { "ULFAIL","9.9946E+99"},
            { "HI","9.9945E+99"},
            { "IN","9.9944E+99"},
            { "LO","9.9943E+99"},
            { "SUB_NG","9.9942E+99"},
            { "OUT_OF_BINS","9.9941E+99"}
        };
    }

}
