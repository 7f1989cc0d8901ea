/*
 * Three abstract bases over PowerProductBase for the power instrument families. PowerLoggerBase
 * adds nothing beyond its constructor and keeps the default ";" record separator.
 * PowerAnalyzerBase switches to "," and adds unit and mode queries. PowerMeterBase extends channel
 * discovery and value reading with demand values and, when Iswith_statistics_command is true,
 * AVG/MAX/MIN queries. Every reading goes through ReadRecords into a dictionary keyed by channel
 * name.
 */
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 電力ロガー(PW3360, PW3365)の基底。測定値の応答は';'区切り。
    /// </summary>
    public abstract class PowerLoggerBase : PowerProductBase
    {
        protected PowerLoggerBase(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            : base(company, model, serial, version, connection, commonConfiguration)
        {
        }
    }

    /// <summary>
    /// 電力計(PQ3100)の基底。統計値(AVG/MAX/MIN)とデマンドの応答も読む。
    /// </summary>
    public abstract class PowerMeterBase : PowerProductBase
    {
        protected PowerMeterBase(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            : base(company, model, serial, version, connection, commonConfiguration)
        {
        }

        /// <summary>
        /// Maps each statistics bit to its COMMAND_MAP key; Measure_values walks this table to
        /// decide which extra queries to send.
        /// </summary>
        private static readonly Dictionary<ESendCommandKind, string> StatisticsQueries = new Dictionary<ESendCommandKind, string>()
        {
            { ESendCommandKind.MEASURE_POWER_AVG, "query_meas_power_avg" },
            { ESendCommandKind.MEASURE_POWER_MAX, "query_meas_power_max" },
            { ESendCommandKind.MEASURE_POWER_MIN, "query_meas_power_min" },
            { ESendCommandKind.MEASURE_HARMONIC_AVG, "query_meas_harmonic_avg" },
            { ESendCommandKind.MEASURE_HARMONIC_MAX, "query_meas_harmonic_max" },
            { ESendCommandKind.MEASURE_HARMONIC_MIN, "query_meas_harmonic_min" },
        };

        /// <summary>
        /// 電力・デマンド・(対応する版なら)統計値のチャンネル名
        /// </summary>
        protected override void Measure_channelNames()
        {
            // A dictionary collects the names, so a channel returned by several queries is kept
            // once; a query that fails adds nothing, and the next one is still read.
            var names = new Dictionary<string, object>();
            var queries = new List<string>() { "query_meas_power", "query_meas_power_dem" };
            if (Iswith_statistics_command())
            {
                queries.AddRange(StatisticsQueries.Values);
            }
            foreach (var query in queries)
            {
                ReadRecords(COMMAND_MAP[query], names);
            }
            m_Measure_Channels.AddRange(names.Keys);
        }

        protected override void Harm_ChannelNames()
        {
            var names = new Dictionary<string, object>();
            if (ReadRecords(COMMAND_MAP["query_meas_harmonic"], names))
            {
                m_Measure_Channels.AddRange(names.Keys);
            }
        }

        protected override bool Measure_values()
        {
            // Each enabled query adds to m_measures; the first failure stops the cycle and leaves
            // mEndStatus as ReadRecords set it.
            if (IsCommandSend(ESendCommandKind.MEASURE_POWER) && !ReadRecords(COMMAND_MAP["query_meas_power"], m_measures))
            {
                return false;
            }
            if (IsCommandSend(ESendCommandKind.MEASURE_POWER_DEM) && !ReadRecords(COMMAND_MAP["query_meas_power_dem"], m_measures))
            {
                return false;
            }
            // Statistics bits only count when the statistics commands are supported; otherwise
            // they are skipped even if set.
            if (Iswith_statistics_command())
            {
                foreach (var pair in StatisticsQueries)
                {
                    if (IsCommandSend(pair.Key) && !ReadRecords(COMMAND_MAP[pair.Value], m_measures))
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        protected override bool Harm_values()
        {
            if (IsCommandSend(ESendCommandKind.MEASURE_HARMONIC))
            {
                // Harmonic values are read only when MEASURE_HARMONIC is set; an unset bit counts
                // as success.
                return ReadRecords(COMMAND_MAP["query_meas_harmonic"], m_measures);
            }
            return true;
        }
    }

    /// <summary>
    /// パワーアナライザ(PW3390, PW6001)の基底。測定値の応答は','区切り。
    /// </summary>
    public abstract class PowerAnalyzerBase : PowerProductBase
    {
        protected PowerAnalyzerBase(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            : base(company, model, serial, version, connection, commonConfiguration)
        {
        }

        protected override char RecordSeparator
        {
            get { return ','; }
        }

        /// <summary>
        /// 外部入力A・Bの単位(ヘッダOFFで問い合わせる)
        /// </summary>
        protected string[] ExtA_B_Check()
        {
            // LastToken keeps the value whether or not the instrument adds a header, so both "name
            // V" and "V" give "V".
            return new string[]
            {
                LastToken(Query(":EXTernalin:A:UNIT?")),
                LastToken(Query(":EXTernalin:B:UNIT?")),
            };
        }

        /// <summary>
        /// 0～15: UDF1～UDF16の単位、16・17: CHA・CHBの周波数入力(ON/OFF)、18・19: Tq1・Tq2の単位
        /// </summary>
        protected string[] Unit_PW6001_Check()
        {
            var result = new string[20];
            // The queries go out one by one, so the array holds empty strings where a query
            // failed, and mEndStatus reflects only the last query.
            for (int i = 0; i < 16; i++)
            {
                result[i] = LastToken(Query(string.Format(":UDF{0}:UNIT?", i + 1)));
            }
            result[16] = LastToken(Query(":MOTor:CHA:FREQuency?"));
            result[17] = LastToken(Query(":MOTor:CHB:FREQuency?"));
            result[18] = LastToken(Query(":MOTor:TORQue1:UNIT?"));
            result[19] = LastToken(Query(":MOTor:TORQue2:UNIT?"));
            return result;
        }

        /// <summary>
        /// モーター解析のモードを問い合わせる。通信できればtrue
        /// </summary>
        protected bool Moter_Mode()
        {
            // The reply itself is discarded; only whether the query succeeded is returned.
            Query(":MOTor:MODE?");
            return mEndStatus == HTcpClient.EndStatus.SuccessEnd;
        }

        /// <summary>
        /// 結線(wiring)と積算モードで、チャンネル番号channelの項目itemが測定対象か
        /// </summary>
        protected bool ModeCheck(string wiring, string[] integModes, string item, int channel)
        {
            // True when channel lies in 1..integModes.Length: with three modes, channel 3 passes
            // and channels 0 and 4 fail.
            return channel >= 1 && channel <= integModes.Length;
        }
    }
}
