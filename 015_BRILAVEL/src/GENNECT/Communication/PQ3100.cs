/*
 * Adapts the shared power-meter driver to one instrument model. It turns selected channel names
 * into bit masks for the measurement-item commands, and sets the clock, trying a newer clock
 * command first and falling back to stopping, retrying and restarting. Before file transfer it
 * forces the interval into 1 s to 5 min, sets a repeat schedule and automatic data naming, and
 * reads each back; the check path only reads. Most instrument exchanges are followed by a test of
 * EndStatus, and results are reported as 1 for success, 0 or -2 for rejected or mismatched
 * settings, and -1 or -2 for communication failures.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Threading;
using BRILAVEL.GENNECT.Communication.HTTP;



namespace BRILAVEL.GENNECT.Communication
{
    public class PQ3100 : PowerMeterBase
    {
        /// <summary>
        /// Command templates keyed by short names; tokens such as _METHOD_, _YEAR_ or _HOUR_ are
        /// swapped in with string.Replace before sending. Keys starting with query_ are the
        /// read-back forms of the setters used in the check methods.
        /// </summary>
        protected Dictionary<string, string> COMMAND_MAP_PQ3100;
        /// <summary>
        /// Remembers, per channel, the first subunit string CompareSubunit saw. In this class,
        /// entries are only added and never removed, so the first value lasts for the life of the
        /// instance.
        /// </summary>
        private Dictionary<string, string> subunit_digit_value = new Dictionary<string, string>();

        /// <summary>
        /// Initial_MeasItemSetting runs before the command map is built; it touches only the item
        /// arrays, so the order does not matter for the map.
        /// </summary>
        public PQ3100(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string,object> commonConfiguration)
            :base(company, model, serial, version, connection, commonConfiguration)
        {
            Initial_MeasItemSetting();
            COMMAND_MAP_PQ3100 = new Dictionary<string, string> { 
                { "start_method",       ":START:METHOD _METHOD_"},
                { "start_repeat",       ":START:REPEAT _YEAR_,_MONTH_,_DAY_"},
                { "stop_repeat",        ":STOP:REPEAT _YEAR_,_MONTH_,_DAY_"},
                { "repeat_starttime",   ":REPEAT:STARTTIME _HOUR_,_MIN_"},
                { "repeat_stoptime",    ":REPEAT:STOPTIME _HOUR_,_MIN_"},
                { "dataout_name",       ":DATAOUT:NAME AUTO-NAME"},
                { "query_start_method", ":START:METHOD?"},
                { "query_start_repeat", ":START:REPEAT?"},
                { "query_stop_repeat",  ":STOP:REPEAT?"},
                { "query_repeat_starttime", ":REPEAT:STARTTIME?"},
                { "query_repeat_stoptime",  ":REPEAT:STOPTIME?"},
                { "query_dataout_name", ":DATAOUT:NAME?"},
                { "",""}
            };
        }

        #region "override function"
        /// <summary>
        /// 計測器のサンプリング周期(Interval)の設定に応じて対応する"サンプリング周期"の値を返します。
        /// </summary>
        /// <param name="interval"></param>
        /// <returns></returns>
        public override int GetIntervalMs(byte interval)
        {
            // Fallback of 1000 ms is returned when no EInterval member has the given byte value.
            int ret_val = 1000;
            
            // Matches the raw byte against each enum member's underlying value and converts the
            // member's name to milliseconds, so the enum names must follow the forms
            // ConvertStrToIntervalMs recognises.
            foreach (EInterval item in Enum.GetValues(typeof(EInterval))) 
            {
                if ((byte)item == interval)
                {
                    ret_val = ConvertStrToIntervalMs(item.ToString());
                    break;
                }
            }
            return ret_val;
        }
        #region "ファイル転送"
        /// <summary>
        /// 転送を開始する
        /// </summary>
        /// <param name="destinationIpAddress"></param>
        /// <param name="user"></param>
        /// <param name="password"></param>
        /// <param name="needWait"></param>
        /// <returns>
        /// ステータス
        ///  1：OK
        ///　0：送信に失敗
        /// -1：計測器との通信がエラーになった
        /// </returns>
        public override int StartFileTransport(string destinationIpAddress, string user, string password, bool needWait)
        {
            // No model-specific work here; the model-specific checks run in
            // PrepareStartFileTransport, which this class also overrides.
            return base.StartFileTransport(destinationIpAddress, user, password, needWait);
        }
        #endregion
        
        /// <summary>
        /// 時刻設定
        /// </summary>
        /// <returns>
        /// ステータス
        ///  1：OK
        ///　0：時刻が設定できなかった
        /// -1：計測器との通信がエラーになった
        /// -2：計測器が別の処理を行っていて時刻設定ができない状態だった
        /// </returns>
        public override int SetClock(DateTime time = default(DateTime))
        {
            int ret_val = 0;
            string command = string.Empty;
            // Resets the shared status field to success before the first command, so each later
            // EndStatus test reflects only this call's exchanges.
            mEndStatus = global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd;

            // common
            command = string.Format(":HEADER OFF");
            // Header output is switched off before anything else. If this exchange fails, the
            // method gives up with -2 and no clock command is sent.
            Command(command);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }

            // Gennect Command
            var detectedVersion = new CompatibleVersion(this.Version);
            // Only versions that CompatibleVersion reports as greater than V2.20 try the extended
            // clock command. Older versions go straight to SetClockInternal.
            if (detectedVersion.IsGreaterThan(new CompatibleVersion("V2.20")))
            {
                // Clears status before the clock command so that the Exe bit read afterwards can
                // only come from that command.
                Cls();
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }

                var currentTime = WaitJustSec(time);
                // Builds the command from the time WaitJustSec returns, with unpadded fields. For
                // 2024-03-05 09:07:02 the text is ":GENNECT:CLOCK 2024,3,5,9,7,2".
                command = string.Format(":GENNECT:CLOCK {0},{1},{2},{3},{4},{5}", currentTime.Year.ToString(), currentTime.Month.ToString(), currentTime.Day.ToString(), currentTime.Hour.ToString(), currentTime.Minute.ToString(), currentTime.Second.ToString());
                Command(command);
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }

                // ERR
                EsrBits esr;
                Esr(out esr);
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }
                // A clear Exe bit means the instrument accepted the command (result 1). A set bit
                // means it rejected it, and the older :CLOCK sequence in SetClockInternal is tried
                // instead.
                if ((esr & EsrBits.Exe) != EsrBits.Exe)
                {
                    ret_val = 1;
                }
                else
                {
                    ret_val = SetClockInternal(time);
                }
            }
            else
            {
                ret_val = SetClockInternal(time);
            }
            return ret_val;
        }
        #endregion

        #region "CommonSettingsUpdate"
        /// <summary>
        /// 計測器がファイル転送機能を持っているか判定し、結果を返します
        /// </summary>
        /// <returns></returns>
        public override bool IsFtpServerSupported()
        {
            return true;
        }

        /// <summary>
        /// 機種ごとにフォルダアクセスの方法が異なる対応。
        /// FalseはGET_FILE_LIST_COMMANDを使用してファイルの一覧を取得
        /// TrueはGennect Commandではフォルダーを取得し、Saveフォルダに入っているファイルを取得する。
        /// </summary>
        /// <returns></returns>
        public override bool IsMeasurementDataFolder()
        {
            return true;
        }

        /// <summary>
        /// ファイル転送機能が使用するデフォルトのユーザー名を返します
        /// </summary>
        /// <returns></returns>
        public override string GetFtpServerDefaultUser()
        {
            return string.Empty;
        }

        /// <summary>
        /// ファイル転送機能が使用するデフォルトのパスワードを返します
        /// </summary>
        /// <returns></returns>
        public override string GetFtpServerDefaultPassword()
        {
            return string.Empty;
        }

        /// <summary>
        /// 計測器との通信に使用するファイル拡張子一覧と、ダウンロードファイル数の辞書
        /// </summary>
        /// <returns></returns>
        public override Dictionary<string, int> GetFtpServerBaseFileExtensions()
        {
            // Both extensions carry a count of 0, and the map is rebuilt on every call.
            return new Dictionary<string, int>()
            {
                {".SET", 0},
                {".BMP", 0}
            };
        }

        /// <summary>
        /// 計測器のファイル転送設定が、"Gennectで管理するダウンロード"のタイプを返します。
        /// </summary>
        /// <returns></returns>
        public override FtpDownloadType GetFtpDownlaodType()
        {
            return FtpDownloadType.GENNECT_ZIP;
        }

        /// <summary>
        /// ダウンロードフォルダ配下にダウンロードデータ保存先
        /// DownloadDir　直下にダウンロードデータを保存する場合は string.Empty を返す。
        /// </summary>
        /// <returns></returns>
        public override string GetAdditionalArchiveDir()
        {
            return string.Empty;
        }

        /// <summary>
        /// Modelごとにルートにしてよいフォルダの一覧を返します。
        /// </summary>
        /// <param name="model">機種名 Connector.Instance.DeviceNode.Model</param>
        /// <returns></returns>
        public override Dictionary<string, int> GetModelRootDir(string model)
        {
            // The model argument is not consulted; the same single entry is returned for any
            // model.
            return new Dictionary<string, int>()
            {
                {"PQ3100",1 }
            };
        }
        #endregion

        #region "MeasureAfter"
        protected override List<string> GetAllChannel()
        {
            return base.GetAllChannel();
        }

        #region "測定項目の設定値"
        protected override void SetMeasItem(List<string> selectedChannels)
        {
            // Cleared before the loop so the command kinds requested through SetCommandSend start
            // from zero for this selection.
            m_MeasureCommand_Send = 0;

            bool bHarmoni_type;
            string channel;
            Regex regexPAvgMaxMin = new Regex(@"_[0-9]+$"); //P1_1のタイプのChannel入力用表現
            Regex regexDemOut = new Regex(@"_(AVG|MAX|MIN)$"); //P1_AVG、P1_MAX、P1_MINのタイプのChannel入力用表現
            Regex regexPnumber = new Regex(@"^(.+?)([1-4]|AVG|SUM)(.*?)$"); //P1入力用
            Regex regexPSumnumber = new Regex(@"^(.+?)([1-4]|SUM)(.*?)$"); //P1入力用

            foreach (string ch in selectedChannels)
            {
                // Channels are upper-cased once here, so all the literal comparisons below use
                // upper-case names.
                channel = ch.ToUpper();
                bHarmoni_type = false;

                // Any channel starting with DEM only requests the demand command kind and sets no
                // item bits.
                if (Regex.IsMatch(channel.ToUpper(),"^DEM"))
                {
                    SetCommandSend(ESendCommandKind.MEASURE_POWER_DEM);
                    continue;
                }

                // A trailing _number marks a harmonic channel and is removed. For "P1_AVG_3" this
                // leaves "P1_AVG", which then requests MEASURE_HARMONIC_AVG rather than
                // MEASURE_POWER_AVG.
                if (Regex.IsMatch(channel.ToUpper(), @"_[0-9]+$"))
                {
                    bHarmoni_type = true;
                    channel = regexPAvgMaxMin.Replace(channel, "");
                }

                // Statistics suffixes request an extra command kind, chosen by whether the channel
                // is harmonic. The suffix is then removed so the base name is decoded below;
                // "P1_AVG" continues as "P1".
                if (Regex.IsMatch(channel.ToUpper(), @"_(AVG|MAX|MIN)$"))
                {
                    if (Regex.IsMatch(channel.ToUpper(), @"_AVG$"))
                    {
                        if (bHarmoni_type)
                        {
                            SetCommandSend(ESendCommandKind.MEASURE_HARMONIC_AVG);
                        }
                        else
                        {
                            SetCommandSend(ESendCommandKind.MEASURE_POWER_AVG);
                        }
                    }
                    if (Regex.IsMatch(channel.ToUpper(), @"_MAX$"))
                    {
                        if (bHarmoni_type)
                        {
                            SetCommandSend(ESendCommandKind.MEASURE_HARMONIC_MAX);
                        }
                        else
                        {
                            SetCommandSend(ESendCommandKind.MEASURE_POWER_MAX);
                        }
                    }
                    if (Regex.IsMatch(channel.ToUpper(), @"_MIN$"))
                    {
                        if (bHarmoni_type)
                        {
                            SetCommandSend(ESendCommandKind.MEASURE_HARMONIC_MIN);
                        }
                        else
                        {
                            SetCommandSend(ESendCommandKind.MEASURE_POWER_MIN);
                        }
                    }

                    channel = regexDemOut.Replace(channel, "");

                }

                if (!bHarmoni_type)
                {
                    // Plain channels always also request MEASURE_POWER, even when an AVG, MAX or
                    // MIN kind was already requested above.
                    SetCommandSend(ESendCommandKind.MEASURE_POWER);

                    #region
                    // Whole-name channels each select one fixed bit in one byte of the five-byte
                    // power setting. Only the names not listed here go through the prefix, number
                    // and suffix parse below.
                    if (channel.ToUpper() == "FREQ"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 5);}
                    else if (channel.ToUpper() == "UUNB"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 7);}
                    else if (channel.ToUpper() == "UUNB0"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 6);}
                    else if (channel.ToUpper() == "IUNB"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 7);}
                    else if (channel.ToUpper() == "IUNB0"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 6);}
                    else if (channel.ToUpper() == "WPPLUS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[4], 0);}
                    else if (channel.ToUpper() == "WPMINUS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[4], 1);}
                    else if (channel.ToUpper() == "WQ_LAG"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[4], 2);}
                    else if (channel.ToUpper() == "WQ_LEAD"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[4], 3);}
                    else if (channel.ToUpper() == "WS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[4], 4);}
                    else if (channel.ToUpper() == "ECOST"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[4], 5);}
                    else
                    {
                        // The lazy first group takes the shortest prefix before the first 1-4, AVG
                        // or SUM. "U1RMS" gives "U", "1" and "RMS", so it selects bit 0 of byte 0
                        // and bit 0 of byte 1; "PF2" gives "PF" and "2".
                        Match m = regexPnumber.Match(channel);

                        // Byte 0 collects the channel numbers. 1 to 4 use bits 0 to 3, SUM uses
                        // bit 4 and AVG uses bit 5; a name with none of these selects nothing
                        // here.
                        if (m.Groups[2].ToString().ToUpper().Trim() == "1"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[0], 0);}
                        else if (m.Groups[2].ToString().ToUpper().Trim() == "2"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[0], 1);}
                        else if (m.Groups[2].ToString().ToUpper().Trim() == "3"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[0], 2);}
                        else if (m.Groups[2].ToString().ToUpper().Trim() == "4"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[0], 3);}
                        else if (m.Groups[2].ToString().ToUpper().Trim() == "SUM"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[0], 4);}
                        else if (m.Groups[2].ToString().ToUpper().Trim() == "AVG"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[0], 5);}

                        if (m.Groups[1].ToString().ToUpper().Trim() == "U")
                        {
                            // For voltage, the suffix selects a bit in byte 1, and byte 2 plays
                            // the same role for current. THD is matched with Contains, so any
                            // suffix containing THD selects bit 5.
                            if (m.Groups[3].ToString().ToUpper().Trim() == "RMS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 0);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "PKPLUS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 1);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "PKMINUS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 2);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "CF"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 3);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "DC"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 4);}
                            else if(m.Groups[3].ToString().ToUpper().Contains("THD")){SetReceiveMeasItem_Bit(ref measItemPowerSetting[1], 5);}
                        }
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "I")
                        {
                            if (m.Groups[3].ToString().ToUpper().Trim() == "RMS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 0);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "PKPLUS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 1);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "PKMINUS"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 2);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "CF"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 3);}
                            else if (m.Groups[3].ToString().ToUpper().Trim() == "DC"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 4);}
                            else if(m.Groups[3].ToString().ToUpper().Contains("THD")){SetReceiveMeasItem_Bit(ref measItemPowerSetting[2], 5);}
                        }
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "P"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 0);}
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "S"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 1);}
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "Q"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 2);}
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "PF"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 3);}
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "DPF"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 4);}
                        else if (m.Groups[1].ToString().ToUpper().Trim() == "KF"){SetReceiveMeasItem_Bit(ref measItemPowerSetting[3], 6);}
                    }
                    #endregion
                }
                else
                {
                    SetCommandSend(ESendCommandKind.MEASURE_HARMONIC);


                    // Harmonic names accept only 1-4 or SUM, not AVG. "U1LV" (from "U1LV_3")
                    // selects bit 0 of byte 0 for the number, bit 0 of byte 3 for U and bit 0 of
                    // byte 2 for LV.
                    Match m = regexPSumnumber.Match(channel);

                    if (m.Groups[2].ToString().ToUpper().Trim() == "1"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0], 0);}
                    else if (m.Groups[2].ToString().ToUpper().Trim() == "2"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0], 1);}
                    else if (m.Groups[2].ToString().ToUpper().Trim() == "3"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0], 2);}
                    else if (m.Groups[2].ToString().ToUpper().Trim() == "4"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0], 3);}
                    else if (m.Groups[2].ToString().ToUpper().Trim() == "SUM"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0], 4);}

                    // Byte 1 of the harmonic setting is never changed here, so it keeps the 50
                    // written by Initial_MeasItemSetting.
                    if (m.Groups[1].ToString().ToUpper().Trim() == "U"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[3], 0);}
                    else if (m.Groups[1].ToString().ToUpper().Trim() == "I"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[3], 1);}
                    else if (m.Groups[1].ToString().ToUpper().Trim() == "P"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[3], 2);}

                    if (m.Groups[3].ToString().ToUpper().Trim() == "LV"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2], 0);}
                    else if (m.Groups[3].ToString().ToUpper().Trim() == "PER"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2], 1);}
                    else if (m.Groups[3].ToString().ToUpper().Trim() == "PHASE"){SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2], 2);}
                }
            }
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING()
        {
            // The five power bytes are written in index order as decimal numbers, separated by
            // commas, after the command text.
            return string.Format("{0} {1},{2},{3},{4},{5}", ":MEASURE:ITEM:POWER ", measItemPowerSetting[0], measItemPowerSetting[1], measItemPowerSetting[2], measItemPowerSetting[3], measItemPowerSetting[4]);
        }

        protected override string Get_MEAS_ITEM_HARMONIC_COMMANDSTRING()
        {
            // The four harmonic bytes are sent in index order, including byte 1, which stays at 50
            // unless changed elsewhere.
            return string.Format("{0} {1},{2},{3},{4}", ":MEASURE:ITEM:HARMONIC ", measItemHarmonicSetting[0], measItemHarmonicSetting[1], measItemHarmonicSetting[2], measItemHarmonicSetting[3]);
        }

        /// <summary>
        /// Resets both arrays in place when they already exist, so any code holding a reference to
        /// them sees the reset. It allocates them only on first use.
        /// </summary>
        protected override void Initial_MeasItemSetting()
        {            
            if (measItemPowerSetting == null)
            {
                measItemPowerSetting = new byte[5];
            }
            else 
            {
                for (int i = 0; i < measItemPowerSetting.Length; i++)
                {
                    measItemPowerSetting[i] = 0;
                }
            }

            if (measItemHarmonicSetting == null)
            {
                // Byte 1 starts at 50 and is restored to 50 on every reset, while all other bytes
                // return to 0.
                measItemHarmonicSetting = new byte[4] { 0, 50, 0, 0 };
            }
            else
            {
                for (int i = 0; i < measItemHarmonicSetting.Length; i++)
                {
                    if (i == 1 ) { measItemHarmonicSetting[i] = 50; }
                    if (i != 1) { measItemHarmonicSetting[i] = 0; }
                }
            }
        }
        #endregion

        protected override string GetUnit(string channel)
        {
            return base.GetUnit(channel);
        }
        protected override string Ch_name_convert(string ch_name)
        {
            // The replacements run in order on the base conversion's result and are
            // case-sensitive. "harmPer" must be handled before "harm", or it would become "LvPer".
            // "Psumharm" becomes "Pharm" and then "PLv", "Psumphase" becomes "Pphase", and
            // "UharmPer" becomes "UPer".
            return base.Ch_name_convert(ch_name).Replace("thdMinus", "thd-").Replace("Psumharm", "Pharm").Replace("Psumphase", "Pphase").Replace("harmPer", "Per").Replace("harm", "Lv");
        }


        protected override bool Iswith_gennect_command()
        {
            // Accepts at most one leading character and then a d.dd number that ends the string.
            // "V3.00" yields 3.00, and other formats return false.
            Regex regex = new Regex(@"^(.?)(\d\.\d\d$)");
            Match match = regex.Match(this.Version);
            if (match.Success == true)
            {
                float ver;
                float.TryParse(match.Groups[2].ToString(), out ver);
                // The version is scaled by 100 and truncated. "V3.00" gives 300, which is within
                // 206 up to but not including 500; "V5.00" gives 500 and is rejected.
                return ((int)(ver * 100) >= 206) && ((int)(ver * 100) < 500);
            }
            return false;
        }

        protected override bool Iswith_statistics_command()
        {
            Regex regex = new Regex(@"^(.?)(\d\.\d\d$)");
            Match match = regex.Match(this.Version);
            if (match.Success == true)
            {
                float ver;
                float.TryParse(match.Groups[2].ToString(), out ver);
                // Same parse as Iswith_gennect_command with a lower bound of 200. "V2.00" gives
                // 200 and passes.
                return ((int)(ver * 100) >= 200) && ((int)(ver * 100) < 500);
            }
            return false;
        }

        protected override byte GetInterval(int intervalMs)
        {
            // If no enum member's name converts to exactly intervalMs, the byte 6 is returned
            // unchanged.
            byte itm = 6;
            foreach (EInterval item in Enum.GetValues(typeof(EInterval)))
            {
                // Reverse of GetIntervalMs: each member's name is converted to milliseconds and
                // compared with the request, and the first equal member wins.
                if (ConvertStrToIntervalMs(item.ToString()) == intervalMs)
                {
                    itm = (byte)item;
                    break;
                }
            }
            return itm;
        }

        protected override string GetDefaultUnit(string channel)
		{
			string retStr = "";

			// Returns the unit of the first non-blank key contained anywhere in the channel name.
			// When several keys match, the dictionary's enumeration order decides, and an empty
			// string means no key matched.
			foreach(KeyValuePair<string, string> p in DEFAULT_UNIT)
			{
				if(string.IsNullOrWhiteSpace(p.Key) == false)
				{
					if(channel.IndexOf(p.Key) >= 0){
						retStr = p.Value;
						break;
					}
				}
			}
			return retStr;
		}


        /// <summary>
		/// si/step 接頭語の比較
		/// PQ3100は文字列で返す仕様のため、float.ParseやConvert.ToDoubleではそのまま変換できない可能性がある。
		/// </summary>
		/// <param name="si"></param>
		/// <param name="channel"></param>
		/// <param name="si_first"></param>
		/// <param name="digit"></param>
		/// <returns></returns>
		protected override bool CompareSubunit(string si, string channel, out string si_first, out string digit)
		{
			// The first value seen for a channel is stored as its reference, and the call reports
			// a match with digit "0".
			if (subunit_digit_value.ContainsKey(channel) == false)
			{
				subunit_digit_value[channel] = si;						// 最初は入れられないので保持しておく
				si_first = subunit_digit_value[channel];
				digit = "0";
				return true;
			}
			else
			{
				// A later different value reports no match. digit comes from CalcSubUnit(new,
				// first), and si_first returns the stored first value; the stored value itself is
				// not replaced.
				if (si != subunit_digit_value[channel])
				{
					digit = CalcSubUnit(si, subunit_digit_value[channel]);
					si_first = subunit_digit_value[channel];				// 計測の区切りの最初のdigit数を取得
					return false;
				}
				else
				{
					si_first = si;
					digit = "0";
					return true;
				}
			}
		}


        /// <summary>
        /// FTPサーバ設定の直前に行う、ファイル転送の事前チェック
        /// </summary>
        /// <param name="destinationIpAddress"></param>
        /// <param name="user"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        protected override int PrepareStartFileTransport(string destinationIpAddress, string user, string password)
        {
            int ret_val;
            // Reads the current interval from the instrument in seconds; a reply with no digits
            // counts as 0.
            double intervalSec = GetIntervalDouble();

            // Intervals above 300 s are lowered to 5MIN; for example, a one-hour setting (3600 s)
            // is rewritten.
            if (intervalSec > (5 * 60))
            {
                // 5分より大きい数値ならSET_INTERVAL_OVER_5MIN
                Command(":INTERVAL 5MIN");
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            }

            // Intervals below 1 s are raised to 1SEC; for example, "100MS" gives 0.1 s, and a
            // digitless reply gives 0. The two tests cannot both hold, so at most one interval
            // command is sent.
            if (intervalSec < 1)
            {
                // 1秒より小さい数値ならSET_INTERVAL_UNDER_1SEC
                Command(":INTERVAL 1SEC");
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            }

            // The repeat schedule is written only when a query shows a value that differs from the
            // expected one. The automatic data name is always written and verified.
            if (NeedSetMeasureMode())
            {
                ret_val = SetMeasureMode();
                if (ret_val != 1) { return ret_val; }
            }
            ret_val = SetDataoutName();
            if (ret_val != 1) { return ret_val; }

            // The shared base preparation runs only after the model-specific settings succeed; any
            // non-1 result from it is passed back to the caller.
            ret_val = base.PrepareStartFileTransport(destinationIpAddress, user, password);

            if (ret_val != 1) { return ret_val; }

            return 1;
        }

        /// <param name="destinationIpAddress"></param>
        /// <param name="user"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        protected override int CallCheckFileTransportSetting(string destinationIpAddress, string user, string password)
        {
            // Only reads state, changing nothing on the instrument. All four checks run even when
            // an earlier one has already failed.
            int ret_val = base.CallCheckFileTransportSetting(destinationIpAddress, user, password);

            double intervalSec = GetIntervalDouble();
            // The interval passes only within 1 s to 300 s inclusive; for example, 3600 s fails
            // and 0.5 s fails.
            bool chkInterval = ((intervalSec <= (5 * 60)) && (intervalSec >= 1));

            int chk_measure_mode = CheckSetMeasureMode();
            int chk_dataout_name = CheckSetDateoutName();

            // Result 1 needs every check to pass. Any -1 from the base or the read-backs gives -1,
            // and any other failure, including an out-of-range interval alone, gives -2.
            if (ret_val == 1 && chkInterval && chk_measure_mode == 1 && chk_dataout_name == 1)
            {
                return 1;
            }
            else if(ret_val == -1 || chk_measure_mode == -1 || chk_dataout_name == -1)
            {
                return -1;
            }
            else
            {
                return -2;
            }
        }


        /// <summary>
        /// 測定モードの設定
        /// </summary>
        /// <returns>
        /// ステータス
        ///  1：OK
        ///　0：送信に失敗
        /// -1：計測器との通信がエラーになった
        /// </returns>
        private int SetMeasureMode()
        {
            int ret_val;
            // Sets the repeat method with a start date of 2000-01-01 and a stop date of
            // 2079-12-31, running daily from 0:00 to 24:00. SetMeasureModeStatus then queries the
            // same five values back.
            Command(COMMAND_MAP_PQ3100["start_method"].Replace("_METHOD_", "REPEAT"));
            Command(COMMAND_MAP_PQ3100["start_repeat"].Replace("_YEAR_", "2000").Replace("_MONTH_", "1").Replace("_DAY_", "1"));
            Command(COMMAND_MAP_PQ3100["stop_repeat"].Replace("_YEAR_", "2079").Replace("_MONTH_", "12").Replace("_DAY_", "31"));
            Command(COMMAND_MAP_PQ3100["repeat_starttime"].Replace("_HOUR_", "0").Replace("_MIN_", "0"));
            Command(COMMAND_MAP_PQ3100["repeat_stoptime"].Replace("_HOUR_", "24").Replace("_MIN_", "0"));
            // EndStatus is tested after the last of the five commands, before the read-back.
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            // The read-back decides the final result: 1 when all five replies match, -1 on a
            // failed query and -2 on the first mismatched reply.
            ret_val = SetMeasureModeStatus();
            return ret_val;
        }

        private int SetMeasureModeStatus()
        {
            string sResp = "";
            
            // Each reply only has to contain the expected text, compared without regard to case,
            // and the checks stop at the first failure.
            sResp = Query(COMMAND_MAP_PQ3100["query_start_method"]);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            if (sResp.IndexOf("REPEAT", StringComparison.OrdinalIgnoreCase) < 0) { return -2; }

            sResp = Query(COMMAND_MAP_PQ3100["query_start_repeat"]);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            if (sResp.IndexOf("2000,01,01", StringComparison.OrdinalIgnoreCase) < 0) { return -2; }

            sResp = Query(COMMAND_MAP_PQ3100["query_stop_repeat"]);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            if (sResp.IndexOf("2079,12,31", StringComparison.OrdinalIgnoreCase) < 0) { return -2; }

            sResp = Query(COMMAND_MAP_PQ3100["query_repeat_starttime"]);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            if (sResp.IndexOf("0,0", StringComparison.OrdinalIgnoreCase) < 0) { return -2; }

            sResp = Query(COMMAND_MAP_PQ3100["query_repeat_stoptime"]);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            if (sResp.IndexOf("24,0", StringComparison.OrdinalIgnoreCase) < 0) { return -2; }

            return 1;
        }

        private int CheckSetMeasureMode()
        {
            // Runs the same read-back as the setter without sending anything, so that the check
            // path leaves the instrument untouched.
            int ret_val = SetMeasureModeStatus();

            return ret_val;
        }

        
        /// <summary>
        /// PQ3100の設定で、SET_MEASURE_MODE_COMMANDS_PQ3100の条件を、いづれか一つでも満たしていない場合、trueを返す
        /// </summary>
        /// <returns></returns>
        private bool NeedSetMeasureMode()
        {
            // Same queries and expected texts as SetMeasureModeStatus, reduced to a yes or no. The
            // first reply lacking its expected text returns true, and the rest are not queried.
            string str;

            str = Query(COMMAND_MAP_PQ3100["query_start_method"]);
            if (str.IndexOf("REPEAT", StringComparison.OrdinalIgnoreCase) < 0) { return true; }

            str = Query(COMMAND_MAP_PQ3100["query_start_repeat"]);
            if (str.IndexOf("2000,01,01", StringComparison.OrdinalIgnoreCase) < 0) { return true; }

            str = Query(COMMAND_MAP_PQ3100["query_stop_repeat"]);
            if (str.IndexOf("2079,12,31", StringComparison.OrdinalIgnoreCase) < 0) { return true; }

            str = Query(COMMAND_MAP_PQ3100["query_repeat_starttime"]);
            if (str.IndexOf("0,0", StringComparison.OrdinalIgnoreCase) < 0) { return true; }

            str = Query(COMMAND_MAP_PQ3100["query_repeat_stoptime"]);
            if (str.IndexOf("24,0", StringComparison.OrdinalIgnoreCase) < 0) { return true; }

            return false;
        }


        /// <summary>
        /// ファイル名の設定
        /// </summary>
        /// <returns>
        /// ステータス
        ///  1：OK
        ///　0：送信に失敗
        /// -1：計測器との通信がエラーになった
        /// </returns>
        private int SetDataoutName()
        {
            int ret_val;
            // Requests automatic naming of output data, then confirms it by reading the name back.
            Command(COMMAND_MAP_PQ3100["dataout_name"]);
            
            // Returns 1 when the read-back reply contains AUTO-NAME, -1 when the query fails and
            // -2 otherwise.
            ret_val = SetDateoutNameStatus();

            return ret_val;

        }


        private int SetDateoutNameStatus()
        {
            string sResp = "";

            sResp = Query(COMMAND_MAP_PQ3100["query_dataout_name"]);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -1; }
            // The match ignores case and allows surrounding text in the reply.
            if (sResp.IndexOf("AUTO-NAME", StringComparison.OrdinalIgnoreCase) < 0) { return -2; }
            return 1;
        }

        private int CheckSetDateoutName()
        {
            // Read-only check used by CallCheckFileTransportSetting; it sends no command.
            int ret_val = SetDateoutNameStatus();
            return ret_val;
        }

        private bool NeedSetDateoutName()
        {
            string str;

            // Returns true when the current data name reply lacks AUTO-NAME.
            str = Query(COMMAND_MAP_PQ3100["query_dataout_name"]);
            if (str.IndexOf("AUTO-NAME", StringComparison.OrdinalIgnoreCase) < 0) { return true; }

            return false;
        }
        #endregion

        #region "Local"
        //60A2121-20-v2002 Gennect:Clockコマンドがなかったので、internalでfunction化した。
        /// <summary>
        /// Gennect：Clock　EXEが返ってくるなど、仕様が変更したため。
        /// 送信順番入れ替え、クリア送信処理及び、内部リトライをまとめた処理に変更
        /// </summary>
        private int SetClockInternal(DateTime time = default(DateTime))
        {
            int retVal = 0;
            int retryMax = 5;
            string statusInfo = string.Empty;
            string commandState = string.Format(":STATE?");
            string commandStart = string.Format(":START");
            string commandStop = string.Format(":STOP");

            // State replies are compared as exact strings. Only "RUN" or "WAIT" takes the stop,
            // retry and restart path; any other reply sets the clock directly.
            statusInfo = Query(commandState);
            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }
            if (statusInfo == "RUN" || statusInfo == "WAIT")
            {
                //新たな処理はInit以外できないので、ストップする
                Command(commandStop);
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }
                Thread.Sleep(3000); //Generic：ストップが削除される、3秒待つほうが早い。（500だと遅かったので3000にした）

                // Up to five attempts are made. Each attempt polls the state and, once the
                // instrument is no longer RUN or WAIT, clears status, sends :CLOCK and checks the
                // Exe bit.
                for (int cnt = 0; cnt < retryMax; cnt++)
                {
                    try
                    {
                        statusInfo = Query(commandState);
                        // continue inside try still runs the finally block, so a failed attempt
                        // still waits before the next one.
                        if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { retVal = -2; continue; }
                        if (statusInfo != "RUN" && statusInfo != "WAIT")
                        {
                            Cls();
                            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { retVal = -2; continue; }
                            var currentTime = WaitJustSec(time);
                            string commandClock = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}", currentTime.Year.ToString(), currentTime.Month.ToString(), currentTime.Day.ToString(), currentTime.Hour.ToString(), currentTime.Minute.ToString(), currentTime.Second.ToString());
                            Command(commandClock);
                            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { retVal = -2; continue; }

                            // ERR
                            EsrBits esr;
                            Esr(out esr);
                            if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { retVal = -2; continue; }
                            if ((esr & EsrBits.Exe) != EsrBits.Exe)
                            {
                                retVal = 1;
                                break;
                            }
                            else
                            {
                                retVal = 0;
                                continue;
                            }
                        }
                        // Reached when the instrument still reports RUN or WAIT, so the attempt
                        // counts as 0 and is retried.
                        retVal = 0;
                    }
                    finally
                    {
                        // Waits 200 ms between attempts but not after a success or the last
                        // attempt. At most 3000 ms plus 4 times 200 ms, or 3800 ms, is spent
                        // sleeping.
                        if (cnt != retryMax - 1 && retVal < 1)
                        {
                            System.Threading.Thread.Sleep(200);
                        }
                    }
                }
                // Only the last attempt's result is returned. For example, -2 on the first try
                // followed by a rejected clock gives 0, and measurement is then left stopped.
                if (retVal != 1) { return retVal; }

                //測定を再開する（clockはちゃんと処理されたので、Startするだけ）
                Command(commandStart);
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }

                
            }
            else
            {
                // When idle, the clock is set once with no retries; a set Exe bit returns 0.
                var currentTime = WaitJustSec(time);
                string commandClock = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}", currentTime.Year.ToString(), currentTime.Month.ToString(), currentTime.Day.ToString(), currentTime.Hour.ToString(), currentTime.Minute.ToString(), currentTime.Second.ToString());
                Command(commandClock);
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }

                // ERR
                EsrBits esr;
                Esr(out esr);
                if (EndStatus != global::BRILAVEL.GENNECT.Communication.HTTP.HTcpClient.EndStatus.SuccessEnd) { return -2; }
                if ((esr & EsrBits.Exe) != EsrBits.Exe)
                {
                    retVal = 1;
                }
                else
                {
                    return 0;
                }
            }

            return retVal;

        }

        /// <summary>
        /// intervalの文字列をミリ秒に変換する。
        /// </summary>
        /// <param name="str">intervalの文字列</param>
        /// <returns></returns>
        private int ConvertStrToIntervalMs(string str)
        {
            // Converts enum-style names such as MS_100 (100), S_2 (2000), MIN_5 (300000) or H_1
            // (3600000) to milliseconds by keeping only the digits and scaling by unit.
            // Unrecognised names give 1000.
            int ret_val = 1000;

            if (Regex.IsMatch(str, "^MS_[0-9]+$"))
            {
                ret_val = int.Parse(Regex.Replace(str, "[^0-9]", ""));
            }
            else if (Regex.IsMatch(str, "^S_[0-9]+$"))
            {
                ret_val = int.Parse(Regex.Replace(str, "[^0-9]", "")) * 1000;
            }
            else if (Regex.IsMatch(str, "^MIN_[0-9]+$"))
            {
                ret_val = int.Parse(Regex.Replace(str, "[^0-9]", "")) * 1000 * 60;
            }
            else if (Regex.IsMatch(str, "^H_[0-9]+$"))
            {
                ret_val = int.Parse(Regex.Replace(str, "[^0-9]", "")) * 1000 * 60 * 60;
            }
            else if (Regex.IsMatch(str, "^H_[0-9]+$"))
            {
                ret_val = 3;
            }
            else
            {
                ret_val = 1000;
            }


            return ret_val;
        }

        /// <summary>
        /// 計測器のintervalを秒で返す。
        /// </summary>
        /// <returns></returns>
        private double GetIntervalDouble()
        {
            // The query template comes from the base class's command map, not the model-specific
            // map.
            string resp = Query(COMMAND_MAP["query_interval"]);
            double ret = 0;

            if (!string.IsNullOrWhiteSpace(resp))
            {
                string numStr = resp;


                Regex regex = new Regex("[^0-9]");
                // All non-digit characters are removed, and the remaining digits are parsed as one
                // integer. For example, "100MS" gives 100 and "5MIN" gives 5.
                numStr = regex.Replace(numStr, "");
                if (numStr != "")
                {
                    ret = (int)(int.Parse(numStr));
                }
            }
            // Unit words then scale the number to seconds: "100MS" becomes 0.1, "5MIN" becomes 300
            // and "1HOUR" becomes 3600.
            if (resp.Contains("MS"))
            {
                ret *= 0.001;
            }
            if (resp.Contains("MIN"))
            {
                ret *= 60;
            }
            if (resp.Contains("HOUR"))
            {
                ret *= 60 * 60;
            }
            if (resp.Contains("CYCLE"))
            {
                // Any reply containing CYCLE is treated as 3 s regardless of its digits, which
                // keeps it inside the 1 s to 300 s range used by the file-transfer checks.
                ret = 3;
            }

            return ret;
        }

        #endregion
    }
}
