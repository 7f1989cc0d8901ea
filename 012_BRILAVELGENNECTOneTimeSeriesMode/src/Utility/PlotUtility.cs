/*
 * Static helpers for OxyPlot charts. They choose a default Y-axis title from a unit and a channel
 * identifier, read the channel id stored in a series' Tag, range-check OLE Automation date values
 * used on axes, and pick a default font for the UI culture. None of the helpers keeps state; they
 * read only shared lookup dictionaries and constants, and most return an empty string or false
 * when inputs are missing.
 */
using OxyPlot;
using OxyPlot.Series;
using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.One.TimeSeries.Model.Utility
{
    /// <summary>
    /// 録録録録
    /// </summary>
    public class PlotUtility
    {
        /// <summary>
        /// 「Y 録」 録: 録
        /// </summary>
        /// <param name="unit"></param>
        /// <param name="channelIdName"></param>
        /// <param name="modelAndSerial"></param>
        /// <returns></returns>
        public static string GetDefaultNameAxisY(string unit, string channelIdName, string modelAndSerial)
        {
            // Three lookups are tried in order, and the first match returns: the channel name
            // alone, then the unit alone, then the unit narrowed by the channel name. If nothing
            // matches, the result is an empty string.
            var measMeasDic = BRILAVEL.GENNECT.One.Common.Model.ConstantDictionary.MeasMeasDictionary;
            var unitMeasDic = BRILAVEL.GENNECT.One.Common.Model.ConstantDictionary.UnitMeasDictionary;
            var unitMeasMeasDic = BRILAVEL.GENNECT.One.Common.Model.ConstantDictionary.UnitMeasMeasDictionary;

            var measMeasDicKeys = measMeasDic.Keys.ToList();

            foreach (var item in measMeasDicKeys) {
                if(string.IsNullOrEmpty(channelIdName)) {
                    break;
                }

                // Each key, upper-cased, is used as a regular expression against the channel name
                // as given. Unlike the third stage, this one does not upper-case the name.
                if (Regex.IsMatch(channelIdName, item.ToUpperInvariant())) {
                    return measMeasDic[item];
                }
            }

            var uniMeasDicKeys = unitMeasDic.Keys.ToList();
            foreach (var item in uniMeasDicKeys) {
                if (string.IsNullOrEmpty(unit)) {
                    break;
                }

                // The unit must match exactly, and the comparison is case-sensitive.
                if (unit.Equals(item)) {
                    return unitMeasDic[item];
                }
            }

            var unitMeasMeasDicKeys = unitMeasMeasDic.Keys.ToList();
            foreach (var item in unitMeasMeasDicKeys) {
                // This stage needs both a unit and a channel name.
                if (unit == null) {
                    break;
                }
                if (string.IsNullOrEmpty(channelIdName)) {
                    break;
                }

                if (unit.Equals(item)) {
                    //単位で絞り込んだ後の値に対してチャンネル名から決定
                    var unitMeasDicKey = unitMeasMeasDic[item].Keys.ToList();
                    foreach (var key in unitMeasDicKey) {
                        if (Regex.IsMatch(channelIdName.ToUpperInvariant(), key.ToUpperInvariant())) {
                            // Keys beginning with the pattern ^P[0-9] apply only when
                            // modelAndSerial starts with "LR"; otherwise the search moves on to
                            // the next key.
                            if (key.StartsWith("^P[0-9]")) {
                                if(!modelAndSerial.StartsWith("LR")) {
                                    continue;
                                }
                                else {
                                    return unitMeasMeasDic[item][key];
                                }
                            }
                            else {
                                return unitMeasMeasDic[item][key];
                            }
                        }
                    }
                }
            }
            return string.Empty;
        }


        /// <summary>
        /// Series 録Channel 録ID 録録
        /// </summary>
        /// <param name="series"></param>
        /// <returns></returns>
        public static string GetChannelId(object series)
        {
            string result = string.Empty;
            if (series == null) {
                return result;
            }

            // Only XYAxisSeries are checked for a Tag here; any other object gives an empty
            // string.
            var xyAxisSeries = series as XYAxisSeries;
            if (xyAxisSeries == null) {
                return result;
            }

            var channel = xyAxisSeries.Tag as ChannelBase;
            if (channel == null) {
                return result;
            }

            var meta = channel.Meta;
            if (meta == null) {
                return result;
            }

            // Each null check above returns the same empty string, so callers cannot tell which
            // link was missing.
            result = meta._Id;
            return result;
        }





        #region 録XML 録X 録 録・録・録・録・録・録・録・録
        /// <summary>
        /// 録Axis 録X 録・録・
        /// Axis 録ros 録GetMaximum 録GetMinimum 録関
        /// </summary>
        /// <param name="min"></param>
        /// <param name="max"></param>
        /// <returns></returns>
        public static bool IsOADateMaxMinValid(double min, double max)
        {
            //OADate 録録録
            if (min <= Tables.Constant.NET_OADATE_MIN || min >= Tables.Constant.NET_OADATE_MAX || max <= Tables.Constant.NET_OADATE_MIN || max >= Tables.Constant.NET_OADATE_MAX) {
                // The limits are exclusive, so a min or max equal to either constant fails, as
                // does any value beyond them.
                return false;
            }
            return true;
        }

        /// <summary>
        /// OADate 録錄
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static bool IsOADateValid(double value)
        {
            //OADate 録録録
            if (value <= Tables.Constant.NET_OADATE_MIN || value >= Tables.Constant.NET_OADATE_MAX) {
                // This uses the same exclusive range as IsOADateMaxMinValid, applied to a single
                // value.
                return false;
            }
            return true;
        }
        #endregion 録XML 録X 録 録・録・録・録・録・録・録・録


        /// <summary>
        /// 録OS 録言INE 録録録OS 録録言語録
        /// </summary>
        /// <param name="plotModel">PlotModel</param>
        /// <returns></returns>
        public static string GetDefaultFont(PlotModel plotModel)
        {

            // A null model gets one fixed font name, a UI culture whose name starts with "ja" gets
            // another, and every other culture keeps the model's DefaultFont.
            if (plotModel == null) {
                return "Segoe UI";
            }
            if (!System.Threading.Thread.CurrentThread.CurrentUICulture.Name.StartsWith("ja")) {
                return plotModel.DefaultFont;
            }
            else {
                return "Meiryo UI";
            }
        }
    }
}
