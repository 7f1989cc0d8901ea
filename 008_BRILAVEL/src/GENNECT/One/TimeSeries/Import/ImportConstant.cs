/*
 * Holds the shared constants for time-series import: folder and file names, the type-name strings
 * for channel values, their byte widths, and the special marker values each type uses. It also
 * holds the tree item enums and a cycling source of default colors. Every lookup table is keyed by
 * the Type* strings with the default case-sensitive comparer, so a type name read elsewhere must
 * match one of them exactly. The two special-value tables hold the same pairs in opposite
 * directions, one from marker text to its name and one from SpecialValueType to marker text, so an
 * edit to one must be mirrored in the other.
 */
using BRILAVEL.GENNECT.One.Gui.Winforms;
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import
{
    /// <summary>
    /// The fields are static readonly and initialize in textual order when the type is first
    /// touched. That is why the Type* strings sit above the dictionaries that use them as keys:
    /// moved below, they would still be null while the tables are built, and the type initializer
    /// would fail. In TypeLenDict each width is the byte size of the matching .NET type, for
    /// example DOUBLE and LONG are 8 and SHORT is 2. A name not in the table makes the indexer
    /// throw KeyNotFoundException.
    /// </summary>
    public static class ImportConstant
    {
        /// <summary>
        /// A plain name segment with no path separators, like the other folder and file names here.
        /// </summary>
        public static readonly string ArbEventsFolderName = "arb_events";

        /// <summary>
        /// Root folder name of channel data
        /// </summary>
        public static readonly string ChannelDataRootFolderName = "channel_data";

        /// <summary>
        /// Channel data file name
        /// </summary>
        public static readonly string ChannelDataFileName = "channel_data.crf";


        /// <summary>
        /// Channel meta file name
        /// </summary>
        public static readonly string ChannelMetaFileName = "channels.cmf";
        /// <summary>
        /// Alternative meta file name; it shares the .cmf extension with ChannelMetaFileName, so
        /// the two differ only by their base names.
        /// </summary>
        public static readonly string ChannelMetaFileNameDirectAllCh = "channels_direct_all.cmf";

        /// <summary>
        /// Aggrigation factor
        /// </summary>
        public static readonly int AggrigationFactor = 8;

        /// <summary>
        /// Type name of double
        /// </summary>
        public static readonly string TypeDouble = "DOUBLE";

        /// <summary>
        /// Type name of float
        /// </summary>
        public static readonly string TypeFloat = "FLOAT";

        /// <summary>
        /// Type name of long
        /// </summary>
        public static readonly string TypeLong = "LONG";

        /// <summary>
        /// Type name of ulong
        /// </summary>
        public static readonly string TypeUlong = "ULONG";

        /// <summary>
        /// Type name of int
        /// </summary>
        public static readonly string TypeInt = "INT";

        /// <summary>
        /// Type name of uint
        /// </summary>
        public static readonly string TypeUint = "UINT";

        /// <summary>
        /// Type name of short
        /// </summary>
        public static readonly string TypeShort = "SHORT";

        /// <summary>
        /// Type name of ushort
        /// </summary>
        public static readonly string TypeUshort = "USHORT";

        /// <summary>
        /// Max channel count
        /// </summary>
        public static readonly int MaxChannelCount = 512;

        /// <summary>
        /// Data string length dictionary key: type name, value: data length
        /// </summary>
        public static readonly Dictionary<string, int> TypeLenDict = new Dictionary<string, int>()
        {
            {TypeDouble, 8},
            {TypeFloat, 4},
            {TypeLong, 8},
            {TypeUlong, 8},
            {TypeInt, 4},
            {TypeUint, 4},
            {TypeShort, 2},
            {TypeUshort, 2}
        };

        /// <summary>
        /// Special value string dictionary key: type name, value: special value of string and special type string
        /// </summary>
        public static readonly Dictionary<string, Dictionary<string, string>> TypeSpecialValueStrDict = new Dictionary<string, Dictionary<string, string>>()
        {
            {TypeDouble, new Dictionary<string, string>()
                {
                    { "9.9999E+99", "OVER" },
                    { "9.9998E+99", "MINUSOVER" },
                    { "9.9997E+99", "BURNOUT" },
                    { "9.9996E+99", "NONE" },
                    { "9.9995E+99", "ERROR" },
                    { "9.9994E+99", "BAR" },
                    { "9.9993E+99", "INVALID" },
                    { "9.9992E+99", "C_TIMEOUT" },
                    { "9.9991E+99", "C_ERROR" }
                }
            },
            {TypeFloat, new Dictionary<string, string>()
                {

                    { "9.9999E+33", "OVER" },
                    { "9.9998E+33", "MINUSOVER" },
                    { "9.9997E+33", "BURNOUT" },
                    { "9.9996E+33", "NONE" },
                    { "9.9995E+33", "ERROR" },
                    { "9.9994E+33", "BAR" },
                    { "9.9993E+33", "INVALID" },
                    { "9.9992E+33", "C_TIMEOUT" },
                    { "9.9991E+33", "C_ERROR" }
                }
            },
            {TypeLong, new Dictionary<string, string>()
                {
                    { long.MaxValue.ToString(), "OVER" },
                    { (long.MaxValue - 1).ToString(), "MINUSOVER" },
                    { (long.MaxValue - 2).ToString(), "BURNOUT" },
                    { (long.MaxValue - 3).ToString(), "NONE" },
                    { (long.MaxValue - 4).ToString(), "ERROR" },
                    { (long.MaxValue - 5).ToString(), "BAR" },
                    { (long.MaxValue - 6).ToString(), "INVALID" },
                    { (long.MaxValue - 7).ToString(), "C_TIMEOUT" },
                    { (long.MaxValue - 8).ToString(), "C_ERROR" }
                }
            },
            {TypeUlong, new Dictionary<string, string>()
                {
                    { ulong.MaxValue.ToString(), "OVER" },
                    { (ulong.MaxValue - 1).ToString(), "MINUSOVER" },
                    { (ulong.MaxValue - 2).ToString(), "BURNOUT" },
                    { (ulong.MaxValue - 3).ToString(), "NONE" },
                    { (ulong.MaxValue - 4).ToString(), "ERROR" },
                    { (ulong.MaxValue - 5).ToString(), "BAR" },
                    { (ulong.MaxValue - 6).ToString(), "INVALID" },
                    { (ulong.MaxValue - 7).ToString(), "C_TIMEOUT" },
                    { (ulong.MaxValue - 8).ToString(), "C_ERROR" }

                }
            },
            {TypeInt, new Dictionary<string, string>()
                {
                    { int.MaxValue.ToString(), "OVER" },
                    { (int.MaxValue - 1).ToString(), "MINUSOVER" },
                    { (int.MaxValue - 2).ToString(), "BURNOUT" },
                    { (int.MaxValue - 3).ToString(), "NONE" },
                    { (int.MaxValue - 4).ToString(), "ERROR" },
                    { (int.MaxValue - 5).ToString(), "BAR" },
                    { (int.MaxValue - 6).ToString(), "INVALID" },
                    { (int.MaxValue - 7).ToString(), "C_TIMEOUT" },
                    { (int.MaxValue - 8).ToString(), "C_ERROR" }
                }
            },
            {TypeUint, new Dictionary<string, string>()
                {
                    { uint.MaxValue.ToString(), "OVER" },
                    { (uint.MaxValue - 1).ToString(), "MINUSOVER" },
                    { (uint.MaxValue - 2).ToString(), "BURNOUT" },
                    { (uint.MaxValue - 3).ToString(), "NONE" },
                    { (uint.MaxValue - 4).ToString(), "ERROR" },
                    { (uint.MaxValue - 5).ToString(), "BAR" },
                    { (uint.MaxValue - 6).ToString(), "INVALID" },
                    { (uint.MaxValue - 7).ToString(), "C_TIMEOUT" },
                    { (uint.MaxValue - 8).ToString(), "C_ERROR" }
                }
            },
            {TypeShort, new Dictionary<string, string>()
                {
                    { short.MaxValue.ToString(), "OVER" },
                    { (short.MaxValue - 1).ToString(), "MINUSOVER" },
                    { (short.MaxValue - 2).ToString(), "BURNOUT" },
                    { (short.MaxValue - 3).ToString(), "NONE" },
                    { (short.MaxValue - 4).ToString(), "ERROR" },
                    { (short.MaxValue - 5).ToString(), "BAR" },
                    { (short.MaxValue - 6).ToString(), "INVALID" },
                    { (short.MaxValue - 7).ToString(), "C_TIMEOUT" },
                    { (short.MaxValue - 8).ToString(), "C_ERROR" }
                }
            },
            {TypeUshort, new Dictionary<string, string>()
                {
                    { ushort.MaxValue.ToString(), "OVER" },
                    { (ushort.MaxValue - 1).ToString(), "MINUSOVER" },
                    { (ushort.MaxValue - 2).ToString(), "BURNOUT" },
                    { (ushort.MaxValue - 3).ToString(), "NONE" },
                    { (ushort.MaxValue - 4).ToString(), "ERROR" },
                    { (ushort.MaxValue - 5).ToString(), "BAR" },
                    { (ushort.MaxValue - 6).ToString(), "INVALID" },
                    { (ushort.MaxValue - 7).ToString(), "C_TIMEOUT" },
                    { (ushort.MaxValue - 8).ToString(), "C_ERROR" }
                }
            }
        };

        /// <summary>
        /// Special value bynary dictionary key: type name, value: special value of bynary data and special type enum
        /// </summary>
        public static readonly Dictionary<string, Dictionary<SpecialValueType, string>> TypeSpecialValueDict = new Dictionary<string, Dictionary<SpecialValueType, string>>()
        {
            {TypeDouble, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, "9.9999E+99" },
                    { SpecialValueType.MINUSOVER, "9.9998E+99" },
                    { SpecialValueType.BURNOUT, "9.9997E+99" },
                    { SpecialValueType.NONE, "9.9996E+99" },
                    { SpecialValueType.ERROR, "9.9995E+99" },
                    { SpecialValueType.BAR, "9.9994E+99" },
                    { SpecialValueType.INVALID, "9.9993E+99" },
                    { SpecialValueType.C_TIMEOUT,"9.9992E+99" },
                    { SpecialValueType.C_ERROR,"9.9991E+99" }
                }
            },
            {TypeFloat, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, "9.9999E+33" },
                    { SpecialValueType.MINUSOVER, "9.9998E+33" },
                    { SpecialValueType.BURNOUT, "9.9997E+33" },
                    { SpecialValueType.NONE, "9.9996E+33" },
                    { SpecialValueType.ERROR, "9.9995E+33" },
                    { SpecialValueType.BAR, "9.9994E+33" },
                    { SpecialValueType.INVALID, "9.9993E+33" },
                    { SpecialValueType.C_TIMEOUT,"9.9992E+33" },
                    { SpecialValueType.C_ERROR,"9.9991E+33" }
                }
            },
            {TypeLong, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, long.MaxValue.ToString() },
                    { SpecialValueType.MINUSOVER, (long.MaxValue - 1).ToString() },
                    { SpecialValueType.BURNOUT, (long.MaxValue - 2).ToString() },
                    { SpecialValueType.NONE, (long.MaxValue - 3).ToString() },
                    { SpecialValueType.ERROR, (long.MaxValue - 4).ToString() },
                    { SpecialValueType.BAR, (long.MaxValue - 5).ToString() },
                    { SpecialValueType.INVALID, (long.MaxValue - 6).ToString() },
                    { SpecialValueType.C_TIMEOUT, (long.MaxValue - 7).ToString() },
                    { SpecialValueType.C_ERROR, (long.MaxValue - 8).ToString() }
                }
            },
            {TypeUlong, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, ulong.MaxValue.ToString() },
                    { SpecialValueType.MINUSOVER, (ulong.MaxValue - 1).ToString() },
                    { SpecialValueType.BURNOUT, (ulong.MaxValue - 2).ToString() },
                    { SpecialValueType.NONE, (ulong.MaxValue - 3).ToString() },
                    { SpecialValueType.ERROR, (ulong.MaxValue - 4).ToString() },
                    { SpecialValueType.BAR, (ulong.MaxValue - 5).ToString() },
                    { SpecialValueType.INVALID, (ulong.MaxValue - 6).ToString() },
                    { SpecialValueType.C_TIMEOUT, (ulong.MaxValue - 7).ToString() },
                    { SpecialValueType.C_ERROR, (ulong.MaxValue - 8).ToString() }
                }
            },
            {TypeInt, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, int.MaxValue.ToString() },
                    { SpecialValueType.MINUSOVER, (int.MaxValue - 1).ToString() },
                    { SpecialValueType.BURNOUT, (int.MaxValue - 2).ToString() },
                    { SpecialValueType.NONE, (int.MaxValue - 3).ToString() },
                    { SpecialValueType.ERROR, (int.MaxValue - 4).ToString() },
                    { SpecialValueType.BAR, (int.MaxValue - 5).ToString() },
                    { SpecialValueType.INVALID, (int.MaxValue - 6).ToString() },
                    { SpecialValueType.C_TIMEOUT, (int.MaxValue - 7).ToString() },
                    { SpecialValueType.C_ERROR, (int.MaxValue - 8).ToString() }
                }
            },
            {TypeUint, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, uint.MaxValue.ToString() },
                    { SpecialValueType.MINUSOVER, (uint.MaxValue - 1).ToString() },
                    { SpecialValueType.BURNOUT, (uint.MaxValue - 2).ToString() },
                    { SpecialValueType.NONE, (uint.MaxValue - 3).ToString() },
                    { SpecialValueType.ERROR, (uint.MaxValue - 4).ToString() },
                    { SpecialValueType.BAR, (uint.MaxValue - 5).ToString() },
                    { SpecialValueType.INVALID, (uint.MaxValue - 6).ToString() },
                    { SpecialValueType.C_TIMEOUT, (uint.MaxValue - 7).ToString() },
                    { SpecialValueType.C_ERROR, (uint.MaxValue - 8).ToString() }
                }
            },
            {TypeShort, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, short.MaxValue.ToString() },
                    { SpecialValueType.MINUSOVER, (short.MaxValue - 1).ToString() },
                    { SpecialValueType.BURNOUT, (short.MaxValue - 2).ToString() },
                    { SpecialValueType.NONE, (short.MaxValue - 3).ToString() },
                    { SpecialValueType.ERROR, (short.MaxValue - 4).ToString() },
                    { SpecialValueType.BAR, (short.MaxValue - 5).ToString() },
                    { SpecialValueType.INVALID, (short.MaxValue - 6).ToString() },
                    { SpecialValueType.C_TIMEOUT, (short.MaxValue - 7).ToString() },
                    { SpecialValueType.C_ERROR, (short.MaxValue - 8).ToString() }
                }
            },
            { TypeUshort, new Dictionary<SpecialValueType, string>()
                {
                    { SpecialValueType.OVER, ushort.MaxValue.ToString() },
                    { SpecialValueType.MINUSOVER, (ushort.MaxValue - 1).ToString() },
                    { SpecialValueType.BURNOUT, (ushort.MaxValue - 2).ToString() },
                    { SpecialValueType.NONE, (ushort.MaxValue - 3).ToString() },
                    { SpecialValueType.ERROR, (ushort.MaxValue - 4).ToString() },
                    { SpecialValueType.BAR, (ushort.MaxValue - 5).ToString() },
                    { SpecialValueType.INVALID, (ushort.MaxValue - 6).ToString() },
                    { SpecialValueType.C_TIMEOUT, (ushort.MaxValue - 7).ToString() },
                    { SpecialValueType.C_ERROR, (ushort.MaxValue - 8).ToString() }
                }
            }
        };

        /// <summary>
        /// Carries one integer per type over the same eight keys as TypeLenDict and the marker
        /// tables. Only DOUBLE (95) and FLOAT (29) have a nonzero entry, and every integer type has
        /// 0. A type added to the other tables needs an entry here too, or an indexer lookup for it
        /// throws KeyNotFoundException.
        /// </summary>
        public static readonly Dictionary<string, int> TypeSpecialValuResolutionDict = new Dictionary<string, int>()
        {
            {TypeDouble, 95},
            {TypeFloat, 29},
            {TypeLong, 0},
            {TypeUlong, 0},
            {TypeInt, 0},
            {TypeUint, 0},
            {TypeShort, 0},
            {TypeUshort, 0}
        };

        /// <summary>
        /// Item type dictionary key: icon type, value: channel item type
        /// </summary>
        public static readonly Dictionary<IconType, ChannelItemType> IconChannelItemTypeDict = new Dictionary<IconType, ChannelItemType>()
        {
            {IconType.GennectRoot, ChannelItemType.Root},
            {IconType.RepositoryRoot, ChannelItemType.Root},
            {IconType.FileGroup, ChannelItemType.Group},
            {IconType.InstrumentGroup, ChannelItemType.Group},
            {IconType.HarmonicGroup, ChannelItemType.Group},
            {IconType.HarmonicChannel, ChannelItemType.Channel},
            {IconType.NormalChannel, ChannelItemType.Channel}
        };

        /// <summary>
        /// Channel List Pane & Add channel Page's Item type 
        /// </summary>
        public enum ChannelItemType
        {
            /// <summary>
            /// IconChannelItemTypeDict folds the seven IconType values into these three kinds. Two
            /// icons become Root, three become Group and two become Channel.
            /// </summary>
            Root = 0,
            Group = 1,
            Channel = 2
        }


        /// <summary>
        /// Icon type of pane's item
        /// </summary>
        public enum IconType
        {
            /// <summary>
            /// Every value from 0 to 6 has an entry in IconChannelItemTypeDict. A new icon added
            /// here without a matching entry there makes the dictionary indexer throw
            /// KeyNotFoundException for that icon.
            /// </summary>
            GennectRoot = 0,
            RepositoryRoot = 1,
            FileGroup = 2,
            InstrumentGroup = 3,
            HarmonicGroup = 4,
            HarmonicChannel = 5,
            NormalChannel = 6
        }

        /// <summary>
        /// Image indexes of the PW8001 channel tree (from the tree image list, see IconType) by
        /// which its filter tells instrument nodes from channel nodes.
        /// </summary>
        public enum SortTreeImageListSortIndex
        {
            /// <summary>
            /// These members take their numbers from IconType, so Insturment is 3, ChannelOff is 5
            /// and ChannelOn is 6. Renumbering IconType moves these values with it.
            /// </summary>
            Insturment = IconType.InstrumentGroup,
            ChannelOff = IconType.HarmonicChannel,
            ChannelOn = IconType.NormalChannel
        }

        /// <summary>
        /// Order of the four PW8001 source trees (primary/secondary x decimation/scaling).
        /// </summary>
        public enum OriginalRepositoryIndex
        {
            /// <summary>
            /// Values are consecutive from 0, with both decimation entries ahead of both scaling
            /// entries.
            /// </summary>
            FIRST_DECIMATION = 0,
            SECOND_DECIMATION = 1,
            FIRST_SCALING = 2,
            SECOND_SCALING = 3
        }

        /// <summary>
        /// Progress type
        /// </summary>
        public enum ProgressType
        {
            /// <summary>
            /// Explicit numbers keep each member's value fixed even if the members are reordered.
            /// </summary>
            Normal = 0,
            Intermediate = 1,
            Message = 2
        }

        /// <summary>
        /// Special value type
        /// </summary>
        public enum SpecialValueType
        {
            /// <summary>
            /// Each member's number is the offset used in both marker tables. For integer types the
            /// marker is MaxValue minus that number. For DOUBLE and FLOAT the fourth significant
            /// digit is 9 minus that number. Taking ERROR = 4 as an example: int gives 2147483647 -
            /// 4 = "2147483643", ushort gives 65535 - 4 = "65531", DOUBLE gives "9.9995E+99" and
            /// FLOAT gives "9.9995E+33". For SHORT and USHORT the subtraction is done in int, but
            /// the text comes out the same.
            /// </summary>
            OVER = 0,
            MINUSOVER = 1,
            BURNOUT = 2,
            NONE = 3,
            ERROR = 4,
            BAR = 5,
            INVALID = 6,
            C_TIMEOUT = 7,
            /// <summary>
            /// C_ERROR is the largest offset, so it gives the lowest marker of each type:
            /// "2147483639" for int, "65527" for ushort and "9.9991E+99" for DOUBLE. A ninth member
            /// would need entries for all eight types in TypeSpecialValueDict, or looking it up
            /// there throws KeyNotFoundException.
            /// </summary>
            C_ERROR = 8
        }


        /// <summary>
        /// Default color manager
        /// </summary>
        public class DefaultColorManager
        {
            #region private static fields

            /// <summary>
            /// The default color list
            /// </summary>
            /// <remarks>
            /// 32色のカラーコードを文字列に変換したリスト
            /// </remarks>
            private static readonly Dictionary<int, string> DefaultColors =
                new Dictionary<int, string>()
                    {
                        {0, "385d8a".ToUpperInvariant()},
                        {1, "8c3836".ToUpperInvariant()},
                        {2, "71893f".ToUpperInvariant()},
                        {3, "5a4474".ToUpperInvariant()},
                        {4, "317c90".ToUpperInvariant()},
                        {5, "b66d31".ToUpperInvariant()},
                        {6, "3e6aa0".ToUpperInvariant()},
                        {7, "a23f3c".ToUpperInvariant()},
                        {8, "819e47".ToUpperInvariant()},
                        {9, "6c548a".ToUpperInvariant()},
                        {10, "3f92a9".ToUpperInvariant()},
                        {11, "d37f3a".ToUpperInvariant()},
                        {12, "4778b3".ToUpperInvariant()},
                        {13, "b64845".ToUpperInvariant()},
                        {14, "94b255".ToUpperInvariant()},
                        {15, "775b98".ToUpperInvariant()},
                        {16, "42a2bb".ToUpperInvariant()},
                        {17, "eb8b3d".ToUpperInvariant()},
                        {18, "7394c5".ToUpperInvariant()},
                        {19, "c87372".ToUpperInvariant()},
                        {20, "a9c379".ToUpperInvariant()},
                        {21, "907cac".ToUpperInvariant()},
                        {22, "6bb4ca".ToUpperInvariant()},
                        {23, "f8a56e".ToUpperInvariant()},
                        {24, "9cafd0".ToUpperInvariant()},
                        {25, "d29c9b".ToUpperInvariant()},
                        {26, "bccf9f".ToUpperInvariant()},
                        {27, "b3a8c4".ToUpperInvariant()},
                        {28, "a0cad9".ToUpperInvariant()},
                        {29, "f9be9e".ToUpperInvariant()},
                        {30, "bdc8dd".ToUpperInvariant()},
                        {31, "debdbc".ToUpperInvariant()}
                    };
            #region private fields 


            /// <summary>
            /// 色のインデックス
            /// </summary>
            private static int colorIndex;

            #endregion

            #endregion
            /// <summary>
            /// Initializes a new instance of the <see cref="DefaultColorManager"/> class.
            /// </summary>
            public DefaultColorManager()
            {
                // The counter is static and shared by every DefaultColorManager, yet it is reset
                // here. Constructing any instance therefore restarts the sequence for all existing
                // instances, and the next call from any of them returns entry 0.
                colorIndex = 0;
            }

            /// <summary>
            /// Get defalt color of string
            /// </summary>
            /// <returns>color of string</returns>
            public string GetDefaultColor()
            {
                // Taking the counter modulo Count, which is 32, wraps the sequence. For example,
                // the 34th call sees colorIndex 33 and returns entry 1 again. This relies on the
                // keys running 0 to 31 with no gaps. Each value is six hexadecimal characters,
                // converted to upper case once while the type initializes.
                var result = DefaultColors[colorIndex % DefaultColors.Count];
                // The increment comes after the read, so the first call after construction uses
                // entry 0 and each call advances by exactly one.
                colorIndex++;

                // The returned text has no leading '#' or other prefix, just the six characters
                // from the table.
                return result;
            }

            /// <summary>
            /// RGBを16進数2桁ずつの文字列で返す
            /// </summary>
            /// <param name="r">R</param>
            /// <param name="g">G</param>
            /// <param name="b">B</param>
            public void GetDefaultColor(out string r, out string g, out string b)
            {
                r = "FF";
                g = "FF";
                b = "FF";

                // This consumes one step of the shared counter, the same as the string overload.
                // Mixing the two overloads still walks the table in order without skipping
                // entries.
                var defaultColorStr = this.GetDefaultColor();

                // Splits the six-character text into three two-character pieces at offsets 0, 2
                // and 4, in the order the table stores them. This relies on every table entry
                // being exactly six characters long; a shorter entry would make Substring throw
                // ArgumentOutOfRangeException.
                r = defaultColorStr.Substring(0, 2);
                g = defaultColorStr.Substring(2, 2);
                b = defaultColorStr.Substring(4, 2);
            }

        }
    }
}
