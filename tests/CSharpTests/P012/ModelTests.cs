/*
 * Checks the channel model on records written by `RecordedFolder`. It covers loading values,
 * minimum and maximum, and aggregation levels, including repair of a wrong level position, and
 * refusing a folder whose data file is gone. It also checks formula validation and evaluation, and
 * the JSON round trip of analysis and alarm events through type converters.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;
using BRILAVEL.GENNECT.One.TimeSeries.Model;
using BRILAVEL.GENNECT.One.TimeSeries.Model.CalcFormula;
using Newtonsoft.Json;
using Xunit;
using Constant = BRILAVEL.GENNECT.One.TimeSeries.Common.Constant;

namespace CSharpTests.P012
{
    public class ModelTests
    {
        /// <summary>
        /// Twenty samples of 10·sin(i·0.5) rounded to three decimals. They rise through 5 between
        /// index 1 (4.794) and index 2 (8.415), and later fall through 0 between index 6 (1.411)
        /// and index 7 (-3.508).
        /// </summary>
        private static readonly double[] Wave = Enumerable.Range(0, 20).Select(i => Math.Round(10 * Math.Sin(i * 0.5), 3)).ToArray();

        [Fact]
        public void LoadChannelStructure_reads_values_and_levels_of_a_recorded_folder()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var ch = RecordedFolder.Write(root, "CH1", "V", Wave);
                // a level position saved wrong is mended (and saved) by the loader
                ch._Data._Aggr._List[1]._Position = 0;
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { ch });

                var structure = ChannelStructure.LoadChannelStructure(root);
                var meta = structure.ChannelMetaData.Single();

                Assert.Equal(Wave.Length, meta._Data._Count);
                for (int i = 0; i < Wave.Length; i++)
                {
                    Assert.Equal(Wave[i], meta.GetValue(i), 9);
                }
                double[] min = new double[2], max = new double[2];
                // `CalcMinMax` fills element 0 with the value and element 1 with its sample index.
                // `IndexOf` gives the first occurrence, so a repeated extreme must report its
                // first index.
                meta.CalcMinMax(0, Wave.Length - 1, ref min, ref max);
                Assert.Equal(Wave.Min(), min[0], 9);
                Assert.Equal(Array.IndexOf(Wave, Wave.Min()), (int)min[1]);
                Assert.Equal(Wave.Max(), max[0], 9);
                Assert.Equal(Array.IndexOf(Wave, Wave.Max()), (int)max[1]);

                var levels = meta._Data._Aggr._List;
                Assert.True(levels.Count > 1);
                // Level 1 starts right after the raw samples, at 8 bytes per sample.
                Assert.Equal(Wave.Length * 8L, levels[1]._Position);
                for (int j = 2; j < levels.Count; j++)
                {
                    // Each further level starts where the one before ends: its position plus
                    // element length times element count.
                    Assert.Equal(levels[j - 1]._Position + levels[j - 1]._ElementLength * levels[j - 1]._ElementCount, levels[j]._Position);
                }
                // Reading the meta file directly proves the corrected position was saved, not only
                // fixed in memory.
                var saved = CommonUtility.LoadJsonFromFile<List<ChannelMetaData>>(Path.Combine(root, Constant.ChannelMetaFileName)).Single();
                Assert.Equal(levels[1]._Position, saved._Data._Aggr._List[1]._Position);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void LoadChannelStructure_refuses_a_folder_without_channel_data()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var ch = RecordedFolder.Write(root, "CH1", "V", Wave);
                RecordedFolder.SaveMeta(root, new List<ChannelMetaData> { ch });
                // With the data file gone, loading must throw, and the message must name the data
                // file.
                File.Delete(ch.ChannelDataFile);
                var ex = Assert.ThrowsAny<Exception>(() => ChannelStructure.LoadChannelStructure(root));
                Assert.Contains(Constant.ChannelDataFileName, ex.Message);
            }
            finally
            {
                Directory.Delete(root, true);
            }
        }

        [Fact]
        public void Formula_check_rejects_bad_formulas_and_calculate_computes_over_channels()
        {
            Assert.Equal(Const.ExpCode.INVALIDATE_RIGHT_ROUND_BRACKET, Assert.Throws<FormulaException>(() => Check.Formura("(C01+C02")).ExpCode);
            Assert.Equal(Const.ExpCode.INVALIDATE_LEFT_ROUND_BRACKET, Assert.Throws<FormulaException>(() => Check.Formura("C01+C02)")).ExpCode);
            Assert.Equal(Const.ExpCode.INVALIDATE_CHANNEL_NO, Assert.Throws<FormulaException>(() => Check.Formura("C00*2")).ExpCode);
            Assert.Equal(Const.ExpCode.INVALIDATE_FUNCTION_ARG, Assert.Throws<FormulaException>(() => Check.Formura("ABS(C01,C02)")).ExpCode);
            // Pos is the 0-based index of the second "+", which is 4 in "C01++C02".
            var operators = Assert.Throws<FormulaException>(() => Check.Formura("C01++C02"));
            Assert.Equal(Const.ExpCode.INVALIDATE_EXPRESSION, operators.ExpCode);
            Assert.Equal(4, operators.Pos);

            // A number with an exponent and a space before a function's bracket are accepted.
            Check.Formura("C01*2+ABS(C02)");
            Check.Formura("C01*1E3+2");
            Check.Formura("ABS (C01)");
            // `ChannelValues` is static, so it must be set before `Value` is called and is shared
            // by every later call.
            Calculate.ChannelValues = new Dictionary<string, double> { { "C01", 3.0 }, { "C02", -4.0 } };
            // 3 × 2 + |-4| = 10, and the next line gives (3 - 4) / 3 = -1/3.
            Assert.Equal(10.0, Calculate.Value("C01*2+ABS(C02)"), 9);
            Assert.Equal(-1.0 / 3.0, Calculate.Value("(C01+C02)/C01"), 9);
            // A formula ending in an operator yields NaN instead of throwing.
            Assert.True(double.IsNaN(Calculate.Value("C01/")));
        }

        [Fact]
        public void Events_found_on_a_channel_round_trip_through_the_event_json()
        {
            string root = RecordedFolder.NewRoot();
            try
            {
                var ch = RecordedFolder.Write(root, "CH1", "V", Wave);
                // The search for a rise through 5.0 over the whole wave finds index 2, the first
                // sample at or above 5 after 4.794 at index 1.
                long up = ch.GetLevelPos(SlopUpDown.Up, 1, 0, 0, Wave.Length - 1, 5.0);
                Assert.True(up > 0);
                Assert.True(Wave[up - 1] < 5.0 && Wave[up] >= 5.0);
                // Searching on from `up` for a fall through 0.0 reaches index 7 (-3.508) after
                // index 6 (1.411).
                long down = ch.GetLevelPos(SlopUpDown.Down, 1, up, up, Wave.Length - 1, 0.0);
                Assert.True(Wave[down - 1] > 0.0 && Wave[down] <= 0.0);

                var events = new List<EventBase>
                {
                    new AnalysisEvent("ICON_A", ch._Id, up, new AnalysisConditionLevel(5.0, "V", SlopUpDown.Up), "rise"),
                    new AlarmEvent("ICON_B", ch._Id, down, new AlarmCondition("2026-01-05 10:00:05.000", "2026-01-05 10:00:06.000", "0001-01-01 00:00:00.000", Wave[down], string.Empty, 5.0, 0.0, "low", 2, "V", string.Empty)),
                };
                // Written beside the channel's data file, where the event file is kept.
                string path = Path.Combine(Path.GetDirectoryName(ch.ChannelDataFile), Constant.ChannelEventFileName);
                File.WriteAllText(path, JsonNetSerializer.Serialize(events));

                // The converters are keyed on the "type" property, so each list element comes back
                // as its own subclass and the type assertions below hold.
                var converters = new List<JsonConverter> { new JsonNetEventBaseConverter("type"), new JsonNetAnalysisConditionConverter("type"), new JsonNetAlarmConditionConverter("type") };
                var back = JsonNetSerializer.Deserialize<List<EventBase>>(File.ReadAllText(path), converters);

                var analysis = Assert.IsType<AnalysisEvent>(back[0]);
                Assert.Equal(up, analysis.DataIndex);
                Assert.Equal(ch._Id, analysis.ChannelId);
                var level = Assert.IsType<AnalysisConditionLevel>(analysis.Condition);
                Assert.Equal(5.0, level.Level);
                Assert.Equal(SlopUpDown.Up, level.SlopType);
                var alarm = Assert.IsType<AlarmEvent>(back[1]);
                Assert.Equal(down, alarm.DataIndex);
                var cond = Assert.IsType<AlarmCondition>(alarm.Condition);
                // `HiValue` is the 5.0 passed sixth to `AlarmCondition`, and `Comment` is the
                // "low" passed eighth.
                Assert.Equal(5.0, cond.HiValue);
                Assert.Equal("low", cond.Comment);
            }
            finally
            {
                // Removes the record folder whatever the outcome.
                Directory.Delete(root, true);
            }
        }
    }
}
