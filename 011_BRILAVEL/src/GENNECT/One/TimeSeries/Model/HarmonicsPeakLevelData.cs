/*
 * Finds, for each channel in a caller-given list, the highest valid harmonic value for each degree
 * and the highest valid THD value within a time window, along with the time each was seen. The
 * constructor sizes and seeds one table of each kind per channel from the shared PW336XManager
 * harmonics data. Analyze then walks that data's samples and raises any peak that a larger valid
 * value exceeds. Column 0 of each table holds peaks of average values, and column 1, which exists
 * only when the data is not average-only, holds peaks of max values. Both steps read the same
 * harmonics data, so its DegreeCount and IsAverageOnly must not change between construction and
 * Analyze.
 */
using System;
using System.Collections.Generic;
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public class HarmonicsPeakLevelData
    {
        /// <summary>
        /// Describes one channel to examine. Analyze reads only Channel, and the entry's position
        /// in Channels is the index used in PeakDataList and PeakTHDDataList.
        /// </summary>
        public class PeakDataChannel
        {
            /// <summary>
            /// PW336X側の表示する要素
            /// </summary>
            public PW336XReader.Channel Channel { get; set; }
            /// <summary>
            /// 表示するユニット
            /// </summary>
            public PW336XBarVectListCommon.PW336XUnit UnitData { get; set; }
            /// <summary>
            /// タイトル行に表示する単位情報
            /// </summary>
            public PW336XBarVectListCommon.PW336XUnit ContentUnitData { get; set; }
            /// <summary>
            /// チャンネル名
            /// </summary>
            public string ChannelName { get; set; }
            /// <summary>
            /// 単位
            /// </summary>
            public string Unit { get; set; }
        }

        /// <summary>
        /// One peak. While Value is still float.MinValue and Time is DateTime.MinValue, no valid
        /// sample has raised it.
        /// </summary>
        public class PeakData
        {
            /// <summary>
            /// 最大値
            /// </summary>
            public float Value { get; set; }
            /// <summary>
            /// 最大値日時
            /// </summary>
            public DateTime Time { get; set; }
        }

        /// <summary>
        /// PeakDatas is indexed [harmonic degree, column], where column 0 is the average peak and
        /// column 1 the max peak. THD tables have a single row.
        /// </summary>
        public class PeakDataCH
        {
            /// <summary>
            /// 最大値データ
            /// </summary>
            public PeakData[,] PeakDatas { get; set; }
        }
        /// <summary>
        /// 表示期間（開始）
        /// </summary>
        public DateTime StartTime { get; set; }
        /// <summary>
        /// 表示期間（終了）
        /// </summary>
        public DateTime EndTime { get; set; }
        /// <summary>
        /// 物理量
        /// </summary>
        public List<PeakDataChannel> Channels { get; private set; }

        /// <summary>
        /// 最大値データ
        /// </summary>
        public List<PeakDataCH> PeakDataList { get; private set; }

        /// <summary>
        /// THD最大値データ
        /// </summary>
        public List<PeakDataCH> PeakTHDDataList { get; private set; }

        /// <summary>
        /// Builds one seeded harmonic table and one seeded THD table per channel, in channel order.
        /// The list is stored as given, so Channels.Count at Analyze must match the number of
        /// tables built here.
        /// </summary>
        public HarmonicsPeakLevelData(List<PeakDataChannel> channels)
        {
            Channels = channels;
            var harmonicData = PW336XManager.GetInstance().HarmonicsData;
            PeakDataList = new List<PeakDataCH>();
            PeakTHDDataList = new List<PeakDataCH>();

            // There are two columns only when max values exist. For example, IsAverageOnly true
            // gives 1, so Analyze also scans only column 0.
            int max_idx = harmonicData.IsAverageOnly ? 1 : 2;

            for (var i = 0; i < Channels.Count; ++i)
            {
                var peakData = new PeakDataCH();
                peakData.PeakDatas = new PeakData[harmonicData.DegreeCount, max_idx];
                for (int deg = 0; deg < harmonicData.DegreeCount; deg++)
                {
                    for (int s = 0; s < max_idx; s++)
                    {
                        peakData.PeakDatas[deg, s] = new PeakData();
                        peakData.PeakDatas[deg, s].Time = DateTime.MinValue;
                        // Seeding with float.MinValue lets the first valid sample always win the
                        // greater-than test.
                        peakData.PeakDatas[deg, s].Value = float.MinValue;
                    }
                }
                PeakDataList.Add(peakData);
                peakData = new PeakDataCH();
                // THD keeps one row because Analyze reads only element 0 of the THD values.
                peakData.PeakDatas = new PeakData[1, max_idx];
                for (int s = 0; s < max_idx; s++)
                {
                    peakData.PeakDatas[0, s] = new PeakData();
                    peakData.PeakDatas[0, s].Time = DateTime.MinValue;
                    peakData.PeakDatas[0, s].Value = float.MinValue;
                }
                PeakTHDDataList.Add(peakData);
            }
        }

        /// <summary>
        /// Raises the seeded peaks with samples whose time lies in [startDate, endDate], both ends
        /// inclusive. Peaks are not reset here, so a second call keeps any higher peaks found by
        /// earlier calls.
        /// </summary>
        public void Analyze(DateTime startDate, DateTime endDate)
        {
            List<float> values = new List<float>();
            List<float> THDValues = null;
            var harmonicData = PW336XManager.GetInstance().HarmonicsData;
            int max_idx = harmonicData.IsAverageOnly ? 1 : 2;
            StartTime = startDate;
            EndTime = endDate;
            // Samples are scanned in index order. The break below assumes DateTimes ascend, so the
            // first sample after endDate ends the scan.
            for (var i = 0; i < harmonicData.Counts; ++i)
            {
                if (harmonicData.DateTimes[i] < startDate)
                {
                    continue;
                }
                if (harmonicData.DateTimes[i] > endDate)
                {
                    break;
                }
                for (var c = 0; c < Channels.Count; ++c)
                {
                    var channel = Channels[c].Channel;
                    //--各チャンネルのピーク値更新
                    var max = PeakDataList[c];
                    for (int max_data_idx = 0; max_data_idx < max_idx; max_data_idx++)
                    {
                        switch (max_data_idx)
                        {
                            case 0:
                                // Column 0 compares averaged values, and only THDValues[0] feeds
                                // the THD peak.
                                values = harmonicData.GetAverageValues(channel, PW336XReader.Unit.Meas, i);
                                THDValues = harmonicData.GetAverageValues(channel, PW336XReader.Unit.THD, i);
                                // Values that fail IsValueValidate are ignored and never become a
                                // peak.
                                if (PW336XManager.GetInstance().IsValueValidate(THDValues[0]))
                                {
                                    // Strict greater-than keeps the earliest time when an equal
                                    // peak repeats.
                                    if (THDValues[0] > PeakTHDDataList[c].PeakDatas[0, max_data_idx].Value)
                                    {
                                        PeakTHDDataList[c].PeakDatas[0, max_data_idx].Value = THDValues[0];
                                        PeakTHDDataList[c].PeakDatas[0, max_data_idx].Time = harmonicData.DateTimes[i];
                                    }
                                }

                                break;
                            case 1:
                                // Column 1 does the same with max values and is reached only when
                                // IsAverageOnly is false.
                                values = harmonicData.GetMaxValues(channel, PW336XReader.Unit.Meas, i);
                                THDValues = harmonicData.GetMaxValues(channel, PW336XReader.Unit.THD, i);
                                if (PW336XManager.GetInstance().IsValueValidate(THDValues[0]))
                                {
                                    if (THDValues[0] > PeakTHDDataList[c].PeakDatas[0, max_data_idx].Value)
                                    {
                                        PeakTHDDataList[c].PeakDatas[0, max_data_idx].Value = THDValues[0];
                                        PeakTHDDataList[c].PeakDatas[0, max_data_idx].Time = harmonicData.DateTimes[i];
                                    }
                                }
                                break;
                        }

                        // d indexes the degree row, so values.Count must not exceed DegreeCount.
                        for (int d = 0; d < values.Count; ++d)
                        {
                            if (PW336XManager.GetInstance().IsValueValidate(values[d]))
                            {
                                if (values[d] > max.PeakDatas[d, max_data_idx].Value)
                                {
                                    max.PeakDatas[d, max_data_idx].Value = values[d];
                                    max.PeakDatas[d, max_data_idx].Time = harmonicData.DateTimes[i];
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
