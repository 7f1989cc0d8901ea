/*
 * Drives one model of waveform recorder over a text command link, on top of CommonProduct, mapping
 * short keys to the command strings it sends. StartFileTransport retries
 * PrepareStartFileTransport, which runs a fixed order of query-then-set steps: clock, real-time
 * save, auto-save target, auto-save contents, file name, transfer account and address, then split
 * size. Each step reads the setting back and returns a success, failure or cancelled code, and the
 * first code that is not success ends the run. Every Command or Query is judged by reading
 * EndStatus right after it, so that read must stay next to its call. SetClockInternal stops a
 * running measurement, sets the clock and restarts it, and Status reads the status byte into
 * StatusBits.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Diagnostics;
using System.Net;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 波形を測定できる計測器を表すクラス
    /// </summary>
    public class MR6000 : CommonProduct
    {
        /// <summary>
        /// Lookup from short keys to the exact command text. Every caller indexes it directly, so a
        /// key missing from the map throws KeyNotFoundException rather than sending anything.
        /// </summary>
        protected Dictionary<string, string> COMMAND_MAP_MR6000;

        /// <summary>
        /// Hands every identity and connection argument to the base class unchanged, then fills the
        /// command map, so the map exists before any method of this class can run.
        /// </summary>
        public MR6000(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) : base(company, model, serial, version, connection, commonConfiguration)
        {
            // Three entries hold the placeholders _USER_, _PASSWORD_ and _ADDRESS_, which
            // SetGennectMode replaces by plain string substitution. The address template already
            // wraps its value in double quotes, so callers pass the bare address.
            COMMAND_MAP_MR6000 = new Dictionary<string, string> {
                { "idn", "*IDN?" },
                { "start", ":START" },
                { "stop", ":STOP" },
                { "header_off", ":HEADER OFF" },
                { "gennect_set", ":GENNECT:SET" },
                { "gennect_user", ":GENNECT:USER _USER_" },
                { "gennect_password", ":GENNECT:PASSWORD _PASSWORD_" },
                { "gennect_address", ":GENNECT:ADDRESS \"_ADDRESS_\"" },
                { "configure_atwave_on", ":CONFIGURE:ATWAVE ON" },
                { "configure_ftype_bin", ":CONFIGURE:FTYPE BIN" },
                { "configure_delsave_delete", ":CONFIGURE:DELSAVE DELETE" },
                { "configure_atsave_on_ftp", ":CONFIGURE:ATSAVE ON,FTP" },
                { "configure_atsave_on_sd", ":CONFIGURE:ATSAVE ON,SD" },
                { "configure_atbin_64", ":CONFIGURE:ATBIN 64" },
                { "configure_attext_1000000", ":CONFIGURE:ATTEXT 1000000" },
                { "configure_atfile_auto", ":CONFIGURE:ATFILE \"AUTO\"" },
                { "configure_rtime_off", ":CONFIGURE:RTIME OFF" },
                { "query_state", ":STATUS?" },
                { "query_configure_atbin", ":CONFIGURE:ATBIN?" },
                { "query_configure_attext", ":CONFIGURE:ATTEXT?" },
                { "query_configure_ftype", ":CONFIGURE:FTYPE?" },
                { "query_gennect_set", ":GENNECT:SET?" },
                { "query_gennect_user", ":GENNECT:USER?" },
                { "query_gennect_password", ":GENNECT:PASSWORD?" },
                { "query_gennect_address", ":GENNECT:ADDRESS?" },
                { "query_configure_atwave", ":CONFIGURE:ATWAVE?" },
                { "query_configure_delsave", ":CONFIGURE:DELSAVE?" },
                { "query_configure_atsave", ":CONFIGURE:ATSAVE?" },
                { "query_configure_atcalc", ":CONFIGURE:ATCALC?" },
                { "query_configure_atimage", ":CONFIGURE:ATIMAGE?" },
                { "query_configure_atfile", ":CONFIGURE:ATFILE?" },
                { "query_configure_rtime", ":CONFIGURE:RTIME?" },
                { "", "" },
            };
        }

        public override string GetFormattedValue(string strValue)
        {
            // Passes the raw value through GennectLoggingFormatter with an empty format string and
            // the formatter as its own provider, and returns that text.
            XUtility.GennectLoggingFormatter formatter = new XUtility.GennectLoggingFormatter();
            return formatter.Format(string.Empty, strValue, formatter);
        }

        public override void PrepareGetUnit(string channelId)
        {
            // Any exception from the channel lookup or the preparation calls is swallowed, so this
            // method never reports an error to its caller.
            try
            {
                // 初期化時に-32768を返すケースがあるため
                if (IsPrepareGetUnit(channelId))
                {
                    return;
                }

                // チャンネルはこの時点では取れていないので取りに行く
                if (m_Measure_Channels == null || m_Measure_Channels.Count == 0)
                {
                    // The channel list is fetched only when it is null or empty, so a list that is
                    // already filled is reused. IsPrepareQmeasTest runs on both branches either
                    // way.
                    m_Measure_Channels = this.GetAllChannel();
                    IsPrepareQmeasTest();
                }
                else
                {
                    IsPrepareQmeasTest();
                }
            }
            catch (Exception)
            {
                // Returning here has the same effect as the normal end, so a caller cannot tell a
                // failed preparation from a successful one.
                return;
            }
            return;
        }

        /// <summary>
        ///     ファイル転送機能の開始処理
        ///     <para>GENNECT ONEが提供する機能に対応するために <see cref="PrepareStartFileTransport" /> を実施する。</para>
        /// </summary>
        /// <param name="destinationIpAddress">転送先のIPアドレス。</param>
        /// <param name="user">転送先にログインするユーザ名。</param>
        /// <param name="password">転送先にログインするパスワード。</param>
        /// <param name="needWait"><see cref="PrepareStartFileTransport" /> の完了を待つかどうか。</param>
        /// <returns>
        ///     <para>処理結果を返す。</para>
        ///     <para>1を返した場合、処理は成功しているため、機器の測定を実施してもよい。</para>
        ///     <para>他の値を返した場合は処理に失敗しているため、測定を新規実施することは出来ない。</para>
        /// </returns>
        public override int StartFileTransport(string destinationIpAddress, string user, string password, bool needWait)
        {
            // Up to 300 attempts, each preceded by a one-second sleep, so even an immediate
            // success takes at least a second and the worst case is a bit over five minutes. Only
            // success or failure ends the loop early. Any other code, such as cancelled from a
            // read-back that did not yet match, leads to a retry.
            for (int i = 0; i < 300; i++)
            {
                // 機器の測定状況により設定できない場合があるため
                System.Threading.Thread.Sleep(1000);
                // The whole preparation sequence runs again on each pass, including the clock
                // setting, so settings that already took hold are queried again but not sent
                // again.
                int result = this.PrepareStartFileTransport(destinationIpAddress, user, password);
                if (result == RESPONSE_SUCCESS)
                {
                    return RESPONSE_SUCCESS;
                }
                else if (result == RESPONSE_FAILURE)
                {
                    return RESPONSE_FAILURE;
                }
            }
            // Reached only after every attempt returned a code other than success or failure.
            return RESPONSE_FAILURE;
        }

        /// <summary>
        /// ファイル転送機能の停止処理
        /// </summary>
        /// <param name="needWait">停止処理の完了を待つかどうか</param>
        public override int StopFileTransport(bool needWait)
        {
            // Switches the automatic save target back to the SD card and retries until the
            // read-back confirms it. There are at most 300 one-second passes, and the command is
            // sent again on each one.
            string responseData = "";
            
            for (int i= 0;i < 300;i++)
            {
                System.Threading.Thread.Sleep(1000);
                //Gennect One(ファイル保存先)は"SD"に<5-1956>
                Command(COMMAND_MAP_MR6000["configure_atsave_on_sd"]);
                // The read-back runs right after the set command on every pass, so a reply that
                // shows the change only on a later pass still ends the loop once it arrives.
                responseData = Query(COMMAND_MAP_MR6000["query_configure_atsave"]);
                
                // Only the query's EndStatus is checked here, so a failed set command followed by
                // a good query is judged by the reply text alone. Spaces are removed before
                // matching but tabs are not: "ON , SD" matches "ON,SD", while a tab between the
                // fields leads to another pass.
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return RESPONSE_FAILURE;
                }
                else if ((responseData.Replace(" ", "")).IndexOf("ON,SD",StringComparison.OrdinalIgnoreCase) >= 0)             //<00005-2934>
                {
                    return RESPONSE_SUCCESS;
                }
                
            }
            return RESPONSE_FAILURE;
        }

        /// <summary>
        /// ファイル転送機能の状態を取得する
        /// </summary>
        /// <param name="destinationIpAddress">転送先のIPアドレス。</param>
        /// <param name="user">転送先にログインするユーザ名。</param>
        /// <param name="password">転送先にログインするパスワード。</param>
        /// <returns>
        /// <para>処理結果を返す。</para>
        /// <para>1を返した場合、<c>Gennect One</c>側からのファイル転送が実施されている状態となる。</para>
        /// <para>0を返した場合、(1以外の状態となって)<c>Gennect One</c>側からのファイル転送が実施されていない状態となる。</para>
        /// <para>-1を返した場合は処理に失敗しているため、状態の取得が正常に行われていない。</para>
        /// </returns>
        public override int CheckFileTransport(string destinationIpAddress, string user, string password)
        {
            // Runs every read-back check without sending any settings, and returns the combined
            // code from CallCheckFileTransportSetting.
            return this.CallCheckFileTransportSetting(destinationIpAddress, user, password);
        }

        /// <summary>
        /// 機器の測定状態を返す<c>[ステータス取得命令]</c>を送信して、測定状態を確認する。<br />
        /// </summary>
        /// <returns>測定中ならば、「1」を返す。<br /> 測定待機中ならば「0」を返す。<br />エラー時は「-1」を返す。</returns>
        public override int GetStatusIsRun()
        {
            // Header output is turned off so the status query returns a bare number that int.Parse
            // can read.
            Command(COMMAND_MAP_MR6000["header_off"]);
            string status = Query(COMMAND_MAP_MR6000["query_state"]);
            try
            {
                // An odd number has its lowest bit set, which is the bit StatusBits.Start names.
                // For example, 5 gives 1 (running) and 4 gives 0 (idle).
                if ((int.Parse(status) % 2) != 0)
                {
                    return 1;
                }
                return 0;

            }
            catch
            {
                // A reply that is not an integer, is empty or is null makes int.Parse throw, and
                // that case ends up here as -1.
                return -1;
            }
        }

        /// <summary>
        /// 機器を一定周期の測定モードで開始させる<c>[タイマ同期開始命令]</c>を送信する。
        /// </summary>
        /// <returns>処理成功時は真を返す。</returns>
        public override bool StartMeasure()
        {
            // Success is judged only by the EndStatus of this one send. The device is not asked
            // whether measurement actually started.
            Command(COMMAND_MAP_MR6000["start"]);
            if (EndStatus == HTcpClient.EndStatus.SuccessEnd)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// 機器のトグル測定を終了させる<c>[トグル測定終了命令]</c>を送信する。
        /// </summary>
        /// <returns>処理成功時は真を返す。</returns>
        public override bool StopMeasure()
        {
            // The stop command is sent twice in a row, and only the EndStatus left after the
            // second send decides the result.
            Command(COMMAND_MAP_MR6000["stop"]);
            Command(COMMAND_MAP_MR6000["stop"]);
            if (EndStatus == HTcpClient.EndStatus.SuccessEnd)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// 機器の型名、シリアル、ファームウェアバージョンを返す<c>標準IEEE-488.2共通コマンド 識別</c>を送信して、以降、型名、シリアル、ファームウェアバージョンを連結した戻り値を受け付ける。
        /// <para>処理に失敗した場合は空白を返す。</para>
        /// </summary>
        /// <returns>成功時は取得した値を返す。</returns>
        public override string GetIdn()
        {
            // Returns the identification reply unchanged, with no parsing into model, serial or
            // version. Any communication failure turns into an empty string.
            string rsp = Query(COMMAND_MAP_MR6000["idn"]);
            if (EndStatus == HTcpClient.EndStatus.SuccessEnd)
            {
                return rsp;
            }
            return "";
        }

        /// <summary>
        /// Fixed answers for this model: FTP download is supported, and, in the next members, no
        /// measurement-data folder is used and the default FTP user and password are empty strings.
        /// </summary>
        public override bool IsFtpServerSupported()
        {
            return true;
        }

        public override bool IsMeasurementDataFolder()
        {
            return false;
        }

        public override string GetFtpServerDefaultUser()
        {
            return string.Empty;
        }

        public override string GetFtpServerDefaultPassword()
        {
            return string.Empty;
        }

        public override Dictionary<string, int> GetFtpServerBaseFileExtensions()
        {
            // A new dictionary is built on every call, so callers may change it freely. Each of
            // the twelve extensions maps to 0.
            Dictionary<string, int> define = new Dictionary<string, int>()
                {
                    {".MEM", 0},
                    {".REC", 0},
                    {".CSV", 0},
                    {".TXT", 0},
                    {".BMP", 0},
                    {".PNG", 0},
                    {".JPG", 0},
                    {".SET", 0},
                    {".IDX", 0},
                    {".SEQ", 0},
                    {".R_M", 0},
                    {".FLT", 0}
                };
            return define;
        }

        public override FtpDownloadType GetFtpDownlaodType()
        {
            return FtpDownloadType.GENNECT_ZIP;
        }

        public override string GetAdditionalArchiveDir()
        {
            return string.Empty;
        }

        public override Dictionary<string, int> GetModelRootDir(string model)
        {
            // The model argument is not used, and the same single root entry, with value 1, is
            // returned for any model.
            Dictionary<string, int> define = new Dictionary<string, int>()
            {
                { "BRILAVEL_MR6000", 1 },
            };
            return define;
        }

        public override List<string> GetListOfNotSaveToGennectOne(string model)
        {
            // The model argument is not used here either. The list mixes a folder path with a file
            // extension, and both are returned as plain strings.
            return new List<string>() {
                "BRILAVEL_MR6000/MEASURE",
                ".TXT",
            };
        }

        public override string FTPSavePrepare()
        {
            // Opens its own connection and closes it in the finally block whatever happens, so a
            // caller must not depend on a connection being open before or after this call.
            this.Connect();
            string result = string.Empty;

            try
            {
                // 状態問い合わせ
                for (int i = 0; i < 20; i++)
                {
                    // Polls the status up to 20 times with 500 ms between empty replies, so an
                    // empty reply can keep it waiting for about ten seconds in the worst case.
                    Debug.WriteLine("Loop Count{0}", i);

                    // 送信
                    result = this.Query(":STATus?");

                    // A successful, non-empty reply is returned as the raw status text, with no
                    // parsing.
                    if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && !string.IsNullOrEmpty(result))
                    {
                        Debug.WriteLine(result);
                        return result;
                    }
                    else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    {
                        // A communication failure stops polling at once instead of using the
                        // remaining attempts.
                        result = string.Empty;
                        return result;
                    }

                    System.Threading.Thread.Sleep(500);
                }

                // Reached only when all 20 replies succeeded but were empty.
                return string.Empty;

            }
            catch
            {
                // Exceptions become an empty string, the same value as a failure, and the finally
                // block still closes the connection.
                return string.Empty;
            }
            finally
            {
                // 切断
                this.Close();
            }
        }

        /// <summary>
        /// 計測器の特定のチャンネルに対する単位を取得して返す<c>[その他 BASIC 単位問い合わせ命令]</c>を送信する。
        /// <para>取得に失敗した場合は空白を返す。</para>
        /// </summary>
        /// <returns>成功時は取得した計測器のチャンネルに設定された値を返す。</returns>
        protected override string GetUnit(string channel)
        {
            // エラーを捨てる
            try
            {
                // Any exception from the base lookup becomes an empty string, so callers see a
                // failure the same way as a missing unit.
                return base.GetUnit(channel);
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        protected override bool CanHokSetClock(out int stat)
        {
            bool rVal = false;
            stat = 0;
            // EndStatus is reset before the base call so that a stale failure from an earlier
            // command cannot leak into this check.
            mEndStatus = HTcpClient.EndStatus.SuccessEnd;

            rVal = base.CanHokSetClock(out stat);

            if (!rVal)
            {
                return rVal;
            }

            // A base result of true with a status below 1 is still treated as unable to set the
            // clock.
            if (stat < 1)
            {
                return false;
            }

            // Any status of 1 or more is clamped to 1. For example, a base status of 3 comes back
            // as stat 1 with true, while a status of 0 gives false with stat still 0.
            stat = 1;

            return true;
        }
        
        /// <summary>
        /// 計測器の日時を設定する。
        /// </summary>
        /// <param name="time">機器に設定する日時</param>
        protected override int SetClockInternal(DateTime time = default(DateTime))
          {
            // rVal carries the result of the last retry pass. -2 means a communication failure, 0
            // means the device is still busy or the time did not take, and RESPONSE_SUCCESS ends
            // the retries. rVal is compared with 1 further down.
            int rVal = 0;
            int retry = 5;
            StatusBits status = 0;
            
            mEndStatus = HTcpClient.EndStatus.SuccessEnd;

            // string.Format is given no arguments here, so these are just the literal start and
            // stop commands. The start command is sent again only after the clock was set on a
            // device that had been running.
            string preset = string.Format(":START");
            string stop = string.Format(":STOP");
            // Status connects on its own when the link is down, so a connection failure also
            // arrives here as a non-success EndStatus and returns -2.
            this.Status(out status);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if(EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -2;
            }

            // Start, Trigger or PreTrigger means a measurement is active. That path stops it, sets
            // the clock and restarts it. The else path sets the clock directly.
            if (status.HasFlag(StatusBits.Start) || status.HasFlag(StatusBits.Trigger) || status.HasFlag(StatusBits.PreTrigger))
            {
                // Stop is sent twice, and QueryOpc then waits up to 60000 (the value passed to it)
                // for the device to finish before the fixed three-second pause.
                this.Command(stop);
                // 過去の情報があれば捨てる
                this.Command(stop);
                // 完了待ち
                this.QueryOpc(60000);

                //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -2;
                }

                //3秒待ち
                System.Threading.Thread.Sleep(3000);

                // Up to five passes. A `continue` inside the try still runs the finally block, so
                // each failed pass except the last is followed by a 200 ms sleep.
                for (int i = 0; i < retry; i++)
                {
                    try
                    {
                        // The status is read again on every pass, because the device may still
                        // report an active state for a while after the stop.
                        Status(out status);

                        //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                        if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            rVal = -2;
                            continue;
                        }

                        //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                        if (!(status.HasFlag(StatusBits.Start) || status.HasFlag(StatusBits.Trigger) || status.HasFlag(StatusBits.PreTrigger)))
                        {
                            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                            this.Cls();
                            // The device's event status is cleared before the time is sent, so the
                            // execution-error bit read afterwards can only come from the date and
                            // time command.
                            if(EndStatus != HTcpClient.EndStatus.SuccessEnd)
                            {
                                rVal = -2;
                                continue;
                            }


                            // 見出しとデータの区切り文字は[,]
                            DateTime dt = this.WaitJustSec(time);
                            // Fields are written with default integer formatting, so they are not
                            // zero padded: hour 9, minute 5 and second 7 give ":SYSTEM:TIME
                            // 9,5,7". WaitJustSec supplies the value that is sent, not the time
                            // argument itself.
                            string hokTime = string.Format(":SYSTEM:DATE {0},{1},{2};:SYSTEM:TIME {3},{4},{5}", dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);

                            this.Command(hokTime);
                            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                            if(EndStatus != HTcpClient.EndStatus.SuccessEnd)
                            {
                                rVal = -2;
                                continue;
                            }

                            EsrBits esr;
                            // The execution-error bit in the event status shows whether the device
                            // rejected the date and time command.
                            this.Esr(out esr);
                            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                            {
                                rVal = -2;
                                continue;
                            }

                            // 時刻が実行されたことを確認する
                            if (!esr.HasFlag(EsrBits.Exe))
                            {
                                // The break ends the retries. The finally block skips the sleep
                                // because rVal is no longer below 1.
                                rVal = RESPONSE_SUCCESS;
                                break;
                            }
                            else
                            {
                                // A rejected time leads to another try with a fresh value from
                                // WaitJustSec and a new Cls.
                                rVal = 0;

                                continue;
                            }
                        }
                        else
                        {
                            // The device still reports an active state, so the pass counts as busy
                            // and the next pass waits 200 ms first.
                            rVal = 0;
                        }
                    }
                    finally
                    {
                        // ループの最後ならスリープしない
                        if (i != retry - 1)
                        {
                            // これ以上ない場合は次へ進む
                            if (rVal < 1)
                            {
                                System.Threading.Thread.Sleep(200); // 200は適当
                            }
                        }
                    }
                }

                // After five passes, the last pass's code is returned as is, either -2 or 0, and
                // the measurement is not restarted.
                if (rVal != 1)
                {
                    return rVal;
                }

                // Measurement is started again only after the clock was set successfully, so the
                // device ends up running as it was before this call.
                this.Command(preset);

                //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -2;
                }

                return rVal;
            }
            else
            {
                EsrBits esr;
                

                // The idle path does the same Cls, time command and execution-error check once,
                // with no retries and no restart of measurement.
                this.Cls();

                //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -2;
                }

                // 見出しとデータの区切り文字は[,]
                DateTime dt = this.WaitJustSec(time);
                // The formatting is the same as in the retry path: fields are not zero padded and
                // are split by commas, and the date and time are sent together as one line joined
                // by a semicolon.
                string hokTime = string.Format(":SYSTEM:DATE {0},{1},{2};:SYSTEM:TIME {3},{4},{5}", dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);
                this.Command(hokTime);
                //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -2;
                }


                this.Esr(out esr);

                //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -2;
                }

                // 時刻が実行されたことを確認する
                if (!esr.HasFlag(EsrBits.Exe))
                {
                    // An execution error on the idle path gives 0 at once, unlike the running
                    // path, which retries up to five times.
                    return RESPONSE_SUCCESS;
                }
                else
                {
                    return 0;
                }
            }
        }
        
        /// <summary>
        /// ファイル転送機能の開始処理
        /// <para>GENNECT ONEが提供する機能に対応するために実施する。</para>
        /// </summary>
        /// <param name="destinationIpAddress">転送先のIPアドレス。</param>
        /// <param name="user">転送先にログインするユーザ名。</param>
        /// <param name="password">転送先にログインするパスワード。</param>
        /// <returns>
        /// <para>処理結果を返す。</para>
        /// <para>1を返した場合、処理は成功しているため、機器の測定を実施してもよい。</para>
        /// <para>他の値を返した場合は処理に失敗しているため、測定を新規実施することは出来ない。</para>
        /// </returns>
        protected int PrepareStartFileTransport(string destinationIpAddress, string user, string password)
        {
            // 始めに、日時の設定を行う
            int result = this.SetDateTime();
            // The steps below run in a fixed order. The account, password and address step always
            // runs, and each other step runs only when its Need check finds the setting wrong. The
            // first non-success code is returned unchanged, so StartFileTransport can tell
            // failure, which stops it, from other codes, which it retries.
            if (result != RESPONSE_SUCCESS)
            {
                return result;
            }
            // リアル保存の終了
            if (NeedUnsetRealSave())
            {
                // Real-time saving is switched off before the auto-save settings are changed.
                result = this.UnsetRealSave();
                if (result != RESPONSE_SUCCESS)
                {
                    return result;
                }
            }
            // 自動保存の設定



            if (NeedSetAutoSave())
            {
                // Points automatic saving at FTP, then confirms the change by reading ON,FTP back.
                result = this.SetAutoSave();
                if (result != RESPONSE_SUCCESS)
                {
                    return result;
                }
            }
            if (NeedSetDefaultAutoSave())
            {
                // Turns on waveform saving, binary format and the delete mode, then sets the
                // binary split size, with each part read back.
                result = this.SetDefaultAutoSave();
                if (result != RESPONSE_SUCCESS)
                {
                    return result;
                }
            }
            // ファイルの設定
            if (NeedSetFileName())
            {
                // Runs only when the reply to the ATFILE query does not contain the quoted word
                // AUTO.
                result = this.SetFileName();
                if (result != RESPONSE_SUCCESS)
                {
                    return result;
                }
            }


            // Gennect ファイル転送機能の設定
            result = this.SetGennectMode(destinationIpAddress, user, password);
            // Runs on every attempt without a Need check, so the device gets the account, password
            // and address each time.
            if (result != RESPONSE_SUCCESS)
            {
                return result;
            }
            // 分割保存容量の設定
            if (NeedSetDivideSave())
            {
                // NeedSetDivideSave is true only when the split size for the current file format
                // reads "0", so other values are left as they are.
                result = this.SetDivideSave();
                if (result != RESPONSE_SUCCESS)
                {
                    return result;
                }
            }
            // Reached only when every step that ran returned success.
            return RESPONSE_SUCCESS;
        }

        protected int CallCheckFileTransportSetting(string destinationIpAddress, string user, string password)
        {
            // All six checks run even after one fails, so every setting is queried on each call.
            // Each result is kept separately for the combined decision below.
            int gennetres = this.CheckSetGennectMode(destinationIpAddress, user, password);
            int realsaveres = this.CheckUnsetRealSave();
            int autosaveres = this.CheckSetAutoSave();
            int defaultsaveres = this.CheckSetDefaultAutoSave();
            int fileres = this.CheckSetFileName();
            int divideres = this.CheckSetDivideSave();

            // Success only when all six checks succeeded.
            if (gennetres == RESPONSE_SUCCESS && realsaveres == RESPONSE_SUCCESS && autosaveres == RESPONSE_SUCCESS &&
                defaultsaveres == RESPONSE_SUCCESS && fileres == RESPONSE_SUCCESS && divideres == RESPONSE_SUCCESS)
            {
                return RESPONSE_SUCCESS;
            }
            // Failure takes priority over cancelled: a single communication failure gives failure
            // even when other checks found wrong settings.
            if (gennetres == RESPONSE_FAILURE || realsaveres == RESPONSE_FAILURE || autosaveres == RESPONSE_FAILURE ||
                defaultsaveres == RESPONSE_FAILURE || fileres == RESPONSE_FAILURE || divideres == RESPONSE_FAILURE)
            {
                return RESPONSE_FAILURE;
            }
            // Reached when every check finished without a communication failure but at least one
            // setting was wrong.
            return RESPONSE_CANCELLED;
        }


        /// <summary>
        /// 保存の設定。
        /// </summary>
        protected virtual int SetAutoSave()
        {
            // The set command's own EndStatus is not checked. The read-back query that follows
            // decides the result.
            Command(COMMAND_MAP_MR6000["configure_atsave_on_ftp"]);
            return SetAutoSaveStatus();
        }
        /// <summary>
        /// 保存の設定
        /// （保存項目：FTP)
        /// </summary>
        /// <returns></returns>
        private int SetAutoSaveStatus()
        {
            string responseData;
            // (	 ON  , FTP)と言う文字列が返る
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atsave"]);
            // A failed query gives failure before the reply text is matched.
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            // The match needs "ON,FTP" once spaces and tabs are stripped, and case is ignored, as
            // in the SD check.
            if ((responseData.Replace(" ", "").Replace("\t", "")).IndexOf("ON,FTP", StringComparison.OrdinalIgnoreCase) < 0)
            {
                // 意味不明な値
                return RESPONSE_CANCELLED;
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// 保存の設定チェック。
        /// </summary>
        private int CheckSetAutoSave()
        {
            // The check and the final step of the setter share the same read-back, so both judge
            // the reply by the same rule.
            return SetAutoSaveStatus();
        }
        /// <summary>
        /// 設定のチェック。
        /// (設定値が変更と判断したらTrue)
        /// ファイル転送機能を開始する前に、機器側の設定状態を判定する際に使用する。
        /// </summary>
        protected bool NeedSetAutoSave()
        {
            // Returns true when the reply contains OFF or lacks FTP. Only a reply that has FTP and
            // no OFF, such as "ON,FTP", leaves the setting alone.
            string responseData;
            // 以下の設定が誤った状態と判断すると、NeedSetIsAutoSaveの結果がTrueになる

            // ?  「OFF」の文字列が含まれていればTrue、含まれていなければFalse
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atsave"]);
            // For example, "ON,SD" gives false for OFF and true for missing FTP, so the setting is
            // needed. Both matches ignore case.
            bool result1 = (responseData.IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0);
            // ?  「FTP」の文字列が含まれていればFalse、含まれていなければTrue
            bool result2 = (responseData.IndexOf("FTP", StringComparison.OrdinalIgnoreCase) < 0);

            // result1、result2が両方ともFalse（誤った設定を含んでいない）場合に限りFalse
            return (result1 || result2);
        }
        /// <summary>
        /// 自動保存の設定。
        /// </summary>
        protected int SetDefaultAutoSave()
        {
            // Three commands are sent before a single EndStatus check, so the check reflects the
            // state left by the last of them.
            Command(COMMAND_MAP_MR6000["configure_atwave_on"]);
            Command(COMMAND_MAP_MR6000["configure_ftype_bin"]);
            Command(COMMAND_MAP_MR6000["configure_delsave_delete"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }

            // Confirms waveform ON, format BIN and delete mode before the binary split size is
            // set.
            int result = SetDefaultAutoSaveStatus();
            if (result != RESPONSE_SUCCESS)
            {
                return result;
            }

            // The binary split size is written here as well as in SetDivideSave, so the default
            // auto-save step also leaves a binary split size in place.
            Command(COMMAND_MAP_MR6000["configure_atbin_64"]);
            string responseData = Query(COMMAND_MAP_MR6000["query_configure_atbin"]);
            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7254>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            // This is an exact string comparison, so a reply with a header prefix or extra
            // whitespace around "64" counts as cancelled.
            if (responseData != "64")
            {
                return RESPONSE_CANCELLED;
            }

            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// 分割保存容量の設定。
        /// </summary>
        private int SetDivideSave()
        {
            // Header output is turned off so the size queries below return bare values that can be
            // compared exactly.
            Command(COMMAND_MAP_MR6000["header_off"]);
            string responseData = "";
            // バイナリ形式かテキスト形式かを判断して保存容量設定値の値を設定する。
            responseData = Query(COMMAND_MAP_MR6000["query_configure_ftype"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }

            // Only the size for the format now in use is written. A reply that contains neither
            // BIN nor TEXT changes nothing and still returns success.
            if (responseData.IndexOf("BIN", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                Command(COMMAND_MAP_MR6000["configure_atbin_64"]);
                responseData = Query(COMMAND_MAP_MR6000["query_configure_atbin"]);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return RESPONSE_FAILURE;
                }

                if (responseData != "64")
                {
                    return RESPONSE_CANCELLED;
                }
            }
            else if (responseData.IndexOf("TEXT", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                // Text format uses its own size command and is read back exactly as "1000000".
                Command(COMMAND_MAP_MR6000["configure_attext_1000000"]);
                responseData = Query(COMMAND_MAP_MR6000["query_configure_attext"]);

                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return RESPONSE_FAILURE;
                }

                if (responseData != "1000000")
                {
                    return RESPONSE_CANCELLED;
                }
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// 分割保存容量の設定チェック。
        /// </summary>
        private int CheckSetDivideSave()
        {
            // Checks the split size without changing it. Only an exact "0" for the current format
            // counts as wrong.
            string responseData = "";
            // ?   自動保存設定が「OFF」ならば、OikSetErrorを返し処理中断を行う
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atwave"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            // With waveform saving off, the split size is not checked at all, and the result is
            // success.
            if (responseData.IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                return RESPONSE_SUCCESS;
            }

            // 次に、バイナリ形式かテキスト形式かを判定して値が0だった場合、OikSetErrorを返し処理中断を行う
            responseData = Query(COMMAND_MAP_MR6000["query_configure_ftype"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            if (responseData.IndexOf("BIN", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                responseData = Query(COMMAND_MAP_MR6000["query_configure_atbin"]);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return RESPONSE_FAILURE;
                }
                // Only an exact "0" is wrong here, so an empty reply or any other value counts as
                // success.
                if (responseData == "0")
                {
                    return RESPONSE_CANCELLED;
                }
            }
            else if (responseData.IndexOf("TEXT", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                responseData = Query(COMMAND_MAP_MR6000["query_configure_attext"]);
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return RESPONSE_FAILURE;
                }
                if (responseData == "0")
                {
                    return RESPONSE_CANCELLED;
                }
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// 分割保存容量設定が必要か判定する。
        /// </summary>
        private bool NeedSetDivideSave()
        {
            // The same decision as CheckSetDivideSave without the waveform check, and EndStatus is
            // never read: only a reply of "0" for BIN or TEXT makes it true.
            string responseData = "";
            Command(COMMAND_MAP_MR6000["header_off"]);
            responseData = Query(COMMAND_MAP_MR6000["query_configure_ftype"]);

            if (responseData.IndexOf("BIN", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                responseData = Query(COMMAND_MAP_MR6000["query_configure_atbin"]);
                // For example, format BIN with an ATBIN reply of "0" gives true, while a reply of
                // "64" or an unexpected format gives false.
                if (responseData == "0")
                {

                    return true;
                }
            }
            else if (responseData.IndexOf("TEXT", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                responseData = Query(COMMAND_MAP_MR6000["query_configure_attext"]);
                if (responseData == "0")
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 設定のチェック。
        /// (設定値が変更と判断したらTrue)
        /// ファイル転送機能を開始する前に、機器側の設定状態を判定する際に使用する。
        /// </summary>
        private bool NeedSetGennectMode(string destinationIpAddress, string user, string password)
        {
            // Compares the device's user, password and address with the values given, and stops at
            // the first mismatch with true. Communication status is not checked.
            string responseData = "";
            // Gennect ファイル転送機能の設定の返りがおかしかった場合、OikSetErrorを返し処理中断を行う
            // ?  ユーザー名が設定値と一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_user"]);
            // ●２行目以降に連続処理が入っていると返答の２行目に「:User _ユーザー名_」が返るため、返答がスペース区切りか判定して、最後の値を採用する
            if (responseData.StartsWith(":"))
            {
                // For a reply starting with a colon, only the text after the last space is
                // compared. For example, ":A:B value" becomes "value".
                string[] userName = responseData.Split(' ');
                responseData = userName[userName.Length - 1];
            }
            // String.Equals is ordinal and case-sensitive, so a device reply that differs only in
            // letter case counts as a mismatch.
            if (!responseData.Equals(user))
            {
                return true;
            }

            // ?  パスワードが設定値と一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_password"]);
            // ●２行目以降に連続処理が入っていると返答の２行目に「:User _ユーザー名_」が返るため、返答がスペース区切りか判定して、最後の値を採用する
            if (responseData.StartsWith(":"))
            {
                string[] userPassword = responseData.Split(' ');
                responseData = userPassword[userPassword.Length - 1];
            }
            if (!responseData.Equals(password))
            {
                return true;
            }

            // ?  IPアドレスが設定値と一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_address"]).Replace("\"", "");
            // ●２行目以降に連続処理が入っていると返答の２行目に「:User _ユーザー名_」が返るため、返答がスペース区切りか判定して、最後の値を採用する
            if (responseData.StartsWith(":"))
            {
                string[] ipAddress = responseData.Split(' ');
                responseData = ipAddress[ipAddress.Length - 1];
            }
            if (!responseData.Equals(destinationIpAddress))
            {
                return true;
            }
            return false;
        }
        /// <summary>
        ///  Gennect モードの判定結果（正常 or 異常 or 通信エラー）
        /// </summary>
        private int SetGennectModeStatus(string destinationIpAddress, string user, string password)
        {
            // Returns failure on a communication error, cancelled on the first mismatch, and
            // success only when user, password and address all match exactly.
            string responseData = "";
            // Gennect ファイル転送機能の設定の返りがおかしかった場合、OikSetErrorを返し処理中断を行う
            // ?  ユーザー名が設定値と一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_user"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
             if (EndStatus != HTcpClient.EndStatus.SuccessEnd && EndStatus != HTcpClient.EndStatus.TimeoutEnd)
             {
                // The user and password queries also accept TimeoutEnd and go on to compare the
                // reply, while the address query further down accepts only SuccessEnd.
                return RESPONSE_FAILURE;
             }


            // ●２行目以降に連続処理が入っていると返答の２行目に「:User _ユーザー名_」が返るため、返答がスペース区切りか判定して、最後の値を採用する
            if (responseData.StartsWith(":"))
            {
                string[] userName = responseData.Split(' ');
                responseData = userName[userName.Length - 1];
            }
            if (!responseData.Equals(user))
            {
                return RESPONSE_CANCELLED;
            }

            // ?  パスワードが設定値と一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_password"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd && EndStatus != HTcpClient.EndStatus.TimeoutEnd)
            {
                return RESPONSE_FAILURE;
            }


            // ●２行目以降に連続処理が入っていると返答の２行目に「:User _ユーザー名_」が返るため、返答がスペース区切りか判定して、最後の値を採用する
            if (responseData.StartsWith(":"))
            {
                string[] userPassword = responseData.Split(' ');
                responseData = userPassword[userPassword.Length - 1];
            }
            if (!responseData.Equals(password))
            {
                return RESPONSE_CANCELLED;
            }

            // ?  IPアドレスが設定値と一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_address"]).Replace("\"", "");
            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                // This check accepts only SuccessEnd, so a timeout on the address query gives
                // failure.
                return RESPONSE_FAILURE;
            }


            // ●２行目以降に連続処理が入っていると返答の２行目に「:User _ユーザー名_」が返るため、返答がスペース区切りか判定して、最後の値を採用する
            if (responseData.StartsWith(":"))
            {
                string[] ipAddress = responseData.Split(' ');
                responseData = ipAddress[ipAddress.Length - 1];
            }
            if (!responseData.Equals(destinationIpAddress))
            {
                return RESPONSE_CANCELLED;
            }

            // Reached only when all three values matched after the leading-colon and quote
            // handling.
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        ///  Gennect モードの判定（正常 or 異常 or 通信エラー）
        /// </summary>
        private int CheckSetGennectMode(string destinationIpAddress, string user, string password)
        {
            // Shares the read-back used at the end of SetGennectMode, so the check applies the
            // same matching rules as the setter.
            return SetGennectModeStatus(destinationIpAddress, user, password);
        }

        /// <summary>
        /// 「Gennect ファイル転送機能」の設定
        /// </summary>
        private int SetGennectMode(string destinationIpAddress, string user, string password)
        {
            // Sends the set command and confirms that the reply names PASS. It then fills the
            // three templates by string substitution and sends them, and finishes with the same
            // read-back that CheckSetGennectMode uses.
            string responseData = "";

            // ●調査の結果、以下の問題があるため、実施した時間が効いてくる
            //＜Mr厚み計のみの不具合：一時停止/再開時に３秒の待ち時間が必要>
            //   １．「GENNECT:SET PASS」コマンドを送信するとFTP機能が一度終了する
            //   ２．「GENNECT:ADDRESS xxx.xxx.xxx.xxx」コマンドを送付するとFTP機能が再開する
            //   ３．「:CONFIGURE:FMODE(?) TR」(設定値異常応答)は 2、の操作が完了する前に
            //       処理すると、FTP機能が強制終了してしまいファイル転送機能が機能しなくなる
            // 回避方法
            //   ２．の後に「GENNECT:ADDRESS(?)」を処理することで継続となるので
            //       ３秒以上の間隔を空けて、IPアドレスが期待値と同じかどうか
            //       確認し、必要なら再度設定を行うことで回避する

            // ?  Gennect ファイル転送機能　フォーマット設定　Password Format（パスワードプロテクト）
            Command(COMMAND_MAP_MR6000["gennect_set"]);
            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            // ?  Gennect ファイル転送機能　フォーマット確認　Password Format（パスワードプロテクト)
            responseData = Query(COMMAND_MAP_MR6000["query_gennect_set"]);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            // Matches PASS anywhere in the reply, ignoring case. A reply without it gives
            // cancelled before the account settings are sent.
            if (responseData.IndexOf("PASS", StringComparison.OrdinalIgnoreCase) < 0)
            {
                return RESPONSE_CANCELLED;
            }

            // 例　1)	:GENNNECT:USER anonymous	（ユーザ名）
            Command(COMMAND_MAP_MR6000["gennect_user"].Replace("_USER_", user));
            // 例　2)	:GENNECT:PASSWORD ftp	（パスワード）
            Command(COMMAND_MAP_MR6000["gennect_password"].Replace("_PASSWORD_", password));
            // 例　3)	:GENNECT:ADDRESS	“192.168.0.9”(IPアドレス)
            Command(COMMAND_MAP_MR6000["gennect_address"].Replace("_ADDRESS_", destinationIpAddress));
            
            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                // Only one status check follows the three account commands, so a failure in the
                // user or password command may be caught only by the read-back below.
                return RESPONSE_FAILURE;
            }


            // 上記３２、３３が実施されると、機器側ではFTP機能が再開される。

            // FTP機能が再開された後に、:CONFIGURE:DELSAVE(?)[NO]コマンド（OFFかDELETEでなければならない）の設定応答が設定値異常応答となった場合、
            // 強制終了されないように３秒以上の間隔を空ける

            // ?  Gennect モードの判定（正常 or 異常 or 通信エラー）
            return SetGennectModeStatus(destinationIpAddress, user, password);
        }
        /// <summary>
        /// SetDateTime 現在環境から送信する日時の取得と設定
        /// </summary>
        private int SetDateTime()
        {
            // Uses zero-padded formats, unlike SetClockInternal: 9:05:07 is sent as "09,05,07".
            // The year is four digits, and the hour uses the 24-hour format.
            string year = DateTime.Now.ToString("yyyy");
            string month = DateTime.Now.ToString("MM");
            string day = DateTime.Now.ToString("dd");
            string hh = DateTime.Now.ToString("HH");
            string mm = DateTime.Now.ToString("mm");
            string ss = DateTime.Now.ToString("ss");

            // Date and time go out as two separate commands, and each is checked right after it is
            // sent.
            Command(":SYSTEM:DATE " + year + "," + month + "," + day);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            Command(":SYSTEM:TIME " + hh + "," + mm + "," + ss);

            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// リアル保存終了設定
        /// </summary>
        private int UnsetRealSave()
        {
            // Sends RTIME OFF, then confirms it with the same read-back that CheckUnsetRealSave
            // uses.
            Command(COMMAND_MAP_MR6000["configure_rtime_off"]);
            return UnsetRealSaveStatus();
        }
        /// <summary>
        /// リアル保存終了設定
        /// </summary>
        private int UnsetRealSaveStatus()
        {
            // OFF　以外の値が返ってくる
            string responseData = Query(COMMAND_MAP_MR6000["query_configure_rtime"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }

            // ?  「OFF」の文字列が含まれていない場合、OikSetErrorを返し処理中断を行う
            if (responseData.IndexOf("OFF", StringComparison.OrdinalIgnoreCase) < 0)
            {
                // Any reply without OFF, ignoring case, counts as real-time saving still being
                // active.
                return RESPONSE_CANCELLED;
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// リアル保存終了設定のチェック
        /// </summary>
        private int CheckUnsetRealSave()
        {
            // Shares the read-back, so checking and setting judge the reply by the same rule.
            return UnsetRealSaveStatus();
        }
        /// <summary>
        /// リアル保存終了設定チェック
        /// 　設定値が変更と判断したらTrue
        /// ファイル転送機能を開始する前に、機器側の設定状態を判定する際に使用する。
        /// </summary>
        private bool NeedUnsetRealSave()
        {
            // EndStatus is not read here. A reply without OFF, including an empty one, means the
            // off command is sent.
            if (Query(COMMAND_MAP_MR6000["query_configure_rtime"]).IndexOf("OFF", StringComparison.OrdinalIgnoreCase) < 0)
            {
                return true;
            }
            return false;
        }
        /// <summary>
        /// 自動保存機能の設定。
        /// </summary>
        private int SetDefaultAutoSaveStatus()
        {
            // Requires waveform saving to contain ON, the format to contain BIN and the delete
            // mode to contain DELETE, checked in that order and stopping at the first miss.
            string responseData = "";
            // ?  自動保存設定の「ON」が返る
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atwave"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            // The match is a substring match that ignores case.
            if (responseData.IndexOf("ON", StringComparison.OrdinalIgnoreCase) < 0)
            {
                return RESPONSE_CANCELLED;
            }

            // ?  次に、ファイル形式設定の「BIN」が返る
            responseData = Query(COMMAND_MAP_MR6000["query_configure_ftype"]);
            
            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            if (responseData.IndexOf("BIN", StringComparison.OrdinalIgnoreCase) < 0)
            {
                return RESPONSE_CANCELLED;
            }

            // ?  次に、間引き保存設定値の「DELETE」（対物理）が返る
            responseData = Query(COMMAND_MAP_MR6000["query_configure_delsave"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            // The third required value: the ATSAVE-related delete setting must read back as
            // DELETE.
            if (responseData.IndexOf("DELETE", StringComparison.OrdinalIgnoreCase) < 0)
            {
                return RESPONSE_CANCELLED;
            }

            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// 自動保存機能チェック。
        /// </summary>
        private int CheckSetDefaultAutoSave()
        {
            // Looser than SetDefaultAutoSaveStatus: success when any one of waveform, calculation
            // or image saving contains ON. Format and delete mode are not checked here.
            string responseData = "";
            // ?  波形データをここを走る条件の判定用に改修。
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atwave"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }

            bool saveWave = (responseData.IndexOf("ON", StringComparison.OrdinalIgnoreCase) >= 0);
            // ?  演算データ保存
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atcalc"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }

            bool saveCalc = (responseData.IndexOf("ON", StringComparison.OrdinalIgnoreCase) >= 0);
            // ?  画像ファイル保存
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atimage"]);

            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            bool saveImage = (responseData.IndexOf("ON", StringComparison.OrdinalIgnoreCase) >= 0);
            // Cancelled only when none of the three replies contained ON.
            if (!(saveWave || saveCalc || saveImage))
            {
                return RESPONSE_CANCELLED;
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// 設定のチェック。
        /// (設定値が変更と判断したらTrue)
        /// ファイル転送機能を開始する前に、機器側の設定状態を判定する際に使用する。
        /// </summary>
        protected bool NeedSetDefaultAutoSave()
        {
            // ?   波形データをここを走る条件の判定用に改修。
            bool saveWave = (Query(COMMAND_MAP_MR6000["query_configure_atwave"]).IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0);
            // ?  演算データ保存
            bool saveCalc = (Query(COMMAND_MAP_MR6000["query_configure_atcalc"]).IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0);
            // ?  画像ファイル保存
            bool saveImage = (Query(COMMAND_MAP_MR6000["query_configure_atimage"]).IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0);

            // True only when waveform, calculation and image saving all contain OFF. Query status
            // is not checked, and if any one of them is on, nothing is changed.
            return (saveWave && saveCalc && saveImage);
        }
        /// <summary>
        /// [Status]
        /// </summary>
        /// <param name="response">状態を返却する</param>
        protected virtual void Status(out StatusBits response)
        {
            // "This product uses a bespoke command"
            string command = ":STATUS?";

            // response starts at 0 and EndStatus at success, so every early return leaves an empty
            // status and the failure code set along that path.
            response = 0;
            mEndStatus = HTcpClient.EndStatus.SuccessEnd;
            // Reconnects only when the client reports no connection, and checks the link again
            // after the attempt.
            if (!this.TcpClient.IsConnected())
            {
                this.Connect();
                
                if (!this.TcpClient.IsConnected())
                {
                    // When a hostname is in use and the connection fails, the name is resolved
                    // again and the first address is kept for later connects. This call still
                    // returns failure.
                    mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                    // 繋がらなかった
                    if (this.mIsDnsHostname)
                    {
                        // ここでIPアドレスを再取得する
                        List<IPAddress> testlist;
                        if (CommonUtil.GetIpAddressByHostName(this.mDnsHostname, out testlist))
                        {
                            this.mIpAddress = testlist[0];
                        }
                    }
                    return;
                }
            }

            string responsestr;
            byte respbits;
            // The command goes out with a CRLF ending, the reply is read up to CRLF in UTF-8, and
            // EndStatus is written directly through the out argument.
            if (!this.TcpClient.SendReceive(string.Format("{0}\r\n", command), out responsestr, out this.mEndStatus, "\r\n", 1, Encoding.UTF8, this.ReceiveTimeout, true))
            {
                // TCPの強制終了処理を実施する
                this.Close();
                if (this.mIsDnsHostname)
                {
                    // ここでIPアドレスを再取得する
                    List<IPAddress> testlist;
                    if (CommonUtil.GetIpAddressByHostName(this.mDnsHostname, out testlist))
                    {
                        this.mIpAddress = testlist[0];
                    }
                }
                return;
            }

            // The reply must parse as a byte from 0 to 255. For example, "5" gives Start and
            // Trigger, while "300", "abc" or an empty reply give InvalidDataEnd with the status
            // left at 0.
            if (string.IsNullOrEmpty(responsestr) || !byte.TryParse(responsestr, out respbits))
            {
                // おかしいのはさすがにエラーにしておく
                mEndStatus =HTcpClient.EndStatus.InvalidDataEnd;
                return;
            }

            // The parsed byte is cast to the flags type bit for bit, so bits with no named member
            // are kept in the value as well.
            response = (StatusBits)respbits;
            return;
        }


        /// <summary>
        /// ファイル名の設定。
        /// </summary>
        private int SetFileName()
        {
            // 例　1)	:CONFIGURE:ATFILE _ファイル名_
            // シリアル番号をディレクトリ名として、ファイル名において日時付きを保存する
            Command(COMMAND_MAP_MR6000["configure_atfile_auto"]);
            // A failed send returns failure before any read-back.
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }
            return SetFileNameStatus();
        }
        /// <summary>
        /// 設定
        /// ファイル名
        /// </summary>
        private int SetFileNameStatus()
        {
            string responseData = "";
            // 例　2)	:CONFIGURE:ATFILE? "BRILAVEL/_XXXXXXXX.XXX_/AUTO%N.MEM"
            // ?  自動保存ファイル名の問い合わせを行い、設定値が一致するかチェック
            responseData = Query(COMMAND_MAP_MR6000["query_configure_atfile"]);
            //2020/06/02 Mrアプリ用に追加 エラー<3-7252,7253>
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return RESPONSE_FAILURE;
            }


            // The match is case-sensitive and needs the double quotes around AUTO. For example, a
            // reply containing "AUTO" with its quotes succeeds, while AUTO without quotes gives
            // cancelled.
            if (responseData.IndexOf("\"AUTO\"") < 0)
            {
                return RESPONSE_CANCELLED;
            }
            return RESPONSE_SUCCESS;
        }
        /// <summary>
        /// ファイル名チェック。
        /// </summary>
        private int CheckSetFileName()
        {
            return SetFileNameStatus();
        }
        /// <summary>
        /// ファイル名設定が必要か判定する。
        /// </summary>
        private bool NeedSetFileName()
        {
            // Uses the same quoted, case-sensitive match as SetFileNameStatus, but never reads
            // EndStatus, so any reply without the quoted word triggers the setting.
            if (Query(COMMAND_MAP_MR6000["query_configure_atfile"]).IndexOf("\"AUTO\"") >=0)
            {
                return false;
            }
            return true;
        }

        #region StatusBits
        /// <summary>
        /// One bit per device state in the status byte. Status fills it from the parsed reply, and
        /// SetClockInternal treats Start, Trigger and PreTrigger as an active measurement.
        /// </summary>
        [Flags]
        public enum StatusBits : byte
        {
            /// <summary>
            /// Bit 0x01 is also the bit that GetStatusIsRun tests with its odd-number check.
            /// </summary>
            Start = 0x01,
            Storage = 0x02,
            Trigger=0x04,
            PreTrigger = 0x08,
            Unused = 0x10,
            Saving = 0x20,
            Undefined1 = 0x40,
            Undefined2 = 0x80,
        }
        #endregion
    }
}
