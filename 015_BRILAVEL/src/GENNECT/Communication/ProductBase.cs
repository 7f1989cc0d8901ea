/*
 * Base class for one device's communication. It holds the device identity (company, model, serial,
 * version), a shared configuration dictionary whose "channels" entry maps channel IDs to display
 * names, the timeouts and the measurement value type. Public startup wrappers store the timeouts
 * and value type first, then call protected virtual hooks that device subclasses override; the
 * defaults return failure, false, empty values or "--". Qmeas and QmeasTest take one timestamp,
 * ask the subclass whether data is ready, and append one row per filtered channel to the caller's
 * map under "Model#Serial", recording a parse failure in mEndStatus. Helpers sleep until the next
 * whole second or minute.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Threading;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 接続種別
    /// </summary>
    public enum EConnectionType
    {
        None,
        Lan,
        Usb,
    }

    /// <summary>
    /// ポート番号種別(通常:Command, 時刻同期:TimeSync)
    /// </summary>
    public enum PortType
    {
        /// <summary>
        /// Selects which device port GetPortNumber reports; the default implementation returns 0
        /// for either kind.
        /// </summary>
        Command,
        TimeSync,
    }

    /// <summary>
    /// 機器ごとの通信機能の基底
    /// </summary>
    public abstract class ProductBase
    {
        /// <summary>
        /// 処理結果
        /// </summary>
        public const int RESPONSE_SUCCESS = 1;
        public const int RESPONSE_FAILURE = -1;
        /// <summary>
        /// Distinct from failure: the default CheckFileTransport and CallCheckFileTransportSetting
        /// return this value rather than RESPONSE_FAILURE.
        /// </summary>
        public const int RESPONSE_CANCELLED = -2;

        /// <summary>
        /// FTPファイルのダウンロード形式
        /// </summary>
        public enum FtpDownloadType
        {
            NONE,
            GENNECT_ZIP,
        }

        /// <summary>
        /// 機器のメディア
        /// </summary>
        public enum MediaType
        {
            CF,
            USB,
        }

        /// <summary>
        /// 標準イベントレジスタ(*ESR?)のビット
        /// </summary>
        [Flags]
        public enum EsrBits : byte
        {
            /// <summary>
            /// Flags enum, so a single *ESR? byte can carry several bits at once; the default Esr
            /// reports 0, meaning no bit set.
            /// </summary>
            Opc = 0x01,
            Rqc = 0x02,
            Qye = 0x04,
            Dde = 0x08,
            Exe = 0x10,
            Cme = 0x20,
            Urq = 0x40,
            Pon = 0x80,
        }

        /// <summary>
        /// Starts at SuccessEnd; in this class it is only changed to InvalidDataEnd when a
        /// readiness hook throws in Qmeas or QmeasTest, and nothing here sets it back, so
        /// subclasses own any reset.
        /// </summary>
        protected HTcpClient.EndStatus mEndStatus = HTcpClient.EndStatus.SuccessEnd;

        private string mCompany;
        private string mModel;
        private string mSerial;
        private string mVersion;
        /// <summary>
        /// The constructor never stores null here, but the public setter accepts null, which is why
        /// readers below check for null.
        /// </summary>
        private Dictionary<string, object> mCommonConfiguration;

        public string Company { get { return mCompany; } }
        public string Model { get { return mModel; } }
        public string Serial { get { return mSerial; } }
        public string Version { get { return mVersion; } }

        /// <summary>
        /// 機器共通設定("channels": チャンネルID→名前)
        /// </summary>
        public Dictionary<string, object> CommonConfiguration
        {
            get { return mCommonConfiguration; }
            set { mCommonConfiguration = value; }
        }

        /// <summary>
        /// 最後の通信の終了状態
        /// </summary>
        public HTcpClient.EndStatus EndStatus
        {
            get { return mEndStatus; }
        }

        /// <summary>
        /// 接続タイムアウト(ミリ秒)
        /// </summary>
        public int ConnectTimeout { get; set; } = 1000;

        /// <summary>
        /// 受信タイムアウト(ミリ秒)
        /// </summary>
        public int ReceiveTimeout { get; set; } = 3000;

        /// <summary>
        /// 測定値の形式
        /// </summary>
        public LoggingConst.MeasurementValueType ValueType { get; set; } = LoggingConst.MeasurementValueType.Logging;

        protected ProductBase(string company, string model, string serial, string version, Dictionary<string, object> commonConfiguration)
        {
            this.mCompany = company;
            this.mModel = model;
            this.mSerial = serial;
            this.mVersion = version;
            // A null configuration becomes an empty dictionary, so a fresh instance yields no
            // filter channels rather than throwing.
            this.mCommonConfiguration = commonConfiguration ?? new Dictionary<string, object>();
        }

        #region 共通処理

        /// <summary>
        /// CommonConfiguration["channels"]のチャンネルID一覧
        /// </summary>
        public List<string> GetFilterChannels()
        {
            object channels;
            // Returns an empty list when the configuration is null, the "channels" key is missing,
            // or its value is null.
            if (CommonConfiguration == null || !CommonConfiguration.TryGetValue("channels", out channels) || channels == null)
            {
                return new List<string>();
            }
            // Dictionary form: the keys are the channel IDs, e.g. {"ch1":"Temp","ch2":"Hum"} gives
            // ["ch1","ch2"]; the names are ignored here.
            var dict = channels as System.Collections.IDictionary;
            if (dict != null)
            {
                return dict.Keys.Cast<object>().Select(k => k.ToString()).ToList();
            }
            // Otherwise a string sequence is copied as-is; any other value type gives an empty
            // list.
            var list = channels as IEnumerable<string>;
            return list != null ? list.ToList() : new List<string>();
        }

        /// <summary>
        /// タイムアウト値を更新する
        /// </summary>
        public void UpdateTimeout(int connectTimeout, int receiveTimeout)
        {
            this.ConnectTimeout = connectTimeout;
            this.ReceiveTimeout = receiveTimeout;
        }

        /// <summary>
        /// 通信開始(タイムアウトと測定値の形式を設定)
        /// </summary>
        public void StartupCommnication(int connectTimeout, int receiveTimeout, LoggingConst.MeasurementValueType valueType)
        {
            // Timeouts and ValueType are stored before any hook runs, so the hooks read the new
            // values.
            UpdateTimeout(connectTimeout, receiveTimeout);
            this.ValueType = valueType;
        }

        public bool StartupLogging(int connectTimeout, int receiveTimeout)
        {
            // Logging and monitoring call the same StartupLogging hook; they differ only in the
            // ValueType set just before, so the hook must branch on ValueType itself.
            StartupCommnication(connectTimeout, receiveTimeout, LoggingConst.MeasurementValueType.Logging);
            return StartupLogging();
        }

        public bool StartupMonitoring(int connectTimeout, int receiveTimeout)
        {
            StartupCommnication(connectTimeout, receiveTimeout, LoggingConst.MeasurementValueType.Monitoring);
            return StartupLogging();
        }

        public bool StartupLoggingTest(int connectTimeout, int receiveTimeout)
        {
            StartupCommnication(connectTimeout, receiveTimeout, LoggingConst.MeasurementValueType.Logging);
            return StartupLoggingTest();
        }

        public bool StartupMonitoringTest(int connectTimeout, int receiveTimeout)
        {
            StartupCommnication(connectTimeout, receiveTimeout, LoggingConst.MeasurementValueType.Monitoring);
            return StartupLoggingTest();
        }

        public bool StartupChannel(int connectTimeout, int receiveTimeout)
        {
            // Only the timeouts change here; ValueType keeps whatever an earlier startup set.
            UpdateTimeout(connectTimeout, receiveTimeout);
            return StartupChannel();
        }

        /// <summary>
        /// 使用中の全チャンネル(チャンネルID→表示名)
        /// </summary>
        public Dictionary<string, string> GetAllUsedChannel()
        {
            var result = new Dictionary<string, string>();
            var channels = GetAllChannel();
            // A null channel list from the subclass yields an empty result instead of an
            // exception.
            if (channels == null)
            {
                return result;
            }
            foreach (var channel in channels)
            {
                // The indexer is used, so a duplicate channel ID overwrites its earlier entry
                // instead of throwing.
                result[channel] = GetChannelDisplayName(channel);
            }
            return result;
        }

        /// <summary>
        /// 指定チャンネルのセンサー情報(model, serial, ch, name)
        /// </summary>
        public List<Dictionary<string, string>> GetSensors(List<string> filterChannels)
        {
            // Names come only from a dictionary-form "channels" entry; a list form gives null
            // here, and each sensor name then falls back to its channel ID.
            var names = CommonConfiguration != null && CommonConfiguration.ContainsKey("channels")
                ? CommonConfiguration["channels"] as System.Collections.IDictionary : null;
            var sensors = new List<Dictionary<string, string>>();
            // filterChannels must not be null; each entry becomes one sensor record, in the same
            // order.
            foreach (var channel in filterChannels)
            {
                sensors.Add(new Dictionary<string, string>()
                {
                    { "model", Model },
                    { "serial", Serial },
                    { "ch", channel },
                    { "name", names != null && names.Contains(channel) ? Convert.ToString(names[channel]) : channel },
                });
            }
            return sensors;
        }

        /// <summary>
        /// 測定(データ送 フェッチ応答形式)：mapQmeas["Model#Serial"]に行を加える
        /// </summary>
        public void Qmeas(List<string> filterChannels, ref Dictionary<string, List<Dictionary<string, object>>> mapQmeas)
        {
            // Taken before the readiness query so every row appended by this call carries the same
            // timestamp.
            DateTime datetime = DateTime.Now;
            bool prepared;
            try
            {
                // An exception counts as not ready and marks the end status InvalidDataEnd; rows
                // are still appended, filled with "--".
                prepared = IsPrepareQmeas();
            }
            catch (Exception)
            {
                // 応答を解釈できなかった
                prepared = false;
                mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
            }
            AddRows(filterChannels, mapQmeas, datetime, prepared, false);
        }

        /// <summary>
        /// 測定(試験用)
        /// </summary>
        public void QmeasTest(List<string> filterChannels, ref Dictionary<string, List<Dictionary<string, object>>> mapQmeas)
        {
            DateTime datetime = DateTime.Now;
            bool prepared;
            try
            {
                // Same flow as Qmeas, but with the test readiness hook and, below, the test value
                // and unit hooks.
                prepared = IsPrepareQmeasTest();
            }
            catch (Exception)
            {
                // 応答を解釈できなかった
                prepared = false;
                mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
            }
            AddRows(filterChannels, mapQmeas, datetime, prepared, true);
        }

        private void AddRows(List<string> filterChannels, Dictionary<string, List<Dictionary<string, object>>> mapQmeas, DateTime datetime, bool prepared, bool isTest)
        {
            // Precondition: the caller must have created the list under this key, e.g. model "A"
            // and serial "123" give "A#123"; a missing key throws KeyNotFoundException before any
            // row is added.
            var rows = mapQmeas[string.Format("{0}#{1}", Model, Serial)];
            foreach (var channel in filterChannels)
            {
                // These defaults are what a row holds when the device is not ready: "--" for exp
                // and value, empty unit and si.
                string exp = "--";
                string value = "--";
                string unit = string.Empty;
                string si = string.Empty;
                if (prepared)
                {
                    try
                    {
                        // exp is read first because GetSubUnit needs both it and the unit, so this
                        // order must stay.
                        exp = GetSensorExpValue(channel);
                        value = isTest ? GetSensorValueTest(channel) : GetSensorValue(channel);
                        unit = isTest ? GetUnitTest(channel) : GetUnit(channel);
                        si = GetSubUnit(channel, exp, unit);
                    }
                    catch (Exception)
                    {
                        // Only exp and value are reset; unit and si keep whatever was assigned
                        // before the throw.
                        exp = "--";
                        value = "--";
                    }
                }
                // Every filtered channel gets exactly one row, ready or not; the sensor entry has
                // no "name" key, unlike the records from GetSensors.
                rows.Add(new Dictionary<string, object>()
                {
                    { "datetime", datetime },
                    { "value", value },
                    { "exp", exp },
                    { "unit", unit },
                    { "si", si },
                    { "sensor", new Dictionary<string, string>() { { "model", Model }, { "serial", Serial }, { "ch", channel } } },
                });
            }
        }

        /// <summary>
        /// モニタ用の単位
        /// </summary>
        public string GetDefaultUnit_Monitoring(string channelId)
        {
            // Monitoring uses the regular GetUnit, not GetUnitTest or GetDefaultUnit.
            return GetUnit(channelId);
        }

        /// <summary>
        /// 次の秒の000msまで待ち、その時刻を返す(時刻指定時は待たずにその時刻)
        /// </summary>
        protected DateTime WaitJustSec(DateTime time = default(DateTime))
        {
            // A caller-supplied time is returned at once without sleeping; only the default value
            // triggers the wait.
            if (time != default(DateTime))
            {
                return time;
            }
            DateTime now = DateTime.Now;
            // Truncates to the whole second and adds one, keeping the Kind: at 10:15:42.300 the
            // target is 10:15:43.000.
            DateTime next = new DateTime(now.Ticks - now.Ticks % TimeSpan.TicksPerSecond, now.Kind).AddSeconds(1);
            // Measured against a fresh clock reading, so time spent since the first one is
            // accounted for; the int cast drops the fractional milliseconds, and a target already
            // passed means no sleep.
            int waitMs = (int)(next - DateTime.Now).TotalMilliseconds;
            if (waitMs > 0)
            {
                Thread.Sleep(waitMs);
            }
            return next;
        }

        /// <summary>
        /// 次の分の00秒まで待ち、その時刻を返す(時刻指定時は待たずにその時刻)
        /// </summary>
        protected DateTime WaitJustMin(DateTime time = default(DateTime))
        {
            if (time != default(DateTime))
            {
                return time;
            }
            DateTime now = DateTime.Now;
            // Same as WaitJustSec at minute scale: at 10:15:42.300 the target is 10:16:00.000, a
            // sleep of about 17.7 s.
            DateTime next = new DateTime(now.Ticks - now.Ticks % TimeSpan.TicksPerMinute, now.Kind).AddMinutes(1);
            int waitMs = (int)(next - DateTime.Now).TotalMilliseconds;
            if (waitMs > 0)
            {
                Thread.Sleep(waitMs);
            }
            return next;
        }

        #endregion

        #region 機種ごとの処理
        public virtual bool Start() { return true; }
        public virtual bool Stop(bool isStopInstrument = true) { return true; }
        public virtual void Close() { }
        public virtual void Cls() { }
        public virtual void Esr(out EsrBits response) { response = 0; }
        public virtual string GetIdn() { return string.Empty; }
        public virtual IPAddress GetIpAddress() { return null; }
        public virtual int GetPortNumber(PortType portType = PortType.Command) { return 0; }
        /// <summary>
        /// Delegates to SetClockInternal, so a subclass can override either the public entry or
        /// only the internal step, whose default reports RESPONSE_FAILURE.
        /// </summary>
        public virtual int SetClock(DateTime time = default(DateTime)) { return SetClockInternal(time); }
        protected virtual int SetClockInternal(DateTime time = default(DateTime)) { return RESPONSE_FAILURE; }
        protected virtual bool CanHokSetClock(out int stat) { stat = -3; return false; }
        public virtual void PrepareGetUnit(string channelId) { }
        public virtual string GetFormattedValue(string strValue) { return strValue; }
        public virtual bool StartMeasure() { return false; }
        public virtual bool StopMeasure() { return false; }
        /// <summary>
        /// The default reports -1 rather than a RESPONSE_ constant.
        /// </summary>
        public virtual int GetStatusIsRun() { return -1; }
        public virtual int GetMeasuringStatusByQuery(out string measureStatus) { measureStatus = string.Empty; return RESPONSE_FAILURE; }

        /// <summary>
        /// The file-transport defaults report failure, while the check methods report cancelled.
        /// </summary>
        public virtual int StartFileTransport(string destinationIpAddress, string user, string password, bool needWait) { return RESPONSE_FAILURE; }
        public virtual int StopFileTransport(bool needWait) { return RESPONSE_FAILURE; }
        public virtual int CheckFileTransport(string destinationIpAddress, string user, string password) { return RESPONSE_CANCELLED; }
        protected virtual int PrepareStartFileTransport(string destinationIpAddress, string user, string password) { return RESPONSE_FAILURE; }
        protected virtual int CallCheckFileTransportSetting(string destinationIpAddress, string user, string password) { return RESPONSE_CANCELLED; }
        public virtual string FTPSavePrepare() { return string.Empty; }
        public virtual bool IsFtpServerSupported() { return false; }
        public virtual bool IsMeasurementDataFolder() { return false; }
        public virtual string GetFtpServerDefaultUser() { return string.Empty; }
        public virtual string GetFtpServerDefaultPassword() { return string.Empty; }
        public virtual Dictionary<string, int> GetFtpServerBaseFileExtensions() { return new Dictionary<string, int>(); }
        public virtual FtpDownloadType GetFtpDownlaodType() { return FtpDownloadType.NONE; }
        public virtual string GetAdditionalArchiveDir() { return string.Empty; }
        public virtual Dictionary<string, int> GetModelRootDir(string model) { return new Dictionary<string, int>(); }
        public virtual List<string> GetListOfNotSaveToGennectOne(string model) { return new List<string>(); }
        /// <summary>
        /// Defaults to the model name, so list searches match by model unless a subclass overrides
        /// this.
        /// </summary>
        public virtual string GetListViewSearchWord() { return Model; }
        public virtual int GetMediaExistByQuery(MediaType mediaType) { return RESPONSE_FAILURE; }
        public virtual int GetFolderListByQuery(string folderPath, MediaType mediaType, out string folders) { folders = string.Empty; return RESPONSE_FAILURE; }
        public virtual int GetFileListByQuery(string folderPath, MediaType mediaType, out string fileNameAndSize) { fileNameAndSize = string.Empty; return RESPONSE_FAILURE; }
        public virtual int GetFileSizeByQuery(string fileName, string folderPath, MediaType mediaType, out string fileSize) { fileSize = string.Empty; return RESPONSE_FAILURE; }
        public virtual int CheckDownloadFile(string fileName, string folderPath, MediaType mediaType, out string fileType) { fileType = string.Empty; return RESPONSE_FAILURE; }
        /// <summary>
        /// The default sets an empty array rather than null, so callers of the base version receive
        /// a non-null buffer together with RESPONSE_FAILURE.
        /// </summary>
        public virtual int GetFileBinaryByQuery(string fileName, string folderName, MediaType mediaType, CancellationTokenSource tokenSource, Action<long> callback, out byte[] bytes) { bytes = new byte[0]; return RESPONSE_FAILURE; }

        /// <summary>
        /// Called by the public Startup* wrappers; returning false by default means startup fails
        /// on any device class that does not override them.
        /// </summary>
        protected virtual bool StartupLogging() { return false; }
        protected virtual bool StartupLoggingTest() { return false; }
        protected virtual bool StartupChannel() { return false; }
        /// <summary>
        /// With false by default, Qmeas and QmeasTest append only "--" rows until a subclass
        /// reports readiness.
        /// </summary>
        protected virtual bool IsPrepareQmeas() { return false; }
        protected virtual bool IsPrepareQmeasTest() { return false; }
        protected virtual bool IsPrepareGetUnit(string channelId) { return false; }
        protected virtual List<string> GetAllChannel() { return new List<string>(); }
        protected virtual string GetChannelDisplayName(string channel) { return channel; }
        protected virtual string GetDefaultUnit(string channel) { return string.Empty; }
        protected virtual string GetUnit(string channel) { return string.Empty; }
        /// <summary>
        /// The test hooks fall back to the normal ones: GetUnitTest calls GetUnit, and
        /// GetSensorValueTest calls GetSensorValue.
        /// </summary>
        protected virtual string GetUnitTest(string channel) { return GetUnit(channel); }
        protected virtual string GetSubUnit(string channel, string expValue, string unit) { return string.Empty; }
        /// <summary>
        /// The value chain ends in GetSensorExpValue, so a subclass that overrides only that method
        /// gets rows whose value equals exp.
        /// </summary>
        protected virtual string GetSensorValue(string channel) { return GetSensorExpValue(channel); }
        protected virtual string GetSensorValueTest(string channel) { return GetSensorValue(channel); }
        protected virtual string GetSensorExpValue(string channel) { return "--"; }
        /// <summary>
        /// By default the expression value is returned unchanged and si is empty.
        /// </summary>
        protected virtual string GetDispValue(string expValue, out string si, string channel) { si = string.Empty; return expValue; }
        #endregion
    }
}
