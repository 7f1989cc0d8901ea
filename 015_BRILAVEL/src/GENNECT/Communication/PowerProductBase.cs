/*
 * Common TCP handling for power instruments reached over LAN. The constructor resolves the host,
 * creates an HTcpClient and fills COMMAND_MAP. Command, Query and QueryBytes connect on demand,
 * append CR LF, and leave the outcome in mEndStatus; a failed query closes the connection so the
 * next call reconnects. The ProductBase hooks run in order: IsPrepareChannel turns headers on and
 * checks *IDN?, StartupChannel also enables all items so GetAllChannel can list names, and Measure
 * sends the selected items once and fills m_measures, which the value, unit and prefix methods
 * read. Subclasses supply command strings, intervals and extra value groups.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 電力計測器(電力ロガー・パワーアナライザ・電力計)の共通処理。
    /// 測定項目をビットで指定するコマンド(:MEASURE:ITEM:...)を送り、ヘッダ付きの応答
    /// "名前 値"を測定値として読み取る。
    /// </summary>
    public abstract class PowerProductBase : ProductBase
    {
        /// <summary>
        /// 送信する測定コマンドの種類(ビット)
        /// </summary>
        [Flags]
        public enum ESendCommandKind
        {
            /// <summary>
            /// Each kind is one bit, and kinds combine in m_MeasureCommand_Send; POWER plus DEMAND
            /// is 0x0005, and IsCommandSend tests one bit at a time.
            /// </summary>
            MEASURE_POWER = 0x0001,
            MEASURE_HARMONIC = 0x0002,
            MEASURE_POWER_DEM = 0x0004,
            MEASURE_POWER_AVG = 0x0008,
            MEASURE_POWER_MAX = 0x0010,
            MEASURE_POWER_MIN = 0x0020,
            MEASURE_HARMONIC_AVG = 0x0040,
            MEASURE_HARMONIC_MAX = 0x0080,
            MEASURE_HARMONIC_MIN = 0x0100,
        }

        /// <summary>
        /// 測定間隔の設定値
        /// </summary>
        public enum EInterval : byte
        {
            /// <summary>
            /// Codes 0 to 15 run from the shortest interval to the longest; the default GetInterval
            /// returns S_5, which is code 6.
            /// </summary>
            MS_50 = 0,
            MS_100 = 1,
            MS_200 = 2,
            MS_500 = 3,
            S_1 = 4,
            S_2 = 5,
            S_5 = 6,
            S_10 = 7,
            S_15 = 8,
            S_30 = 9,
            M_1 = 10,
            M_5 = 11,
            M_10 = 12,
            M_15 = 13,
            M_30 = 14,
            M_60 = 15,
        }

        /// <summary>
        /// 処理結果コード
        /// </summary>
        public enum GnetErrorCodeEnum
        {
            Success = 1,
            Failure = -1,
            NetworkError = -2,
        }

        #region フィールド

        /// <summary>
        /// コマンド名→コマンド文字列
        /// </summary>
        protected Dictionary<string, string> COMMAND_MAP;

        /// <summary>
        /// チャンネル名に含まれる文字列→単位(先に見つかったものを使う)
        /// </summary>
        public Dictionary<string, string> DEFAULT_UNIT = CreateDefaultUnit();

        /// <summary>
        /// GetDefaultUnit returns the first key it finds inside the channel name while enumerating
        /// this dictionary. With the keys in the order added, "THD_U1" gets "%" from THD before U1
        /// would give "V".
        /// </summary>
        private static Dictionary<string, string> CreateDefaultUnit()
        {
            // 高調波・周波数・力率などを先に、その後にチャンネル番号付きの電圧・電流・電力
            var units = new Dictionary<string, string>()
            {
                { "THD", "%" },
                { "FREQ", "Hz" },
                { "Freq", "Hz" },
                { "PF", "" },
                { "WP", "Wh" },
                { "Eff", "%" },
            };
            // Six suffixes times five quantities add 30 keys, such as U1, Isum and PSUM, for 36 in
            // total; "P1" maps to W and "S3" to VA.
            foreach (var ch in new[] { "1", "2", "3", "4", "sum", "SUM" })
            {
                units["U" + ch] = "V";
                units["I" + ch] = "A";
                units["P" + ch] = "W";
                units["S" + ch] = "VA";
                units["Q" + ch] = "var";
            }
            return units;
        }

        /// <summary>
        /// This whitespace set is used both to split a "name value" record and to pick the last
        /// token of a reply.
        /// </summary>
        protected char[] m_separators = new char[] { '\t', '\r', '\n', '\f', '\v', ' ' };

        //測定チャネルリスト
        protected List<string> m_Measure_Channels = new List<string>();
        //測定値
        protected Dictionary<string, object> m_measures = new Dictionary<string, object>();

        /// <summary>
        /// 送信する測定コマンドの種類(ESendCommandKindのビット和)
        /// </summary>
        protected int m_MeasureCommand_Send = 0;

        /// <summary>
        /// ノイズ測定項目の指定あり
        /// </summary>
        protected bool IsWith_Noise = false;

        // 測定項目の設定(ビット)
        protected byte[] measItemPowerSetting;
        protected byte[] measItemHarmonicSetting;
        protected byte[] measItemPowerSUMSetting;
        protected byte[] measItemPowerINTEGSetting;
        protected byte[] measItemPowerUSetting;
        protected byte[] measItemPowerISetting;
        protected byte[] measItemPowerEFFSetting;
        protected byte[] measItemPowerMTSetting;
        protected byte[] measItemPowerUDFSetting;
        protected byte[] measItemDEGSetting;
        protected byte[] measItemUSUMSetting;
        protected byte[] measItemISUMSetting;
        protected byte[] measItemPSUMSetting;
        protected byte[] measItemPSetting;

        /// <summary>
        /// mIpAddress and mPort are set once by the constructor and reused by every reconnect.
        /// </summary>
        protected IPAddress mIpAddress;
        private int mPort;
        private HTcpClient mTcpClient;

        /// <summary>
        /// 機器の設定項目を一度送ったか
        /// </summary>
        private bool mIsItemSent = false;

        #endregion

        protected PowerProductBase(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            : base(company, model, serial, version, commonConfiguration)
        {
            // Only LAN connections are accepted; any other connection type throws
            // NotSupportedException from the constructor.
            var lan = connection as ConnectionLan;
            if (lan == null)
            {
                throw new NotSupportedException();
            }
            List<IPAddress> addresses;
            // The first resolved address is used; if the name does not resolve, mIpAddress is null
            // and each later Connect returns false without trying.
            mIpAddress = CommonUtil.GetIpAddressByHostName(lan.Ip, out addresses) ? addresses[0] : null;
            int port;
            // A port that does not parse becomes 0.
            mPort = int.TryParse(lan.Port, out port) ? port : 0;
            mTcpClient = new HTcpClient(mIpAddress, mPort);
            // The query_* and meas_item_* entries are read by direct indexing elsewhere, so those
            // keys must stay in the map; only the header, display and idn helpers have literal
            // fallbacks.
            COMMAND_MAP = new Dictionary<string, string>()
            {
                { "idn", "*IDN?" },
                { "header_off", ":HEADER OFF" },
                { "header_on", ":HEADER ON" },
                { "display_meas_page", ":DISPLAY:PAGE MEAS" },
                { "meas_item_power_all", ":MEASURE:ITEM:POWER 255,255,255,255,255,255" },
                { "meas_item_harmonic_all", ":MEASURE:ITEM:HARMONIC 255,255,255,40,255,255,255,255,255" },
                { "meas_item_harmonic_all_3365", ":MEASURE:ITEM:HARMONIC 255,255,255,40,255,255" },
                { "query_meas_power", ":MEASURE:POWER?" },
                { "query_meas_harmonic", ":MEASURE:HARMONIC?" },
                { "query_meas_power_dem", ":MEASURE:DEMAND?" },
                { "query_meas_power_avg", ":MEASURE:POWER:AVG?" },
                { "query_meas_power_max", ":MEASURE:POWER:MAX?" },
                { "query_meas_power_min", ":MEASURE:POWER:MIN?" },
                { "query_meas_harmonic_avg", ":MEASURE:HARMONIC:AVG?" },
                { "query_meas_harmonic_max", ":MEASURE:HARMONIC:MAX?" },
                { "query_meas_harmonic_min", ":MEASURE:HARMONIC:MIN?" },
                { "query_interval", ":INTERVAL?" },
            };
        }

        #region 通信

        protected bool IsConnected()
        {
            return mTcpClient.IsConnected();
        }

        protected bool Connect()
        {
            // A new HTcpClient is built on each connect, so a client closed after a failure is not
            // reused.
            mTcpClient = new HTcpClient(mIpAddress, mPort);
            return mTcpClient.Connect(ConnectTimeout);
        }

        public override void Close()
        {
            mTcpClient.Close();
        }

        public override IPAddress GetIpAddress()
        {
            return mIpAddress;
        }

        public override int GetPortNumber(PortType portType = PortType.Command)
        {
            return mPort;
        }

        /// <summary>
        /// コマンド送信(応答は読まないので空文字を返す)
        /// </summary>
        public string Command(string commandText)
        {
            // Empty text counts as success without touching the connection; this lets the empty
            // default Get_MEAS_ITEM_* strings pass through Update_item.
            if (string.IsNullOrEmpty(commandText))
            {
                mEndStatus = HTcpClient.EndStatus.SuccessEnd;
                return string.Empty;
            }
            if (!IsConnected() && !Connect())
            {
                mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                return string.Empty;
            }
            // Only the send status is kept; any reply the instrument sends stays in the socket
            // until the next query drains it through discardReceived.
            mTcpClient.Send(commandText + "\r\n", out mEndStatus, null, ReceiveTimeout);
            return string.Empty;
        }

        /// <summary>
        /// クエリ送信(応答の前後の空白と改行を除く)。失敗時は空文字でEndStatusに理由
        /// </summary>
        public string Query(string queryText)
        {
            return QueryInternal(queryText, ReceiveTimeout);
        }

        /// <summary>
        /// オペレーション・コンプリート待ち
        /// </summary>
        public string QueryOpc(int timeout)
        {
            // Uses the caller's timeout instead of ReceiveTimeout.
            return QueryInternal("*OPC?", timeout);
        }

        private string QueryInternal(string queryText, int timeout)
        {
            string recv;
            if (!IsConnected() && !Connect())
            {
                mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                return string.Empty;
            }
            // Reads until one CR LF, after discarding stale input; the reply is trimmed, so the
            // terminator does not reach callers.
            if (!mTcpClient.SendReceive(queryText + "\r\n", out recv, out mEndStatus, "\r\n", 1, Encoding.UTF8, timeout, true))
            {
                // 応答の途中で失敗した接続は閉じて、次は接続しなおす
                Close();
                return string.Empty;
            }
            return recv.Trim();
        }

        /// <summary>
        /// クエリ送信して指定バイト数の応答(バイナリ)を受け取る
        /// </summary>
        public byte[] QueryBytes(string queryText, int length)
        {
            byte[] recv;
            if (!IsConnected() && !Connect())
            {
                mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                return new byte[0];
            }
            // On failure recv is the empty array from SendReceiveBytes, and the connection is
            // closed as in QueryInternal.
            if (!mTcpClient.SendReceiveBytes(queryText + "\r\n", out recv, out mEndStatus, length, Encoding.UTF8, ReceiveTimeout))
            {
                Close();
            }
            return recv;
        }

        public override void Cls()
        {
            Command("*CLS");
        }

        public override void Esr(out EsrBits response)
        {
            response = 0;
            string reply = Query("*ESR?");
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return;
            }
            byte code;
            // The last token is parsed, so "*ESR 32" and "32" both give 32; a non-numeric value or
            // one above 255 gives InvalidDataEnd with response 0.
            if (!byte.TryParse(LastToken(reply), out code))
            {
                mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
                return;
            }
            response = (EsrBits)code;
        }

        public override string GetIdn()
        {
            string reply = Query(COMMAND_MAP["idn"]);
            // An error reply is hidden as an empty string; callers check mEndStatus for the
            // reason.
            return mEndStatus == HTcpClient.EndStatus.SuccessEnd ? reply : string.Empty;
        }

        protected void Header_off()
        {
            // The literal fallback keeps the command available if a subclass removes the map
            // entry; the next two helpers work the same way.
            Command(COMMAND_MAP.ContainsKey("header_off") ? COMMAND_MAP["header_off"] : ":HEADER OFF");
        }

        protected void Header_on()
        {
            Command(COMMAND_MAP.ContainsKey("header_on") ? COMMAND_MAP["header_on"] : ":HEADER ON");
        }

        /// <summary>
        /// 表示を測定画面にする
        /// </summary>
        protected void Display_meas_page()
        {
            Command(COMMAND_MAP.ContainsKey("display_meas_page") ? COMMAND_MAP["display_meas_page"] : ":DISPLAY:PAGE MEAS");
        }

        /// <summary>
        /// *IDN?で機器が応答するか(機種名を含むか)
        /// </summary>
        protected bool ExecIDN()
        {
            string reply = Query(COMMAND_MAP.ContainsKey("idn") ? COMMAND_MAP["idn"] : "*IDN?");
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }
            // Field 1 of the reply must appear inside this product's Model, so Model "PW3390-01"
            // accepts a field "PW3390"; a mismatch gives InvalidDataEnd.
            string[] items = reply.Split(',');
            if (items.Length < 2 || !Model.Contains(items[1].Trim()))
            {
                mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
                return false;
            }
            return true;
        }

        /// <summary>
        /// ヘッダ付き応答("ヘッダ 値")の最後の語
        /// </summary>
        protected string LastToken(string reply)
        {
            // Null becomes empty, and "HEAD 12" gives "12".
            string[] items = (reply ?? string.Empty).Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
            return items.Length > 0 ? items[items.Length - 1] : string.Empty;
        }

        #endregion

        #region 測定項目

        /// <summary>
        /// 測定項目のビットを立てる
        /// </summary>
        protected void SetReceiveMeasItem_Bit(ref byte setting, int bit)
        {
            // Setting 0x01 with bit 3 becomes 0x09; bits 8 to 31 fall outside the byte and leave
            // setting unchanged.
            setting = (byte)(setting | (1 << bit));
        }

        protected void SetCommandSend(ESendCommandKind kind)
        {
            m_MeasureCommand_Send |= (int)kind;
        }

        protected bool IsCommandSend(ESendCommandKind kind)
        {
            return (m_MeasureCommand_Send & (int)kind) != 0;
        }

        /// <summary>
        /// 応答のチャンネル名をチャンネルIDにする
        /// </summary>
        protected virtual string Ch_name_convert(string ch_name)
        {
            // The default only trims; a subclass can rename reply headers here, and the result
            // becomes the key in m_measures.
            return ch_name.Trim();
        }

        /// <summary>
        /// 応答の値の文字列
        /// </summary>
        protected virtual object Convert_value(string value)
        {
            return value.Trim();
        }

        /// <summary>
        /// 接頭語の差(桁数)。siがsi_firstの何桁上か(例: "k"と""なら"3")
        /// </summary>
        protected string CalcSubUnit(string si, string si_first)
        {
            // Unknown or empty prefixes count as exponent 0; "m" against "k" gives "-6", and "M"
            // against "k" gives "3".
            return (SiExponent(si) - SiExponent(si_first)).ToString(CultureInfo.InvariantCulture);
        }

        private static int SiExponent(string si)
        {
            switch ((si ?? string.Empty).Trim())
            {
                case "G": return 9;
                case "M": return 6;
                case "k": return 3;
                case "m": return -3;
                case "μ": return -6;
                case "n": return -9;
                default: return 0;
            }
        }

        #endregion

        #region 機種ごとの処理(既定)

        protected virtual void Initial_MeasItemSetting() { }
        protected virtual void SetMeasItem(List<string> selectedChannels) { }
        /// <summary>
        /// Defaults: harmonics on, motor and version-specific commands off, interval code S_5, and
        /// GetIntervalMs returns 1000 whatever the code.
        /// </summary>
        protected virtual bool IsWith_Harm() { return true; }
        protected virtual bool IsWith_Motor() { return false; }
        protected virtual bool Iswith_gennect_command() { return false; }
        protected virtual bool Iswith_statistics_command() { return false; }
        protected virtual void Fix_clock() { }
        protected virtual byte GetInterval(int intervalMs) { return (byte)EInterval.S_5; }
        public virtual int GetIntervalMs(byte interval) { return 1000; }
        /// <summary>
        /// The default accepts every prefix as it is, so GetDispValue does not rescale.
        /// </summary>
        protected virtual bool CompareSubunit(string si, string channel, out string si_first, out string digit)
        {
            si_first = si;
            digit = "0";
            return true;
        }

        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_HARMONIC_COMMANDSTRING() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING_SUM() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING_INTEGRATE() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING_U() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING_I() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING_EFF() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_POWER_COMMANDSTRING_MORTER() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_USUM_COMMANDSTRING() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_ISUM_COMMANDSTRING() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_PSUM_COMMANDSTRING() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_P_COMMANDSTRING() { return string.Empty; }
        protected virtual string Get_MEAS_ITEM_UDF_COMMANDSTRING() { return string.Empty; }

        /// <summary>
        /// チャンネル取得前の準備: ヘッダ付きの応答にして、機器を確認する
        /// </summary>
        protected virtual bool IsPrepareChannel()
        {
            // Headers must be on because ReadRecords needs "name value" records to name channels.
            Header_on();
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }
            return ExecIDN();
        }

        /// <summary>
        /// 選択チャンネルの測定項目を機器に一度だけ設定する
        /// </summary>
        protected virtual bool Update_item()
        {
            // Items are sent once per instance; a failed send leaves the flag false, so the next
            // Measure tries again.
            if (mIsItemSent)
            {
                return true;
            }
            // SetMeasItem sets the send bits from the selected channels before they are tested
            // below.
            SetMeasItem(GetFilterChannels());
            if (IsCommandSend(ESendCommandKind.MEASURE_POWER))
            {
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING());
                if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }
            if (IsCommandSend(ESendCommandKind.MEASURE_HARMONIC))
            {
                Command(Get_MEAS_ITEM_HARMONIC_COMMANDSTRING());
                if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }
            mIsItemSent = true;
            return true;
        }

        /// <summary>
        /// 全測定項目を機器に設定する(チャンネル一覧の取得用)
        /// </summary>
        protected virtual bool Update_item_all()
        {
            // Turns every power item on, and the harmonic items too when IsWith_Harm is true, so a
            // following query lists every channel name.
            Command(COMMAND_MAP["meas_item_power_all"]);
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }
            if (IsWith_Harm())
            {
                Command(COMMAND_MAP["meas_item_harmonic_all"]);
                if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// 測定値の応答の区切り(ロガー・電力計は';'、アナライザは',')
        /// </summary>
        protected virtual char RecordSeparator
        {
            get { return ';'; }
        }

        /// <summary>
        /// "名前 値"の並びの応答を読む。形式が合わない応答はInvalidDataEnd
        /// </summary>
        protected bool ReadRecords(string queryText, Dictionary<string, object> values)
        {
            // With ";" as the separator, the reply "U1 1.0E+00;I1 2.0E+00" stores U1 and I1; a
            // later record with the same name overwrites the earlier one.
            string reply = Query(queryText);
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }
            // 空の応答はその種類の測定項目がないだけ
            if (string.IsNullOrWhiteSpace(reply))
            {
                return true;
            }
            foreach (string record in reply.Split(RecordSeparator))
            {
                string[] items = record.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                // A record without a value ends the read with InvalidDataEnd; values keeps the
                // records already stored.
                if (items.Length < 2)
                {
                    mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
                    return false;
                }
                values[Ch_name_convert(items[0])] = Convert_value(items[1]);
            }
            // Keys containing Date, Time or Status are dropped, so timestamp and status fields are
            // not treated as channels.
            values.Remove(key => key.Contains("Date") || key.Contains("Time") || key.Contains("Status"));
            return true;
        }

        /// <summary>
        /// 電力の測定値
        /// </summary>
        protected virtual bool Measure_values()
        {
            return ReadRecords(COMMAND_MAP["query_meas_power"], m_measures);
        }

        protected virtual bool Harm_values() { return true; }
        protected virtual bool Noise_values() { return true; }
        protected virtual bool Deg_values() { return true; }

        /// <summary>
        /// 電力のチャンネル名
        /// </summary>
        protected virtual void Measure_channelNames()
        {
            var names = new Dictionary<string, object>();
            if (ReadRecords(COMMAND_MAP["query_meas_power"], names))
            {
                m_Measure_Channels.AddRange(names.Keys);
            }
        }

        protected virtual void Harm_ChannelNames() { }
        protected virtual void Noise_ChannelNames() { }
        protected virtual void Deg_ChannelNames() { }

        #endregion

        #region ProductBaseの処理

        protected override bool StartupLogging()
        {
            return IsPrepareChannel();
        }

        protected override bool StartupLoggingTest()
        {
            return IsPrepareChannel();
        }

        protected override bool StartupChannel()
        {
            if (!IsPrepareChannel())
            {
                return false;
            }
            return Update_item_all();
        }

        protected override List<string> GetAllChannel()
        {
            // The list is rebuilt on every call; Distinct at the end removes names that appear in
            // several groups and keeps the first occurrence of each.
            m_Measure_Channels.Clear();
            Measure_channelNames();
            if (IsWith_Harm())
            {
                Harm_ChannelNames();
            }
            if (IsWith_Noise)
            {
                Noise_ChannelNames();
            }
            // Deg names are always collected; the default adds none.
            Deg_ChannelNames();
            m_Measure_Channels = m_Measure_Channels.Distinct().ToList();
            return m_Measure_Channels;
        }

        protected override bool IsPrepareQmeas()
        {
            // Start must succeed before values are read; the test variant below skips it.
            if (!Start())
            {
                return false;
            }
            return Measure();
        }

        protected override bool IsPrepareQmeasTest()
        {
            return Measure();
        }

        /// <summary>
        /// 測定値を読み直す
        /// </summary>
        private bool Measure()
        {
            // Clearing first stops values from the previous cycle surviving into this one.
            m_measures.Clear();
            if (!Update_item())
            {
                return false;
            }
            if (!Measure_values())
            {
                return false;
            }
            // Harmonic, noise and deg values are read after the power values, each only when its
            // group applies, and the first failure stops the sequence.
            if (IsWith_Harm() && !Harm_values())
            {
                return false;
            }
            if (IsWith_Noise && !Noise_values())
            {
                return false;
            }
            return Deg_values();
        }

        protected override bool IsPrepareGetUnit(string channelId)
        {
            // Units are ready once any value has been read.
            return m_measures.Count > 0;
        }

        public override void PrepareGetUnit(string channelId)
        {
            if (IsPrepareGetUnit(channelId))
            {
                return;
            }
            // Otherwise a test startup and one measurement are run so m_measures has values; their
            // outcome is not returned.
            if (StartupLoggingTest())
            {
                IsPrepareQmeasTest();
            }
        }

        protected override string GetUnit(string channel)
        {
            // Units come only from the name table, not from the instrument; a name matching no key
            // gets an empty unit.
            return GetDefaultUnit(channel);
        }

        protected override string GetDefaultUnit(string channel)
        {
            foreach (var pair in DEFAULT_UNIT)
            {
                // Blank keys are skipped because IndexOf with an empty string returns 0 and would
                // match every name.
                if (!string.IsNullOrWhiteSpace(pair.Key) && channel.IndexOf(pair.Key, StringComparison.Ordinal) >= 0)
                {
                    return pair.Value;
                }
            }
            return string.Empty;
        }

        protected override string GetSensorExpValue(string channel)
        {
            object value;
            if (!m_measures.TryGetValue(channel, out value) || value == null || value.ToString() == string.Empty)
            {
                // "--" marks a channel with no value in this cycle.
                return "--";
            }
            return value.ToString();
        }

        protected override string GetSensorValue(string channel)
        {
            string si;
            // Goes through GetDispValue, so in monitoring mode the value is rescaled to a prefix;
            // otherwise it is returned as read.
            return GetDispValue(GetSensorExpValue(channel), out si, channel);
        }

        protected override string GetSubUnit(string channel, string expValue, string unit)
        {
            string si;
            // Runs the same conversion only to get the prefix; expValue decides it, not the stored
            // value.
            GetDispValue(expValue, out si, channel);
            return si;
        }

        /// <summary>
        /// モニタ表示では指数を接頭語にする。接頭語はチャンネルごとに最初の値のものにそろえる(CompareSubunit)
        /// </summary>
        protected override string GetDispValue(string expValue, out string si, string channel)
        {
            si = string.Empty;
            // Outside Monitoring the text is returned unchanged, with no prefix.
            if (ValueType != LoggingConst.MeasurementValueType.Monitoring)
            {
                return expValue;
            }
            // Only mantissa-exponent text such as "1.2345E+04" is converted; "--" and plain
            // numbers come back unchanged.
            Match m = Regex.Match(expValue, @"^([+-]?\d+\.?\d*)[eE]([+-]?\d+)$");
            double mantissa;
            int exponent;
            if (!m.Success || !double.TryParse(m.Groups[1].Value, NumberStyles.Float, CultureInfo.InvariantCulture, out mantissa)
                || !int.TryParse(m.Groups[2].Value, out exponent))
            {
                return expValue;
            }
            // The exponent is rounded down to a multiple of 3 and clamped to -6..9: "E+04" gives 3
            // (k), "E-02" gives -3 (m), and "E-09" is clamped to -6 (μ).
            int prefixExponent = (int)Math.Floor(exponent / 3.0) * 3;
            prefixExponent = Math.Max(-6, Math.Min(9, prefixExponent));
            string prefix = prefixExponent == 9 ? "G" : prefixExponent == 6 ? "M" : prefixExponent == 3 ? "k"
                : prefixExponent == -3 ? "m" : prefixExponent == -6 ? "μ" : string.Empty;
            // The mantissa takes the rest of the exponent: 1.2345E+04 becomes 12.345 with k, and
            // 5.0E-02 becomes 50 with m.
            double scaled = mantissa * Math.Pow(10, exponent - prefixExponent);
            string siFirst;
            string digit;
            // When CompareSubunit returns false, digit gives the power of ten to apply and siFirst
            // the prefix to keep. With digit from CalcSubUnit("M","k"), which is 3, 1.5 with M
            // becomes 1500 with k.
            if (!CompareSubunit(prefix, channel, out siFirst, out digit))
            {
                scaled = scaled * Math.Pow(10, int.Parse(digit, CultureInfo.InvariantCulture));
                prefix = siFirst;
            }
            si = prefix;
            return CommonUtil.AdjustRound(scaled, 6).ToString(CultureInfo.InvariantCulture);
        }

        #endregion
    }

    /// <summary>
    /// 測定値辞書の操作
    /// </summary>
    public static class MeasureDictionaryExtensions
    {
        /// <summary>
        /// 条件に合うキーを取り除く
        /// </summary>
        public static void Remove<TValue>(this Dictionary<string, TValue> dictionary, Func<string, bool> match)
        {
            // Matching keys are copied to a list first, because removing entries while enumerating
            // Keys throws InvalidOperationException.
            foreach (var key in dictionary.Keys.Where(match).ToList())
            {
                dictionary.Remove(key);
            }
        }
    }
}
