/*
 * Provides a lookup from four-character instrument header keys to their localized labels. Each
 * resource name is TSI_TXT_COM_INFO_KEY_ followed by the same key, so adding a key means adding a
 * matching resource. The values are read from Resources once, when the class is first used, so a
 * later UI culture change does not update them.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Model.Properties;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    /// <summary>
    /// Static holder only, with no instances or per-call state.
    /// </summary>
    public static class ModelConstant
    {
        /// <summary>
        /// Readonly stops only reassignment of the field; the Dictionary itself can still be
        /// changed, and changes are seen by every user. Keys use the default ordinal comparer, so
        /// "fver" does not match "FVER", and the indexer throws KeyNotFoundException for an unknown
        /// key where TryGetValue would return false. A duplicate key added here would make the type
        /// initializer throw on first use.
        /// </summary>
        public static readonly Dictionary<string, string> CommonInstrumentHeaderKeys = new Dictionary<string, string>()
        {
            { "FVER",Resources.TSI_TXT_COM_INFO_KEY_FVER},
            { "CODE",Resources.TSI_TXT_COM_INFO_KEY_CODE},
            { "FTYP",Resources.TSI_TXT_COM_INFO_KEY_FTYP},
            { "MDEL",Resources.TSI_TXT_COM_INFO_KEY_MDEL},
            { "MVER",Resources.TSI_TXT_COM_INFO_KEY_MVER},
            { "SERI",Resources.TSI_TXT_COM_INFO_KEY_SERI},
            { "TCOM",Resources.TSI_TXT_COM_INFO_KEY_TCOM},
            { "SAMP",Resources.TSI_TXT_COM_INFO_KEY_SAMP},
            { "SECO",Resources.TSI_TXT_COM_INFO_KEY_SECO},
            { "DNUM",Resources.TSI_TXT_COM_INFO_KEY_DNUM},
            { "TTIM",Resources.TSI_TXT_COM_INFO_KEY_TTIM},
            { "TENA",Resources.TSI_TXT_COM_INFO_KEY_TENA},
            { "TPOS",Resources.TSI_TXT_COM_INFO_KEY_TPOS},
            { "FTOP",Resources.TSI_TXT_COM_INFO_KEY_FTOP},
            { "TZON",Resources.TSI_TXT_COM_INFO_KEY_TZON},
            { "ORDR",Resources.TSI_TXT_COM_INFO_KEY_ORDR},
            { "ENDI",Resources.TSI_TXT_COM_INFO_KEY_ENDI},
            { "CNM1",Resources.TSI_TXT_COM_INFO_KEY_CNM1},
            { "CNM2",Resources.TSI_TXT_COM_INFO_KEY_CNM2},
            { "SSIZ",Resources.TSI_TXT_COM_INFO_KEY_SSIZ},
            { "TSTP",Resources.TSI_TXT_COM_INFO_KEY_TSTP},
            { "DMOD",Resources.TSI_TXT_COM_INFO_KEY_DMOD},
            { "ENUM",Resources.TSI_TXT_COM_INFO_KEY_ENUM},
            { "ELAB",Resources.TSI_TXT_COM_INFO_KEY_ELAB},
            { "WIRE",Resources.TSI_TXT_COM_INFO_KEY_WIRE},
            { "CBGN",Resources.TSI_TXT_COM_INFO_KEY_CBGN},
            { "DTYP",Resources.TSI_TXT_COM_INFO_KEY_DTYP},
            { "DSIZ",Resources.TSI_TXT_COM_INFO_KEY_DSIZ},
            { "DPOS",Resources.TSI_TXT_COM_INFO_KEY_DPOS},
            { "SOFS",Resources.TSI_TXT_COM_INFO_KEY_SOFS},
            { "LPOS",Resources.TSI_TXT_COM_INFO_KEY_LPOS},
            { "BOFS",Resources.TSI_TXT_COM_INFO_KEY_BOFS},
            { "BCNM",Resources.TSI_TXT_COM_INFO_KEY_BCNM},
            { "BCSZ",Resources.TSI_TXT_COM_INFO_KEY_BCSZ},
            { "BCAR",Resources.TSI_TXT_COM_INFO_KEY_BCAR},
            { "TSFM",Resources.TSI_TXT_COM_INFO_KEY_TSFM},
            { "LAB1",Resources.TSI_TXT_COM_INFO_KEY_LAB1},
            { "LAB2",Resources.TSI_TXT_COM_INFO_KEY_LAB2},
            { "LAB3",Resources.TSI_TXT_COM_INFO_KEY_LAB3},
            { "CCOM",Resources.TSI_TXT_COM_INFO_KEY_CCOM},
            { "CHRT",Resources.TSI_TXT_COM_INFO_KEY_CHRT},
            { "CHOF",Resources.TSI_TXT_COM_INFO_KEY_CHOF},
            { "CHUN",Resources.TSI_TXT_COM_INFO_KEY_CHUN},
            { "CHDG",Resources.TSI_TXT_COM_INFO_KEY_CHDG},
            { "ADRT",Resources.TSI_TXT_COM_INFO_KEY_ADRT},
            { "ADOF",Resources.TSI_TXT_COM_INFO_KEY_ADOF},
            { "ADUN",Resources.TSI_TXT_COM_INFO_KEY_ADUN},
            { "ADDG",Resources.TSI_TXT_COM_INFO_KEY_ADDG},
            { "CPRB",Resources.TSI_TXT_COM_INFO_KEY_CPRB},
            { "CIVT",Resources.TSI_TXT_COM_INFO_KEY_CIVT},
            { "CVRT",Resources.TSI_TXT_COM_INFO_KEY_CVRT},
            { "SCAL",Resources.TSI_TXT_COM_INFO_KEY_SCAL},
            { "SCRT",Resources.TSI_TXT_COM_INFO_KEY_SCRT},
            { "SCOF",Resources.TSI_TXT_COM_INFO_KEY_SCOF},
            { "SCUN",Resources.TSI_TXT_COM_INFO_KEY_SCUN},
            { "ADBT",Resources.TSI_TXT_COM_INFO_KEY_ADBT},
            { "ADMK",Resources.TSI_TXT_COM_INFO_KEY_ADMK},
            { "ADZR",Resources.TSI_TXT_COM_INFO_KEY_ADZR},
            { "ADFL",Resources.TSI_TXT_COM_INFO_KEY_ADFL},
            { "ADDV",Resources.TSI_TXT_COM_INFO_KEY_ADDV},
            { "NMUP",Resources.TSI_TXT_COM_INFO_KEY_NMUP},
            { "NMLO",Resources.TSI_TXT_COM_INFO_KEY_NMLO},
            { "SPCL",Resources.TSI_TXT_COM_INFO_KEY_SPCL},
            { "CSMP",Resources.TSI_TXT_COM_INFO_KEY_CSMP},
            { "CSEC",Resources.TSI_TXT_COM_INFO_KEY_CSEC},
            { "DUPP",Resources.TSI_TXT_COM_INFO_KEY_DUPP},
            { "DLOW",Resources.TSI_TXT_COM_INFO_KEY_DLOW},
            { "DENA",Resources.TSI_TXT_COM_INFO_KEY_DENA},
            { "DCOL",Resources.TSI_TXT_COM_INFO_KEY_DCOL},
            { "DMAG",Resources.TSI_TXT_COM_INFO_KEY_DMAG},
            { "DZER",Resources.TSI_TXT_COM_INFO_KEY_DZER},
            { "CRNG",Resources.TSI_TXT_COM_INFO_KEY_CRNG},
            { "CUNM",Resources.TSI_TXT_COM_INFO_KEY_CUNM},
            { "CIPT",Resources.TSI_TXT_COM_INFO_KEY_CIPT},
            { "CRMS",Resources.TSI_TXT_COM_INFO_KEY_CRMS},
            { "CLPF",Resources.TSI_TXT_COM_INFO_KEY_CLPF},
            { "CAAF",Resources.TSI_TXT_COM_INFO_KEY_CAAF},
            { "CCPL",Resources.TSI_TXT_COM_INFO_KEY_CCPL},
            { "CALC",Resources.TSI_TXT_COM_INFO_KEY_CALC},
            { "CEND",Resources.TSI_TXT_COM_INFO_KEY_CEND},
        };
    }
}
