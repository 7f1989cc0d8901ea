/*
 * Drives one power analyzer model through the connection held by PowerAnalyzerBase, sending text
 * commands and queries and checking EndStatus after each step. SetMeasItem parses user-selected
 * channel names into byte arrays of item flags. The Get_MEAS_ITEM_* methods format those arrays
 * into :MEASURE:ITEM commands, and Update_item sends them once per instance. Replies to the power,
 * harmonic and noise queries are split into name and value pairs, and harmonic names are rewritten
 * identically for channel lists and value keys. IsPrepareChannel must run before unit lookup,
 * because it loads the DEFAULT_UNIT entries that GetDefaultUnit reads.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// Instrument-specific subclass. The base class supplies the transport, the Command and Query
    /// helpers and the shared tables used here (DEFAULT_UNIT, m_measures, m_Measure_Channels,
    /// COMMAND_MAP). This class decides how item selections are encoded and how replies are parsed.
    /// </summary>
    public class PW6001 : PowerAnalyzerBase
    {
        /// <summary>
        /// Each array holds one byte per value of its :MEASURE:ITEM command, except the integrate
        /// array: it has 12 bytes, but its command string sends only the first 10. New arrays are
        /// all zero, so nothing is selected until SetMeasItem sets flags.
        /// </summary>
        public PW6001(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            : base(company, model, serial, version, connection, commonConfiguration)
        {
            measItemPowerSetting = new byte[8];                 //Power Item Configuration
            measItemPowerSUMSetting = new byte[7];              //Power SUM Item Configuration
            measItemPowerINTEGSetting = new byte[12];            //Power INTEG Item Configuration
            measItemPowerUSetting = new byte[10];                //U Item Configuration
            measItemPowerISetting = new byte[10];                //I Item Configuration
            measItemPowerEFFSetting = new byte[2];               //EFF Item Configuration
            measItemPowerUDFSetting = new byte[2];               //UDF Item Configuration
            measItemPowerMTSetting = new byte[5];                //MOTERING Item Configuration
            measItemHarmonicSetting = new byte[12];      //Harmonic Item Configuration         
            measItemISUMSetting = new byte[3];                  //ISUM Item Configuration           
            measItemUSUMSetting = new byte[3];                  //USUM Item Configuration
            measItemPSUMSetting = new byte[9];                  //PSUM Item Configuration
            measItemPSetting = new byte[9];                     //P Item Configuration
            // A new table is built on every construction. SetMeasItem later replaces the
            // meas_item_harmonic_dim entry, so the order range 0 to 100 given here holds only
            // until a harmonic channel is parsed. The _all entries are used by Update_item_all to
            // select every item at once.
            COMMAND_MAP = new Dictionary<string, string>{
                        {"idn", "*IDN?"},
                        {"header_off", ":HEADER OFF"},
                        {"header_on", ":HEADER ON"},
                        {"display_meas_page", ":DISP:KEY MEAS"},
                        {"meas_item_power_all", ":MEASURE:ITEM:NORMAL 63,63,63,63,63,63,63,63"},
                        {"meas_item_harmonic_all",":MEAS:ITEM:HARM:LIST 63,63,63,63,63,63,63,63,63,63,63,63"},
                        {"meas_item_harmonic_dim",":MEASure:ITEM:HARMonic:ORDer 0,100,ALL"},
                        {"meas_item_power_U_all", ":MEASURE:ITEM:U 63,63,63,63,63,63,63,63,63,63"},
                        {"meas_item_power_I_all", ":MEASURE:ITEM:I 63,63,63,63,63,63,63,63,63,63"},
                        {"meas_item_power_SUM_all", ":MEASURE:ITEM:SUM 63,63,63,63,63,63"},
                        {"meas_item_power_INT_all", ":MEASURE:ITEM:INTEG 63,63,63,63,63,63,63,63,63,0"},
                        {"meas_item_power_EFF_all",":MEASure:ITEM:EFFiciency 15,15"},
                        {"meas_item_power_MT_all", ":MEASure:ITEM:EXTernalin 3,3,3,3,15"},
                        {"meas_item_USUM_all", ":MEASure:ITEM:USUM 63,63,63"},
                        {"meas_item_ISUM_all", ":MEASure:ITEM:ISUM 63,63,63"},
                        {"meas_item_PSUM_all", ":MEASure:ITEM:PSUM 63,63,63,63,63,63,63,63,63"},
                        {"meas_item_P_all", ":MEASure:ITEM:P 63,63,63,63,63,63,63,63,63"},
                        {"meas_item_UDF_all", ":MEASure:ITEM:UDF 255,255"},
                        {"query_meas_power", ":MEASURE?"},
                        {"query_meas_noise", ":MEASURE:NOISEPEAK?"},
                        {"query_meas_harmonic", ":MEASURE:HARMONIC?"},
                        {"integ_start", ":INTEGrate:STARt"},
                        {"integ_stop",":INTEGrate:Stop"}
                        };
            // Noise-peak reading stays off until SetMeasItem meets a noise channel name.
            IsWith_Noise = false;
        }

        #region "Operation commands"

        /// <summary>
        /// Set to true at the end of the first Update_item pass. Nothing in this class sets it
        /// back, so item selections changed later on the same instance are not sent again.
        /// </summary>
        private bool IsCommandSend = false;

        /// <summary>
        /// Start calculation
        /// </summary>
        public override bool Start()
        {
            // The reply can still carry the :INTEGRATE:STATE header when header mode is on. It is
            // therefore trimmed and the prefix stripped before the state word is compared.
            string state = Query(":INTEGRATE:STATE?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            if (state.Trim().StartsWith(":INTEGRATE:STATE")) state = state.Trim().Replace(":INTEGRATE:STATE", string.Empty).Trim(m_separators);
            // A WAIT or RUN state counts as already started, so calling Start twice sends the
            // start command at most once.
            if (state == "WAIT" || state == "RUN") return true;
            // Only a state other than WAIT or RUN reaches here, for example STOP or an unexpected
            // word, and then integ_start is sent. Any transport failure returns false.
            Command(COMMAND_MAP["integ_start"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            return true;
        }

        /// <summary>
        /// Stop calculation
        /// </summary>
        public override bool Stop(bool isStopInstrument = true)
        {
            //Stop
            if (isStopInstrument)
            {
                // Header mode is switched off before the stop command, and each step returns false
                // on its first transport failure. With isStopInstrument false, nothing is sent and
                // true is returned.
                Header_off();
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
                Command(COMMAND_MAP["integ_stop"]);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            }

            return true;
        }

        /// <summary>
        /// Clock setting
        /// </summary>        
        public override int SetClock(DateTime time = new DateTime())
        {
            // Result codes: 1 means the clock was set and the ESR execution-error flag stayed
            // clear. 0 means the flag was set, or integration never left RUN or WAIT during the
            // retries. -2 means any communication failure. If integration was running, it is
            // stopped, reset when STOP, the clock set with retries, and integration started again.
            // Otherwise a single reset-and-set is done.
            int retValue = 0;

            //リトライ回数
            int retryCount = 5;

            string strRet = string.Empty;
            // Starts from SuccessEnd so the status checks below begin from a known value.
            mEndStatus = HTcpClient.EndStatus.SuccessEnd;
            // Header mode is turned off first, so state replies are bare words such as RUN, WAIT
            // or STOP. The comparisons below match those words exactly, with no trimming.
            string header_off = string.Format(":HEADER OFF");
            string integ_state = string.Format(":INTEGRATE:STATE?");
            string integ_start = string.Format(":INTEGRATE:START");
            string integ_stop = string.Format(":INTEGRATE:STOP");
            string integ_reset = string.Format(":INTEGRATE:RESET");

            //ヘッダをOFFにする
            Command(header_off);
            // Any transport failure at any step returns -2 at once, except inside the retry loop,
            // where it only marks the attempt and moves on.
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;

            strRet = Query(integ_state);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;
            //計測中であれば、一時停止する
            if (strRet == "RUN" || strRet == "WAIT")
            {
                // 積算停止
                Command(integ_stop);
                // QueryOpc gets 60000 as its limit before the status check, so the stop has
                // completed before the state is read again.
                QueryOpc(60000);

                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;
                //1000msだと、計測エラーになることがある
                System.Threading.Thread.Sleep(3000);

                //積算状態を確認し、停止状態であればリセットする
                strRet = Query(integ_state);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;
                // Only a STOP reply triggers the reset. Any other reply skips the reset and goes
                // straight to the retry loop.
                if (strRet == "STOP")
                {
                    // リセットを行う。
                    Command(integ_reset);

                    if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;
                }
                //その後、リトライ回数分実施する
                for (int i = 0; i < retryCount; i++)
                {
                    // Each attempt reads the state again. If integration is still RUN or WAIT, the
                    // attempt scores 0 and the loop moves on. Both continue and break pass through
                    // the finally block below.
                    try
                    {
                        //PW積算状態判定
                        strRet = Query(integ_state);
                        if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            retValue = -2;
                            continue;
                        }

                        //積算状態が計測停止にあるか確認
                        if (strRet == "RUN" || strRet == "WAIT") { retValue = 0; continue; }
                        // Status is cleared before the clock command, so an execution-error flag
                        // left by an earlier command does not fail this attempt.
                        Cls();
                        if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            retValue = -2;
                            continue;
                        }
                        // The fields come from the value WaitJustSec returns for the caller's
                        // time. They are formatted as a four-digit year and two-digit month, day,
                        // 24-hour hour, minute and second, all joined by commas after :CLOCK.
                        DateTime setClockTime = WaitJustSec(time);
                        string clkstr = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}",
                                setClockTime.ToString("yyyy"),
                                setClockTime.ToString("MM"),
                                setClockTime.ToString("dd"),
                                setClockTime.ToString("HH"),
                                setClockTime.ToString("mm"),
                                setClockTime.ToString("ss"));
                        //ClockをPW6001に設定する
                        Command(clkstr);
                        if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            retValue = -2;
                            continue;
                        }
                        //設備実行エラー（ESR機器固有エラーレジスタ）のチェック
                        EsrBits esr;
                        Esr(out esr);
                        if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            retValue = -2;
                            continue;
                        }
                        // A clear Exe flag means the instrument accepted the clock: retValue
                        // becomes 1 and break ends the loop. A set flag keeps 0 and tries again.
                        if (!esr.HasFlag(EsrBits.Exe))
                        {
                            retValue = 1;
                        }
                        else
                        {
                            retValue = 0;
                            continue;
                        }
                        break;
                    }
                    finally
                    {
                        // The 200 ms pause comes only between attempts. It is skipped after the
                        // last attempt (i == 4) and after a success. Five failing attempts
                        // therefore add 4 × 200 = 800 ms of waiting.
                        if ((i != retryCount - 1) && (retValue < 1))
                        {
                            System.Threading.Thread.Sleep(200);
                        }
                    }
                }

                // CLOCK設定で完了した場合始めた計測を再開する。
                if (retValue != 1) return retValue;

                // Reached only with retValue 1. Integration stopped above is started again, after
                // the reset if the state was STOP.
                Command(integ_start);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;
            }
            else
            {
                // Integration was not running. Any state other than STOP, including an unexpected
                // reply, skips the reset, and the clock is set in a single attempt with no retry.
                if (strRet == "STOP")
                {
                    // リセットを行う。
                    Command(integ_reset);

                    if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;
                }

                // Same clock string format as in the retry loop.
                DateTime dt = WaitJustSec(time);

                string clkstr = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}",
                    dt.ToString("yyyy"),
                    dt.ToString("MM"),
                    dt.ToString("dd"),
                    dt.ToString("HH"),
                    dt.ToString("mm"),
                    dt.ToString("ss"));

                //ClockをPW6001に設定する
                Command(clkstr);

                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;

                //設備実行エラー（ESR機器固有エラーレジスタ）のチェック
                EsrBits esr;
                Esr(out esr);

                if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return -2;

                // Same ESR test as in the loop, but a set Exe flag returns 0 right away with no
                // second try.
                if (!esr.HasFlag(EsrBits.Exe))
                {
                    retValue = 1;
                }
                else
                {
                    return 0;
                }
            }
            // Holds 1 from the single-attempt branch or the last value of the retry loop after a
            // successful restart.
            return retValue;
        }

        /// <summary>
        /// FTP retrieval is reported as supported for this model.
        /// </summary>
        public override bool IsFtpServerSupported()
        {
            return true;
        }

        /// <summary>
        /// Files are not placed in a separate measurement-data folder for this model.
        /// </summary>
        public override bool IsMeasurementDataFolder()
        {
            return false;
        }
        
        /// <summary>
        /// The default FTP user and password are fixed literals in this class and are not read from
        /// the configuration passed to the constructor.
        /// </summary>
        public override string GetFtpServerDefaultUser()
        {
            return "BRILAVEL";
        }
        
        public override string GetFtpServerDefaultPassword()
        {
            return "PW6001";
        }

        /// <summary>
        /// Get Base FileExtension
        /// </summary>
        public override Dictionary<string, int> GetFtpServerBaseFileExtensions()
        {
            // Upper-case file extensions taken by FTP download. Each maps to 0, and this class
            // does not read that number.
            return new Dictionary<string, int>(){
                    {".CSV", 0},
                    {".BIN", 0},
                    {".BMP", 0},
                    {".SET", 0}
            };
        }

        /// <summary>
        /// Downloads from this model are packaged as the GENNECT_ZIP download type.
        /// </summary>
        public override FtpDownloadType GetFtpDownlaodType()
        {
            return FtpDownloadType.GENNECT_ZIP;
        }
        
        public override string GetAdditionalArchiveDir()
        {
            // No extra archive directory is used.
            return string.Empty;
        }

        /// <summary>
        /// Get moduleList
        /// </summary>
        public override Dictionary<string, int> GetModelRootDir(string model)
        {
            // The model argument is ignored. A single root entry, PW6001, mapped to 1, is returned
            // whatever model is passed.
            return new Dictionary<string, int>(){
                {"PW6001", 1}
            };
        }
        #endregion

        /// <summary>
        /// No model-specific channels are added, so the base list is returned unchanged.
        /// </summary>
        protected override List<string> GetAllChannel()
        {
            //Channelリストを作成

            //PW6001の場合の追加情報がないため、基底クラスの処理を利用する
            return base.GetAllChannel();
        }

        /// <summary>
        ///    指定チャンネルのアイテムを登録する
        /// </summary>
        protected override void SetMeasItem(List<string> selectedChannels)
        {
            // Collects the harmonic order of every harmonic channel, so the order command can span
            // from the lowest to the highest.
            List<int> HarmonicList = new List<int>();

            bool rms = true;
            // RN splits a name ending in digits into its item part and channel number, for example
            // URMS12 gives URMS and 12. The first character may be any character.
            Regex RN = new Regex("^(.[a-zA-Z]*)([0-9]+)$");
            // LDP splits a harmonic name built by Harm_ChannelNames. For example, HU1L_005 gives
            // HU, 1, L and _005: item, channel, kind letter, and an order field whose first
            // character may be the underscore.
            Regex LDP = new Regex("^(.[a-zA-Z]+)([0-9]+)([a-zA-Z]+)(.[0-9]*)$");
            string measure = "";
            // Maps channel numbers to flag positions. Channels 1–6 give 0–5, and the multi-digit
            // numbers 12, 34, 45, 56, 123 and 456 also give 0–5. A sum shares a position with a
            // single channel, and only the array picked by chno > 7 tells them apart. A number not
            // in the table, such as 7, throws KeyNotFoundException.
            Dictionary<int, int> dict = new Dictionary<int, int> { { 1, 0 }, { 2, 1 }, { 3, 2 }, { 4, 3 }, { 5, 4 }, { 6, 5 }, { 12, 0 }, { 34, 1 }, { 45, 2 }, { 56, 3 }, { 123, 4 }, { 456, 5 } };
            int k = 0;
            int n = 0;
            int i = 0;
            int chno = 0;


            //ChannelにUnitをセットする

            //選択されたチャンネルをループ
            foreach (string channel in selectedChannels)
            {
                // Names are upper-cased, so callers may pass any case. The arrays are not cleared
                // here, so flags from earlier calls stay set.
                measure = channel.ToUpper();
                rms = true;

                Match m = RN.Match(measure);
                // This test runs first, so every name starting with UN, IN, AN or BN is treated as
                // a noise channel whatever follows, and it sets no item flag.
                if (measure.StartsWith("UN") || measure.StartsWith("IN") || measure.StartsWith("AN") || measure.StartsWith("BN"))
                {
                    IsWith_Noise = true;
                }
                else
                {
                    if (m.Success)
                    {
                        rms = true;
                    }
                    else
                    {
                        rms = false;
                    }

                    if (rms)
                    {
                        // n is the zero-based UDF index. UDF names are handled before the dict
                        // lookup, so their numbers need no entry in that table.
                        n = int.Parse(m.Groups[2].ToString()) - 1;
                        if (measure.StartsWith("UDF"))
                        {
                            if (n >= 8)
                            {
                                // UDF9–UDF16 use the second byte. For example, UDF10 gives n = 9,
                                // so byte 1 at position 9 % 8 = 1. UDF1–UDF8 use byte 0 at
                                // position n.
                                SetReceiveMeasItem_Bit(ref measItemPowerUDFSetting[1], n % 8);
                            }
                            else
                            {
                                SetReceiveMeasItem_Bit(ref measItemPowerUDFSetting[0], n);
                            }
                        }
                        else
                        {
                            // From here on, measure holds only the letters. For example, URMS12
                            // gives measure URMS, k = dict[12] = 0 and chno = 12.
                            measure = m.Groups[1].ToString();
                            k = dict[int.Parse(m.Groups[2].ToString())];
                            chno = int.Parse(m.Groups[2].ToString());
                            // The element is picked by the first matching substring in the order
                            // listed. It goes to the USUM array when chno > 7 and to the
                            // per-channel U array otherwise. For example, UDC3 gives i = 3 and k =
                            // 2, so measItemPowerUSetting[3] at position 2.
                            if (measure.StartsWith("U"))
                            {
                                if (measure.Contains("RMS")) { i = 0; }
                                else if (measure.Contains("MN")) { i = 1; }
                                else if (measure.Contains("AC")) { i = 2; }
                                else if (measure.Contains("DC")) { i = 3; }
                                else if (measure.Contains("FND")) { i = 4; }
                                else if (measure.Contains("THD")) { i = 7; }
                                else if (measure.Contains("URF")) { i = 8; }
                                else if (measure.Contains("DEG")) { i = 9; }
                                else if (measure.Contains("UNB")) { i = 2; }

                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemUSUMSetting[i], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPowerUSetting[i], k); }
                            }
                            else if (measure.StartsWith("IH"))
                            {
                                i = 2;
                                SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[i], k);
                            }
                            else if (measure.StartsWith("I"))
                            {
                                if (measure.Contains("RMS")) { i = 0; }
                                else if (measure.Contains("MN")) { i = 1; }
                                else if (measure.Contains("AC")) { i = 2; }
                                else if (measure.Contains("DC")) { i = 3; }
                                else if (measure.Contains("FND")) { i = 4; }
                                else if (measure.Contains("THD")) { i = 7; }
                                else if (measure.Contains("RF")) { i = 8; }
                                else if (measure.Contains("DEG")) { i = 9; }
                                else if (measure.Contains("UNB")) { i = 2; }

                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemISUMSetting[i], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPowerISetting[i], k); }
                            }
                            else if (measure == "PUPK") { SetReceiveMeasItem_Bit(ref measItemPowerUSetting[5], k); }
                            else if (measure == "MUPK") { SetReceiveMeasItem_Bit(ref measItemPowerUSetting[6], k); }
                            else if (measure == "PIPK") { SetReceiveMeasItem_Bit(ref measItemPowerISetting[5], k); }
                            else if (measure == "MIPK") { SetReceiveMeasItem_Bit(ref measItemPowerISetting[6], k); }

                            else if (measure.StartsWith("PIH")) { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[0], k); }
                            else if (measure.StartsWith("MIH")) { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[1], k); }
                            else if (measure.StartsWith("PWP"))
                            {
                                // PWP, MWP and WP use integrate elements 3, 4 and 5 for single
                                // channels, and 6, 7 and 8 for channel numbers above 7.
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[6], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[3], k); }
                            }
                            else if (measure.StartsWith("MWP"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[7], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[4], k); }
                            }
                            else if (measure.StartsWith("WP"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[8], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPowerINTEGSetting[5], k); }
                            }

                            else if (measure.StartsWith("EFF")) { SetReceiveMeasItem_Bit(ref measItemPowerEFFSetting[0], k); }
                            else if (measure.StartsWith("LOSS")) { SetReceiveMeasItem_Bit(ref measItemPowerEFFSetting[1], k); }

                            else if (measure.StartsWith("TQ")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[0], k); }
                            else if (measure.StartsWith("SPD")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[1], k); }
                            else if (measure.StartsWith("PM")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[2], k); }
                            else if (measure.StartsWith("SLIP")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[3], k); }

                            else if (measure.StartsWith("PFND"))
                            {
                                // Branch order matters for shared prefixes. TQ, SPD, PM and SLIP
                                // are tested above. PFND and PFFND come before PF, PF before P,
                                // SFND before S, and QFND before Q. P and PSUM element layout: P
                                // 0, PFND 1, S 2, SFND 3, Q 4, QFND 5, PF 6, PFFND 7, DEG 8.
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[1], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[1], k); }
                            }
                            else if (measure.StartsWith("PFFND"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[7], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[7], k); }
                            }
                            else if (measure.StartsWith("PF"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[6], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[6], k); }
                            }
                            else if (measure.StartsWith("SFND"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[3], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[3], k); }
                            }
                            else if (measure.StartsWith("S"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[2], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[2], k); }
                            }
                            else if (measure.StartsWith("QFND"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[5], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[5], k); }
                            }
                            else if (measure.StartsWith("Q"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[4], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[4], k); }
                            }
                            else if (measure.StartsWith("P"))
                            {
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[0], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[0], k); }
                            }
                            else if (measure.StartsWith("DEG"))
                            {
                                // A name matching none of these prefixes sets no flag. FREQ, the
                                // last test, uses element 7 of the power array whatever the
                                // channel number.
                                if (chno > 7) { SetReceiveMeasItem_Bit(ref measItemPSUMSetting[8], k); }
                                else { SetReceiveMeasItem_Bit(ref measItemPSetting[8], k); }
                            }

                            else if (measure.StartsWith("FREQ")) { SetReceiveMeasItem_Bit(ref measItemPowerSetting[7], k); }

                        }

                    }
                    else if (measure.Contains("CH"))
                    {
                        // These names do not end in digits but contain CH. CHA–CHD take positions
                        // 0–3 of motor element 4, and any other CH name sets nothing.
                        if (measure.StartsWith("CHA")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[4], 0); }
                        else if (measure.StartsWith("CHB")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[4], 1); }
                        else if (measure.StartsWith("CHC")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[4], 2); }
                        else if (measure.StartsWith("CHD")) { SetReceiveMeasItem_Bit(ref measItemPowerMTSetting[4], 3); }
                    }
                    else if (measure != "HFREQ")
                    {
                        int harmonicCh = 0;

                        // Any name that reaches this branch is treated as a harmonic item. HFREQ,
                        // the harmonic frequency that comes with the harmonic reply, sets no bit.
                        m = LDP.Match(measure);

                        // Group 3 is the kind letter: L selects elements 0–3, D selects 4–7, and P
                        // selects 8–11. Within each group, HU and HI take the first two. HP takes
                        // the third for single channels and the fourth for numbers above 7. For
                        // example, HP12D_003 gives k = dict[12] = 0 and chno 12, so element 7 at
                        // position 0.
                        measure = m.Groups[3].ToString();
                        k = dict[int.Parse(m.Groups[2].ToString())];
                        chno = int.Parse(m.Groups[2].ToString());
                        if (measure == "L")
                        {
                            measure = m.Groups[1].ToString();
                            if (measure == "HU") { SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[0], k); }
                            else if (measure == "HI") { SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[1], k); }
                            else if (measure == "HP")
                            {
                                if (chno > 7)
                                {
                                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[3], k);
                                }
                                else
                                {
                                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[2], k);
                                }
                            }
                        }
                        else if (measure == "D")
                        {
                            measure = m.Groups[1].ToString();
                            if (measure == "HU") { SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[4], k); }
                            else if (measure == "HI") { SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[5], k); }
                            else if (measure == "HP")
                            {
                                if (chno > 7)
                                {
                                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[7], k);
                                }
                                else
                                {
                                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[6], k);
                                }
                            }
                        }
                        else if (measure == "P")
                        {
                            measure = m.Groups[1].ToString();
                            if (measure == "HU") { SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[8], k); }
                            else if (measure == "HI") { SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[9], k); }
                            else if (measure == "HP")
                            {
                                if (chno > 7)
                                {
                                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[11], k);
                                }
                                else
                                {
                                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[10], k);
                                }
                            }
                        }

                        k = 0;
                        i = 0;

                        // The order field loses its leading underscore or space before parsing, so
                        // _005 becomes 5. A field that does not parse adds no order.
                        if (int.TryParse(m.Groups[4].ToString().Trim(new char[] { '_', ' ' }), out harmonicCh))
                        {
                            HarmonicList.Add(harmonicCh);
                        }

                        // The order command is rebuilt after every harmonic item, so the final
                        // entry spans every order parsed. For example, orders 3, 5 and 11 give
                        // :MEASure:ITEM:HARMonic:ORDer 3,11,ALL. Remove followed by Add replaces
                        // the existing key.
                        COMMAND_MAP.Remove("meas_item_harmonic_dim");
                        COMMAND_MAP.Add("meas_item_harmonic_dim", ":MEASure:ITEM:HARMonic:ORDer " +
                            HarmonicList.Min().ToString() + "," + HarmonicList.Max().ToString() + ",ALL");

                    }
                }
            }            
        }

        protected override bool Update_item_all()
        {        
            // Sends each fixed _all command in turn and returns false at the first transport
            // failure, so later selections are not sent. The harmonic order command uses whatever
            // meas_item_harmonic_dim holds at call time.
            Command(COMMAND_MAP["meas_item_power_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_harmonic_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_harmonic_dim"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_power_U_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_power_I_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_power_EFF_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_power_MT_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_power_SUM_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_USUM_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_ISUM_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_PSUM_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_P_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_power_INT_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            Command(COMMAND_MAP["meas_item_UDF_all"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;            

            // Reached only when all fourteen commands succeeded.
            return true;
        }

        protected override bool Update_item()
        {

            //※Commandを可能な限り送信しないように最低1回の送信で終了する
            if (!IsCommandSend)
            {
                // SetMeasItem must run before the command strings are built, because each Get_
                // method reads an array it fills.
                List<string> selectedChannels = GetFilterChannels();
                SetMeasItem(selectedChannels);

                // One item command is sent per group, followed by the harmonic order command.
                // EndStatus is not read between these sends, and the method returns true.
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING());
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_EFF());
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_MORTER());
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_SUM());
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_INTEGRATE());
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_U());
                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_I());
                Command(Get_MEAS_ITEM_HARMONIC_COMMANDSTRING());
                Command(Get_MEAS_ITEM_USUM_COMMANDSTRING());
                Command(Get_MEAS_ITEM_ISUM_COMMANDSTRING());
                Command(Get_MEAS_ITEM_PSUM_COMMANDSTRING());
                Command(Get_MEAS_ITEM_P_COMMANDSTRING());
                Command(Get_MEAS_ITEM_UDF_COMMANDSTRING());

                //Harmonicの測定次数の設定
                Command(COMMAND_MAP["meas_item_harmonic_dim"]);

                // Blocks every later pass, so the instrument receives these selections at most
                // once per instance.
                IsCommandSend = true;
            }

            return true;
        }
      
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING()
        {
            // Each Get_ method joins its array's bytes, as decimal numbers separated by commas,
            // after the command header. For example, a power array that is all zero except element
            // 7 at 2 gives :MEASURE:ITEM:NORM 0,0,0,0,0,0,0,2.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8}", ":MEASURE:ITEM:NORM", measItemPowerSetting[0], measItemPowerSetting[1], measItemPowerSetting[2], measItemPowerSetting[3], measItemPowerSetting[4], measItemPowerSetting[5], measItemPowerSetting[6], measItemPowerSetting[7]);
        }

        protected override string Get_MEAS_ITEM_HARMONIC_COMMANDSTRING()
        {
            // Twelve values in this order: the L list for HU, HI, HP single and HP sum, then the
            // same four for D and then for P. These are the indices SetMeasItem uses.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12}", ":MEASURE:ITEM:HARM:LIST ", measItemHarmonicSetting[0], measItemHarmonicSetting[1], measItemHarmonicSetting[2], measItemHarmonicSetting[3], measItemHarmonicSetting[4], measItemHarmonicSetting[5], measItemHarmonicSetting[6], measItemHarmonicSetting[7], measItemHarmonicSetting[8], measItemHarmonicSetting[9], measItemHarmonicSetting[10], measItemHarmonicSetting[11]);
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_SUM()
        {
            // Seven values taken from the SUM array, in element order.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7}", ":MEASURE:ITEM:SUM", measItemPowerSUMSetting[0], measItemPowerSUMSetting[1], measItemPowerSUMSetting[2], measItemPowerSUMSetting[3], measItemPowerSUMSetting[4], measItemPowerSUMSetting[5], measItemPowerSUMSetting[6]);
        }
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_INTEGRATE()
        {
            // Only elements 0 to 9 of the 12-byte integrate array are sent. They include the IH,
            // PIH and MIH flags and the PWP, MWP and WP flags for single and sum channels.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", ":MEASURE:ITEM:INTEG", measItemPowerINTEGSetting[0], measItemPowerINTEGSetting[1], measItemPowerINTEGSetting[2], measItemPowerINTEGSetting[3], measItemPowerINTEGSetting[4], measItemPowerINTEGSetting[5], measItemPowerINTEGSetting[6], measItemPowerINTEGSetting[7], measItemPowerINTEGSetting[8], measItemPowerINTEGSetting[9]);
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_U()
        {
            // Ten values, in the U element layout from SetMeasItem: RMS 0, MN 1, AC 2, DC 3, FND
            // 4, PUPK 5, MUPK 6, THD 7, URF 8, DEG 9.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", ":MEASURE:ITEM:U", measItemPowerUSetting[0], measItemPowerUSetting[1], measItemPowerUSetting[2], measItemPowerUSetting[3], measItemPowerUSetting[4], measItemPowerUSetting[5], measItemPowerUSetting[6], measItemPowerUSetting[7], measItemPowerUSetting[8], measItemPowerUSetting[9]);
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_I()
        {
            // Ten values in the same layout as U, with PIPK at 5, MIPK at 6 and RF at 8.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9},{10}", ":MEASURE:ITEM:I", measItemPowerISetting[0], measItemPowerISetting[1], measItemPowerISetting[2], measItemPowerISetting[3], measItemPowerISetting[4], measItemPowerISetting[5], measItemPowerISetting[6], measItemPowerISetting[7], measItemPowerISetting[8], measItemPowerISetting[9]);
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_EFF()
        {
            // The first value carries the EFF flags and the second the LOSS flags.
            return string.Format("{0} {1},{2}", ":MEASure:ITEM:EFFiciency", measItemPowerEFFSetting[0], measItemPowerEFFSetting[1]);
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_MORTER()
        {
            // The first four values hold TQ, SPD, PM and SLIP by channel position. The fifth holds
            // the CHA–CHD flags.
            return string.Format("{0} {1},{2},{3},{4},{5}", ":MEASure:ITEM:EXTernalin", measItemPowerMTSetting[0], measItemPowerMTSetting[1], measItemPowerMTSetting[2], measItemPowerMTSetting[3], measItemPowerMTSetting[4]);
        }

        protected override string Get_MEAS_ITEM_USUM_COMMANDSTRING()
        {
            // Filled from U names whose channel number is above 7.
            return string.Format("{0} {1},{2},{3}", ":MEASure:ITEM:USUM", measItemUSUMSetting[0], measItemUSUMSetting[1], measItemUSUMSetting[2]);
        }

        protected override string Get_MEAS_ITEM_ISUM_COMMANDSTRING()
        {
            return string.Format("{0} {1},{2},{3}", ":MEASure:ITEM:ISUM", measItemISUMSetting[0], measItemISUMSetting[1], measItemISUMSetting[2]);
        }

        protected override string Get_MEAS_ITEM_PSUM_COMMANDSTRING()
        {
            // Nine values from the PSUM array, in the same element layout as the per-channel P
            // array.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9}", ":MEASure:ITEM:PSUM", measItemPSUMSetting[0], measItemPSUMSetting[1], measItemPSUMSetting[2], measItemPSUMSetting[3], measItemPSUMSetting[4], measItemPSUMSetting[5], measItemPSUMSetting[6], measItemPSUMSetting[7], measItemPSUMSetting[8]);
        }

        protected override string Get_MEAS_ITEM_P_COMMANDSTRING()
        {
            // Nine values from the per-channel P array, for channel numbers 7 or below.
            return string.Format("{0} {1},{2},{3},{4},{5},{6},{7},{8},{9}", ":MEASure:ITEM:P", measItemPSetting[0], measItemPSetting[1], measItemPSetting[2], measItemPSetting[3], measItemPSetting[4], measItemPSetting[5], measItemPSetting[6], measItemPSetting[7], measItemPSetting[8]);
        }

        protected override string Get_MEAS_ITEM_UDF_COMMANDSTRING()
        {
            // UDF1–UDF8 flags go in the first value and UDF9–UDF16 in the second.
            return string.Format("{0} {1},{2}", ":MEASure:ITEM:UDF", measItemPowerUDFSetting[0], measItemPowerUDFSetting[1]);
        }

        protected override bool Harm_values()
        {
            // The reply is split into comma-separated entries. Each entry is split on m_separators
            // into a name and a value, and the pair is added to m_measures. Only a failed query
            // returns false.
            string strRet = Query(COMMAND_MAP["query_meas_harmonic"]);
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            string[] ret = strRet.Split(',');
            string[] retData = null;

            // LDP cuts the name after the first character following its digits. For example,
            // HU1L005 gives HU1L and 005, and the key becomes HU1L_005, the shape that
            // SetMeasItem's LDP expects.
            Regex LDP = new Regex("^(.[a-zA-Z]?[0-9]+.+?)(.*)?$");

            foreach (string data in ret)
            {
                retData = data.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                // Only harmonic names are rewritten. HFREQ starts with H but keeps its name.
                if (retData[0].StartsWith("H") && !(retData[0] == "HFREQ"))
                {
                    Match m = LDP.Match(retData[0]);
                    retData[0] = m.Groups[1].ToString() + "_" + m.Groups[2].ToString();
                }
                m_measures.Add(retData[0], retData[1]);
            }

            // The Remove overload is given a predicate for keys containing Status, which drops
            // status entries taken from the reply.
            m_measures.Remove(Keys => Keys.Contains("Status"));

            return true;
        }

        protected override bool Noise_values()
        {
            string strRet = Query(COMMAND_MAP["query_meas_noise"]);

            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            // Same pair parsing as Harm_values, applied to the noise-peak reply. Names are stored
            // as sent, with no renaming.
            string[] ret = strRet.Split(',');
            string[] retData = null;

            foreach (string data in ret)
            {
                retData = data.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                m_measures.Add(retData[0], retData[1]);
            }

            m_measures.Remove(Keys => Keys.Contains("Status"));

            return true;
        }

        protected override bool Deg_values()
        {
            // No separate reading is made here, and true is returned.
            return true;
        }

        protected override void Harm_ChannelNames()
        {
            // Builds channel names from the same harmonic reply with the same renaming as
            // Harm_values, so each channel name equals the key its value is stored under.
            string strRet = Query(COMMAND_MAP["query_meas_harmonic"]);
            string[] ret = strRet.Split(',');
            string[] retData = null;

            Regex LDP = new Regex("^(.[a-zA-Z]?[0-9]+.+?)(.*)?$");

            foreach (string data in ret)
            {
                retData = data.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                if (retData[0].StartsWith("H") && !(retData[0] == "HFREQ"))
                {
                    Match m = LDP.Match(retData[0]);
                    retData[0] = m.Groups[1].ToString() + "_" + m.Groups[2].ToString();
                }
                m_Measure_Channels.Add(retData[0]);
            }
            // Status names are removed after the loop, matching the Status filter on the value
            // side.
            m_Measure_Channels.RemoveAll(str => str.Contains("Status"));
        }

        protected override void Noise_ChannelNames()
        {
            // Takes the first part of each noise-peak entry as a channel name. Names containing
            // Status are not filtered here.
            string strRet = Query(COMMAND_MAP["query_meas_noise"]);
            string[] ret = strRet.Split(',');
            string[] retData = null;

            foreach (string data in ret)
            {
                retData = data.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                m_Measure_Channels.Add(retData[0]);
            }
        }

        /// <summary>
        ///    測定チャンネル名を取得 電力測定値のみ
        /// </summary>
        protected override void Measure_channelNames()
        {
            // Names come from the first part of each :MEASURE? entry. The values in the same reply
            // are not kept by this method.
            string strRet = Query(COMMAND_MAP["query_meas_power"]);
            string[] ret = strRet.Split(',');
            string[] retData = null;
            foreach (string data in ret)
            {
                retData = data.Split(m_separators, StringSplitOptions.RemoveEmptyEntries);
                m_Measure_Channels.Add(retData[0]);
            }
        }

        protected override string GetUnit(string channel)
        {
            // Adds nothing to the base lookup.
            return base.GetUnit(channel);
        }

        protected override string GetDefaultUnit(string channel)
        {
            //channelの単位として可能性のある文字列を含むか確認し、含むならUnitを返却する
            //DEFAULT_UNITはスキャン幅があるため、DEFAULT_UNIT内の処理を除外してループを抜ける

            string unit = "";
            // Harmonic names are decided by letter tests in a fixed order: L, then D, then P. For
            // example, HI3L_007 gives A, HU3D_007 gives %, and HP3P_007 gives °. An HP name
            // already contains P, so one with neither L nor D gets ° and never reaches the empty
            // return.
            if (channel.StartsWith("HU"))
            {
                if (channel.Contains("L"))
                {
                    unit = "V";
                }
                else if (channel.Contains("D"))
                {
                    unit = "%";
                }
                else if (channel.Contains("P"))
                {
                    unit = "°";
                }
                else
                {
                    return unit;
                }
            }
            else if (channel.StartsWith("HI"))
            {
                if (channel.Contains("L"))
                {
                    unit = "A";
                }
                else if (channel.Contains("D"))
                {
                    unit = "%";
                }
                else if (channel.Contains("P"))
                {
                    unit = "°";
                }
                else
                {
                    return unit;
                }
            }
            else if (channel.StartsWith("HP"))
            {
                if (channel.Contains("L"))
                {
                    unit = "W";
                }
                else if (channel.Contains("D"))
                {
                    unit = "%";
                }
                else if (channel.Contains("P"))
                {
                    unit = "°";
                }
                else
                {
                    return unit;
                }
            }
            else
            {
                // Other names take the value of the first DEFAULT_UNIT key found anywhere inside
                // the name, in the table's enumeration order. When keys overlap, that order
                // decides the unit, and no match returns an empty string.
                foreach (KeyValuePair<string, string> pair in DEFAULT_UNIT)
                {
                    if (!string.IsNullOrWhiteSpace(pair.Key) && (channel.IndexOf(pair.Key) >= 0))
                    {
                        unit = pair.Value;
                        break;
                    }
                }
            }
            return unit;
        }

        /// <summary>
        /// Holds the first subunit seen for each channel name for the life of the instance. A
        /// stored value is never replaced.
        /// </summary>
        private Dictionary<string, string> subunit_digit_value = new Dictionary<string, string>();

        protected override bool CompareSubunit(string si, string channel, out string si_first, out string digit)
        {
            // First call for a channel: its subunit is stored and true is returned with digit 0.
            if (!subunit_digit_value.ContainsKey(channel))
            {
                subunit_digit_value[channel] = si;
                si_first = subunit_digit_value[channel];
                digit = "0";
                return true;
            }

            // A later call with a different subunit returns false. si_first is the stored subunit,
            // and digit comes from CalcSubUnit with the new subunit first and the stored one
            // second. An equal subunit returns true with digit 0.
            if (si != subunit_digit_value[channel])
            {
                digit = CalcSubUnit(si, subunit_digit_value[channel]);
                si_first = subunit_digit_value[channel];
                return false;
            }

            si_first = si;
            digit = "0";
            return true;
        }

        /// <summary>
        /// Do instrument settings & operations needed prior to getting channel informations
        /// </summary>
        /// <returns>true:Completion,false:Failure</returns>
        protected override bool IsPrepareChannel()
        {
            // Header mode is off for the setup queries and switched back on only at the end. Any
            // early failure returns false with header mode still off.
            Header_off();
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;

            Display_meas_page();
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;
            //表記揺れ対応のため、一度実行する
            Display_meas_page();
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;

            string[] UdfUnit_Wiresplit = new string[20];
            // Unit_PW6001_Check supplies 20 strings read by position. Positions 0–15 are the units
            // for UDF1–UDF16, 16 and 17 are flags for CHA and CHB, and 18 and 19 are the Tq1 and
            // Tq2 units.
            UdfUnit_Wiresplit = Unit_PW6001_Check();
            string Plugins_ver = null;

            for (int i = 1; i <= 16; i++)
            {
                // Each key is removed before it is added, so a repeated call replaces the earlier
                // unit instead of colliding with it.
                DEFAULT_UNIT.Remove("UDF" + i);
                DEFAULT_UNIT.Add("UDF" + i, UdfUnit_Wiresplit[i - 1]);

            }

            DEFAULT_UNIT.Remove("CHA");
            DEFAULT_UNIT.Remove("CHB");
            DEFAULT_UNIT.Remove("Tq1");
            DEFAULT_UNIT.Remove("Tq2");

            // ON gives Hz and any other text gives V. For example, position 16 equal to ON makes
            // the CHA unit Hz.
            Plugins_ver = UdfUnit_Wiresplit[16] == "ON" ? "Hz" : "V";
            DEFAULT_UNIT.Add("CHA", Plugins_ver);
            Plugins_ver = UdfUnit_Wiresplit[17] == "ON" ? "Hz" : "V";
            DEFAULT_UNIT.Add("CHB", Plugins_ver);

            Plugins_ver = UdfUnit_Wiresplit[18];
            DEFAULT_UNIT.Add("Tq1", Plugins_ver);
            Plugins_ver = UdfUnit_Wiresplit[19];
            DEFAULT_UNIT.Add("Tq2", Plugins_ver);

            // A failed Moter_Mode ends setup with false before header mode is turned back on.
            if (!Moter_Mode()) return false;

            Header_on();
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) return false;

            return true;
        }

        /// <summary>
        /// 測定間隔(sec)の文字列から設定インデックスに変換
        /// </summary>        
        public override int GetIntervalMs(byte interval)
        {
            //返却値のデフォルト値
            int retValue = 1000;

            //Enumのすべての要素を走査
            foreach (object value in Enum.GetValues(typeof(EInterval)))
            {
                //引数と一致する値があれば返却する
                if ((byte)value == interval)
                {
                    // The name of the first EInterval member whose byte value equals interval is
                    // converted to milliseconds. If no member matches, the result stays 1000.
                    retValue = ConvertStrToIntervalMs(value.ToString());
                    break;
                }
            }
            return retValue;
        }

        /// <summary>
        /// 測定間隔ms数値から設定単位(1,2,5,10または1,5,10,30もしくは1,5,10,30,60)に丸める
        /// </summary>        
        protected override byte GetInterval(int intervalMs)
        {
            //返却値のデフォルト値
            byte retValue = 6;

            //Enumのすべての要素を走査
            foreach (object value in Enum.GetValues(typeof(EInterval)))
            {
                //引数と一致する値があれば返却する
                if (ConvertStrToIntervalMs(value.ToString()) == intervalMs)
                {
                    // Reverse of GetIntervalMs: the first member whose converted milliseconds
                    // equal intervalMs exactly is returned. Any other intervalMs, including one
                    // between two steps, yields 6.
                    retValue = (byte)value;
                    break;
                }
            }
            return retValue;
        }

        /// <summary>
        /// 測定間隔(s|m)の文字列をms数値に変換
        /// </summary>        
        private int ConvertStrToIntervalMs(string str)
        {
            //返却値のデフォルト値
            int retValue = 1000;

            //"str ms"の場合
            if (System.Text.RegularExpressions.Regex.IsMatch(str, @"^[a-zA-Z:]+ [0-9]+S$"))
            {
                //数字部\[0-9\]+の前後の文字列を除去しms数値に変換する
                retValue = int.Parse(System.Text.RegularExpressions.Regex.Replace(str, @"^[a-zA-Z:]+", "").Replace("S", "")) * 1000;
            }
            //"str [0-9]+M"
            else if(System.Text.RegularExpressions.Regex.IsMatch(str, @"^:INTERVAL [0-9]+M$"))
            {
                //数字部\[0-9\]+の前後の文字列を除去しms数値に変換する
                retValue = int.Parse(System.Text.RegularExpressions.Regex.Replace(str, @"^[a-zA-Z:]+", "").Replace("M", "")) * 1000 * 60;

            }
            else
            {
                // The two patterns above work like this. For :INTERVAL 5S, the leading letters and
                // colons are cut and S is removed, leaving " 5", which int.Parse reads as 5,
                // giving 5000 ms. For :INTERVAL 10M, the result is 10 × 60000 = 600000 ms. Text
                // matching neither pattern lands here with 1000 ms.
                retValue = 1000;
            }
            // The result is in milliseconds and used as-is by GetIntervalMs and GetInterval.
            return retValue;
        }
    }
}
