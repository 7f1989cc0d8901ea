/*
 * Drives a measuring instrument over a line-based text protocol to set up, start, watch and stop
 * file transfer over GENNECT, control measurement and set the instrument clock. Every exchange
 * goes through Command or Query. These connect on demand, append CR LF and store the outcome in
 * mEndStatus, so callers check EndStatus right after each call. File transfer setup runs in a
 * fixed order: wait until the transfer query reports OFF, clear analysis, check the card, set the
 * clock and GENNECT settings, then set delete mode, passive mode, measure mode and repeat count,
 * each only when a query shows it differs. Each setting is verified by reading it back. Results
 * are integer codes: 1 for success and negative values for failures.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Text;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// PQ3198クラス
    /// </summary>
    public class PQ3198 : CommonProduct
    {
        /// <summary>コマンドキー</summary>
        ///		<remark>
        ///			製品ごとにコマンドが異なるので
        ///			コマンドは製品ごとに保持する
        ///		</remark>
        protected Dictionary<string, string> COMMAND_MAP_PQ3198;

        #region メソッド PQ3198(string,string,string,string,ConnectionBase,Dictionary)

        /// <summary>
        ///		<para>PQ3198 コンストラクタ</para>
        /// </summary>
        /// <param name="company">会社</param>
        /// <param name="model">型式</param>
        /// <param name="serial">シリアル</param>
        /// <param name="version">バージョン</param>
        /// <param name="connection">接続方法</param>
        /// <param name="commonConfiguration">コンフィグレーション</param>
        public PQ3198(String company, String model, String serial,
            String version, ConnectionBase connection, Dictionary<String, Object> commonConfiguration)
            : base(company, model, serial, version, connection, commonConfiguration)
        {
            // Keys map to command text. Tokens such as _USER_, _METHOD_, _HOUR_ and _MIN_ are
            // filled in with string.Replace just before sending. A key missing from this map
            // throws KeyNotFoundException at lookup. Several methods send literal strings instead,
            // such as ":HEADER?", ":CARD:SAVE:FOLD?" and ":GENNECT:START:FORCE ON", so editing an
            // entry here does not change them.
            COMMAND_MAP_PQ3198 = new Dictionary<string, string>()
                {
                    {   "idn","*IDN?"},
                    {   "start",":START"},
                    {   "stop",":STOP"},
                    {   "clock",":CLOCK"},
                    {   "header_off",":HEADER OFF"},
                    {   "header_on",":HEADER ON"},
                    {   "gennect_start_force",":GENNECT:START:FORCE"},
                    {   "gennect_on",":GENNECT ON"},
                    {   "gennect_off",":GENNECT OFF"},
                    {   "gennect_name",":GENNECT:NAME _NAME_"},
                    //Delete Mode setting
                    {   "gennect_delete_mode_on",":GENNECT:DELETE:MODE ON"},
                    {   "gennect_delete_mode_off",":GENNECT:DELETE:MODE OFF"},
                    {   "gennect_user",":GENNECT:USER _USER_"},
                    {   "gennect_password",":GENNECT:PASSWORD _PASSWORD_"},
                    {   "gennect_address",":GENNECT:ADDRESS _ADDRESS_"},
                    {   "gennect_pasv_on",":GENNECT:PASV ON"},
                    //Delete foldername
                    {   "gennect_delete_foldername",":GENNECT:DELETE:FOLDERNAME _FOLDER_,_PATH_"},
                    {   "query_state",":STATE?"},
                    {   "start_method",":START:METHOD _METHOD_"},
                    //RepeatMethod Setting
                    {   "repeat_method",":REPEAT:METHOD _METHOD_"},
                    {   "repeat_starttime",":REPEAT:STARTTIME _HOUR_,_MIN_"},
                    {   "repeat_stoptime",":REPEAT:STOPTIME _HOUR_,_MIN_"},
                    //RepeatCount Setting
                    {   "repeat_count",":REPEAT:COUNT _COUNT_"},
                    {   "datareset",":DATARESET"},
                    {   "query_gennect",":GENNECT?"},
                    {   "query_start_method",":START:METHOD?"},
                    {   "query_repeat_method",":REPEAT:METHOD?"},
                    {   "query_repeat_starttime",":REPEAT:STARTTIME?"},
                    {   "query_repeat_stoptime",":REPEAT:STOPTIME?"},
                    {   "query_repeat_count",":REPEAT:COUNT?"},
                    {   "query_gennect_name",":GENNECT:NAME?"},
                    //Delete Mode Query
                    {   "query_gennect_delete_mode",":GENNECT:DELETE:MODE?"},
                    {   "query_gennect_user",":GENNECT:USER?"},
                    {   "query_gennect_password",":GENNECT:PASSWORD?"},
                    {   "query_gennect_address",":GENNECT:ADDRESS?"},
                    {   "query_gennect_pasv",":GENNECT:PASV?"},
                    {   "query_gennect_transfer",":GENNECT:TRANSFER?"},
                    //Sd Card Exist Query
                    {   "query_card_exist",":CARD:EXIST?"},
                    //Sd FolderName Query
                    {   "query_card_foldername","CARD:FOLDERNAME? _FOLDERNAME_"},
                    //Sd FileName Query
                    {   "query_card_filename",":CARD:FILENAME? _FILENAME_"},
                    {   "",""},

                };
        }
        #endregion

        #region メソッド StartFileTransport(string,string,string,bool)

        /// <summary>
        /// ファイル転送を開始する
        /// </summary>
        /// <param name="destinationIpAddress">転送先IPアドレス</param>
        /// <param name="user">ユーザ名</param>
        /// <param name="password">パスワード</param>
        /// <param name="needWait">ファイル転送待機有のフラグ</param>
        /// <returns>処理結果を返します
        ///		<para> 1：処理成功</para>
        ///		<para>-1：処理失敗</para>
        ///		<para>-2：設定の確認に失敗</para>
        ///		<para>-3：SDカードが無い</para>
        ///		<para>-4：転送完了待ちのタイムアウト</para>
        ///		</returns>
        ///		<remark>
        ///			製品ごとの転送処理の差異をクラスのメソッドで
        ///			吸収できるようにし、それを呼び出すように変更
        ///		</remark>
        public override int StartFileTransport(
            string destinationIpAddress,
            string user,
            string password,
            bool needWait)
        {
            //2017.04.12 ファイル転送待機有のフラグ=true　待機処理を追加
            if (needWait)
            {
                // Fixed 13-second pause before the first transfer poll, taken only when the caller
                // asks for it.
                System.Threading.Thread.Sleep(13000);
            }

            //転送が終わるまで待機
            int count = 0;
            // The poll loop runs at most 300 rounds, one second apart, so it waits about 300
            // seconds plus query time. It exits early on any reply containing OFF, ignoring case.
            // A failed query returns -1 at once.
            String result = "";

            // The break comes before count++, so a loop that ends on OFF leaves count at 299 or
            // less. Only a loop that exhausts all rounds reaches 300 and triggers the -4 return.
            // For example, OFF on the fifth poll leaves count at 4.
            do
            {
                // Query returns an empty string when the connection fails. The EndStatus check
                // below must therefore run before the reply is inspected, or an empty reply would
                // simply keep the loop going.
                result = this.Query(COMMAND_MAP_PQ3198["query_gennect_transfer"]);

                //コマンドが正常終了しない場合は「-1」
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;

                //gennect中は"ON":完了は"OFF"が返ってくるのでループ終了
                if (result.IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0) break;

                System.Threading.Thread.Sleep(1000); //1秒待機
                count++;
                //300秒で待機を終了する
            } while (count != 300);

            //300秒たったら失敗とする
            if (count == 300) return -4;

            //解析中はコマンドできないので解析を終了する
            if (this.StopAnalyze() == false)
            {
                // Analysis could not be cleared within StopAnalyze's 60 rounds, or a state query
                // failed.
                return -1;
            }

            int ret = 0;

            // CheckSdExist yields 1 when a card is present, -1 on a failed query and -3 when there
            // is no card. Any value other than 1 is passed straight back to the caller.
            ret = this.CheckSdExist();

            if (ret != 1)
            {
                return ret;
            }

            // From here on, the result is whatever the setup chain returns: 1, or the first non-1
            // code from clock, GENNECT, delete mode, passive mode, measure mode or repeat count.
            return this.PrepareStartFileTransport(destinationIpAddress, user, password);
        }
        #endregion

        #region メソッド StopFileTransport(bool)

        /// <summary>
        /// ファイル転送を終了する
        /// </summary>
        /// <param name="needWait">待機フラグ</param>
        /// <returns>処理結果を返します
        ///		<para> 1：処理成功</para>
        ///		<para>-1：処理失敗</para>
        ///		<para>-2：gennectがOFFにならなかった場合</para>
        ///		<para>-4：転送完了待ちのタイムアウト</para>
        ///		</returns>
        public override int StopFileTransport(bool needWait)
        {
            //2017.04.12 ファイル転送を終了する
            if (needWait)
            {
                // Same optional 13-second pause as in StartFileTransport before polling.
                System.Threading.Thread.Sleep(13000);
            }
            //転送が終わるまで待機
            int count = 0;
            String result = "";
            // Same bounded wait as in StartFileTransport: up to 300 one-second polls, ending early
            // once the transfer reply contains OFF.
            do
            {
                result = this.Query(COMMAND_MAP_PQ3198["query_gennect_transfer"]);

                //コマンドが正常終了しない場合は「-1」
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;

                //gennect中は"ON":完了は"OFF"が返ってくるのでループ終了
                if (result.IndexOf("OFF", StringComparison.OrdinalIgnoreCase) >= 0) break;

                System.Threading.Thread.Sleep(1000); //1秒待機
                count++;

                //300秒で待機を終了する
            } while (count != 300);
            //300秒たったら失敗とする
            if (count == 300) return -4;

            //解析中はコマンドできないので解析を終了する
            if (this.StopAnalyze() == false)
            {
                // GENNECT is only switched off after analysis has been cleared, in the same order
                // as StartFileTransport.
                return -1;
            }

            //gennectをoffにする
            this.Command(COMMAND_MAP_PQ3198["gennect_off"]);

            // The send status of the preceding off command is not checked. EndStatus below
            // reflects this query only, and the reply must contain OFF, otherwise -2 is returned.
            result = this.Query(COMMAND_MAP_PQ3198["query_gennect"]);

            //StatusCheck処理
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;

            //OFFで返ってくるかをみる
            if (result.IndexOf("OFF", StringComparison.OrdinalIgnoreCase) < 0) return -2;

            // Reached only when the wait ended in time, analysis cleared, and the device confirmed
            // GENNECT is off.
            return 1;
        }
        #endregion

        #region メソッド CheckFileTransport(string,string,string)

        /// <summary>
        /// 転送設定の確認
        /// </summary>
        /// <param name="destinationIpAddress">転送先IPアドレス</param>
        /// <param name="user">ユーザ名</param>
        /// <param name="password">パスワード</param>
        /// <returns>処理結果を返します
        ///		<para> 1：転送設定正常</para>
        ///		<para>-1：処理失敗：ネットワークエラー等</para>
        ///		<para>-2：転送設定が異常の時</para>
        ///		</returns>
        public override int CheckFileTransport(
            string destinationIpAddress,
            string user,
            string password)
        {
            // Delegates to the combined check, which runs all five setting checks and merges their
            // codes.
            return this.CallCheckFileTransportSetting(destinationIpAddress, user, password);
        }

        #endregion

        #region メソッド CheckFileTranferPQ3198()

        /// <summary>
        /// Returns 1 when GENNECT is not OFF, 0 when it is exactly OFF, -1 on a failed exchange and
        /// -2 on any exception. The header state is read first and restored on every exit from the
        /// inner block.
        /// </summary>
        public int CheckFileTranferPQ3198()
        {
            // The outer catch turns any exception into -2. That includes one thrown from the
            // header-restore command in the inner finally.
            try
            {
                // HEADER情報は不要なので
                // 返す値に影響があるHEADERが
                // ONになっている場合は、OFFにする
                String queryResult = this.Query(":HEADER?").Replace(":HEADER ", string.Empty).ToUpper();

                //EndStatusのチェックを追加
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;

                // The reply has ":HEADER " removed and is upper-cased. Both ":HEADER ON" and "ON"
                // therefore become "ON" and trigger the temporary header switch-off.
                if (queryResult == "ON")
                {
                    this.Command(":HEADER OFF");

                    //EndStatusのチェックを追加
                    if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;
                }

                // The inner try ties the header restore to every path after the header may have
                // been switched off, including the early -1 return.
                try
                {
                    // gennect状態を問い合わせる
                    String gennectResult = this.Query(":GENNECT?").ToUpper();
                    //EndStatusのチェックを追加
                    if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;

                    // This is an exact comparison, unlike the substring checks elsewhere. It works
                    // because the header is off and Query trims the reply. Any other reply,
                    // including ON, yields 1.
                    if (gennectResult == "OFF")
                    {
                        return 0; // ファイル転送ではないので0
                    }

                    // The return value is fixed here, before the finally runs. The restore
                    // command's status cannot change what is returned, only EndStatus.
                    return 1;

                }
                finally
                {
                    // The header is restored only when it was ON at the start, leaving the device
                    // as it was found.
                    if (queryResult == "ON")
                    {
                        // HEADERオンにする
                        this.Command(":HEADER ON");
                    }
                }
            }
            catch (Exception)
            {
                // Any exception inside, from either exchange or the restore, is reported as -2
                // rather than thrown.
                return -2;
            }
        }

        #endregion メソッド CheckFileTranferPQ3198()

        #region メソッド Start()

        /// <summary>
        /// 未使用
        /// </summary>
        public override Boolean Start()
        {
            // Analysis is cleared first, as in StartMeasure. False is returned if it cannot be
            // cleared or a state query fails.
            if (StopAnalyze() == false)
            {
                return false;
            }
            // Sends the literal text "Start", not the map's ":START" entry.
            this.Command("Start");
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }
            return true;
        }
        #endregion

        #region メソッド StartMeasure()

        /// <summary>
        /// 測定を開始する
        /// </summary>
        /// <returns>
        ///     <para>実行結果が True:成功、False：失敗</para>
        /// </returns>
        public override Boolean StartMeasure()
        {

            // StopAnalyze must succeed before the start command is sent. It returns false on a
            // failed state query or after 60 rounds still in ANALYZE.
            if (StopAnalyze() == false)
            {
                return false;
            }
            // Only the send status is checked. No read-back confirms that measurement actually
            // began.
            this.Command(COMMAND_MAP_PQ3198["start"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            return true;
        }
        #endregion

        #region メソッド StopMeasure()

        /// <summary>
        /// 測定を終了する
        /// </summary>
        /// <returns>
        ///     <para>実行結果が True:成功、False：失敗</para>
        /// </returns>
        public override Boolean StopMeasure()
        {
            // Unlike StartMeasure, no analysis check runs before stopping.
            this.Command(COMMAND_MAP_PQ3198["stop"]);

            // Success only means the stop command was sent without a communication error.
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            return true;
        }
        #endregion

        #region メソッド GetFormattedValue(string)

        /// <summary>
        /// 値をフォーマットする
        /// </summary>
        /// <param name="strValue">値</param>
        /// <returns>フォーマットした値を返します</returns>
        /// <remark>
        ///     <para>そのまま値を返します。</para>
        /// </remark>
        public override string GetFormattedValue(String strValue)
        {
            //ここではそのまま値を返します。
            return strValue;
        }
        #endregion

        #region メソッド GetStatusIsRun()

        /// <summary>
        ///     <para>装置の現在のステータスを取得する</para>
        ///     <para>コマンド ":STATE?"で状態を確認する。</para>
        /// </summary>
        /// <returns>
        ///     <para>非測定中:0, 測定中:1, 取得失敗:-1</para>
        ///     <para>測定中：      戻り値は WAIT 、 RUN </para>
        /// </returns>
        public override int GetStatusIsRun()
        {
            int ret;
            // GetMeasureState returns the trimmed ":STATE?" reply, or an empty string when the
            // exchange fails.
            String state = this.GetMeasureState();

            //EndStatusのチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd) return -1;

            //文字列が含まれていれば測定中
            if (state.IndexOf("WAIT", StringComparison.OrdinalIgnoreCase) >= 0 ||
                state.IndexOf("RUN", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                // Substring match, ignoring case. A reply of "WAIT" or "RUN" gives 1.
                ret = 1;
            }
            else
            {
                // Any other successful reply, for example "ANALYZE" or an empty string, counts as
                // not measuring.
                ret = 0;
            }

            return ret;
        }
        #endregion

        #region メソッド GetIdn()

        /// <summary>
        /// 製品のデータを読み出します
        /// </summary>
        /// <returns>製品のデータを返却します</returns>
        public override String GetIdn()
        {
            // On a failed exchange the reply is discarded and an empty string is returned instead.
            String ret = this.Query(COMMAND_MAP_PQ3198["idn"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return "";
            }
            return ret;
        }

        #endregion

        #region メソッド IsFtpServerSupported()

        /// <summary>
        /// 内蔵のFTPServerがサポートされているかを判断する
        /// </summary>
        /// <returns>サポートされている場合はtrueを返します。</returns>
        public override Boolean IsFtpServerSupported()
        {
            // Constant for this model, regardless of connection state.
            return true;
        }
        #endregion

        #region メソッド IsMeasurementDataFolder()

        /// <summary>
        /// 測定データフォルダが存在するかを判断する
        /// </summary>
        /// <returns>存在する場合はtrueを返します。</returns>
        public override Boolean IsMeasurementDataFolder()
        {
            // Constant true for this model.
            return true;
        }
        #endregion

        #region メソッド GetFtpServerDefaultUser()

        /// <summary>
        ///     <para>Model別FTPServerのDefault(標準値)userを返す</para>
        /// </summary>
        /// <returns>String型にて戻り値格納</returns>
        public override String GetFtpServerDefaultUser()
        {
            // Empty string for both default user and password on this model.
            return string.Empty;
        }
        #endregion

        #region メソッド GetFtpServerDefaultPassword()

        /// <summary>
        ///     <para>Model別FTPServerのDefault(標準値)パスワードを返す</para>
        /// </summary>
        /// <returns>String型にて戻り値格納</returns>
        public override String GetFtpServerDefaultPassword()
        {
            return string.Empty;
        }
        #endregion

        #region メソッド GetFtpServerBaseFileExtensions

        /// <summary>
        ///     <para>FTPサーバーからアクセスできる拡張子を返す</para>
        /// </summary>
        /// <returns>拡張子リスト</returns>
        public override Dictionary<string, int> GetFtpServerBaseFileExtensions()
        {
            // A new dictionary is built on each call, holding one extension, ".BMP", mapped to 0.
            return new Dictionary<string, int>()
            {
                {".BMP", 0 }
            };
        }
        #endregion

        #region メソッド GetFtpDownlaodType()

        /// <summary>
        /// Gennectファイルダウンロード方法を返す。
        /// </summary>
        /// <returns>
        /// Zip圧縮ファイルダウンロードタイプ
        /// </returns>
        public override FtpDownloadType GetFtpDownlaodType()
        {
            // Fixed download type for this model.
            return FtpDownloadType.GENNECT_ZIP;
        }
        #endregion

        #region メソッド GetAdditionalArchiveDir()

        /// <summary>
        /// A constant empty string for this model.
        /// </summary>
        public override string GetAdditionalArchiveDir()
        {
            // 追加のアーカイブフォルダが存在しない為、空文字を返却
            return string.Empty;
        }

        #endregion
        #region メソッド GetListViewSearchWord()

        /// <summary>
        /// Files are recognised by the ".ITV" extension on this model.
        /// </summary>
        public override String GetListViewSearchWord()
        {
            // PQ3198は"ITV"ファイルで識別させる
            return ".ITV";
        }

        #endregion

        #region メソッド GetModelRootDir(string model)

        /// <summary>
        ///     <para>機種毎に異なる記録メディアのRoot名を、</para>
        ///     <para>リストにして返す</para>
        /// </summary>
        /// <param name="model">Modelナンバー</param>
        /// <returns>Root名のリスト</returns>
        public override Dictionary<string, int> GetModelRootDir(String model)
        {
            // The model argument is ignored. Every call returns one entry, "PQ3198", mapped to 0.
            return new Dictionary<string, int>()
										{												
                      {
                        "PQ3198", 0
                      }

										};
        }

        #endregion


        #region メソッド GetListOfNotSaveToGennectOne(string)

        /// <summary>
        /// The switch has only a default branch, so every model gets a new empty list.
        /// </summary>
        public override List<string> GetListOfNotSaveToGennectOne(String model)
        {
            switch (model)
            {
                default:
                    return new List<string>() { };
            }
        }
        #endregion

        #region メソッド FTPSavePrepare()

        /// <summary>
        ///     <para>製品から読み出した保存先フォルダ名を返す</para>
        /// </summary>
        /// <returns>read value</returns>
        public override string FTPSavePrepare()
        {
            // Connects, asks up to 10 times, 500 ms apart (about 5 seconds), for the save folder
            // name, and returns the first non-empty reply. Returns an empty result on a failed
            // exchange or when all 10 replies are empty.
            String res = string.Empty;

            // The connection opened here is closed in the finally on every path, including the
            // early returns. Later Command or Query calls reconnect when needed.
            this.Connect();

            try
            {
                //FOLDERNAME未取得時は複数回取得する
                for (int i = 0; i < 10; i++)
                {
                    // An empty reply with a successful status means the name is not available yet,
                    // so the loop waits and asks again.
                    res = this.Query(":CARD:SAVE:FOLD?");

                    if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && string.IsNullOrEmpty(res) == false)
                    {
                        return res;
                    }
                    else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    {
                        // A communication failure ends the retries at once with an empty result,
                        // instead of using the remaining attempts.
                        res = string.Empty;
                        return res;
                    }

                    // Sleeps only after an empty but successful reply. After the 10th attempt, the
                    // loop falls through and returns the last, empty, reply.
                    System.Threading.Thread.Sleep(500);
                }
            }
            finally
            {
                // Runs after the returns inside the loop as well, so the instrument connection
                // never stays open after this method.
                this.Close();
            }
            return res;
        }
        #endregion

        #region メソッド Command(string)

        /// <summary>
        /// TCP command 送信
        /// </summary>
        /// <param name="commandText">送信コマンド</param>
        protected void Command(String commandText)
        {
            // Tries to connect once if not connected. If that fails, it records BadConnectionEnd
            // and returns without sending, so the caller sees the failure through EndStatus.
            if (!this.TcpClient.IsConnected())
            {
                this.Connect();

                if (!this.TcpClient.IsConnected())
                {
                    // Before returning, mIpAddress is refreshed from the first address resolved
                    // for the hostname, but only when the target was given as a DNS name.
                    this.mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;

                    #region IpAddress取得
                    // The out variable is filled by the lookup helper, and only its first entry is
                    // used.
                    List<IPAddress> addresses;
                    if (this.mIsDnsHostname &&
                        CommonUtil.GetIpAddressByHostName(this.mDnsHostname, out addresses))
                    {
                        mIpAddress = addresses[0];
                    }
                    #endregion
                    // Nothing is sent on this path. The command is dropped, not queued.
                    return;
                }
            }

            // CR LF is appended as the line terminator. The send status is written straight into
            // mEndStatus through the out parameter, so EndStatus always reflects the last
            // exchange.
            this.TcpClient.Send(commandText + "\r\n", out this.mEndStatus, null, this.ConnectTimeout);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                // On a failed send the connection is closed, and the address is refreshed from DNS
                // as in the connect-failure path.
                this.Close();

                #region IpAddress取得
                // Same hostname refresh as above, again taking the first resolved address.
                List<IPAddress> addresses;
                if (this.mIsDnsHostname &&
                    CommonUtil.GetIpAddressByHostName(this.mDnsHostname, out addresses))
                {
                    mIpAddress = addresses[0];
                }
                #endregion
            }
        }
        #endregion

        #region メソッド Query(string)

        /// <summary>
        /// TCP Query 送信
        /// </summary>
        /// <param name="queryText">送信クエリ</param>
        /// <returns>読み出しデータ</returns>
        protected String Query(String queryText)
        {
            // Returns an empty string when no connection can be made. Callers that skip the
            // EndStatus check treat that the same as an empty reply.
            String ret = "";
            if (!this.TcpClient.IsConnected())
            {
                this.Connect();

                if (!this.TcpClient.IsConnected())
                {
                    // Same failure handling as Command: status set, address refreshed from DNS
                    // when a hostname is used, no query sent.
                    this.mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;

                    #region IpAddress取得
                    List<IPAddress> addresses;
                    if (this.mIsDnsHostname &&
                        CommonUtil.GetIpAddressByHostName(this.mDnsHostname, out addresses))
                    {
                        mIpAddress = addresses[0];
                    }
                    #endregion
                    // Still the empty string set at the start.
                    return ret;
                }
            }

            // The reply is read up to CR LF as ASCII within ReceiveTimeout. The outcome goes into
            // mEndStatus, as in Command.
            if (!this.TcpClient.SendReceive(queryText + "\r\n", out ret,
                out this.mEndStatus, "\r\n", 1, Encoding.ASCII, this.ReceiveTimeout, true))
            {
                // On failure the connection is closed and ret is returned as SendReceive left it,
                // without the trim below.
                this.Close();

                #region IpAddress取得
                List<IPAddress> addresses;
                if (this.mIsDnsHostname &&
                    CommonUtil.GetIpAddressByHostName(this.mDnsHostname, out addresses))
                {
                    mIpAddress = addresses[0];
                }
                #endregion
                // This reply skips the trim, so a failed exchange can return text that still has
                // surrounding whitespace.
                return ret;
            }

            // Trimming removes surrounding whitespace, including the line terminator. Exact
            // comparisons elsewhere, such as "RUN", "ON" and "OFF", depend on it.
            ret = ret.Trim();

            return ret;
        }
        #endregion

        #region メソッド PrepareGetUnit(String)

        /// <summary>
        /// 記録前,転送前等に単位を取得する準備を行う
        /// </summary>
        public override void PrepareGetUnit(string channelId)
        {
            // Any exception during preparation is swallowed. The method always returns normally,
            // and a failure leaves the channel list as it was.
            try
            {
                // Already prepared for this channel, so nothing more is done.
                if (this.IsPrepareGetUnit(channelId))
                    return;

                // The channel list is fetched only when it is missing or empty. An existing list
                // is reused, but IsPrepareQmeasTest runs in both cases.
                if (this.m_Measure_Channels == null || this.m_Measure_Channels.Count == 0)
                {
                    this.m_Measure_Channels = this.GetAllChannel();
                    IsPrepareQmeasTest();
                }
                else
                {
                    IsPrepareQmeasTest();
                }
            }
            catch (Exception)
            {
                return;
            }
            return;
        }

        #endregion

        #region 内部メソッド＞GetUnit(string)

        /// <summary>
        ///	チャネルの単位を取得して返します。
        ///	</summary>
        /// <param name="channel">チャネル名を指定します。</param>
        /// <returns>取得したデータを返します。失敗時は空文字を返します。</returns>
        protected override string GetUnit(String channel)
        {
            // Same result as the base lookup, except that an exception becomes an empty string.
            try
            {
                return base.GetUnit(channel);
            }
            catch (Exception)
            {
                return String.Empty;
            }
        }

        #endregion

        #region 常設メソッド PrepareStartFileTransport(string,string,string)

        /// <summary>
        /// ファイル転送できるようにする
        /// </summary>
        /// <param name="destinationIpAddress">転送先IPアドレス</param>
        /// <param name="user">ユーザ名</param>
        /// <param name="password">パスワード</param>
        /// <returns>処理結果を返します
        ///		<para> 1：処理成功</para>
        ///		<para>-1：処理失敗</para>
        ///		<para>-2：設定の確認に失敗</para>
        ///		</returns>
        protected int PrepareStartFileTransport(
            string destinationIpAddress,
            string user,
            string password)
        {
            // The shared setup runs first: clock, GENNECT settings, delete mode, passive mode and
            // the force-start command. Its first non-1 code stops the chain here.
            int ret = this.PowerMeterBase_PrepareStartFileTransport(
                destinationIpAddress, user, password);

            if (ret != 1)
                return ret;

            // Measure mode is written only when one of its four read-backs differs. A failed query
            // reads as empty and also counts as differing.
            if (this.NeedSetMeasureMode())
            {
                ret = this.SetMeasureMode();
                if (ret != 1)
                    return ret;
            }

            // Repeat count is handled the same way: written only when the read-back lacks "-1".
            if (this.NeedSetRepeatCount())
            {
                ret = this.SetRepeatCount();
                if (ret != 1)
                    return ret;
            }

            // All steps either matched already or were set and verified.
            return 1;
        }
        #endregion

        #region 非公開メソッド PowerMeterBase_PrepareStartFileTransport(string,string,string)

        /// <summary>
        ///	ファイル転送できるようにする
        ///	</summary>
        /// <param name="destinationIpAddress">転送先IPアドレスを入力してください。</param>
        /// <param name="user">ユーザ名を入力してください。</param>
        /// <param name="password">パスワードを入力してください。</param>
        /// <returns>
        ///     <para>正常終了　→　1</para>
        ///     <para>処理失敗　→　-1</para>
        ///     <para>設定の確認に失敗　→　-2</para>
        /// </returns>
        protected virtual int PowerMeterBase_PrepareStartFileTransport(
            String destinationIpAddress,
            String user,
            String password)
        {
            // 本体日時が不正だと、gennect on でエラーが出る場合があるので
            // 念のため本体日時を修正する
            if (!this.Fix_clock())
                return -1;

            // GENNECT settings are written on every call, with no prior check. The delete and
            // passive modes below are written only when their query shows they are not ON.
            int ret = this.SetGennectMode(destinationIpAddress, user, password);

            if (ret != 1)
                return ret;

            //DeleteMode変更
            if (this.NeedSetDeleteMode())
            {
                // SetDeleteMode returns 1, -1 on a failed read-back or -2 when the read-back lacks
                // ON.
                ret = this.SetDeleteMode();
                if (ret != 1)
                    return ret;
            }

            //Passive Setting
            if (this.NeedSetPasvMode())
            {
                // Same pattern as delete mode, for the passive setting.
                ret = this.SetPasvMode();
                if (ret != 1)
                    return ret;
            }

            // A literal string is sent here. The map's gennect_start_force entry, which has no ON,
            // is not used, so editing that entry has no effect on this call.
            this.Command(":GENNECT:START:FORCE ON");

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            // Only the send status of the force-start command is checked. There is no read-back.
            return 1;
        }
        #endregion

        #region メソッド CallCheckFileTransportSetting(string,string,string)

        /// <summary>
        /// ファイル転送設定の確認処理
        /// </summary>
        /// <param name="destinationIpAddress">転送先IpAddress</param>
        /// <param name="user">ユーザ名</param>
        /// <param name="password">パスワード</param>
        /// <returns>
        ///		<para> 1：正常値</para>
        ///		<para>-1：処理失敗 ネットワークエラー等</para>
        ///		<para>-2：転送設定が異常であります</para>
        ///		</returns>
        protected int CallCheckFileTransportSetting(string destinationIpAddress, string user, string password)
        {
            // All five checks run even if an earlier one fails, so every setting is queried on
            // each call.
            int ret1 = this.CheckSetGennectMode(destinationIpAddress, user, password);
            int ret2 = this.CheckSetDeleteMode();
            int ret3 = this.CheckSetPasvMode();
            int ret4 = this.CheckSetMeasureMode();
            int ret5 = this.CheckSetRepeatCount();

            // 1 only when every check returned 1.
            if (ret1 == 1 && ret2 == 1 && ret3 == 1
                && ret4 == 1 && ret5 == 1)
                return 1;

            // A communication failure outranks a mismatch. For example, ret1 = -2 and ret3 = -1
            // give -1.
            if (ret1 == -1 || ret2 == -1 || ret3 == -1 || ret4 == -1 || ret5 == -1)
                return -1;// ネットワークエラー等

            // Every remaining case has at least one -2 and no -1.
            return -2;
        }
        #endregion

        #region 常設メソッド CanHokSetClock(out int)

        /// <summary>
        /// Clears mEndStatus before the base check, so an older failed exchange cannot influence
        /// it.
        /// </summary>
        protected override Boolean CanHokSetClock(out System.Int32 stat)
        {
            // stat starts at 0 in case the base check returns early.
            stat = 0;

            this.mEndStatus = HTcpClient.EndStatus.SuccessEnd;

            if (!base.CanHokSetClock(out stat))
            {
                return false;
            }

            // Any stat below 1 from the base check is reported as false.
            if (stat < 1)
            {
                return false;
            }

            // A successful stat is clamped to 1. For example, a base value of 3 comes back as 1
            // with true.
            stat = 1;

            return true;
        }
        #endregion

        #region 常設実装メソッド SetClockInternal(System.DateTime)
        /// <summary>
        ///	productに対して、現在の日付/時間を設定する。
        ///	</summary>
        /// <returns>
        ///		<para>実行結果を返す</para>
        ///     <para> 1：成功</para>
        ///     <para> 0：時刻の設定に失敗</para>
        ///     <para>-2：通信エラー等</para>
        ///		</returns>
        /// <param name="time">設定する時刻</param>
        protected override int SetClockInternal(DateTime time = default(System.DateTime))
        {
            // Result codes: 1 when the clock was accepted (Exe flag clear), 0 when the Exe flag
            // was set or the device stayed running, and -2 on a communication failure. Up to five
            // attempts are made when measurement had to be stopped first.
            int ret = 0;
            int retryCnt = 5;
            string receive;

            // These strings are fixed. The string.Format calls add nothing to them.
            string setClockState = string.Format(":STATE?");
            string setClockStart = string.Format(":START");
            string setClockStop = string.Format(":STOP");

            receive = this.Query(setClockState);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -2;

            // Exact match on the trimmed reply. Only "RUN" or "WAIT" takes the stop, set and
            // restart path; any other state sets the clock directly.
            if (receive == "RUN" || receive == "WAIT")
            {
                // Measurement is stopped before setting the clock. The code waits through QueryOpc
                // with 60000 as its argument, then a further fixed 3 seconds before re-reading the
                // state.
                this.Command(setClockStop);

                this.QueryOpc(60000);
                //EndStatus のチェックを追加
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    return -2;

                // Extra settling time after the stop before the first state check in the retry
                // loop.
                System.Threading.Thread.Sleep(3000);

                // Each attempt re-checks the state, clears any analysis, clears status, sets the
                // clock and reads the error status. A failed step sets ret and moves to the next
                // attempt through continue.
                for (int i = 0; i < retryCnt; i++)
                {
                    try
                    {
                        receive = this.Query(setClockState);

                        //EndStatus のチェックを追加
                        if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            // A failed exchange inside an attempt is recorded as -2. If no later
                            // attempt succeeds, -2 is the final result.
                            ret = -2;
                            continue;
                        }

                        if (receive != "RUN" && receive != "WAIT")
                        {
                            // Analysis is cleared with a data reset before the clock is set. The
                            // reset's send status is checked right after.
                            if (receive == "ANALYZE")
                            {
                                this.Command(":DATARESET");

                                //EndStatus のチェックを追加
                                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                                {
                                    ret = -2;
                                    continue;
                                }
                            }

                            // Status is cleared before setting the clock, so the Exe flag read
                            // afterwards reflects only the clock command.
                            this.Cls();
                            //EndStatus のチェックを追加
                            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                            {
                                ret = -2;
                                continue;
                            }

                            // WaitJustSec turns the requested time into the value sent. Its
                            // result's fields are written out unpadded, unlike Fix_clock, so month
                            // 3 goes out as 3, not 03.
                            DateTime setTime = this.WaitJustSec(time);

                            string clockResult = "";

                            clockResult = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}",
                                setTime.Year, setTime.Month, setTime.Day,
                                setTime.Hour, setTime.Minute, setTime.Second);


                            this.Command(clockResult);

                            //EndStatus のチェックを追加
                            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                            {
                                ret = -2;
                                continue;
                            }

                            // The error status register is read to judge whether the device
                            // accepted the clock command.
                            ProductBase.EsrBits esrBits;
                            this.Esr(out esrBits);

                            //EndStatus のチェックを追加
                            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                            {
                                ret = -2;
                                continue;
                            }

                            // A clear Exe flag counts as accepted and ends the retries with 1.
                            if (!esrBits.HasFlag(ProductBase.EsrBits.Exe))
                            {
                                ret = 1;
                                break;
                            }
                            else
                            {
                                // Exe set means the clock was rejected. The attempt is retried,
                                // and 0 is returned if all five fail this way.
                                ret = 0;
                                continue;
                            }
                        }
                        else
                        {
                            // Still RUN or WAIT after the stop, so this attempt cannot set the
                            // clock. It ends with 0 and the loop retries.
                            ret = 0;
                        }
                    }
                    finally
                    {
                        // Runs on continue and break too. It sleeps 200 ms only between failed
                        // attempts, not after the fifth, and not after a success.
                        if (i != retryCnt - 1 && ret < 1)
                            System.Threading.Thread.Sleep(200);
                    }
                }

                // On failure, measurement is left stopped. The start command below is sent only
                // after a successful clock set.
                if (ret != 1)
                    return ret;

                // Measurement is restarted with ":START", because it was running when this method
                // began.
                this.Command(setClockStart);

                //EndStatus のチェックを追加
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    return -2;
            }
            else
            {
                // The device was not running, so the clock is set directly, once, with no retries
                // and no status clear first.
                DateTime setTime = this.WaitJustSec(time);

                String clockResult = "";

                clockResult = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}",
                    setTime.Year, setTime.Month, setTime.Day,
                 setTime.Hour, setTime.Minute, setTime.Second);

                this.Command(clockResult);

                //EndStatus のチェックを追加
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    return -2;

                // Same acceptance test as the retry path: a clear Exe flag gives 1, a set flag
                // gives 0.
                ProductBase.EsrBits esrBits;
                this.Esr(out esrBits);

                //EndStatus のチェックを追加
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    return -2;

                if (!esrBits.HasFlag(ProductBase.EsrBits.Exe))
                    ret = 1;
                else
                    return 0;
            }


            // Reached with 1 on either success path.
            return ret;
        }
        #endregion

        #region 本実装メソッド SetMeasureMode

        /// <summary>
        ///	測定モードを設定する。
        ///	</summary>
        /// <returns>
        ///     <para>設定成功 →           1</para>
        ///     <para>セッティング失敗→   -1</para>
        ///     <para>チェック失敗→       -2</para>
        ///		</returns>
        /// <remarks>
        /// 開始方法：直接 繰り返し方法：１日 
        /// 繰り返し開始：00時00分 繰り返し終了：00時00分
        /// </remarks>
        private int SetMeasureMode()
        {
            // Sets the start method to JUST, the repeat method to 1DAY, and the repeat start and
            // stop to hour 0, minute 0. Each Command overwrites EndStatus, so the check below only
            // sees the last send. An earlier failed send shows up through the read-back.
            this.Command(COMMAND_MAP_PQ3198["start_method"].Replace("_METHOD_", "JUST"));
            this.Command(COMMAND_MAP_PQ3198["repeat_method"].Replace("_METHOD_", "1DAY"));
            this.Command(COMMAND_MAP_PQ3198["repeat_starttime"].Replace("_HOUR_", "0").Replace("_MIN_", "0"));
            this.Command(COMMAND_MAP_PQ3198["repeat_stoptime"].Replace("_HOUR_", "0").Replace("_MIN_", "0"));

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            // Verification reads every value back. Its -1 or -2 is the result of this method.
            return SetMeasureModeStatus();
        }
        #endregion
        #region 別機能メソッド SetMeasureModeStatus()

        /// <summary>
        ///	測定モードの設定を確認する
        ///	</summary>
        /// <returns>
        ///     <para>確認成功 →           1</para>
        ///     <para>取得失敗→           -1</para>
        ///     <para>チェック失敗→       -2</para>
        ///		</returns>
        /// <remarks>
        /// 開始方法：直接 繰り返し方法：１日 
        /// 繰り返し開始：00時00分 繰り返し終了：00時00分
        /// </remarks>
        private int SetMeasureModeStatus()
        {
            // Each reply only has to contain the expected text, ignoring case. Both start and stop
            // times are matched against "0,0". A failed query returns -1 before its reply is
            // compared.
            String ret = "";

            ret = this.Query(COMMAND_MAP_PQ3198["query_start_method"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            // The first mismatch stops the check with -2, and the remaining settings are not
            // queried.
            if (ret.IndexOf("JUST", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            ret = this.Query(COMMAND_MAP_PQ3198["query_repeat_method"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;
            if (ret.IndexOf("1DAY", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            // Matches a reply such as "0,0", where hour and minute are both zero.
            ret = this.Query(COMMAND_MAP_PQ3198["query_repeat_starttime"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;
            if (ret.IndexOf("0,0", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            ret = this.Query(COMMAND_MAP_PQ3198["query_repeat_stoptime"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;
            if (ret.IndexOf("0,0", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            return 1;
        }
        #endregion

        #region 別メソッド CheckSetMeasureMode()

        /// <summary>
        ///	測定モードの設定チェックメソッド
        ///	</summary>
        /// <returns>
        ///     <para>確認成功 →           1</para>
        ///     <para>取得失敗→           -1</para>
        ///     <para>チェック失敗→       -2</para>
        ///		</returns>
        /// <remarks>
        /// 開始方法：直接 繰り返し方法：１日 
        /// 繰り返し開始：00時00分 繰り返し終了：00時00分
        /// </remarks>
        private int CheckSetMeasureMode()
        {
            // Checking and post-set verification share one implementation, so they always apply
            // the same rules.
            return this.SetMeasureModeStatus();
        }
        #endregion

        #region 別メソッド Need_SetMeasureMode()

        private Boolean NeedSetMeasureMode()
        {
            // EndStatus is not checked. A failed query returns an empty string, which lacks
            // "JUST", so a communication failure reads as "needs setting" and leads to
            // SetMeasureMode.
            String ret = this.Query(COMMAND_MAP_PQ3198["query_start_method"]);

            if (ret.IndexOf("JUST", StringComparison.OrdinalIgnoreCase) < 0)
                return true;
            ret = this.Query(COMMAND_MAP_PQ3198["query_repeat_method"]);

            if (ret.IndexOf("1DAY", StringComparison.OrdinalIgnoreCase) < 0)
                return true;

            ret = this.Query(COMMAND_MAP_PQ3198["query_repeat_starttime"]);
            if (ret.IndexOf("0,0", StringComparison.OrdinalIgnoreCase) < 0)
                return true;

            ret = this.Query(COMMAND_MAP_PQ3198["query_repeat_stoptime"]);
            if (ret.IndexOf("0,0", StringComparison.OrdinalIgnoreCase) < 0)
                return true;

            // All four read-backs already match, so no write is needed.
            return false;
        }
        #endregion
        #region ＳＥＴ＆ＣＨＥＣＫ　"RepeatCount"
        #region 本実装メソッド SetRepeatCount()

        /// <summary>
        ///	Repeatカウントをセットする
        ///	</summary>
        /// <returns>
        ///     <para>設定成功 →           1</para>
        ///     <para>取得失敗→           -1</para>
        ///     <para>チェック失敗→       -2</para>
        ///		</returns>
        private int SetRepeatCount()
        {
            // Writes -1 as the repeat count. The send status is not checked here. A failed send
            // shows up as -1 or -2 from the read-back.
            this.Command(COMMAND_MAP_PQ3198["repeat_count"].Replace("_COUNT_", "-1"));

            return SetRepeatCountStatus();
        }
        #endregion

        #region 別機能メソッド SetRepeatCountStatus()

        /// <summary>
        ///	繰り返しカウントの設定を確認する
        ///	</summary>
        /// <returns>
        ///		<para> 1：確認成功</para>
        ///		<para>-1：取得失敗</para>
        ///		<para>-2：チェック失敗</para>
        ///		</returns>
        /// <remarks>繰り返しカウント：無限 </remarks>
        private int SetRepeatCountStatus()
        {
            String status;

            // Substring match on "-1", after the query status check.
            status = this.Query(COMMAND_MAP_PQ3198["query_repeat_count"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;
            if (status.IndexOf("-1", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            return 1;
        }
        #endregion

        #region 別メソッド CheckSetRepeatCount()

        /// <summary>
        /// 繰り返しカウント：checking
        /// </summary>
        /// <returns>確認結果</returns>
        private int CheckSetRepeatCount()
        {
            return this.SetRepeatCountStatus();
        }
        #endregion

        #region 検査メソッド Need_SetRepeatCount()

        private Boolean NeedSetRepeatCount()
        {
            String status;

            // No EndStatus check. An empty reply from a failed query lacks "-1", so it yields
            // true.
            status = this.Query(COMMAND_MAP_PQ3198["query_repeat_count"]);
            if (status.IndexOf("-1", StringComparison.OrdinalIgnoreCase) < 0)
                return true;

            return false;
        }
        #endregion
        #endregion

        #region ＳＥＴ＆ＣＨＥＣＫ　"GennectMode"

        #region 本メソッド SetGennectMode(string,string,string)

        /// <summary>
        /// Gennectモードを設定する
        /// </summary>
        /// <param name="destinationIpAddress">転送先IpAddress</param>
        /// <param name="user">ユーザ名</param>
        /// <param name="password">パスワード</param>
        /// <returns>
        ///     <para> 1：設定成功</para>
        ///     <para>-1：処理失敗</para>
        ///     <para>-2：チェック失敗</para>
        /// </returns>
        private int SetGennectMode(
            string destinationIpAddress,
            string user,
            string password)
        {
            // GENNECT is switched off and back on before the user, password, address and name are
            // written. Only the status of the last Command, the name, is checked below, and the
            // read-back catches the rest.
            this.Command(COMMAND_MAP_PQ3198["gennect_off"]);
            this.Command(COMMAND_MAP_PQ3198["gennect_on"]);

            this.Command(COMMAND_MAP_PQ3198["gennect_user"].Replace("_USER_", user));
            this.Command(COMMAND_MAP_PQ3198["gennect_password"].Replace("_PASSWORD_", password));
            // Dots in the address become commas, so "a.b.c.d" is sent as "a,b,c,d".
            this.Command(COMMAND_MAP_PQ3198["gennect_address"].Replace("_ADDRESS_", destinationIpAddress.Replace(".", ",")));
            // The name written is this product's Serial, which SetGennectModeStatus later looks
            // for in the reply.
            this.Command(COMMAND_MAP_PQ3198["gennect_name"].Replace("_NAME_", Serial));

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            return SetGennectModeStatus(destinationIpAddress, user, password);
        }
        #endregion

        #region 別機能メソッド SetGennectModeStatus(string,string,string)

        /// <summary>
        /// Gennectモードの設定を確認する
        /// </summary>
        /// <param name="destinationIpAddress">転送先IpAddress</param>
        /// <param name="user">ユーザ名</param>
        /// <param name="password">パスワード</param>
        /// <returns>
        ///     <para> 1：確認成功</para>
        ///     <para>-1：取得失敗</para>
        ///     <para>-2：チェック失敗</para>
        /// </returns>
        private int SetGennectModeStatus(
            string destinationIpAddress,
            string user,
            string password)
        {
            String result = "";

            // Checks, in order: GENNECT reply contains ON, exact user, exact password, numerically
            // equal address parts, and name containing Serial. The first failure returns -2, or -1
            // on a failed query.
            result = this.Query(COMMAND_MAP_PQ3198["query_gennect"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            if (result.IndexOf("ON", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_user"]);

            // A reply starting with ":" carries a header such as ":GENNECT:USER name". The text
            // after the last space is kept for comparison.
            if (result.StartsWith(":"))
            {
                String[] result_ = result.Split(' ');
                result = result_[result_.Length - 1];
            }

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            // Exact, case-sensitive comparison with the supplied user.
            if (!result.Equals(user))
                return -2;

            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_password"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            if (result.StartsWith(":"))
            {
                String[] result_ = result.Split(' ');
                result = result_[result_.Length - 1];
            }

            // Exact, case-sensitive comparison with the supplied password.
            if (!result.Equals(password))
                return -2;

            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_address"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            // The dotted input and the comma-separated reply must have the same number of parts
            // before comparing them one by one.
            string[] arr = destinationIpAddress.Split('.');
            string[] res = result.Split(',');

            if (arr.Length != res.Length)
                return -2;

            string recive = "";
            Int32 num;
            int addr1 = 0;
            int addr2 = 0;
            for (int i = 0; i < arr.Length; i++)
            {
                // A part may carry a header word before a space, as in ":GENNECT:ADDRESS 010".
                // With two pieces the second is used, otherwise the whole part.
                String[] b = res[i].Split(' ');
                recive = (b.Length == 2) ? b[1] : b[0];

                num = -1;
                // Both sides are parsed as integers, so "010" in the reply equals "10" in the
                // input. Any part that does not parse gives -2.
                if (int.TryParse(arr[i], out num))
                    addr1 = num;
                else
                    return -2;
                num = -1;
                if (int.TryParse(recive, out num))
                    addr2 = num;
                else
                    return -2;

                if (addr1 != addr2)
                    return -2;
            }

            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_name"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            // The name only has to contain Serial, ignoring case.
            if (result.IndexOf(Serial, StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            return 1;
        }
        #endregion

        #region メソッド CheckSetGennectMode(string,string,string)

        private int CheckSetGennectMode(
            string destinationIpAddress,
            string user,
            string password)
        {
            // Shares the read-back with SetGennectMode, so the check and post-set verification
            // match.
            return this.SetGennectModeStatus(destinationIpAddress, user, password);
        }
        #endregion
        #endregion

        #region ＳＥＴ＆ＣＨＥＣＫ　"DeleteMode"

        /// <summary>
        /// The send status is not checked here. SetDeleteModeStatus's read-back decides the result.
        /// </summary>
        private int SetDeleteMode()
        {
            // 記録停止と同時にFTPサーバのルートディレクトリにある記録時保存先フォルダを削除する設定。
            this.Command(COMMAND_MAP_PQ3198["gennect_delete_mode_on"]);

            return SetDeleteModeStatus();
        }

        private int SetDeleteModeStatus()
        {
            String result;

            // Substring check for ON, ignoring case, after the query status check.
            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_delete_mode"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            if (result.IndexOf("ON", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            return 1;
        }
        #endregion
        #region 別メソッド CheckSetDeleteMode()

        private int CheckSetDeleteMode()
        {
            // The same read-back is used for the standalone check.
            return this.SetDeleteModeStatus();
        }
        #endregion

        #region 検査メソッド Need_SetDeleteMode()

        private Boolean NeedSetDeleteMode()
        {
            String result;

            // No status check. An empty reply from a failed query lacks ON, so it yields true.
            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_delete_mode"]);
            if (result.IndexOf("ON", StringComparison.OrdinalIgnoreCase) < 0)
                return true;

            return false;
        }
        #endregion

        #region ＳＥＴ＆ＣＨＥＣＫ　"PasvMode"

        /// <summary>
        /// As with delete mode, only the read-back decides success.
        /// </summary>
        private int SetPasvMode()
        {
            // Passiveモードを使用する。
            this.Command(COMMAND_MAP_PQ3198["gennect_pasv_on"]);

            return SetPasvModeStatus();
        }

        private int SetPasvModeStatus()
        {
            String result;

            // Reply must contain ON, ignoring case. A failed query gives -1.
            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_pasv"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            if (result.IndexOf("ON", StringComparison.OrdinalIgnoreCase) < 0)
                return -2;

            return 1;
        }
        #endregion
        #region 別メソッド CheckSetPasvMode()

        private int CheckSetPasvMode()
        {
            // Shared read-back, as for the other settings.
            return this.SetPasvModeStatus();
        }
        #endregion

        #region 検査メソッド Need_SetPasvMode

        private Boolean NeedSetPasvMode()
        {
            String result;

            // A failed query returns an empty string, which counts as "needs setting".
            result = this.Query(COMMAND_MAP_PQ3198["query_gennect_pasv"]);
            if (result.IndexOf("ON", StringComparison.OrdinalIgnoreCase) < 0)
                return true;

            return false;
        }
        #endregion

        #region 常設Private＞メソッド Fix_clock()

        /// <summary>
        ///	本体の日時が誤っていると製品がエラーを起こす場合があるので
        ///	その回避の為に日時を修正する
        ///	</summary>
        /// <returns>
        ///		<para>true：成功、false：失敗</para>
        ///		</returns>
        private Boolean Fix_clock()
        {
            // WaitJustSec supplies the time, which is sent zero-padded. For example, month 3 and
            // second 7 go out as 03 and 07, and the year as four digits. Only the send status is
            // checked: no error status read and no measurement stop, unlike SetClockInternal.
            DateTime wait = this.WaitJustSec();

            string cmd = string.Format(COMMAND_MAP_PQ3198["clock"] + " {0},{1},{2},{3},{4},{5}",
                wait.Year.ToString("0000"), wait.Month.ToString("00"), wait.Day.ToString("00"),
                wait.Hour.ToString("00"), wait.Minute.ToString("00"), wait.Second.ToString("00"));

            this.Command(cmd);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return false;

            return true;
        }
        #endregion

        #region 常設Private＞メソッド GetMeasureState()

        private String GetMeasureState()
        {
            // Returns the trimmed state reply, or an empty string on failure. Callers check
            // EndStatus themselves.
            return this.Query(COMMAND_MAP_PQ3198["query_state"]);
        }
        #endregion

        #region 常設Private＞メソッド CheckSdExist()

        /// <summary>
        ///	SDカードの有無を確認する
        ///	</summary>
        /// <returns>
        ///		<para> 1：SDカード有</para>
        ///		<para>-1：取得失敗</para>
        ///		<para>-3：SDカード無</para>
        ///		</returns>
        private int CheckSdExist()
        {
            // Any reply containing Y, ignoring case, means a card is present. "YES" gives 1 and
            // "NO" gives -3. A successful but empty reply also gives -3.
            String ret = this.Query(COMMAND_MAP_PQ3198["query_card_exist"]);

            //EndStatus のチェックを追加
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                return -1;

            if (ret.IndexOf("Y", StringComparison.OrdinalIgnoreCase) >= 0)
                return 1;
            else
                return -3;
        }
        #endregion

        #region 常設Private＞メソッド StopAnalyze()

        private Boolean StopAnalyze()
        {
            // Up to 60 rounds 500 ms apart, about 30 seconds. While the state contains ANALYZE, a
            // data reset is sent and the state is read again. A failed state query returns false
            // at once.
            int count = 0;
            String state = "";

            do
            {
                // The data reset's status is not checked. The next state query's EndStatus governs
                // instead.
                state = this.Query(COMMAND_MAP_PQ3198["query_state"]);
                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    return false;
                // ANALYZE が終わるまで待機
                if (state.IndexOf("ANALYZE", StringComparison.OrdinalIgnoreCase) < 0)
                    break;
                //解析中はデータリセットで解析を止める
                Command(COMMAND_MAP_PQ3198["datareset"]);

                // The break happens before count++, so count reaches 60 only when every round
                // still saw ANALYZE.
                System.Threading.Thread.Sleep(500); //0.5秒待機
                count++;
            } while (count != 60);

            // Every round still showed ANALYZE, so clearing failed.
            if (count == 60)
                return false;
            return true;
        }
        #endregion
    }
}
