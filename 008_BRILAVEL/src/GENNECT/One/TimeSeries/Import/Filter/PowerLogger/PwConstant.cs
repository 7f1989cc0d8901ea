/*
 * Holds the static lookup tables the PW import reads, and a few helpers built on them. The tables
 * map wiring and current-range text to enums, exponent text to unit prefixes and prefixes to
 * powers of ten, special value strings to the BAR entry, measurement IDs to display names, and ID
 * families to default units. GetUnitPrefix, GetExp and GetDecimalPoint take apart an
 * exponent-notation value, and GetExp works by calling GetUnitPrefix and then looking the result
 * up in UnitPrefixInt. The three GetIdNameDict methods each filter one ID table with a regular
 * expression chosen by wiring type and return a new dictionary. All tables are built once at type
 * initialisation, and the resource display strings are read at that moment.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Import.Properties;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.PowerLogger
{
    /// <summary>
    /// PW固有の定数
    /// </summary>
    public static class PwConstant
    {
        /// <summary>
        /// 全チャネルの測定値タイトル
        /// </summary>
        public static readonly string ThDisplayStr = Resources.TSI_TXT_CHANNEL_INFO_PWL_ORDER;

        /// <summary>
        /// 最大値/最小値/平均値の列挙型に対応する文字列
        /// </summary>
        public static readonly Dictionary<MaxMinAvg, string> MaxMinAvgStr = new Dictionary<MaxMinAvg, string>
        {
            { MaxMinAvg.Max, "Max" },
            { MaxMinAvg.Min, "Min" },
            { MaxMinAvg.Avg, "Avg" },
        };

        /// <summary>
        /// 最大値/最小値/平均値の列挙型に対応する表示用文字列
        /// </summary>
        public static readonly Dictionary<MaxMinAvg, string> MaxMinAvgDisplayStr = new Dictionary<MaxMinAvg, string>
        {
            { MaxMinAvg.Max, Resources.TSI_TXT_CHANNEL_INFO_PWL_MAX },
            { MaxMinAvg.Min, Resources.TSI_TXT_CHANNEL_INFO_PWL_MIN },
            { MaxMinAvg.Avg, Resources.TSI_TXT_CHANNEL_INFO_PWL_AVG },
        };

        /// <summary>
        /// 結線方式の列挙型とCSV内表記の対応
        /// </summary>
        public static readonly Dictionary<string, WiringType> CsvStrWiringWiring = new Dictionary<string, WiringType>
        {
            { "1P2W", WiringType._1P2W },
            { "1P2Wx2", WiringType._1P2W_2 },
            { "1P2Wx3", WiringType._1P2W_3 },
            { "1P3W+I", WiringType._1P3W_I },
            { "1P3W", WiringType._1P3W },
            { "1P3W1U", WiringType._1P3W1U },
            { "1P3W1U+I", WiringType._1P3W1U_I },
            { "3P3W2M", WiringType._3P3W2M },
            { "3P3W2M+I", WiringType._3P3W2M_I },
            { "3P3W3M", WiringType._3P3W3M },
            { "3P4W", WiringType._3P4W },
            { "I", WiringType._I },
            { "Ix2", WiringType._I_2 },
            { "Ix3", WiringType._I_3 },
        };

        /// <summary>
        /// 電流測定レンジの文字列とIrangeTypeの列挙型の対応
        /// </summary>
        public static readonly Dictionary<string, IRangeType> CsvStrIrangeIrange = new Dictionary<string, IRangeType>
        {
            { "50mA", IRangeType._50mA },
            { "100mA", IRangeType._100mA },
            { "200mA", IRangeType._200mA },
            { "400mA", IRangeType._400mA },
            { "500mA", IRangeType._500mA },
            { "1A", IRangeType._1A },
            { "2A", IRangeType._2A },
            { "4A", IRangeType._4A },
            { "5A", IRangeType._5A },
            { "10A", IRangeType._10A },
            { "20A", IRangeType._20A },
            { "50A", IRangeType._50A },
            { "100A", IRangeType._100A },
            { "200A", IRangeType._200A },
            { "400A", IRangeType._400A },
            { "500A", IRangeType._500A },
            { "1kA", IRangeType._1kA },
            { "5kA", IRangeType._5kA },
        };

        /// <summary>
        /// 単位接頭辞と文字列の対応のDictionary
        /// </summary>
        public static readonly Dictionary<string, string> _UnitPrefix = new Dictionary<string, string>
        {
            { "-12", "p" },
            { "-09", "n" },
            { "-06", "u" },
            { "-03", "m" },
            { "+00", string.Empty },
            { "+03", "k" },
            { "+06", "M" },
            { "+09", "G" },
            { "+12", "T" }
        };

        /// <summary>
        /// 単位接頭辞と数値の対応のDictionary
        /// </summary>
        public static readonly Dictionary<string, int> UnitPrefixInt = new Dictionary<string, int>
        {
            { "p",      -12},
            { "n",      -9},
            { "u",      -6},
            { "m",      -3},
            { string.Empty,  0},
            { "k",      3},
            { "M",      6},
            { "G",      9},
            { "T",      12},
        };

        /// <summary>
        /// 値とバー表示の対応のDictionary
        /// </summary>
        public static readonly Dictionary<string, string> SpecialValues = new Dictionary<string, string>
        {
            { "0.0000E+99", ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.BAR] },
            { "0.000E+99", ImportConstant.TypeSpecialValueDict[ImportConstant.TypeDouble][ImportConstant.SpecialValueType.BAR] },
        };

        /// <summary>
        /// CSVの測定値IDと表示名の対応のDictionary
        /// </summary>
        public static readonly Dictionary<string, string> IdNameDictCsv =
            new Dictionary<string, string>
            {
                { "U1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "U2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "U3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "U12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "I1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "I2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "I3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "I12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "Freq", Resources.TSI_TXT_CHANNEL_INFO_PWL_FREQ },
                { "Upeak1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Upeak2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Upeak3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Upeak12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Ipeak1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "Ipeak2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "Ipeak3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "Ipeak12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "P1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "P2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "P3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "P", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "S1", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "S2", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "S3", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "S", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "Q1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "Q2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "Q3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "Q", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "PF1", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "PF2", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "PF3", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "PF", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "DPF1", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "DPF2", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "DPF3", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "DPF", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "Ufnd1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Ufnd2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Ufnd3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Ufnd12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Udeg1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Udeg2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Udeg3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Udeg12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Ifnd1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ifnd2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ifnd3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ifnd12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ideg1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Ideg2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Ideg3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Ideg12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Uthdf1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdf2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdf3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdf12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Ithdf1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdf2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdf3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdf12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "WP+1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP+2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP+3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP+", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP-1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WP-2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WP-3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WP-", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WQLAG1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLAG2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLAG3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLAG", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLEAD1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "WQLEAD2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "WQLEAD3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "WQLEAD", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "Ecost1", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "Ecost2", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "Ecost3", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "Ecost", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "WP+dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP+dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP+dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP+dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP-dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WP-dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WP-dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WP-dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WQLAGdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLAGdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLAGdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLAGdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLEADdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "WQLEADdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "WQLEADdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "WQLEADdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "P+dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P+dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P+dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P+dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "Pdem+1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "Pdem+2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "Pdem+3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "Pdem+", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P-dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "P-dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "P-dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "P-dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "Pdem-1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "Pdem-2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "Pdem-3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "Pdem-", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "QLAGdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLAGdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLAGdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLAGdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QdemLAG1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QdemLAG2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QdemLAG3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QdemLAG", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLEADdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QLEADdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QLEADdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QLEADdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QdemLEAD1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QdemLEAD2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QdemLEAD3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QdemLEAD", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "PFdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "PFdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "PFdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "PFdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "Pdem_max1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pdem_max2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pdem_max3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pdem_max", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pulse", Resources.TSI_TXT_CHANNEL_INFO_PWL_PULSE }
            };

        /// <summary>
        /// WQTXTの測定値IDと表示名の対応のDictionary
        /// </summary>
        public static readonly Dictionary<string, string> IdNameDictNoharm =
            new Dictionary<string, string>
            {
                { "U1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "U2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "U3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "U12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_RMS },
                { "I1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "I2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "I3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "I12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_RMS },
                { "Freq", Resources.TSI_TXT_CHANNEL_INFO_PWL_FREQ },
                { "Upeak1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Upeak2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Upeak3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Upeak12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PK },
                { "Ipeak1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "Ipeak2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "Ipeak3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "Ipeak12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PK },
                { "P1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "P2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "P3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "P", Resources.TSI_TXT_CHANNEL_INFO_PWL_P },
                { "S1", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "S2", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "S3", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "S", Resources.TSI_TXT_CHANNEL_INFO_PWL_S },
                { "Q1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "Q2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "Q3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "Q", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q },
                { "PF1", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "PF2", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "PF3", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "PF", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF },
                { "DPF1", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "DPF2", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "DPF3", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "DPF", Resources.TSI_TXT_CHANNEL_INFO_PWL_DPF },
                { "Ufnd1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Ufnd2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Ufnd3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Ufnd12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_FND },
                { "Udeg1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Udeg2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Udeg3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Udeg12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_DEG },
                { "Ifnd1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ifnd2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ifnd3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ifnd12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_FND },
                { "Ideg1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Ideg2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Ideg3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Ideg12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_DEG },
                { "Uthdf1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdf2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdf3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdf12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Uthdr12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_THD },
                { "Ithdf1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdf2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdf3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdf12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "Ithdr12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_THD },
                { "WP+1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP+2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP+3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP+", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_PLUS },
                { "WP-1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WP-2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WP-3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WP-", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_MINUS },
                { "WQLAG1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLAG2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLAG3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLAG", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LAG },
                { "WQLEAD1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "WQLEAD2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "WQLEAD3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "WQLEAD", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_LEAD },
                { "Ecost1", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "Ecost2", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "Ecost3", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "Ecost", Resources.TSI_TXT_CHANNEL_INFO_PWL_ECOST },
                { "WP+dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP+dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP+dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP+dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_PLUS },
                { "WP-dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WP-dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WP-dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WP-dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WP_DEM_MINUS },
                { "WQLAGdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLAGdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLAGdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLAGdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LAG },
                { "WQLEADdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "WQLEADdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "WQLEADdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "WQLEADdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_WQ_DEM_LEAD },
                { "P+dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P+dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P+dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P+dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_PLUS },
                { "P-dem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "P-dem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "P-dem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "P-dem", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MINUS },
                { "QLAGdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLAGdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLAGdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLAGdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LAG },
                { "QLEADdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QLEADdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QLEADdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "QLEADdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_Q_DEM_LEAD },
                { "PFdem1", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "PFdem2", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "PFdem3", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "PFdem", Resources.TSI_TXT_CHANNEL_INFO_PWL_PF_DEM },
                { "Pdem_max1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pdem_max2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pdem_max3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pdem_max", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_DEM_MAX },
                { "Pulse", Resources.TSI_TXT_CHANNEL_INFO_PWL_PULSE }
            };

        /// <summary>
        /// PDFの測定値IDと表示名の対応のDictionary
        /// </summary>
        public static readonly Dictionary<string, string> IdNameDictHarm =
            new Dictionary<string, string>
            {
                { "ULv1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_LV },
                { "ULv2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_LV },
                { "ULv3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_LV },
                { "ULv12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_LV },
                { "ILv1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_LV },
                { "ILv2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_LV },
                { "ILv3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_LV },
                { "ILv12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_LV },
                { "PLv1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_LV },
                { "PLv2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_LV },
                { "PLv3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_LV },
                { "PLv", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_LV },
                { "UPer1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PER },
                { "UPer2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PER },
                { "UPer3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PER },
                { "UPer12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PER },
                { "IPer1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PER },
                { "IPer2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PER },
                { "IPer3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PER },
                { "IPer12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PER },
                { "PPer1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PER },
                { "PPer2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PER },
                { "PPer3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PER },
                { "PPer", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PER },
                { "Uphase1", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PHASE },
                { "Uphase2", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PHASE },
                { "Uphase3", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PHASE },
                { "Uphase12", Resources.TSI_TXT_CHANNEL_INFO_PWL_U_PHASE },
                { "Iphase1", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PHASE },
                { "Iphase2", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PHASE },
                { "Iphase3", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PHASE },
                { "Iphase12", Resources.TSI_TXT_CHANNEL_INFO_PWL_I_PHASE },
                { "Pphase1", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PHASE },
                { "Pphase2", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PHASE },
                { "Pphase3", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PHASE },
                { "Pphase", Resources.TSI_TXT_CHANNEL_INFO_PWL_P_PHASE },
            };

        /// <summary>
        /// 単位設定用Dictionary
        /// </summary>
        public static readonly Dictionary<string, string> DefaultUnitDict =
            new Dictionary<string, string>
            {
                { "Status", string.Empty },
                { "Ecost", string.Empty },
                { "Uthd", "%" },
                { "Ithd", "%" },
                { "ULv", "V" },
                { "ILv", "A" },
                { "PLv", "W" },
                { "UPer", "%" },
                { "IPer", "%" },
                { "PPer", "%" },
                { "Freq", "Hz" },
                { "Pulse", string.Empty },
                { "Uphase", "°" },
                { "Iphase", "°" },
                { "Pphase", "°" },
                { "Udeg", "°" },
                { "Ideg", "°" },
                { "unb", "%" },
                { "WP", "Wh" },
                { "WS", "VAh" },
                { "WQ", "varh" },
                { "PF", string.Empty },
                { "DPF", string.Empty },
                { "U1", "V" },
                { "U2", "V" },
                { "U3", "V" },
                { "U12", "V" },
                { "Upeak", "V" },
                { "Ufnd", "V" },
                { "P", "W" },
                { "S", "VA" },
                { "Q", "var" },
                { "I1", "A" },
                { "I2", "A" },
                { "I3", "A" },
                { "I12", "A" },
                { "Ipeak", "A" },
                { "Ifnd", "A" },
            };

        /// <summary>
        /// 指数表記の値から単位接頭辞を取得する
        /// </summary>
        /// <param name="strValue">指数表記の値</param>
        /// <returns>単位接頭辞</returns>
        public static string GetUnitPrefix(string strValue)
        {
            // The empty string is the result for several different cases: malformed input, an
            // exponent with no table entry, and exponent +00, whose entry in _UnitPrefix is itself
            // empty. From the result alone, a caller cannot tell these cases apart.
            var rtnData = string.Empty;

            // The pattern must cover the whole string: optional signs, at least one digit,
            // optional points and digits, a capital E, optional signs and at least one digit. A
            // lowercase e, surrounding spaces or a missing mantissa make it fail, so "1.5e+03" and
            // " 1.5E+03" both give an empty prefix. Regex.Match throws ArgumentNullException for a
            // null strValue, since nothing before it checks for null.
            if (!Regex.Match(strValue, @"^[+-]*[0-9]+\.*[0-9]*E[+-]*[0-9]+$").Success)
            {
                // Text the pattern rejects stops here, so the prefix table is only consulted for
                // well-formed values.
                return rtnData;
            }

            // The pattern allows exactly one E, with digits on both sides, so a matching string
            // splits into the mantissa and the exponent text. For example, "1.234E+03" becomes
            // "1.234" and "+03", and neither piece is empty.
            var parts = strValue.Split(new[] { 'E' }, StringSplitOptions.RemoveEmptyEntries);
            // This guard ensures parts[1] below is only read when a second piece exists.
            if (parts == null || parts.Count() < 2)
            {
                return rtnData;
            }

            // The exponent is looked up exactly as written, sign included. The table keys are a
            // sign plus two digits, in steps of three from -12 to +12. So "+3", "03", "-00" or
            // "+04" find no entry, even where they denote the same power as a listed key.
            var exponent = parts[1];
            if (_UnitPrefix.ContainsKey(exponent))
            {
                // Examples: "4.7E-06" gives exponent "-06" and prefix "u"; "2.50E+09" gives "G";
                // "1.0E+00" gives the empty prefix stored for "+00".
                return _UnitPrefix[exponent];
            }

            // Exponents outside the table fall through to the empty prefix, which is also the
            // result for +00. This includes +99 as used in the SpecialValues strings.
            return string.Empty;
        }

        /// <summary>
        /// 指数表記の値から指数を取得する
        /// </summary>
        /// <param name="strValue">指数表記の値</param>
        /// <returns>指数</returns>
        public static int GetExp(string strValue)
        {
            // Zero is the result for everything GetUnitPrefix does not map to a non-empty prefix.
            // So malformed text, unlisted exponents and +00 all come out as 0.
            var rtnData = 0;

            // Going through the prefix, rather than parsing the exponent digits, limits the result
            // to the exponents _UnitPrefix lists. Every value that table holds, the empty string
            // included, is also a key of UnitPrefixInt, so a returned prefix maps straight back to
            // its power of ten.
            var prefix = GetUnitPrefix(strValue);
            // ContainsKey is checked before the indexer below, which throws KeyNotFoundException
            // for a missing key.
            if (!UnitPrefixInt.ContainsKey(prefix))
            {
                return rtnData;
            }

            // Examples: "1.000E+03" gives prefix "k" and then 3; "5.5E-12" gives "p" and -12.
            // "9.9E+07" gives an empty prefix and so 0, the same as "9.9E+00", because +07 is not
            // a listed exponent.
            rtnData = UnitPrefixInt[prefix];
            return rtnData;
        }

        /// <summary>
        /// 指数表記の値から小数点以下の桁数を取得する
        /// </summary>
        /// <param name="strValue">指数表記の値</param>
        /// <returns>小数点以下の桁数</returns>
        public static int GetDecimalPoint(string strValue)
        {
            // Zero is returned both for malformed text and for a mantissa with no point, so
            // "12E+03" and "abc" both give 0.
            var rtnData = 0;

            // This is the same pattern as in GetUnitPrefix, so the two methods accept and reject
            // the same strings. If only one of them were changed, the prefix and the digit count
            // for one value could come from differently validated text.
            if (!Regex.Match(strValue, @"^[+-]*[0-9]+\.*[0-9]*E[+-]*[0-9]+$").Success)
            {
                // As in GetUnitPrefix, malformed text returns a default (0 here) instead of
                // throwing.
                return rtnData;
            }

            // Only the mantissa, the piece before the E, is used below; the exponent has no effect
            // on the count.
            var parts = strValue.Split(new[] { 'E' }, StringSplitOptions.RemoveEmptyEntries);
            if (parts == null || parts.Count() < 2)
            {
                return rtnData;
            }

            // Any signs belong to this piece but sit before the point, so they do not change the
            // count: "-0.50E-03" still gives 2.
            var mantissa = parts[0];
            // IndexOf finds the first point only. The pattern allows several points in a row, and
            // any after the first are counted as characters below, so "1..5E+00" gives a tail of
            // ".5" and a count of 2.
            var pointIndex = mantissa.IndexOf('.');
            // No point means an integer mantissa with no decimal digits, so 0 is returned. The
            // length test keeps Substring from being asked to start beyond the end of the
            // mantissa.
            if (pointIndex < 0 || mantissa.Length < pointIndex + 1)
            {
                return rtnData;
            }

            // The count is the number of characters after the point, trailing zeros included.
            // Examples: "1.234E+03" leaves "234" and gives 3; "0.0000E+99" gives 4; "2.50E+00"
            // gives 2; "1.E+03" leaves an empty tail and gives 0.
            rtnData = mantissa.Substring(pointIndex + 1).Length;
            return rtnData;
        }

        /// <summary>
        /// 指定のAdvancedSettingで測定されたCSVのIDリストを取得する
        /// </summary>
        /// <param name="wiring">結線方式</param>
        /// <returns>IDリスト</returns>
        public static Dictionary<string, string> GetIdNameDictCsv(WiringType wiring)
        {
            // Starting from an empty dictionary means a wiring value with no case below yields an
            // empty result rather than null.
            var rtnData = new Dictionary<string, string>();

            // Each case runs one anchored pattern over every key of IdNameDictCsv and copies the
            // matching entries, with their display names, into a new dictionary via ToDictionary.
            // The caller can therefore change the result without touching the shared table. The
            // digit after a family name selects the channel; keys with no digit are totals. In
            // this table the demand keys are selected only in the Pdem+ and QdemLAG spellings; the
            // P+dem and QLAGdem keys it also holds match none of these patterns.
            switch (wiring)
            {
                case WiringType._1P2W:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)||WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P2W_2 keeps voltage channel 1 but takes current and power keys for channels 1
                // and 2, such as I2, Ipeak2, P2 and Ecost2. Like 1P2W, it has no totals.
                case WiringType._1P2W_2:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P2W_3 extends current and power to channels 1 to 3 while voltage stays at
                // channel 1. So Upeak2 is left out, but Ithdr3 and WP-dem3 are included.
                case WiringType._1P2W_3:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W is the first case with the extra alternative that ends right after the
                // family name. This brings in the totals P, S, Q, PF, DPF, WP+, WP-, Pdem+,
                // Pdem_max, PFdem, QdemLAG, WQLEADdem, Ecost and similar keys. They sit alongside
                // voltage, current and power channels 1 and 2.
                case WiringType._1P3W:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W_I adds the 12 suffix to the current families only, bringing in I12,
                // Ipeak12, Ifnd12, Ideg12, Ithdf12 and Ithdr12. For "I12", the alternation first
                // tries 1, which fails on the trailing $, then 2, and finally matches 12.
                case WiringType._1P3W_I:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|12)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W1U is 1P3W with voltage limited to channel 1: U2 and Udeg2 drop out, while
                // I2, P2 and the totals stay.
                case WiringType._1P3W1U:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W1U_I pairs voltage channel 1 with current channels 1, 2 and 12, plus the
                // totals and power channels 1 and 2.
                case WiringType._1P3W1U_I:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|12)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P3W2M takes voltage keys for 1, 2 and 12, current keys for 1 and 2, the totals,
                // and power keys for channels 1 to 3. So U12, Uthdr12 and P3 are in, but I3 is
                // not.
                case WiringType._3P3W2M:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2|12)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P3W2M_I is 3P3W2M with the current 12 keys added, such as I12 and Ithdf12; I3
                // is still excluded.
                case WiringType._3P3W2M_I:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2|12)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|12)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P3W3M takes channels 1 to 3 for voltage, current and power, plus the totals. No
                // 12-suffixed key matches, because after the 1 the pattern requires the key to
                // end.
                case WiringType._3P3W3M:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2|3)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P4W uses the same pattern as 3P3W3M, so both wirings yield identical key sets.
                case WiringType._3P4W:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2|3)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|Pdem(\+|\-)|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Qdem(LAG|LEAD)|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // The current-only wirings take the current families and Pulse, but no Freq,
                // voltage or power keys. _I keeps channel 1 only, such as I1, Ipeak1 and Ithdr1.
                case WiringType._I:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1)$|Pulse$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // _I_2 widens this to current channels 1 and 2, so I2 and Ifnd2 appear alongside
                // Pulse.
                case WiringType._I_2:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Pulse$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // _I_3 covers current channels 1 to 3; I12 and the other 12-suffixed keys are not
                // taken.
                case WiringType._I_3:
                    rtnData = IdNameDictCsv
                        .Where(d => Regex.Match(d.Key, @"^((I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Pulse$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // Any other WiringType value leaves the empty dictionary created at the start, so
                // callers get no IDs rather than an exception.
                default:
                    break;
            }

            return rtnData;
        }

        /// <summary>
        /// 指定のAdvancedSettingで測定されたWQTXTのIDリストを取得する
        /// </summary>
        /// <param name="wiring">結線方式</param>
        /// <returns>IDリスト</returns>
        public static Dictionary<string, string> GetIdNameDictNoharm(WiringType wiring)
        {
            // As in GetIdNameDictCsv, an unmatched wiring value returns this empty dictionary, and
            // each case returns a fresh copy of the matching entries.
            var rtnData = new Dictionary<string, string>();

            switch (wiring)
            {
                // 1P2W takes channel 1 of the voltage, current and power families, plus Freq and
                // Pulse, such as U1, Ideg1, P+dem1, QLEADdem1 and Ecost1. It has no totals.
                case WiringType._1P2W:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem||WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P2W_2 takes voltage channel 1 with current and power channels 1 and 2, such as
                // Ithdf2 and WQLAG2.
                case WiringType._1P2W_2:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P2W_3 takes voltage channel 1 with current and power channels 1 to 3, such as
                // Ifnd3 and P-dem3.
                case WiringType._1P2W_3:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W takes voltage, current and power channels 1 and 2, plus totals such as P,
                // P+dem, QLAGdem, PFdem and Ecost.
                case WiringType._1P3W:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W_I is like 1P3W, but the current keys run from 1 to 3, so I3 and Ithdr3 are
                // included and I12 is not.
                case WiringType._1P3W_I:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W1U takes voltage channel 1, current and power channels 1 and 2, and the
                // totals.
                case WiringType._1P3W1U:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 1P3W1U_I takes voltage channel 1, current channels 1 to 3, power channels 1 and
                // 2, and the totals.
                case WiringType._1P3W1U_I:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P3W2M takes voltage and current channels 1 and 2, the totals, and power
                // channels 1 to 3. So P3 and WQLEAD3 are included, while U12 and I3 are not.
                case WiringType._3P3W2M:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P3W2M_I is 3P3W2M with current channel 3 added, such as Ipeak3.
                case WiringType._3P3W2M_I:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P3W3M takes channels 1 to 3 for the voltage, current and power families, plus
                // the totals.
                case WiringType._3P3W3M:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2|3)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // 3P4W repeats the 3P3W3M pattern, giving the same keys.
                case WiringType._3P4W:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((U|Upeak|Ufnd|Udeg|Uthdf|Uthdr)(1|2|3)$|(I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Freq$|Pulse$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)$|(P|S|PF|DPF|P(\+|\-)dem|WP(\+|\-)|WP(\+|\-)dem|PFdem|Pdem_max|Q|Q(LAG|LEAD)|Q(LAG|LEAD)dem|WQ(LAG|LEAD)|WQ(LAG|LEAD)dem|Ecost)(1|2|3)$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // _I takes current channel 1 keys and Pulse only. This matches the CSV filter,
                // since both tables hold the same current keys.
                case WiringType._I:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1)$|Pulse$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // _I_2 takes current channels 1 and 2 plus Pulse.
                case WiringType._I_2:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2)$|Pulse$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // _I_3 takes current channels 1 to 3 plus Pulse.
                case WiringType._I_3:
                    rtnData = IdNameDictNoharm
                        .Where(d => Regex.Match(d.Key, @"^((I|Ipeak|Ifnd|Ideg|Ithdf|Ithdr)(1|2|3)$|Pulse$)").Success)
                        .ToDictionary(d => d.Key, d => d.Value);
                    break;
                // Other wiring values fall through to the empty dictionary.
                default:
                    break;
            }

            return rtnData;
        }

        /// <summary>
        /// 指定のAdvancedSettingで測定されたPDFのIDリストを取得する
        /// </summary>
        /// <param name="wiring">結線方式</param>
        /// <param name="bPW3365">機種がPW3365ならTrue</param>
        /// <returns>IDリスト</returns>
        public static Dictionary<string, string> GetIdNameDictHarm(WiringType wiring, bool bPW3365 = false)
        {
            // An empty result is returned for a wiring value with no case in the chosen branch.
            var rtnData = new Dictionary<string, string>();

            // bPW3365 chooses between two pattern sets over IdNameDictHarm. The true branch keeps
            // only keys from the ULv, UPer, ILv and IPer families. The false branch also takes
            // Uphase and Iphase, and adds the PLv, PPer and Pphase families. Its default of false
            // means callers that omit it get the wider set.
            if (bPW3365)
            {
                // In this branch, no Uphase, Iphase or P-family key is selected in any case.
                switch (wiring)
                {
                    // 1P2W gives ULv1, UPer1, ILv1 and IPer1.
                    case WiringType._1P2W:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1)$|(I|ILv|IPer)(1)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P2W_2 takes voltage channel 1 with current channels 1 and 2, adding ILv2
                    // and IPer2.
                    case WiringType._1P2W_2:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1)$|(I|ILv|IPer)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P2W_3 takes voltage channel 1 with current channels 1 to 3.
                    case WiringType._1P2W_3:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1)$|(I|ILv|IPer)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W takes voltage and current channels 1 and 2.
                    case WiringType._1P3W:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1|2)$|(I|ILv|IPer)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W_I takes voltage channels 1 and 2 and current channels 1 to 3; ILv12 and
                    // IPer12 are not taken.
                    case WiringType._1P3W_I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1|2)$|(I|ILv|IPer)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W1U takes voltage channel 1 and current channels 1 and 2.
                    case WiringType._1P3W1U:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1)$|(I|ILv|IPer)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W1U_I takes voltage channel 1 and current channels 1 to 3.
                    case WiringType._1P3W1U_I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1)$|(I|ILv|IPer)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P3W2M gives the same key set here as 1P3W, since both allow channels 1 and
                    // 2 for voltage and current.
                    case WiringType._3P3W2M:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1|2)$|(I|ILv|IPer)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P3W2M_I takes voltage channels 1 and 2 and current channels 1 to 3, the
                    // same as 1P3W_I in this branch.
                    case WiringType._3P3W2M_I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1|2)$|(I|ILv|IPer)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P3W3M takes channels 1 to 3 for both voltage and current, which gives
                    // twelve keys from ULv1 to IPer3.
                    case WiringType._3P3W3M:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1|2|3)$|(I|ILv|IPer)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P4W repeats the 3P3W3M pattern.
                    case WiringType._3P4W:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer)(1|2|3)$|(I|ILv|IPer)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // _I gives ILv1 and IPer1 only. The anchors still bind the whole key, because
                    // the alternation sits inside its own group.
                    case WiringType._I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^(I|ILv|IPer)(1)$").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // _I_2 gives the ILv and IPer keys for channels 1 and 2.
                    case WiringType._I_2:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^(I|ILv|IPer)(1|2)$").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // _I_3 gives the ILv and IPer keys for channels 1 to 3.
                    case WiringType._I_3:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^(I|ILv|IPer)(1|2|3)$").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // Other wiring values leave the result empty.
                    default:
                        break;
                }
            }
            else
            {
                // Without bPW3365, Uphase and Iphase join the voltage and current families, and
                // the PLv, PPer and Pphase families are added. Whether those power keys come with
                // a channel digit, without one, or both depends on the wiring.
                switch (wiring)
                {
                    // 1P2W gives nine keys: ULv1, UPer1, Uphase1, ILv1, IPer1, Iphase1, PLv1,
                    // PPer1 and Pphase1. It has no totals.
                    case WiringType._1P2W:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1)$|(I|ILv|IPer|Iphase)(1)$|(P|PLv|PPer|Pphase)(1)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P2W_2 takes voltage channel 1 with current and power channels 1 and 2.
                    case WiringType._1P2W_2:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1)$|(I|ILv|IPer|Iphase)(1|2)$|(P|PLv|PPer|Pphase)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P2W_3 takes voltage channel 1 with current and power channels 1 to 3.
                    case WiringType._1P2W_3:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1)$|(I|ILv|IPer|Iphase)(1|2|3)$|(P|PLv|PPer|Pphase)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W takes voltage, current and power channels 1 and 2, plus the total power
                    // keys PLv, PPer and Pphase. The totals come from the alternative that ends
                    // right after the family name.
                    case WiringType._1P3W:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1|2)$|(I|ILv|IPer|Iphase)(1|2)$|(P|PLv|PPer|Pphase)$|(P|PLv|PPer|Pphase)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W_I is like 1P3W with current channel 3 added, such as Iphase3; Iphase12
                    // is not taken.
                    case WiringType._1P3W_I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1|2)$|(I|ILv|IPer|Iphase)(1|2|3)$|(P|PLv|PPer|Pphase)$|(P|PLv|PPer|Pphase)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W1U takes voltage channel 1, current and power channels 1 and 2, and the
                    // total power keys.
                    case WiringType._1P3W1U:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1)$|(I|ILv|IPer|Iphase)(1|2)$|(P|PLv|PPer|Pphase)$|(P|PLv|PPer|Pphase)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 1P3W1U_I takes voltage channel 1, current channels 1 to 3, power channels 1
                    // and 2, and the total power keys.
                    case WiringType._1P3W1U_I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1)$|(I|ILv|IPer|Iphase)(1|2|3)$|(P|PLv|PPer|Pphase)$|(P|PLv|PPer|Pphase)(1|2)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P3W2M differs from the other multi-channel wirings here. It takes only the
                    // total power keys PLv, PPer and Pphase, with no per-channel power such as
                    // PLv1, alongside voltage and current channels 1 and 2.
                    case WiringType._3P3W2M:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1|2)$|(I|ILv|IPer|Iphase)(1|2)$|(P|PLv|PPer|Pphase)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P3W2M_I is 3P3W2M with current channel 3 added; per-channel power keys are
                    // still left out.
                    case WiringType._3P3W2M_I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1|2)$|(I|ILv|IPer|Iphase)(1|2|3)$|(P|PLv|PPer|Pphase)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P3W3M takes channels 1 to 3 of voltage, current and power, plus the total
                    // power keys.
                    case WiringType._3P3W3M:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1|2|3)$|(I|ILv|IPer|Iphase)(1|2|3)$|(P|PLv|PPer|Pphase)$|(P|PLv|PPer|Pphase)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // 3P4W uses the same pattern as 3P3W3M, so the two give the same keys.
                    case WiringType._3P4W:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^((U|ULv|UPer|Uphase)(1|2|3)$|(I|ILv|IPer|Iphase)(1|2|3)$|(P|PLv|PPer|Pphase)$|(P|PLv|PPer|Pphase)(1|2|3)$)").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // _I gives ILv1, IPer1 and Iphase1, with no voltage or power keys.
                    case WiringType._I:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^(I|ILv|IPer|Iphase)(1)$").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // _I_2 gives the current families for channels 1 and 2.
                    case WiringType._I_2:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^(I|ILv|IPer|Iphase)(1|2)$").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // _I_3 gives the current families for channels 1 to 3.
                    case WiringType._I_3:
                        rtnData = IdNameDictHarm
                            .Where(d => Regex.Match(d.Key, @"^(I|ILv|IPer|Iphase)(1|2|3)$").Success)
                            .ToDictionary(d => d.Key, d => d.Value);
                        break;
                    // Other wiring values leave the result empty.
                    default:
                        break;
                }
            }

            // The result is always a new dictionary, either from ToDictionary or from the initial
            // empty one. Callers can therefore add or remove entries without affecting
            // IdNameDictHarm.
            return rtnData;
        }
    }
}
