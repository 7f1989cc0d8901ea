/*
 * Builds the summary header for a uuid from its channel metadata, and formats or classifies an
 * instrument by model and serial. GetCommonHeader scans every channel once, gathering the distinct
 * models, serials and model-serial pairs and the earliest start and latest stop times. It then
 * fills the remaining list fields with empty lists. The instrument helpers all produce the same
 * "model#serial" text, or a localized label when the pair marks the inter-channel calculation
 * instrument. No state is shared between calls.
 */
using BRILAVEL.GENNECT.One.Common.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.Properties;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class CommonModelUtility
    {
        //******************************************************//
        public static CommonHeader GetCommonHeader(string uuid, string type, List<ChannelMeta> channelMetas)
        {
            // The uuid fills both Uuid and Folder, so the header's folder is named after the uuid.
            var common = new CommonHeader
            {
                Uuid = uuid,
                Folder = uuid,
                Type = type
            };

            // The sets collapse duplicates, so many channels from one instrument add one entry.
            // The lists built from them follow HashSet enumeration order, not channel order.
            var hs_model = new HashSet<string>();
            var hs_serial = new HashSet<string>();
            var hs_instrument = new HashSet<string>();

            // Sentinels: the first channel always moves both, so they keep these values only when
            // channelMetas is empty.
            var date_start = DateTime.MaxValue;
            var date_stop = DateTime.MinValue;
            var date_now = DateTime.Now;

            foreach (var channel in channelMetas)
            {
                // _Start and _Stop are read as tick counts through the DateTime(long ticks)
                // constructor.
                var start = new DateTime(channel._Time._Start);
                if (start < date_start)
                {
                    date_start = start;
                }

                var stop = new DateTime(channel._Time._Stop);
                if (stop > date_stop)
                {
                    date_stop = stop;
                }

                hs_model.Add(channel._Instrument._Model);
                hs_serial.Add(channel._Instrument._Serial);
                hs_instrument.Add(channel._Instrument.ModelAndSerial);
            }

            common.Check = true;
            common.Additional = new List<string>();
            common.CoFolders = new List<string>();
            common.Gps = new List<string>();
            common.Instrument = hs_instrument.ToList();
            common.Serial = hs_serial.ToList();
            common.Model = hs_model.ToList();
            common.Tag = new List<string>();      //資料管理画面の「タグ」を該当 uuid のフォルダに表示する
            // With no channels the current local time is used instead, for example "2024-01-05
            // 09:30:00" for whenever the header is built.
            common.Datetime = date_start.Equals(DateTime.MaxValue)
                                ? date_now.ToString("yyyy-MM-dd HH:mm:ss")
                                : date_start.ToString("yyyy-MM-dd HH:mm:ss");
            // With no channels the comment is empty. Otherwise it reads "yyyy/MM/dd HH:mm:ss -
            // yyyy/MM/dd HH:mm:ss" from the earliest start to the latest stop, with slashes unlike
            // Datetime's dashes.
            common.Comment = date_start.Equals(DateTime.MaxValue)
                                ? string.Empty
                                : date_stop.Equals(DateTime.MinValue) ? string.Empty : string.Format("{0} - {1}",
                                date_start.ToString("yyyy/MM/dd HH:mm:ss"),
                                date_stop.ToString("yyyy/MM/dd HH:mm:ss"));
            common.Title = string.Empty;

            return common;
        }

        //******************************************************//
        public static string GetInstrumentModelSerial(ChannelMeta.Instrument instrument)
        {
            string result = string.Empty;

            if (instrument == null)
            {
                return result;
            }

            // Null parts become empty, so model "M1" with serial null gives "M1#". A null
            // instrument gives an empty string, not "#".
            result = string.Format("{0}#{1}", instrument._Model ?? string.Empty, instrument._Serial ?? string.Empty);
            return result;
        }

        public static string GetInstrumentDefaultDisplayName(ChannelMeta.Instrument instrument)
        {
            string result = string.Empty;

            if (instrument == null)
            {
                return result;
            }

            // Delegates to the string overload so that the calculation-instrument check applies
            // here too.
            result = GetInstrumentDefaultDisplayName(instrument._Model, instrument._Serial);

            return result;
        }

        public static string GetInstrumentDefaultDisplayName(string model, string serial)
        {
            string result = string.Empty;

            // The calculation pair shows the localized resource text rather than "CALC#999999999".
            if (IsInstrumentInterChannelCalculation(model, serial))
            {
                result = Resources.TSM_TXT_COMMON_INTER_CHANNEL_CALC;
            }
            else
            {
                result = string.Format("{0}#{1}", model ?? string.Empty, serial ?? string.Empty);
            }

            return result;
        }

        public static bool IsInstrumentInterChannelCalculation(ChannelMeta.Instrument instrument)
        {
            if (instrument == null)
            {
                return false;
            }

            return IsInstrumentInterChannelCalculation(instrument._Model, instrument._Serial);
        }

        /// <summary>
        /// 機器間演算か
        /// </summary>
        public static bool IsInstrumentInterChannelCalculation(string model, string serial)
        {
            var _model = model ?? string.Empty;
            var _serial = serial ?? string.Empty;

            // The model is matched case-insensitively ("calc" and "Calc" both match), but the
            // serial must be exactly "999999999".
            if (_model.ToUpperInvariant() == "CALC" && _serial == "999999999")
            {
                return true;
            }

            return false;
        }
    }
}
