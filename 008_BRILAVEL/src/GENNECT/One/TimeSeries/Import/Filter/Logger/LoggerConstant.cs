/*
 * Holds static lookup tables that turn text tokens into numbers or enum values, plus one date
 * helper. Channel data type names map to EnumChDataType codes, arrangement and endian words map to
 * their enum codes, and special-value words map to ImportConstant.SpecialValueType. Sampling
 * labels such as "10ms" map to a number part, a unit, seconds and a count of 100 ps ticks. Each
 * family of tables shares one key set, so a caller looks up the same label in each table to
 * assemble a full interval. ToDate turns a count of seconds from the start of 2000 into a
 * DateTime.
 */
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    /// <summary>
    /// Static fields are initialized in textual order when the class is first used. A null or
    /// duplicate key in any collection initializer below throws during that initialization, and the
    /// class then fails with TypeInitializationException on every later access.
    /// </summary>
    public static class LoggerConstant
    {
        /// <summary>
        /// データタイプ AD_VALUE_SIGNED
        /// </summary>
        public static readonly string ChDataType_AdValueSigned = "AD_VALUE_SIGNED";
        /// <summary>
        /// データタイプ AD_VALUE_UNSIGNED
        /// </summary>
        public static readonly string ChDataType_AdVlueUnsigned = "AD_VALUE_UNSIGNED";
        /// <summary>
        /// データタイプ FLOAT
        /// </summary>
        public static readonly string ChDataType_Float = "FLOAT";
        /// <summary>
        /// データタイプ DOUBLE
        /// </summary>
        public static readonly string ChDataType_Double = "DOUBLE";
        /// <summary>
        /// データタイプ LOGIC
        /// </summary>
        public static readonly string ChDataType_Logic = "LOGIC";
        /// <summary>
        /// データタイプ INTEGER_SIGNED
        /// </summary>
        public static readonly string ChDataType_IntegerSigned = "INTEGER_SIGNED";
        /// <summary>
        /// データタイプ INTEGER_UNSIGNED
        /// </summary>
        public static readonly string ChDataType_IntegerUnsigned = "INTEGER_UNSIGNED";
        /// <summary>
        /// データタイプ TIME_STAMP_REF_INT
        /// </summary>
        public static readonly string ChDataType_TimeStampRefInt = "TIME_STAMP_REF_INT";
        /// <summary>
        /// データタイプ TIME_STAMP_ABS_T
        /// </summary>
        public static readonly string ChDataType_TimeStampAbsT = "TIME_STAMP_ABS_T";
        /// <summary>
        /// データタイプ TIME_STAMP_REF_T
        /// </summary>
        public static readonly string ChDataType_TimeStampRefT = "TIME_STAMP_REF_T";
        /// <summary>
        /// データタイプ STRUCT
        /// </summary>
        public static readonly string ChDataType_Struct = "STRUCT";

        /// <summary>
        /// The keys are the ChDataType_* strings above. They are static readonly rather than const,
        /// so they must stay declared before this table; otherwise they are still null here and Add
        /// throws. Lookups use the default ordinal, case-sensitive comparer, so "float" does not
        /// match "FLOAT". Example: DicChDataType["LOGIC"] gives 4 and DicChDataType["STRUCT"] gives
        /// 10.
        /// </summary>
        public static readonly Dictionary<string, int> DicChDataType = new Dictionary<string, int>()
        {
            { ChDataType_AdValueSigned, (int)EnumChDataType.TYPE_AD_VALUE_SIGNED},
            { ChDataType_AdVlueUnsigned, (int)EnumChDataType.TYPE_AD_VALUE_UNSIGNED},
            { ChDataType_Float, (int)EnumChDataType.TYPE_FLOAT},
            { ChDataType_Double, (int)EnumChDataType.TYPE_DOUBLE},
            { ChDataType_Logic, (int)EnumChDataType.TYPE_LOGIC},
            { ChDataType_IntegerSigned, (int)EnumChDataType.TYPE_INTEGER_SIGNED},
            { ChDataType_IntegerUnsigned, (int)EnumChDataType.TYPE_INTEGER_UNSIGNED},
            { ChDataType_TimeStampRefInt, (int)EnumChDataType.TYPE_TIME_STAMP_REF_INT},
            { ChDataType_TimeStampAbsT, (int)EnumChDataType.TYPE_TIME_STAMP_ABS_T},
            { ChDataType_TimeStampRefT, (int)EnumChDataType.TYPE_TIME_STAMP_REF_T},
            { ChDataType_Struct, (int)EnumChDataType.TYPE_STRUCT},
        };
        /// <summary>
        /// Maps arrangement words to EnumDataArrangement codes: "STRIPE" gives 0 and "BLOCK" gives
        /// 1. Any other word makes the indexer throw KeyNotFoundException, so a caller that needs a
        /// fallback must use TryGetValue.
        /// </summary>
        public static readonly Dictionary<string, int> DiceDataArrangement = new Dictionary<string, int>()
        {
            { "STRIPE", (int)EnumDataArrangement.ARRANGEMENT_STRIPE},
            { "BLOCK", (int)EnumDataArrangement.ARRANGEMENT_BLOCK},
        };
        /// <summary>
        /// Maps byte-order words to EnumDataEndian codes: "BE" gives 0 and "LE" gives 1. Matching
        /// is case-sensitive, so "le" is not found.
        /// </summary>
        public static readonly Dictionary<string, int> DiceDataEndian = new Dictionary<string, int>()
        {
            { "BE", (int)EnumDataEndian.ENDIAN_BE},
            { "LE", (int)EnumDataEndian.ENDIAN_LE},
        };
        /// <summary>
        /// These short type codes are static readonly strings, not const, so they cannot be used as
        /// switch case labels; compare them with == or Equals instead.
        /// </summary>
        public static readonly string TypeDouble_1_2 = "D";
        public static readonly string TypeFloat_1_2 = "F";
        public static readonly string TypeLong_1_2 = "L";
        public static readonly string TypeUlong_1_2 = "UL";
        public static readonly string TypeInt_1_2 = "I";
        public static readonly string TypeUint_1_2 = "UI";
        public static readonly string TypeShort_1_2 = "S";
        public static readonly string TypeUshort_1_2 = "US";

        /// <summary>
        /// Gives only the number part of a sampling label, as a string: "200us" gives "200". The
        /// unit is dropped, so "1ns", "1us", "1ms", "1s", "1min" and "1h" all give "1". Read
        /// DiceSampleSeco with the same key to recover the unit. This table, DiceSampleSeco,
        /// DiceSampleintervalDouble and DiceSampleIntervalCount100psDouble all use the same 40
        /// labels.
        /// </summary>
        public static readonly Dictionary<string, string> DiceSampleSamp = new Dictionary<string, string>()
        {
            { "1ns", "1"},
            { "2ns", "2"},
            { "5ns", "5"},
            { "10ns", "10"},
            { "20ns", "20"},
            { "50ns", "50"},
            { "100ns", "100"},
            { "200ns", "200"},
            { "500ns", "500"},
            { "1us", "1"},
            { "2us", "2"},
            { "5us", "5"},
            { "10us", "10"},
            { "20us", "20"},
            { "50us", "50"},
            { "100us", "100"},
            { "200us", "200"},
            { "500us", "500"},
            { "1ms", "1"},
            { "2ms", "2"},
            { "5ms", "5"},
            { "10ms", "10"},
            { "20ms", "20"},
            { "50ms", "50"},
            { "100ms", "100"},
            { "200ms", "200"},
            { "500ms", "500"},
            { "1s", "1"},
            { "2s", "2"},
            { "5s", "5"},
            { "10s", "10"},
            { "20s", "20"},
            { "30s", "30"},
            { "1min", "1"},
            { "2min", "2"},
            { "5min", "5"},
            { "10min", "10"},
            { "20min", "20"},
            { "30min", "30"},
            { "1h", "1"},
        };

        /// <summary>
        /// Gives the unit part of each label, so together with DiceSampleSamp, "50ms" splits into
        /// "50" and "ms". The next two tables give the same interval in seconds and in 100 ps
        /// ticks; the tick count is the seconds value times 1e10. For example, "1ms" is 0.001 s and
        /// 10,000,000 ticks, and "1h" is 3600 s and 36,000,000,000,000 ticks, which is well below
        /// 2^53 and so exact in a double.
        /// </summary>
        public static readonly Dictionary<string, string> DiceSampleSeco = new Dictionary<string, string>()
        {
            { "1ns", "ns" },
            { "2ns", "ns" },
            { "5ns", "ns" },
            { "10ns", "ns" },
            { "20ns", "ns" },
            { "50ns", "ns" },
            { "100ns", "ns" },
            { "200ns", "ns" },
            { "500ns", "ns" },
            { "1us", "us" },
            { "2us", "us" },
            { "5us", "us" },
            { "10us", "us" },
            { "20us", "us" },
            { "50us", "us" },
            { "100us", "us" },
            { "200us", "us" },
            { "500us", "us" },
            { "1ms", "ms" },
            { "2ms", "ms" },
            { "5ms", "ms" },
            { "10ms", "ms" },
            { "20ms", "ms" },
            { "50ms", "ms" },
            { "100ms", "ms" },
            { "200ms", "ms" },
            { "500ms", "ms" },
            { "1s", "s" },
            { "2s", "s" },
            { "5s", "s" },
            { "10s", "s" },
            { "20s", "s" },
            { "30s", "s" },
            { "1min", "min" },
            { "2min", "min" },
            { "5min", "min" },
            { "10min", "min" },
            { "20min", "min" },
            { "30min", "min" },
            { "1h", "h" }
        };

        //Dice Sample時のサンプリングインターバル格納リスト
        public static readonly Dictionary<string, double> DiceSampleintervalDouble = new Dictionary<string, double>()
        {
            { "1ns", 0.000000001 },
            { "2ns", 0.000000002 },
            { "5ns", 0.000000005 },
            { "10ns", 0.000000010 },
            { "20ns", 0.000000020 },
            { "50ns", 0.000000050 },
            { "100ns", 0.000000100 },
            { "200ns", 0.000000200 },
            { "500ns", 0.000000500 },
            { "1us", 0.000001000 },
            { "2us", 0.000002000 },
            { "5us", 0.000005000 },
            { "10us", 0.000010000 },
            { "20us", 0.000020000 },
            { "50us", 0.000050000 },
            { "100us", 0.000100000 },
            { "200us", 0.000200000 },
            { "500us", 0.000500000 },
            { "1ms", 0.001000000 },
            { "2ms", 0.002000000 },
            { "5ms", 0.005000000 },
            { "10ms", 0.010000000 },
            { "20ms", 0.020000000 },
            { "50ms", 0.050000000 },
            { "100ms", 0.100000000 },
            { "200ms", 0.200000000 },
            { "500ms", 0.500000000 },
            { "1s", 1.000000000 },
            { "2s", 2.000000000 },
            { "5s", 5.000000000 },
            { "10s", 10.000000000 },
            { "20s", 20.000000000 },
            { "30s", 30.000000000 },
            { "1min", 60.000000000 },
            { "2min", 120.000000000 },
            { "5min", 300.000000000 },
            { "10min", 600.000000000 },
            { "20min", 1200.000000000 },
            { "30min", 1800.000000000 },
            { "1h", 3600.000000000 }
        };

        //Dice Sample時のインターバルカウント格納リスト
        public static readonly Dictionary<string, double> DiceSampleIntervalCount100psDouble
            = new Dictionary<string, double>()
            {
            { "1ns", 10d },
            { "2ns", 20d },
            { "5ns", 50d },
            { "10ns", 100d },
            { "20ns", 200d },
            { "50ns", 500d },
            { "100ns", 1000d },
            { "200ns", 2000d },
            { "500ns", 5000d },
            { "1us", 10000d },
            { "2us", 20000d },
            { "5us", 50000d },
            { "10us", 100000d },
            { "20us", 200000d },
            { "50us", 500000d },
            { "100us", 1000000d },
            { "200us", 2000000d },
            { "500us", 5000000d },
            { "1ms", 10000000d },
            { "2ms", 20000000d },
            { "5ms", 50000000d },
            { "10ms", 100000000d },
            { "20ms", 200000000d },
            { "50ms", 500000000d },
            { "100ms", 1000000000d },
            { "200ms", 2000000000d },
            { "500ms", 5000000000d },
            { "1s", 10000000000d },
            { "2s", 20000000000d },
            { "5s", 50000000000d },
            { "10s", 100000000000d },
            { "20s", 200000000000d },
            { "30s", 300000000000d },
            { "1min", 600000000000d },
            { "2min", 1200000000000d },
            { "5min", 3000000000000d },
            { "10min", 6000000000000d },
            { "20min", 12000000000000d },
            { "30min", 18000000000000d },
            { "1h", 36000000000000d },
            };

        //Dice Time/Div100の参照容量によるサンプリングインターバル格納リスト
        public static readonly Dictionary<string, string> DiceTimeDiv100ToSampleSamp = new Dictionary<string, string>(){
            {"5us", "50"},
            {"10us", "100"},
            {"20us", "200"},
            {"50us", "500"},
            {"100us", "1"},
            {"200us", "2"},
            {"500us", "5"},
            {"1ms", "10"},
            {"2ms", "20"},
            {"5ms", "50"},
            {"10ms", "100"},
            {"20ms", "200"},
            {"50ms", "500"},
            {"100ms", "1"},
            {"200ms", "2"},
            {"500ms", "5"},
            {"1s", "10"},
            {"2s", "20"},
            {"5s", "50"},
            {"10s", "100"},
            {"30s", "300"},
            {"50s", "500"},
            {"60s","600"},
            {"1min","600"},
            {"100s", "1"},
            {"2min", "1.2"},
            {"5min", "3"},
            {"10min", "6"},
            {"30min", "18"},
            {"1hour", "36"},
            { "1h", "36" },
        };

        /// <summary>
        /// The DiceTimeDiv100To* tables take a time-per-division label and describe one hundredth
        /// of it. "5us" becomes 50 ns, so DiceTimeDiv100ToSampleSamp gives "50" and this table
        /// gives "ns". "1s" becomes 10 ms, giving "10" and "ms". "2min" becomes 1.2 s, so the
        /// number part can be a decimal string. Read the number table and this unit table with the
        /// same key.
        /// </summary>
        public static readonly Dictionary<string, string> DiceTimeDiv100ToSampleSeco = new Dictionary<string, string>(){
            {"5us", "ns"},
            {"10us", "ns"},
            {"20us", "ns"},
            {"50us", "ns"},
            {"100us", "us"},
            {"200us", "us"},
            {"500us", "us"},
            {"1ms", "us"},
            {"2ms", "us"},
            {"5ms", "us"},
            {"10ms", "us"},
            {"20ms", "us"},
            {"50ms", "us"},
            {"100ms", "ms"},
            {"200ms", "ms"},
            {"500ms", "ms"},
            {"1s", "ms"},
            {"2s", "ms"},
            {"5s", "ms"},
            {"10s", "ms"},
            {"30s", "ms"},
            {"50s", "ms"},
            {"60s","ms"},
            {"1min","ms"},
            {"100s", "s"},
            {"2min", "s"},
            {"5min", "s"},
            {"10min", "s"},
            {"30min", "s"},
            {"1hour", "s"},
            { "1h", "s" },
        };

        /// <summary>
        /// Gives the seconds value of that hundredth: "2min" is 120 s / 100 = 1.2 s, "100s" gives
        /// 1.0, and "1h" and "1hour" both give 36. "60s" and "1min" are separate keys with equal
        /// values in all four DiceTimeDiv100To* tables. Keys such as "50s", "60s", "100s" and
        /// "1hour" exist only in this family, while "20s" and the ns labels exist only in the
        /// DiceSample* family. A label valid in one family can therefore throw KeyNotFoundException
        /// in the other.
        /// </summary>
        public static readonly Dictionary<string, double> DiceTimeDiv100ToSampleintervalDouble = new Dictionary<string, double>(){
            {"5us", 0.000000050},
            {"10us", 0.000000100},
            {"20us", 0.000000200},
            {"50us", 0.000000500},
            {"100us", 0.000001000},
            {"200us", 0.000002000},
            {"500us", 0.000005000},
            {"1ms", 0.000010000},
            {"2ms", 0.000020000},
            {"5ms", 0.000050000},
            {"10ms", 0.000100000},
            {"20ms", 0.000200000},
            {"50ms", 0.000500000},
            {"100ms", 0.001000000},
            {"200ms", 0.002000000},
            {"500ms", 0.005000000},
            {"1s", 0.010000000},
            {"2s", 0.020000000},
            {"5s", 0.050000000},
            {"10s", 0.100000000},
            {"30s", 0.300000000},
            {"50s", 0.500000000},
            {"60s",0.600000000},
            {"1min",0.600000000},
            {"100s", 1.0},
            {"2min", 1.2},
            {"5min", 3.000000000},
            {"10min", 6.000000000},
            {"30min", 18.000000000},
            {"1hour", 36.000000000},
            { "1h", 36.000000000 },
        };

        /// <summary>
        /// Gives the same hundredth counted in 100 ps ticks, that is, the seconds value above times
        /// 1e10. For example, "5us" gives 50 ns, which is 500 ticks, and "1h" gives 36 s, which is
        /// 360,000,000,000 ticks. When adding a label, keep all four DiceTimeDiv100To* tables on
        /// the same key set, because a caller reading one label from each would otherwise hit a
        /// missing key.
        /// </summary>
        public static readonly Dictionary<string, double> DiceTimeDiv100ToSampleIntervalCount100psDouble =
            new Dictionary<string, double>(){
            {"5us", 500.000000000},
            {"10us", 1000.000000000},
            {"20us", 2000.000000000},
            {"50us", 5000.000000000},
            {"100us", 10000.000000000},
            {"200us", 20000.000000000},
            {"500us", 50000.000000000},
            {"1ms", 100000.000000000},
            {"2ms", 200000.000000000},
            {"5ms", 500000.000000000},
            {"10ms", 1000000.000000000},
            {"20ms", 2000000.000000000},
            {"50ms", 5000000.000000000},
            {"100ms", 10000000.000000000},
            {"200ms", 20000000.000000000},
            {"500ms", 50000000.000000000},
            {"1s", 100000000.000000000},
            {"2s", 200000000.000000000},
            {"5s", 500000000.000000000},
            {"10s", 1000000000.000000000},
            {"30s", 3000000000.000000000},
            {"50s", 5000000000.000000000},
            {"60s",6000000000.000000000},
            {"1min",6000000000.000000000},
            {"100s", 10000000000.0},
            {"2min", 12000000000.0},
            {"5min", 30000000000.000000000},
            {"10min", 60000000000.000000000},
            {"30min", 180000000000.000000000},
            {"1hour", 360000000000.000000000},
            { "1h", 360000000000.000000000 },
        };

        /// <summary>
        /// Turns a special-value word into ImportConstant.SpecialValueType. "ERROR" maps to the
        /// same member as "MINUSOVER", so once converted the two words cannot be told apart.
        /// Matching is ordinal and case-sensitive, and an unlisted word throws KeyNotFoundException
        /// with the indexer.
        /// </summary>
        public static readonly Dictionary<string, ImportConstant.SpecialValueType> ValueTypeSpecial
            = new Dictionary<string, ImportConstant.SpecialValueType>()
            {
                {"OVER", ImportConstant.SpecialValueType.OVER },
                {"MINUSOVER", ImportConstant.SpecialValueType.MINUSOVER},
                {"BURNOUT", ImportConstant.SpecialValueType.BURNOUT },
				{"NONE", ImportConstant.SpecialValueType.NONE },
				{"ERROR", ImportConstant.SpecialValueType.MINUSOVER },
                {"BAR", ImportConstant.SpecialValueType.BAR},
                {"INVALID", ImportConstant.SpecialValueType.INVALID},
                {"C_TIMEOUT", ImportConstant.SpecialValueType.C_TIMEOUT},
                {"C_ERROR", ImportConstant.SpecialValueType.C_ERROR },
            };

        /// <summary>
        /// EnumChDataType codes as FileImportCommon compares them with ChDataTypeInt_Use.
        /// </summary>
        public const int LOGINFO_0_SENYOU_1 = (int)EnumChDataType.TYPE_AD_VALUE_SIGNED;
        /// <summary>
        /// Each constant is taken from an EnumChDataType member, and the first number in each name
        /// equals its value: 0, 2, 3, 4, 5, 7, 8, 9 and 10. Being const, these values are copied
        /// into other assemblies when those assemblies compile, so renumbering EnumChDataType
        /// requires rebuilding them too.
        /// </summary>
        public const int LOGINFO_2 = (int)EnumChDataType.TYPE_FLOAT;
        public const int LOGINFO_3 = (int)EnumChDataType.TYPE_DOUBLE;
        public const int LOGINFO_4 = (int)EnumChDataType.TYPE_LOGIC;
        public const int LOGINFO_5_SENYOU_MINUS_1 = (int)EnumChDataType.TYPE_INTEGER_SIGNED;
        public const int LOGINFO_7 = (int)EnumChDataType.TYPE_TIME_STAMP_REF_INT;
        public const int LOGINFO_8 = (int)EnumChDataType.TYPE_TIME_STAMP_ABS_T;
        public const int LOGINFO_9 = (int)EnumChDataType.TYPE_TIME_STAMP_REF_T;
        public const int LOGINFO_10 = (int)EnumChDataType.TYPE_STRUCT;

        /// <summary>
        /// データタイプの列挙定義
        /// </summary>
        public enum EnumChDataType
        {
            /// <summary>
            /// AD_VALUE_SIGNED
            /// </summary>
            TYPE_AD_VALUE_SIGNED = 0,
            /// <summary>
            /// AD_VALUE_UNSIGNED
            /// </summary>
            TYPE_AD_VALUE_UNSIGNED = 1,
            /// <summary>
            /// FLOAT
            /// </summary>
            TYPE_FLOAT = 2,
            /// <summary>
            /// DOUBLE
            /// </summary>
            TYPE_DOUBLE = 3,
            /// <summary>
            /// LOGIC
            /// </summary>
            TYPE_LOGIC = 4,
            /// <summary>
            /// INTEGER_SIGNED
            /// </summary>
            TYPE_INTEGER_SIGNED = 5,
            /// <summary>
            /// INTEGER_UNSIGNED
            /// </summary>
            TYPE_INTEGER_UNSIGNED = 6,
            /// <summary>
            /// TIME_STAMP_REF_INT
            /// </summary>
            TYPE_TIME_STAMP_REF_INT = 7,
            /// <summary>
            /// TIME_STAMP_ABS_T
            /// </summary>
            TYPE_TIME_STAMP_ABS_T = 8,
            /// <summary>
            /// TIME_STAMP_REF_T
            /// </summary>
            TYPE_TIME_STAMP_REF_T = 9,
            /// <summary>
            /// STRUCT
            /// </summary>
            TYPE_STRUCT = 10,
        }

        /// <summary>
        /// データ配置の列挙定義
        /// </summary>
        public enum EnumDataArrangement
        {
            /// <summary>
            /// STRIPE
            /// </summary>
            ARRANGEMENT_STRIPE = 0,
            /// <summary>
            /// BLOCK
            /// </summary>
            ARRANGEMENT_BLOCK = 1,
        }

        /// <summary>
        /// データエンディアンの列挙定義
        /// </summary>
        public enum EnumDataEndian
        {
            /// <summary>
            /// BE
            /// </summary>
            ENDIAN_BE = 0,
            /// <summary>
            /// LE
            /// </summary>
            ENDIAN_LE = 1,
        }

        /// <summary>
        /// Treats seconds as an offset from 2000-01-01 00:00:00 and returns that moment with
        /// DateTimeKind.Unspecified, so no time-zone conversion is applied. Example: 0 gives the
        /// base date itself, and 86400 gives 2000-01-02 00:00:00.
        /// </summary>
        public static DateTime ToDate(uint seconds)
        {
            DateTime ret = new DateTime(2000, 1, 1, 0, 0, 0);

            // If AddSeconds throws, the exception is swallowed and DateTime.MinValue is returned,
            // so callers detect failure by comparing the result with MinValue rather than by
            // catching.
            try
            {
                // Because the parameter is a uint, the offset is at most 4,294,967,295 seconds,
                // about 136 years, which places the latest possible result early in the year 2136.
                return ret.AddSeconds(seconds);
            }
            catch
            {
                return DateTime.MinValue;
            }
        }
    }
}
