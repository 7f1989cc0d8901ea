/*
 * Holds the header values of one waveform channel, many as a text form alongside a numeric form,
 * and gives every property a default in the constructor so that unset values are empty strings or
 * fixed numbers rather than null. ReadHeaderCommon keeps these records in ChSetArr:
 * PostSetVlueTypeFactor reads ChDataTypeString_Use and ChDataSizeInt_Use to set
 * MemChanChValueType_Use, and PostSetDataLavelFactor joins the three labels and the comment into
 * ChDataLabel1_2_3_Use. ChSpacialArr is a per-channel list created at declaration.
 */
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Filter.Logger
{
    public class ReadHeaderWaveChCommon
    {
        public string ChBegin_Use { get; set; }
        /// <summary>
        /// Compared with the LoggerConstant data type constants by PostSetVlueTypeFactor; together
        /// with ChDataSizeInt_Use it decides MemChanChValueType_Use.
        /// </summary>
        public string ChDataTypeString_Use { get; set; }
        public int ChDataTypeInt_Use { get; set; }
        public string ChDataSizeString_Use { get; set; }
        /// <summary>
        /// Byte size of one value; only 2, 4 and 8 change the integer and logic mappings in
        /// PostSetVlueTypeFactor.
        /// </summary>
        public int ChDataSizeInt_Use { get; set; }
        public string ChDataPosLayoutNoString_Use { get; set; }
        public int ChDataPosLayoutNoInt_Use { get; set; }
        public string ChStripeOffsetString_Use { get; set; }
        public int ChStripeOffsetInt_Use { get; set; }
        public string ChLogAlmBitPosString_Use { get; set; }
        public int ChLogAlmBitPosInt_Use { get; set; }

        public string ChBlockOffsetString_Use { get; set; }
        public int ChBlockOffsetInt_Use { get; set; }

        public string ChBlockDataNumString_Use { get; set; }
        public int ChBlockDataNumInt_Use { get; set; }
        public string ChBlockDataSizeString_NotUse { get; set; }
        public int ChBlockDataSizeInt_NotUse { get; set; }

        public string ChBlockDataAreaString_Use { get; set; }
        public int ChBlockDataAreaInt_Use { get; set; }
        public string ChTimeStamp_NotUse { get; set; }

        /// <summary>
        /// Labels 1 to 3 feed ChDataLabel1_2_3_Use; label 1 is always used, while labels 2 and 3
        /// are skipped when empty.
        /// </summary>
        public string ChDataLabel1_Use { get; set; }//SET
        public string ChDataLabel2_Use { get; set; }
        public string ChDataLabel3_Use { get; set; }
        public string ChDataLabel1_2_3_Use { get; set; }
        /// <summary>
        /// Appended in parentheses to ChDataLabel1_2_3_Use when it is not empty.
        /// </summary>
        public string ChComment_Use { get; set; }
        public string ChRateString_Use { get; set; }
        /// <summary>
        /// Defaults to 1.0, unlike most numeric properties in this class, which start at 0.
        /// </summary>
        public double ChRateDouble_Use { get; set; }
        public string ChOffsetString_Use { get; set; }
        public double ChOffsetDouble_Use { get; set; }
        public string ChUnit_Use { get; set; }
        /// <summary>
        /// Starts as "0" rather than empty, matching ChDigitInt_Use = 0 and the "0" that
        /// ReadHeaderCommon.ValueToDigit returns for input it cannot parse.
        /// </summary>
        public string ChDigitString_Use { get; set; }
        public int ChDigitInt_Use { get; set; }

        public string ChAdRateString_NotUse { get; set; }// Rate
        public double ChAdRateDouble_NotUse { get; set; }
        public string ChAdOffsetString_NotUse { get; set; }// Offset
        public double ChAdOffsetDouble_NotUse { get; set; }
        public string ChAdUnit_NotUse { get; set; }
        public string ChAdDigitString_NotUse { get; set; }// Digit
        public int ChAdDigitInt_NotUse { get; set; }


        public string ChProbeRatio_NotUse { get; set; }
        public string ChInvert_NotUse { get; set; }
        public string ChVernierRate_NotUse { get; set; }

        public string ChScaling_NotUse { get; set; }
        public string ChScalingRateString_NotUse { get; set; }
        public double ChScalingRateDouble_NotUse { get; set; }
        public string ChScalingOffsetString_NotUse { get; set; }
        public double ChScalingOffsetDouble_NotUse { get; set; }
        public string ChScalingUnit_NotUse { get; set; }

        public string ChAdBit_NotUse { get; set; }
        public string ChBitMask_NotUse { get; set; }

        public string ChAdZeroString_NotUse { get; set; }
        public double ChAdZeroDouble_NotUse { get; set; }
        public string ChAdFullScaleString_NotUse { get; set; }
        public double ChAdFullScaleDouble_NotUse { get; set; }
        public string ChAdDivString_NotUse { get; set; }
        public double ChAdDivDouble_NotUse { get; set; }
        public string ChUpperString_NotUse { get; set; }
        public double ChUpperDouble_NotUse { get; set; }
        public string ChLowerString_NotUse { get; set; }
        public double ChLowerDouble_NotUse { get; set; }

        public string ChSamplingString_Use { get; set; }
        public string ChSamplingUnitString_Use { get; set; }
        public double ChSamplingDouble_Use { get; set; }

        /// <summary>
        /// The constructor sets the display range to 1.0 and -1.0, while both string forms stay
        /// empty.
        /// </summary>
        public string ChDispUpperString_Use { get; set; }
        public double ChDispUpperDouble_Use { get; set; }
        public string ChDispLowerString_Use { get; set; }
        public double ChDispLowerDouble_Use { get; set; }
        public string ChDispEnable_NotUse { get; set; }
        /// <summary>
        /// Defaults to red in the constructor, and the hex variants below default to the same
        /// colour.
        /// </summary>
        public string ChDispColorStringOctRGB_Use { get; set; }//"255,0,0";
        public string ChDispColorStringHexRGB_NotUse { get; set; }//"FF,00,00";
        public string ChDispColorStringHexR_NotUse { get; set; }//"FF"
        public string ChDispColorStringHexG_NotUse { get; set; }//"00"
        public string ChDispColorStringHexB_NotUse { get; set; }//"00"
        public string ChDispMag_NotUse { get; set; }
        public string ChDispZero_NotUse { get; set; }

        public string ChRange_NotUse { get; set; }
        public string ChUnitName_NotUse { get; set; }
        public string ChInputMode_NotUse { get; set; }
        public string ChRms_NotUse { get; set; }
        public string ChLpf_NotUse { get; set; }
        public string ChAaf_NotUse { get; set; }
        public string ChCpl_NotUse { get; set; }
        public string ChCalc_NotUse { get; set; }
        public string ChEnd_Use { get; set; }

        /// <summary>
        /// Starts as the double type; PostSetVlueTypeFactor overwrites it, except for integer types
        /// whose size is not 2, 4 or 8, which keep this default.
        /// </summary>
        public string MemChanChValueType_Use { get; set; }

        /// <summary>
        /// Created at declaration, so it is never null; the constructor does not touch it.
        /// </summary>
        public List<ReadHeaderWaveSpecialCommon> ChSpacialArr { get; private set; }
            = new List<ReadHeaderWaveSpecialCommon>();

        /// <summary>
        /// All string properties start empty, so the != string.Empty checks in
        /// PostSetDataLavelFactor treat unset labels and an unset comment as absent.
        /// </summary>
        public ReadHeaderWaveChCommon()
        {
            ChBegin_Use = string.Empty;
            ChDataTypeString_Use = string.Empty;
            ChDataTypeInt_Use = 0;
            ChDataSizeString_Use = string.Empty;
            ChDataSizeInt_Use = 0;
            ChDataPosLayoutNoString_Use = string.Empty;
            ChDataPosLayoutNoInt_Use = 0;
            ChStripeOffsetString_Use = string.Empty;
            ChStripeOffsetInt_Use = 0;
            ChLogAlmBitPosString_Use = string.Empty;
            ChLogAlmBitPosInt_Use = 0;

            ChBlockOffsetString_Use = string.Empty;
            ChBlockOffsetInt_Use = 0;

            ChBlockDataNumString_Use = string.Empty;
            ChBlockDataNumInt_Use = 0;
            ChBlockDataSizeString_NotUse = string.Empty;
            ChBlockDataSizeInt_NotUse = 0;

            ChBlockDataAreaString_Use = string.Empty;
            ChBlockDataAreaInt_Use = 0;
            ChTimeStamp_NotUse = string.Empty;

            ChDataLabel1_Use = string.Empty;//SET
            ChDataLabel2_Use = string.Empty;
            ChDataLabel3_Use = string.Empty;
            ChDataLabel1_2_3_Use = string.Empty;
            ChComment_Use = string.Empty;
            ChRateString_Use = string.Empty;
            // Rate values start at 1.0 and offsets at 0, and the AD and scaling groups below
            // follow the same pattern.
            ChRateDouble_Use = 1.0;
            ChOffsetString_Use = string.Empty;
            ChOffsetDouble_Use = 0;
            ChUnit_Use = string.Empty;
            ChDigitString_Use = "0";
            ChDigitInt_Use = 0;

            ChAdRateString_NotUse = string.Empty;// Rate
            ChAdRateDouble_NotUse = 1.0;
            ChAdOffsetString_NotUse = string.Empty;// Offset
            ChAdOffsetDouble_NotUse = 0.0;
            ChAdUnit_NotUse = string.Empty;
            ChAdDigitString_NotUse = "0";// Digit
            ChAdDigitInt_NotUse = 0;


            ChProbeRatio_NotUse = string.Empty;
            ChInvert_NotUse = string.Empty;
            ChVernierRate_NotUse = string.Empty;

            ChScaling_NotUse = string.Empty;
            ChScalingRateString_NotUse = string.Empty;
            ChScalingRateDouble_NotUse = 1.0;
            ChScalingOffsetString_NotUse = string.Empty;
            ChScalingOffsetDouble_NotUse = 0.0;
            ChScalingUnit_NotUse = string.Empty;

            ChAdBit_NotUse = string.Empty;
            ChBitMask_NotUse = string.Empty;

            ChAdZeroString_NotUse = string.Empty;
            // The AD zero, full-scale, division and upper-limit values all default to 1.0, with
            // the lower limit at -1.0.
            ChAdZeroDouble_NotUse = 1.0;
            ChAdFullScaleString_NotUse = string.Empty;
            ChAdFullScaleDouble_NotUse = 1.0;
            ChAdDivString_NotUse = string.Empty;
            ChAdDivDouble_NotUse = 1.0;
            ChUpperString_NotUse = string.Empty;
            ChUpperDouble_NotUse = 1.0;
            ChLowerString_NotUse = string.Empty;
            ChLowerDouble_NotUse = -1.0;

            ChSamplingString_Use = string.Empty;
            ChSamplingUnitString_Use = string.Empty;
            ChSamplingDouble_Use = 0;

            ChDispUpperString_Use = string.Empty;
            ChDispUpperDouble_Use = 1.0;
            ChDispLowerString_Use = string.Empty;
            ChDispLowerDouble_Use = -1.0;
            ChDispEnable_NotUse = string.Empty;
            ChDispColorStringOctRGB_Use = "255,0,0";
            ChDispColorStringHexRGB_NotUse = "FF,00,00";
            ChDispColorStringHexR_NotUse = "FF";
            ChDispColorStringHexG_NotUse = "00";
            ChDispColorStringHexB_NotUse = "00";
            ChDispMag_NotUse = string.Empty;
            ChDispZero_NotUse = string.Empty;

            ChRange_NotUse = string.Empty;
            ChUnitName_NotUse = string.Empty;
            ChInputMode_NotUse = string.Empty;
            ChRms_NotUse = string.Empty;
            ChLpf_NotUse = string.Empty;
            ChAaf_NotUse = string.Empty;
            ChCpl_NotUse = string.Empty;
            ChCalc_NotUse = string.Empty;
            ChEnd_Use = string.Empty;
            // The same double type that PostSetVlueTypeFactor assigns to unrecognised data type
            // strings.
            MemChanChValueType_Use = ImportConstant.TypeDouble;
        }

    }
}
