/*
 * Controls a power analyzer through text commands. It starts and stops integration, sets the
 * instrument clock, browses and downloads files from the card or internal memory, and chooses
 * which measurement items the instrument reports. SetMeasItem parses the selected channel names
 * into per-group byte arrays, and the Get_MEAS_ITEM_* builders turn those arrays into setting
 * commands that Update_item sends once. Almost every step issues Command or Query, reads
 * EndStatus, and returns a failure code when the last exchange did not end successfully.
 * COMMAND_MAP is shared mutable state: SetMeasItem rewrites the harmonic order entry and
 * IsPrepareChannel rewrites the external-input entry before either is sent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading;
using System.Text.RegularExpressions;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// PW3390用 製品クラス
    /// </summary>
    public class PW3390 : PowerAnalyzerBase
    {
        /// <summary>
        /// ファイル読み出しサイズ（バイト）
        /// </summary>
        protected const int TEST_SIZE = 3000000;
        /// <summary>
        /// Set only after Update_item has sent every selection command successfully. While it is
        /// true, later Update_item calls send nothing, so a changed channel selection is not pushed
        /// again on this instance.
        /// </summary>
        private bool IsCommandSend;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="company">会社名</param>
        /// <param name="serial"> シリアル番号</param>
        /// <param name="connection">接続情報</param>
        /// <param name="commonConfiguration">通信設定</param>
        public PW3390(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) :
           base(company, model, serial, version, connection, commonConfiguration)
        {
            // Each array is as long as the number of comma-separated fields its Get_MEAS_ITEM_*
            // builder writes: 8 normal, 7 sum, 10 integration, 7 U, 7 I, 1 efficiency and 1
            // external input. SetMeasItem never clears them, so they start at zero here.
            this.measItemPowerSetting = new byte[8];
            this.measItemPowerSUMSetting =  new byte[7];
            this.measItemPowerINTEGSetting =  new byte[10];
            this.measItemPowerUSetting =  new byte[7];
			this.measItemPowerISetting =  new byte[7];
			this.measItemPowerEFFSetting = new byte[1];
			this.measItemPowerMTSetting = new byte[1];
            // These six harmonic bytes feed the :HARM:LIST command. SetMeasItem picks the byte
            // from the frame letter (L, D or P) and moves HP names one byte higher.
            this.measItemHarmonicSetting = new byte[6] {0,0,0,0,0,0};
            // There are eight phase slots in the same order as the names Deg_values queries:
            // indices 0-3 are HU1P..HU4P and indices 4-7 are HI1P..HI4P.
            this.measItemDEGSetting = new byte[8] {0,0,0,0,0,0,0,0};
			// Cleared here and again at the start of SetMeasItem. SetMeasItem sets it when any
			// selected name starts with UN or IN.
			this.IsWith_Noise = false;
			#region Command Map Description
			// Maps keys to instrument command strings. Two entries are replaced at run time.
			// SetMeasItem rewrites meas_item_harmonic_dim from the selected harmonic orders, and
			// meas_item_power_MT_all stays an empty string until IsPrepareChannel fills it from
			// the external input units.
			this.COMMAND_MAP = new Dictionary<string, string>()
            {
                {"idn"                          , "*IDN?" },
                {"display_MAIN_page"            , ":DISPLAY:PAGE CH"},
                {"display_meas_page"            , ":DISP:PAGE SELECT"},
                {"header_off"                   , ":HEADER OFF"},
                {"header_on"                    , ":HEADER ON"},
				{"clock"                        , ":CLOCK"},

				{"meas_item_power_all"          , ":MEASURE:ITEM:NORMAL 15,15,15,15,15,15,15,15"},
                {"meas_item_harmonic_all"       , ":MEAS:ITEM:HARM:LIST 255, 255, 255, 127, 255, 127"},
				{"meas_item_harmonic_dim"       , ":MEASure:ITEM:HARMonic:ORDer 0,100,ALL"},
				{"meas_item_power_U_all"        , ":MEASURE:ITEM:U 255,255,255,255,3,3,11"},
                {"meas_item_power_I_all"        , ":MEASURE:ITEM:I 255,255,255,255,3,3,11"},
                {"meas_item_power_SUM_all"      , ":MEASURE:ITEM:SUM 7,7,7,7,7,7,7"},
                {"meas_item_power_INT_all"      , ":MEASURE:ITEM:INTEG 15,15,15,15,15,15,7,7,7,0"},                
                {"meas_item_power_EFF_all"      , ":MEASure:ITEM:EFFiciency 119"},
				{"meas_item_power_MT_all"       , "" },
                {"query_display_page"           , ":DISPLAY:PAGE?"},
                {"query_card_exist"             , ":CARD:EXIST?"},
                {"query_time_start"             , ":TIME:STARttime?"},
                {"query_interval"               , ":INTERVAL?"},
                {"query_meas_power"             , ":MEASURE?"},
                {"query_meas_noise"             , ":MEASURE:NOISEPEAK?"},
				{"query_meas_harmonic"          , ":MEASURE:HARMONIC?"},
				{"integ_start"                  , ":INTEGrate:STARt"},
                {"integ_stop"                   , ":INTEGrate:Stop"}
			};
            #endregion Command Map Description
			// Download buffer appended to by AddData and AddLastData. GetFileBinaryByQuery
			// replaces it at the start of every call, so bytes from one download never carry into
			// the next.
			Data = new List<byte>();
		}

		/// <summary>
		/// 測定間隔の初期化
		/// </summary>
		public override int GetIntervalMs(byte interval)
        {
            // The 1000 ms default is returned when no EInterval member has the given byte value,
            // or when the matching member's name is not in a form ConvertStrToIntervalMs
            // recognises.
            int intervalMs = 1000;
            foreach (var enumValue in Enum.GetValues(typeof(EInterval)))
            {
                // Members are compared by their byte value. The first match's name, not its value,
                // is what gets converted to milliseconds.
                if ((byte)enumValue == interval)
                {
                    intervalMs = ConvertStrToIntervalMs(enumValue.ToString());
                    break;
                }
            }
            return intervalMs;
        }

        /// <summary>
        /// 測定を開始する
        /// </summary>
        /// <returns>true=成功、false=失敗</returns>
        public override bool Start()
        {
            //計測状態SS確認
            string res = this.Query(":INTEGRATE:STATE?");

            // A failed state query returns false before any start command is sent.
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            // When headers are on, the reply begins with the command name. Removing it and
            // trimming the m_separators characters leaves only the state word for the comparison
            // below.
            if (res.Trim().StartsWith(":INTEGRATE:STATE"))
                res = res.Trim().Replace(":INTEGRATE:STATE", string.Empty).Trim(this.m_separators);

            // An integration that is already running or waiting counts as success, so calling
            // Start twice sends the start command at most once.
            if (res == "WAIT" || res == "RUN")
			{
                return true; //既に開始しているので開始を指示してもエラーにしない
			}
			else
			{
				// Any other state, STOP included, sends the start command. Success is judged only
				// from EndStatus, with no follow-up state query.
				Command(this.COMMAND_MAP["integ_start"]);

				if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					return false;
				}

			}           

            return true;
        }

        /// <summary>
        /// 測定を停止する
        /// </summary>
        /// <returns></returns>
        public override bool Stop(bool isStopInstrument =  true)
        {
            // When isStopInstrument is false, the instrument is left as it is and the method
            // reports success without any exchange.
            if (isStopInstrument)
            {
                //ヘッダー出力OFF
                this.Header_off();

                // Headers are turned off before stopping. A failure here returns false, and the
                // stop command is never sent.
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                this.Command(this.COMMAND_MAP["integ_stop"]);

                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }

            return true;
        }

        protected override bool CompareSubunit(string si, string channel, out string si_first, out string digit)
        {
            // The first unit seen for a channel becomes its reference and is kept for the life of
            // this instance. Later calls compare against it and never replace it.
            if(!subunit_digit_value.ContainsKey(channel))
            {
                subunit_digit_value[channel] = si;
                si_first = subunit_digit_value[channel];
                digit = "0";
                return true;
            }

            // A unit that differs from the reference yields false, plus the offset CalcSubUnit
            // computes from the new unit and the reference. In this case si_first reports the
            // reference unit rather than the new one.
            if(si != subunit_digit_value[channel])
            {
                digit = this.CalcSubUnit(si, subunit_digit_value[channel]);
                si_first = subunit_digit_value[channel];
                return false;
            }
            else
            {
                // A matching unit gives offset "0" and true, the same as the first-seen case.
                si_first = si;
                digit = "0";
                return true;
			}
        }

        /// <summary>
        /// Holds the reference unit for each channel for CompareSubunit. It is keyed by channel
        /// name and filled on the first call for that channel.
        /// </summary>
        private Dictionary<string, string> subunit_digit_value = new Dictionary<string, string>();

		#region メモリカード情報取得

		/// <summary>
		/// 外部装置の時刻を設定する
		/// 
		/// </summary>
		/// <param name="time">時刻</param>
		/// <returns>0=OK、-1=中途切断エラー、-2=タイムアウトエラー、1=スキャン中エラー</returns>
		public override int SetClock(DateTime time = new DateTime())
		{
			// This result code is carried through the retry loop in the running branch: 0 means
			// success, -2 a failed exchange, and 1 a status register read without the Exe flag.
			int nRetVal = 0;// SUCCESS
			// The running branch makes at most five state-and-set attempts.
			int nMaxRetry = 5;
			string strStatus = string.Empty;

			mEndStatus = HTcpClient.EndStatus.SuccessEnd;

			string strHeaderOff = string.Format(":HEADER OFF");
			string strStatusTest = string.Format(":INTEGRATE:STATE?");
			string strStart = string.Format(":INTEGRATE:START");
			string strStop = string.Format(":INTEGRATE:STOP");
			string strReset = string.Format(":INTEGRATE:RESET");
            string strMeasPage = string.Format(":DISPLAY:KEY MEAS");

			// Headers are switched off first, so the state reply below is compared as a bare word
			// such as RUN. Start, by contrast, has to strip a header prefix.
			this.Command(strHeaderOff);

			if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
			{
				return -2;
			}

			strStatus = this.Query(strStatusTest);

			if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
			{
				return -2; //万が一のreturn
			}

			// A running or waiting integration is stopped first. The measurement key page is
			// shown, and QueryOpc is given 1000 ms. The stop command is then sent with 60000 ms
			// given to QueryOpc, and after a fixed pause a STOP state is reset before the clock is
			// set.
			if (strStatus == "RUN" || strStatus == "WAIT")
			{
                this.Command(strMeasPage);
                this.QueryOpc(1 * 1000);

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -2; //万が一のreturn
                }

                this.Command(strStop);
                this.QueryOpc(60 * 1000);

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					return -2;
				}

				// Fixed 3 s pause before the state is read again after the stop.
				System.Threading.Thread.Sleep(3 * 1000);

				strStatus = this.Query(strStatusTest);

				if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					return -2; //万が一のreturn
				}

				// The reset is sent only when the state reads exactly STOP. Any other reply skips
				// the reset and goes straight to the retry loop.
				if (strStatus == "STOP")
				{
					this.Command(strReset);

					if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
					{
						return -2;
					}
				}

				// Each pass reads the state again. A failed exchange records -2 and tries again. A
				// state that is not running sets the clock and reads the status register. A
				// running state records 0 without setting anything. Only a status read without the
				// Exe flag ends the loop early, so a pass that succeeds with Exe set loops and
				// sets the clock again. The value the last pass leaves is the one returned.
				for (int nIdx = 0; nIdx < nMaxRetry; nIdx++)
				{
					try
					{
						strStatus = this.Query(strStatusTest);

						if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
							nRetVal = -2;//日時設定中に異常発生。要エラー終了
							continue;
						}

						if (strStatus != "RUN" && strStatus != "WAIT")
						{
							this.Cls();

							if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
							{
								nRetVal = -2;
								continue;
							}

							// The seconds field is always sent as 0. Year, month, day, hour and
							// minute come from the value WaitJustMin returns for the requested
							// time.
							DateTime dtTempSetTime = WaitJustMin(time);

							string strSetTime = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}",
								dtTempSetTime.ToString("yyyy"),
								dtTempSetTime.ToString("MM"),
								dtTempSetTime.ToString("dd"),
								dtTempSetTime.ToString("HH"),
								dtTempSetTime.ToString("mm"),
								"0");

							this.Command(strSetTime);

							if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
							{
								nRetVal = -2;
								continue;
							}

							// The event status register is read right after :CLOCK, and its Exe
							// flag decides the result of this pass.
							ProductBase.EsrBits bitEsr;
							this.Esr(out bitEsr);

							if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
							{
								nRetVal = -2;
								continue;
							}

							// Without the Exe flag the result becomes 1 and the loop stops. With
							// it, the result is 0 and another pass follows.
							if (!bitEsr.HasFlag(ProductBase.EsrBits.Exe))
							{
								nRetVal = 1;
								break; //設定するとリトライ報告あり
							}
							else
							{
								nRetVal = 0; //状態OK, 設定完了
								continue;
							}
						}
						else
						{
							nRetVal = 0;
							continue;
						}
					}
					finally
					{
						// The 200 ms pause runs after every pass except the last one, and except
						// when the result has reached 1. Because continue and break still pass
						// through finally, each pass ends here.
						if (nIdx != nMaxRetry - 1 && nRetVal < 1)
						{
							System.Threading.Thread.Sleep(200);
						}
					}
				}

				// Only result 1 restarts integration in this branch. With 0 or -2, the integration
				// stopped above stays stopped.
				if (nRetVal == 1)
				{
                    // リトライを行うと設定後、測定開始となるので、測定をスタートする。
                    Command(strStart);
                    {
                        if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            return -2; //万が一のreturn
                        }
                    }
				}
			}
			else
			{
				// When integration is not running, a STOP state is reset and other states go
				// straight to setting the clock. There is a single attempt and no retry.
				if (strStatus == "STOP")
				{
					this.Command(strReset);
					if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
					{
						return -2;
					}
				}

				DateTime dtTempSetTime = WaitJustMin(time);

				string strSetTime = string.Format(":CLOCK {0},{1},{2},{3},{4},{5}",
					dtTempSetTime.ToString("yyyy"),
					dtTempSetTime.ToString("MM"),
					dtTempSetTime.ToString("dd"),
					dtTempSetTime.ToString("HH"),
					dtTempSetTime.ToString("mm"),
					"0");
				this.Command(strSetTime);

				if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					return -2;
				}

				ProductBase.EsrBits bitEsr;
				this.Esr(out bitEsr);

				if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					return -2;
				}

				// Same Exe test as in the loop: a missing flag returns 1 and a present flag
				// returns 0.
				if (!bitEsr.HasFlag(ProductBase.EsrBits.Exe))
				{
					nRetVal = 1;
				}
				else
				{
					return 0;
				}
			}

			return nRetVal;
		}

		#endregion

		/// <summary>
		/// FTPサーバに対応しているかを返す
        /// </summary>
        public override bool IsFtpServerSupported()
        {
            // Reports no FTP server. File access in this class goes through the :CARD and :MEM
            // query commands instead.
            return false;
        }

        /// <summary>
        /// 測定データフォルダを持つかを返す
        /// </summary>      
        public override bool IsMeasurementDataFolder()
        {
            // No separate measurement data folder level is reported.
            return false;
        }

        /// <summary>
        /// FTPサーバの既定ユーザー名を返す
        /// </summary>
        public override string GetFtpServerDefaultUser()
        {
            return string.Empty;
        }

		/// <summary>
		/// FTPサーバの既定パスワードを返す
		/// </summary>
        public override string GetFtpServerDefaultPassword()
		{
			return string.Empty;
		}

		/// <summary>
		/// 基本的なファイルの拡張子一覧を取得
		/// </summary>        
		/// <returns>拡張子、thumbnailのみ0or1を代入</returns>
		public override Dictionary<string, int> GetFtpServerBaseFileExtensions()
        {
            // The extensions listed are CSV, BMP and SET, each mapped to 0.
            return new Dictionary<string, int>()
            {
                { ".CSV", 0},
                { ".BMP", 0},
                { ".SET", 0}
            };
        }

        /// <summary>
        /// FTPサーバ経由でダウンロードをZIPで行う場合はこのメソッドを使う
        /// 使用しない場合は、これ「GENNECT_NORMAL」のみ返す
        /// </summary>
        /// <returns>BRILAVEL.GENNECT.Communication.FtpDownloadType</returns>        
        public override FtpDownloadType GetFtpDownlaodType()
        {
            // Selects the ZIP member of FtpDownloadType.
            return FtpDownloadType.GENNECT_ZIP;
        }

        /// <summary>
        /// 外付けHDDをもつ機器の追加格納先を記入する。
        /// </summary>
        public override string GetAdditionalArchiveDir()
        {
            return string.Empty;
        }

        /// <summary>
        /// SDやFTPで確認するROOTフォルダー
        /// </summary>
        /// <param name="model"></param>
        /// <returns></returns>
        public override Dictionary<string, int> GetModelRootDir(string model)
        {
            // Returns a single root folder named after the model, mapped to 0. The model argument
            // is not consulted.
            return new Dictionary<string, int>()
            {
                { "PW3390", 0}
            };
        }
        /// <summary>
        /// メディアが存在するかを判定
        /// </summary>
        /// <returns>
        /// 1：存在する
        /// 0：存在しない
        /// -1：コミュニケーションエラー
        /// -2：判定できなかった
        /// </returns>
        public override int GetMediaExistByQuery(ProductBase.MediaType mediaType)
        {
            string strResponse = string.Empty;

            // Connects on demand before querying. The other *ByQuery methods and GetAutoSaveStatus
            // use the same pattern.
            if (!this.IsConnected()) { this.Connect(); }
    
            // Polls up to ten times, 500 ms apart. Y gives 1 and N gives 0. A failed exchange
            // gives -1 at once. Any other reply is retried, and -2 is returned once the polls run
            // out. CF uses the :CARD command and every other media type uses :MEM.
            for(int i = 0; i < 10; i++)
            {
                if(mediaType == ProductBase.MediaType.CF)
                {
                    strResponse = this.Query(":CARD:EXISt?");
                }
                else
                {
                    strResponse = this.Query(":MEM:EXISt?");
                }

                if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && strResponse == "Y")
                {
                    return 1; // メディアが存在する
                }
                else if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && strResponse == "N")
                {
                    return 0;
                }
                else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                { 
                    return -1; 
                }

                System.Threading.Thread.Sleep(500);
            }

            return -2;
        }

        /// <summary>>     
        /// ファイルがダウンロードできるかどうかの判定
        /// </summary>
        /// <param name="fileName">対象ファイル名</param>        
        /// <param name="bytes">取得できたファイルのバイナリ</param>
        /// <param name="folderName"></param>
        /// <param name="mediaType"></param>
        /// <returns></returns>
        public override int GetFileBinaryByQuery(string fileName, string folderName, ProductBase.MediaType mediaType, CancellationTokenSource tokenSource, Action<long> callback, out byte[] bytes)
        {
            // Data is reset here and filled chunk by chunk. The token source is stored so the loop
            // can check for cancellation before each chunk.
            Data = new List<byte>();
            this.TokenSource = tokenSource;

             // fileName must arrive as name,size, for example DATA.CSV,7000000. The size drives
             // both the chunking and the final length check. A value with no comma, or a size that
             // is not a number, throws before the try block is reached.
             int fileSize = int.Parse(fileName.Split(',')[1]);
             fileName = fileName.Split(',')[0];

			byte[] rtnData = new byte[0];

            bytes = new byte[0];

            if (!this.IsConnected()) { this.Connect(); }

            try
            {
                // If cancellation is already requested before the first chunk,
                // OperationCanceledException is thrown, and the catch below passes it on to the
                // caller.
                if (this.TokenSource.IsCancellationRequested)
                {
                    var ct = tokenSource.Token;
                    ct.ThrowIfCancellationRequested();//キャンセル例外の発生                    
                    return -1;
                }


                //対象ファイルをTEST_SIZEバイト毎に読みだす
                int nStart = 0;
                int nEnd = 0;
                string sCommand = string.Empty;
                // Worked example with fileSize 7000000: nCount = 7000000/3000000 + 1 = 3 and
                // lastSize = 1000000, giving the ranges 1-3000000, 3000001-6000000 and
                // 6000001-7000000. An exact multiple such as 6000000 still gives 3 chunks, and the
                // last one (start 6000001, end 6000000) adds 0 bytes.
                int nCount = (fileSize / TEST_SIZE) + 1;
                int lastSize = fileSize % TEST_SIZE;
            
                if (mediaType == ProductBase.MediaType.CF)
                {
                    sCommand = ":CARD:PICK? ";
                }
                else
                {
                    sCommand = ":MEM:PICK? ";
                }


                for (int x = 0; x < nCount; x++)
                {
                    //キャンセル要求が来ていないかを確認する
                    if (this.TokenSource.IsCancellationRequested)
                    {
                        tokenSource.Token.ThrowIfCancellationRequested();  //キャンセル例外の発生                    
                        return -1;
                    }

                    // Positions are 1-based and the end position is inclusive, so a full chunk
                    // spans exactly TEST_SIZE positions.
                    nStart = 1 + (x * TEST_SIZE);

                    if (x == nCount - 1)
                    {
                        nEnd = nStart + lastSize - 1;
                    }
                    else
                    {
                        nEnd = nStart + TEST_SIZE - 1;
                    }

                    // The arguments after the :CARD or :MEM PICK? prefix are file name, start, end
                    // and folder, in that order.
                    string command = sCommand + fileName + ","
                                   + nStart.ToString() + ","
                                   + nEnd.ToString() + ","
                                   + folderName;

                    if (x == nCount - 1)
                    {
                        // Each read asks for (nEnd - nStart) + 3 bytes, which is the data length
                        // plus two. AddData and AddLastData skip the first byte and copy only the
                        // data length. For example, a full chunk reads 3000002 bytes and keeps
                        // 3000000.
                        rtnData = this.QueryBytes(command, (nEnd - nStart) + 3);
						AddLastData(rtnData, lastSize);
					}
                    else
                    {
                        rtnData = this.QueryBytes(command, (nEnd - nStart) + 3);
						AddData(rtnData);
					}

					// The callback receives the total chunk count (nCount) as a long after every
					// chunk.
					callback((long)nCount);

				}

				// Returning 1 needs both a successful last exchange and exactly fileSize bytes
				// collected. Every other outcome returns -1.
				bytes = Data.ToArray();

				if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd
					&& bytes.Length == fileSize)
                { 
                    return 1; 
                }
                else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return -1;
                }
                else
                {
                    return -1;
                }
            }
            catch (OperationCanceledException ex)
            {
                // Exceptions, cancellation included, reach the caller as exceptions rather than as
                // a return code.
                throw ex;
            }
            catch (Exception ex)
            {
                throw ex;
            }           
        }

        /// <summary>
        ///  測定中なのかを取得する
        /// </summary>
        /// <param name="measureStatus"></param>
        /// <returns></returns>
        public override int GetMeasuringStatusByQuery(out string measureStatus)
        {
            // measureStatus carries the integration state text, while the return code comes from
            // the auto-save setting.
            measureStatus = string.Empty; //測定状態（RUNなど)

            if (!this.IsConnected()) { this.Connect(); }

            // Only a clear ON or OFF reading (1 or 0) goes on to the state query. Both -1 and -2
            // from GetAutoSaveStatus are returned as -1.
            int isAutoSaved = this.GetAutoSaveStatus(); //Auto Save機能のステータス
            if (isAutoSaved == 1 || isAutoSaved == 0)
            {
                measureStatus = this.Query(":INTEG:STAT?");
            }
            else { return -1; }

            //同じくコマンドで、試したが、上手くいかないものはアプリケーション側で制御する（コマンド側不具合のため）
            if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd)
            {
                // When the state query succeeds, auto save ON returns 1 and OFF returns 0,
                // whatever state string was read.
                if (isAutoSaved == 1)
                { 
                    return 1;  //計測中なので、ファイルダウンロードを行う
                }
                else if (isAutoSaved == 0)
                {
                    return 0; //測定中ではない
                }
                else
                {
                    return -2; //それ以外の判定パターン要実装
                }
            }
            else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            else
            {
                return -2;
            }
        }

        /// <summary>
        /// SDやFTPでデータをダウンロードできるかわかるのでDLを進めていいかの判定を行う
        /// </summary>           
        /// <param name="fileType">ファイルタイプを返す「CONFIG」「DATA」「SCREENSHOT」のみいずれか</param>
        /// <returns>1=判定可能</returns>
        /// <returns>0=判定不可能</returns>
        /// <returns>-1=コミュニケーションエラー</returns>
        /// <returns>-2=判定未実装</returns>
        public override int CheckDownloadFile(string fileName, string folderPath, ProductBase.MediaType mediaType ,out string fileType)
        {
            fileType = string.Empty;

            string command = string.Empty;
            // Reads positions 1 to 50 of the file, which is enough for the first header line. 52
            // bytes are requested: the 50 data bytes plus the same two extra bytes as a
            // GetFileBinaryByQuery chunk.
            if(mediaType == ProductBase.MediaType.CF)
            {
                command = ":CARD:PICK? " + fileName + ",1,50," + folderPath;
            }
            else
            {
                command = ":MEM:PICK? " + fileName + ",1,50," + folderPath;
            }


			try
			{
				byte[] rtnData = this.QueryBytes(command, 52);

				//データ解析しファイルを判定する
				string sdata = System.Text.Encoding.ASCII.GetString(rtnData);

				//0行目
				string[] newLine = { "\r\n" };

				// Only the first CR LF-delimited line of the ASCII text is checked. A line with
				// the model banner, or one containing Date, Time and Status together, returns 1.
				// Anything else returns 0.
				if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd)
				{
					try
					{
						if (sdata.Split(newLine, StringSplitOptions.None)[0].Contains("BRILAVEL PW3390")
							|| sdata.Split(newLine, StringSplitOptions.None)[0].Contains("BRILAVEL 3390"))
						{
							return 1;//CSVファイル
						}
						else if (sdata.Split(newLine, StringSplitOptions.None)[0].Contains("Date")

							&& sdata.Split(newLine, StringSplitOptions.None)[0].Contains("Time")

							&& sdata.Split(newLine, StringSplitOptions.None)[0].Contains("Status"))
						{
							return 1; //CSVファイル
						}
					}
					catch
					{
						return 0;
					}

					return 0;
				}
				else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					// A failed exchange gives -1, and -2 is reserved for an exception from
					// QueryBytes or the decoding.
					return -1;
				}

				return -1;
			}
			catch
			{
				return -2;
			}
		}

        /// <summary>
        /// オートセーブの設定値を返す
        /// </summary>
        /// <returns></returns>
        private int GetAutoSaveStatus()
        {
            string strResponse = string.Empty;

            if (!this.IsConnected()) { this.Connect(); }

            try
            {
                // Polls :CARD:AUTO:SAVE? up to ten times, 500 ms apart, whatever the media type.
                // ON gives 1, OFF gives 0, a failed exchange gives -1, and an unexpected reply is
                // retried. Running out of polls, or any exception, gives -2.
                for (int i = 0; i < 10; i++)
                {
                    strResponse = this.Query(":CARD:AUTO:SAVE?");

                    if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && strResponse == "ON")
                    {
                        return 1; // AUTO SAVEが有効
                    }
                    else if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && strResponse == "OFF")
                    {
                        return 0;
                    }
                    else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                    {
                        return -1;
                    }

                    System.Threading.Thread.Sleep(500);
                }

                return -2;
            }
            catch
            {
                return -2;
            }

        }

        /// <summary>
        /// 読み出したバイナリをListへ追加
        /// 先頭1バイトを除いた２バイト目（インデックス1）からBYTEサイズ分がバイナリ
        /// </summary>
        /// <param name="bytes"></param>
        private void AddData(byte[] bytes)
		{
			// Null input adds nothing. Otherwise bytes needs at least TEST_SIZE + 1 elements,
			// because Array.Copy reads TEST_SIZE bytes starting at index 1 and throws if the
			// source is shorter.
			if (bytes == null) return;
			byte[] data = new byte[TEST_SIZE];
			Array.Copy(bytes, 1, data, 0, TEST_SIZE);
			Data.AddRange(data.ToList());
		}

        /// <summary>
        /// 残りの読み出したバイナリをListへ追加
        /// 先頭1バイトを除いた２バイト目（インデックス1）からBYTEサイズ分がバイナリ
        /// </summary>
        /// <param name="bytes"></param>
        private void AddLastData(byte[] bytes, int lastReadData)
        {
            // Same as AddData but copies lastReadData bytes. With lastReadData 0, nothing is
            // appended.
            if (bytes == null) return;
            byte[] data = new byte[lastReadData];
            Array.Copy(bytes, 1, data, 0, lastReadData);
            Data.AddRange(data.ToList());
        }
       
		/// <summary>
		/// 指定したフォルダ内のファイルリストを作成する。
		/// </summary>
		/// <param name="folderPath">フォルダパス</param>        
		/// <param name="fileNameAndSize">取得できたファイル名とサイズ</param>
		/// <param name="mediaType"></param>
		public override int GetFileListByQuery(string folderPath, ProductBase.MediaType mediaType, out string fileNameAndSize)
        {
            string response = string.Empty;

            if (!this.IsConnected()) { this.Connect(); }

            // Same polling as GetMediaExistByQuery. Any non-empty reply is returned raw as
            // fileNameAndSize with 1, a failed exchange gives -1, and ten empty replies give -2.
            for (int i = 0; i < 10; i++)
            {
                if (mediaType == ProductBase.MediaType.CF)
                {
                    response = this.Query(":CARD:FILE? " + folderPath);
                }
                else
                {
                    response = this.Query(":MEM:FILE? " + folderPath);
                }

                if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && !string.IsNullOrEmpty(response))
                {
                    fileNameAndSize = response;
                    return 1;
                }
                else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    fileNameAndSize = string.Empty;
                    return -1;
                }

                System.Threading.Thread.Sleep(500);
            }

            fileNameAndSize = string.Empty;
            return -2;
        }

		/// <summary>
		/// 指定したフォルダ内のフォルダリストを作成する。
		/// </summary>
		/// <param name="folderPath">フォルダパス</param>        
		/// <param name="folders">取得できたフォルダリスト</param>
		/// <param name="mediaType"></param>
		public override int GetFolderListByQuery(string folderPath, ProductBase.MediaType mediaType, out string folders)
		{
			string response = string.Empty;

			if (!this.IsConnected()) { this.Connect(); }

			// Polls :CARD:FOLD? or :MEM:FOLD? under the same rules: a non-empty reply gives 1, a
			// failed exchange -1, and ten empty replies -2.
			for (int i = 0; i < 10; i++)
			{
				if (mediaType == ProductBase.MediaType.CF)
				{
					response = this.Query(":CARD:FOLD?");
				}
				else
				{
					response = this.Query(":MEM:FOLD?");
				}

				if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && !string.IsNullOrEmpty(response))
				{
					folders = response;
					return 1;
				}
				else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
				{
					folders = string.Empty;
					return -1;
				}

				System.Threading.Thread.Sleep(500);
			}

			folders = string.Empty;
			return -2;
		}

		/// <summary>
		/// 取得する対象のファイルサイズを取得する。
		/// </summary>
		/// <param name="fileName">取得するファイル名</param>        
		/// <param name="fileSize">取得できたファイルサイズ</param>
		/// <param name="mediaType"></param>
		public override int GetFileSizeByQuery(string fileName, string folderPath, ProductBase.MediaType mediaType, out string fileSize)
        {
            string response = string.Empty;

            if (!this.IsConnected()) { this.Connect(); }

            // Same polling again. The size reply is passed back as the raw string, without
            // parsing.
            for (int i = 0; i < 10; i++)
            {
                if (mediaType == ProductBase.MediaType.CF)
				{
					response = this.Query(":CARD:SIZE? " + fileName + "," + folderPath);
				}
				else
				{
					response = this.Query(":MEM:SIZE? " + fileName + "," + folderPath);
				}

				if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd && !string.IsNullOrEmpty(response))
				{
					fileSize = response;
                    return 1;
                }
                else if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    fileSize = string.Empty;
                    return -1;
                }

                System.Threading.Thread.Sleep(500);
            }

            fileSize = string.Empty;
            return -2;
        }

        #region リファクタリング
        #region プロパティ
        
        /// <summary>
        /// Collects the downloaded file bytes across chunks for the current GetFileBinaryByQuery
        /// call.
        /// </summary>
        private List<byte> Data { get; set; }

        /// <summary>
        /// 処理のキャンセル用
        /// </summary>
        private CancellationTokenSource TokenSource { get; set; }

        #endregion プロパティ


        #region Metodo astratti

        /// <summary>
        /// チャンネル名リストの取得
        /// </summary>
        /// <returns></returns>
        protected override List<string> GetAllChannel()
        {
            // Keeps the base class channel list unchanged.
            return base.GetAllChannel();
        }

        /// <summary>
        ///  測定アイテムの設定
        /// </summary>
        /// <param name="selectedChannels"> 抽出項目</param>
        protected override void SetMeasItem(List<string> selectedChannels)
        {
            // Walks the selected names and, for each one, passes one byte of a per-group array by
            // reference, together with a position, to SetReceiveMeasItem_Bit. The arrays are never
            // cleared here, so items from earlier calls remain.
            this.IsWith_Noise = false;
            List<int> order = new List<int>();
            bool comp_deg = true;

            // regex splits a name into a letter prefix and trailing digits, for example URMS12
            // into URMS and 12. regex_dot splits harmonic names into prefix, channel digits, frame
            // letter and order, for example HU1L_5 into HU, 1, L and _5.
            Regex regex = new Regex("^(.[a-zA-Z]*)([0-9]+)$");
            Regex regex_dot = new Regex("^(.[a-zA-Z]+)([0-9]+)([a-zA-Z]+)(.[0-9]*)$");

            string comp = "";
            string com = "";
			int i = 0;
            int j = 0;

            foreach (var item in selectedChannels)
            {
                comp = item.ToUpper();
                comp_deg = false;
                Match match = regex.Match(comp);
                // Noise names only raise IsWith_Noise and touch no byte, because Noise_values
                // reads noise through its own :MEASURE:NOISEPEAK? query.
                if (comp.StartsWith("UN") || comp.StartsWith("IN"))
                {
                    //noiseはChannel Listに存在しないので振り分けない。

                    this.IsWith_Noise = true; //ノイズ測定アイテムの指定あり
                    continue;
                }
                else if (!match.Success)
                {
                    // A name the first regex rejects is tried as a harmonic name. A failed match
                    // leaves Groups[4] empty, which sends the name to the fixed names below
                    // (HFREQ, EXTA, EXTB, PM, SLIP) or to the HU/HI phase names.
                    match = regex_dot.Match(comp);
					if (match.Groups[4].ToString() != "")
					{
						comp_deg = true;
					}
					else
					{
						if (comp == "HFREQ")
						{
							SetReceiveMeasItem_Bit(ref this.measItemHarmonicSetting[1], 7);
							continue;
						}
						else if (comp.StartsWith("EXTA"))
						{
							SetReceiveMeasItem_Bit(ref this.measItemPowerMTSetting[0], 0);
							continue;
						}
						else if (comp.StartsWith("EXTB"))
						{
							SetReceiveMeasItem_Bit(ref this.measItemPowerMTSetting[0], 1);
							continue;
						}
						else if (comp.StartsWith("PM"))
						{
							SetReceiveMeasItem_Bit(ref this.measItemPowerMTSetting[0], 2);
							continue;
						}
						else if (comp.StartsWith("SLIP"))
						{
							SetReceiveMeasItem_Bit(ref this.measItemPowerMTSetting[0], 3);
							continue;
						}
                        else if (comp.StartsWith("HU"))
                        {
                            //dget_U 8
                            j = Int32.Parse(System.Text.RegularExpressions.Regex.Replace(comp, "[^0-9]", "")) - 1;
                            // The digits in the name pick the phase slot: HU2P gives j = 1, and
                            // HI2P lands four slots higher at index 5. This matches the HU1P..HI4P
                            // order Deg_values uses.
                            SetReceiveMeasItem_Bit(ref this.measItemDEGSetting[j], 0);
                            continue;
                        }
                        else if (comp.StartsWith("HI"))
                        {
                            //dget_I 8
                            j = Int32.Parse(System.Text.RegularExpressions.Regex.Replace(comp, "[^0-9]", "")) - 1;
                            SetReceiveMeasItem_Bit(ref this.measItemDEGSetting[j+4], 0);
                            continue;
                        }
                    }
                }
                // Harmonic branch. The frame letter chooses the byte: L gives 1, D gives 3 and P
                // gives 5, used minus one as an index, and HP names move one byte higher. The
                // channel digits choose the position (1-4 give 0-3, 12 gives 4, 34 gives 5, 123
                // gives 6), and HI adds 4. For example, HI2D_3 lands in byte 2 at position 5, and
                // HP12L_1 in byte 1 at position 4.
                if (comp_deg)
                {
                    int n = 0;
                    com = match.Groups[3].ToString();       //frame
                    string com_head = match.Groups[2].ToString();
                    if (com == "L")
                    {
                        i = 1; //LIST
                    }
                    else if (com == "D")
                    {
                        i = 3; //DIM
                    }
                    else if (com == "P")
                    {
                        i = 5; //PEAK
                    }
                    if (com_head == "12")
                    {
                        j = 4;
                    }
                    else if (com_head == "34")
                    {
                        j = 5;
                    }
                    else if (com_head == "123")
                    {
                        j = 6;
                    }
                    else
                    {
                        j = Int32.Parse(com_head) - 1;
                    }

                    if (match.Groups[1].ToString() == "HI")
                    {
                        j = j + 4;
                    }
					else if (match.Groups[1].ToString() == "HP")
                    {
                        i++; //PEAK
					}
                    SetReceiveMeasItem_Bit(ref measItemHarmonicSetting[i - 1], j);
                    // i and j are cleared after use so the next harmonic name starts from zero.
                    i = 0;
                    j = 0;

                    // The order after the frame letter is trimmed of underscores and spaces. Each
                    // parsed order joins the list, and the ORDer command is rebuilt from the
                    // smallest and largest seen so far. For example, orders 5, 3 and 11 give
                    // :MEASure:ITEM:HARMonic:ORDer 3,11,ALL.
                    if (Int32.TryParse(match.Groups[4].ToString().Trim(new char[] { '_', ' ' }), out n))
                    {
                        order.Add(n);
                    }

                    // Remove followed by Add replaces the entry, and Update_item sends it right
                    // after the harmonic list.
                    this.COMMAND_MAP.Remove("meas_item_harmonic_dim");
                    this.COMMAND_MAP.Add("meas_item_harmonic_dim", ":MEASure:ITEM:HARMonic:ORDer " + order.Min().ToString() + "," + order.Max().ToString() + ",ALL");

                }
                else if (!comp_deg)
                {
                    // Non-harmonic branch: com is the letter prefix and com_head the channel
                    // digits. Combined channels 12, 34 and 123 set i to 4, 5 and 6 and j to 0, 1
                    // and 2. Single channels 1-4 set i to 0-3 and leave j unchanged.
                    com = match.Groups[1].ToString();       //frame
                    string com_head = match.Groups[2].ToString();
                    
                    //グループを決める                    
                    if(com_head == "12")
                    {
                        i = 4;
                        j = 0;
                    }
                    else if(com_head == "34")
                    {
                        i = 5;
                        j = 1;
					}
					else if(com_head == "123")
					{
						i = 6;
                        j = 2;
					}
                    else if( (com_head =="1") || (com_head == "2") || (com_head == "3") || (com_head == "4"))
                    {
                        i = Int32.Parse(com_head) - 1;
                    }
                    
                    //Uの処理
                    if(com.StartsWith("U"))
                    {
                        // Voltage items use i as the channel byte, and the suffix picks the
                        // position: RMS 0, MN 1, AC 2, DC 3, FND 4, THD 5, UNB 3. For example,
                        // UAC12 gives i = 4, so byte 4 at position 2.
                        if (com.Contains("RMS"))
                        {
                            j = 0;
                        }
                        else if (com.Contains("MN"))
                        {
                            j = 1;
                        }
                        else if (com.Contains("AC"))
                        {
                            j = 2;
                        }
                        else if (com.Contains("DC"))
                        {
                            j = 3;
                        }
                        else if (com.Contains("FND"))
                        {
                            j = 4;
                        }
                        else if (com.Contains("THD"))
                        {
                            j = 5;
                        }
                        else if (com.Contains("UNB"))
                        {
                            j = 3;
                        }

                        SetReceiveMeasItem_Bit(ref measItemPowerUSetting[i], j);
                        
                    }
                    else if (com.StartsWith("PIH"))
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[0], (Int32.Parse(com_head) - 1));
					}
                    else if(com.StartsWith("MIH"))
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[1], (Int32.Parse(com_head) - 1));
					}
                    else if(com.StartsWith("IH"))
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[2], (Int32.Parse(com_head) - 1));
                    }
                    else if (com.StartsWith("I"))
                    {
                        // Current items use the same suffix-to-position table as voltage, but
                        // write to measItemPowerISetting.
                        if (com.Contains("RMS"))
                        {
                            j = 0;
                        }
                        else if (com.Contains("MN"))
                        {
                            j = 1;
                        }
                        else if (com.Contains("AC"))
                        {
                            j = 2;
                        }
                        else if (com.Contains("DC"))
                        {
                            j = 3;
                        }
                        else if (com.Contains("FND"))
                        {
                            j = 4;
                        }
                        else if (com.Contains("THD"))
                        {
                            j = 5;
                        }
                        else if (com.Contains("UNB"))
                        {
                            j = 3;
                        }
                        SetReceiveMeasItem_Bit(ref measItemPowerISetting[i], j);
                    }
                    else if(com == "PUPK")
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerUSetting[i], 6);
					}
                    else if(com == "PIPK")
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerISetting[i], 6);
					}
                    else if(com.Contains("MUPK"))
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerUSetting[i], 7);
					}
                    else if(com.Contains("MIPK"))
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerISetting[i], 7);
					}
                    else if(com.StartsWith("PWP"))
                    {
                        // PWP, MWP and WP put single channels (i 0-3) into bytes 3, 4 and 5 at
                        // position i. Combined channels (i 4-6) go into bytes 6, 7 and 8 at
                        // position i - 4. For example, PWP34 has i = 5, giving byte 6 at position
                        // 1.
                        if(i > 3)
                        {
                            SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[6], i - 4);
                        }
                        else
                        {
                            SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[3], i);
                        }
						
					}
                    else if(com.StartsWith("MWP"))
                    {
						if(i > 3)
                        {
                            SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[7], i - 4);
                        }
                        else
                        {
                            SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[4], i);
                        }
					}
                    else if(com.StartsWith("WP"))
                    {
                        if(i > 3)
						{
							SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[8], i - 4);
						}
						else
						{
							SetReceiveMeasItem_Bit(ref this.measItemPowerINTEGSetting[5], i);
						}
					}
                    else if(com.StartsWith("EFF"))
                    {
						// Efficiency and loss share one byte. EFFn uses position n - 1 and LOSSn
						// uses position n + 3, so EFF2 gives 1 and LOSS1 gives 4.
						SetReceiveMeasItem_Bit(ref measItemPowerEFFSetting[0], (Int32.Parse(com_head) - 1));
                    }
                    else if(com.StartsWith("LOSS"))
                    {
						SetReceiveMeasItem_Bit(ref this.measItemPowerEFFSetting[0], (Int32.Parse(com_head) + 3));
					}
                    else if(Int32.Parse(com_head) - 1 > 5)
                    {
                        //SUM
                        if (com == "P")
                        {
                            // Combined channels parse to 11, 33 or 122 after subtracting one,
                            // which is how they reach this sum branch. The item picks the byte (P
                            // 2, S 3, Q 4, PF 5, DEG 6), and j from the channel group picks the
                            // position. For example, P34 gives byte 2 at position 1.
                            i = 2;
                        }
                        else if (com == "S")
                        {
                            i = 3;
                        }
                        else if (com == "Q")
                        {
                            i = 4;
                        }
                        else if (com == "PF")
                        {
                            i = 5;
                        }
                        else if (com == "DEG")
                        {
                            i = 6;
                        }

                        SetReceiveMeasItem_Bit(ref this.measItemPowerSUMSetting[i], j);

                    }
                    else if(Int32.Parse(com_head) - 1 < 5)
                    {
						// Single channels 1-4 give values 0-3. The item picks the byte (P 2, S 3,
						// Q 4, PF 5, any name containing DEG 6, FREQ 7), and the channel value is
						// the position. For example, S3 gives byte 3 at position 2.
						if (com == "P")
						{
							i = 2;
						}
						else if (com == "S")
						{
							i = 3;
						}
						else if (com == "Q")
						{
							i = 4;
						}
						else if (com == "PF")
						{
							i = 5;
						}
						else if (com.Contains("DEG"))
						{
							i = 6;
						}
						else if (com == "FREQ")
						{
							i = 7;
						}
						
                        SetReceiveMeasItem_Bit(ref measItemPowerSetting[i], Int32.Parse(com_head) - 1);
                    }
				}
            }
        }                

        /// <summary>
        /// ゲット情報更新
        /// </summary>
        /// <returns></returns>
        protected override bool Update_item_all() //全項目更新
        {
            // Sends the fixed select-all commands in order and stops at the first failed exchange.
            // The external-input command is sent only for models IsWith_Motor accepts, and its map
            // entry is an empty string until IsPrepareChannel has run.
            Command(this.COMMAND_MAP["meas_item_power_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            Command(this.COMMAND_MAP["meas_item_harmonic_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }


            // The order range sent here is whatever SetMeasItem last wrote to the map, or the
            // initial 0,100 entry if it never ran.
            Command(this.COMMAND_MAP["meas_item_harmonic_dim"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            Command(this.COMMAND_MAP["meas_item_power_U_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            Command(this.COMMAND_MAP["meas_item_power_I_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            Command(this.COMMAND_MAP["meas_item_power_EFF_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            Command(this.COMMAND_MAP["meas_item_power_SUM_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            Command(this.COMMAND_MAP["meas_item_power_INT_all"]);

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            if (this.IsWith_Motor()) //三相機
            {
                Command(this.COMMAND_MAP["meas_item_power_MT_all"]);

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }
            return true;
        }


        /// <summary>
        /// ゲット情報更新
        /// </summary>
        /// <returns></returns>
        protected override bool Update_item()
        {
            // Runs once per instance. The filtered channels are parsed by SetMeasItem, then one
            // command per byte array is sent. IsCommandSend is set only after every send succeeds,
            // so after a failure the next call repeats the whole sequence and parses the channels
            // again on top of the positions already set.
            if (!this.IsCommandSend)
            {
                List<string> selectedChannels = this.GetFilterChannels();

                SetMeasItem(selectedChannels);

                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_EFF());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_SUM());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_INTEGRATE());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_U());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_I());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                Command(Get_MEAS_ITEM_HARMONIC_COMMANDSTRING());

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }


                // Must come after SetMeasItem, which rewrites this entry from the selected
                // harmonic orders.
                Command(this.COMMAND_MAP["meas_item_harmonic_dim"]);

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }

                // When the motor command is skipped, the check below reads the status left by the
                // harmonic order send instead.
                if (this.IsWith_Motor()) //三相機
                {
                    Command(Get_MEAS_ITEM_POWER_COMMANDSTRING_MORTER());
                }

                if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }


                this.IsCommandSend = true;
            }
            return true;
        }


        /// <summary>
        /// UItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING()
        {
            // Joins the eight normal-item bytes as decimal numbers after :MEASURE:ITEM:NORM, in
            // index order.
            return
                  $"{":MEASURE:ITEM:NORM"} " +//Norm
                  $"{this.measItemPowerSetting[0]}," +//U
                  $"{this.measItemPowerSetting[1]}," +//I                            
                  $"{this.measItemPowerSetting[2]}," +//P 
                  $"{this.measItemPowerSetting[3]}," +//S
                  $"{this.measItemPowerSetting[4]}," +//Q
                  $"{this.measItemPowerSetting[5]}," +//PF
                  $"{this.measItemPowerSetting[6]}," +//Phase
                  $"{this.measItemPowerSetting[7]}";//Freq
        }

        /// <summary>
        /// HItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_HARMONIC_COMMANDSTRING()
        {
            // Six harmonic bytes in index order; the indices follow the frame-letter mapping in
            // SetMeasItem.
            return
                 $"{":MEASURE:ITEM:HARM:LIST "} " +//Harmonic
                 $"{this.measItemHarmonicSetting[0]}," +
                 $"{this.measItemHarmonicSetting[1]}," +
                 $"{this.measItemHarmonicSetting[2]}," +
                 $"{this.measItemHarmonicSetting[3]}," +
                 $"{this.measItemHarmonicSetting[4]}," +
                 $"{this.measItemHarmonicSetting[5]}"   ;
        }

        /// <summary>
        /// SumItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_SUM()
        {
            // Seven sum bytes. SetMeasItem fills indices 2-6 for P, S, Q, PF and DEG.
            return
                 $"{":MEASURE:ITEM:SUM"} " +//Sum
                 $"{this.measItemPowerSUMSetting[0]}," +//U
                 $"{this.measItemPowerSUMSetting[1]}," +//I                            
                 $"{this.measItemPowerSUMSetting[2]}," +//P 
                 $"{this.measItemPowerSUMSetting[3]}," +//S
                 $"{this.measItemPowerSUMSetting[4]}," +//Q
				 $"{this.measItemPowerSUMSetting[5]}," +//PF
                 $"{this.measItemPowerSUMSetting[6]}";//Deg
        }


        /// <summary>
        /// IntegrateItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_INTEGRATE()
        {
            // Ten integration bytes. Indices 0-2 come from PIH, MIH and IH, 3-5 from
            // single-channel PWP, MWP and WP, and 6-8 from combined-channel ones. Index 9 is not
            // set by SetMeasItem.
            return
                 $"{":MEASURE:ITEM:INTEG"} " +//Integ
                 $"{this.measItemPowerINTEGSetting[0]}," +
                 $"{this.measItemPowerINTEGSetting[1]}," +
                 $"{this.measItemPowerINTEGSetting[2]}," +
                 $"{this.measItemPowerINTEGSetting[3]}," +
                 $"{this.measItemPowerINTEGSetting[4]}," +
                 $"{this.measItemPowerINTEGSetting[5]}," +
                 $"{this.measItemPowerINTEGSetting[6]}," +
                 $"{this.measItemPowerINTEGSetting[7]}," +
                 $"{this.measItemPowerINTEGSetting[8]}," +
                 $"{this.measItemPowerINTEGSetting[9]}";
        }


        /// <summary>
        /// UItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_U()
        {
            // Seven voltage bytes indexed by channel: 0-3 for single channels and 4-6 for the
            // combined 12, 34 and 123.
            return
                 $"{":MEASURE:ITEM:U"} " +//U
                 $"{this.measItemPowerUSetting[0]}," +
                 $"{this.measItemPowerUSetting[1]}," +
                 $"{this.measItemPowerUSetting[2]}," +
                 $"{this.measItemPowerUSetting[3]}," +
                 $"{this.measItemPowerUSetting[4]}," +
                 $"{this.measItemPowerUSetting[5]}," +
                 $"{this.measItemPowerUSetting[6]}";
        }

        /// <summary>
        /// IItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_I()
        {
            return
                 $"{":MEASURE:ITEM:I"} " +//I
                 $"{this.measItemPowerISetting[0]}," +
                 $"{this.measItemPowerISetting[1]}," +
                 $"{this.measItemPowerISetting[2]}," +
                 $"{this.measItemPowerISetting[3]}," +
                 $"{this.measItemPowerISetting[4]}," +
                 $"{this.measItemPowerISetting[5]}," +
                 $"{this.measItemPowerISetting[6]}";
        }

        /// <summary>
        /// EFFItemの設定コマンド文字列作成
        /// </summary>
        /// <returns>設定コマンド文字列</returns>
        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_EFF()
        {
            // The single efficiency and loss byte, with positions as set in SetMeasItem.
            return
                 $"{":MEASure:ITEM:EFFiciency"} " +//Item設定
                 $"{this.measItemPowerEFFSetting[0]}";//Eff
        }

        protected override string Get_MEAS_ITEM_POWER_COMMANDSTRING_MORTER()
        {
            // One byte built from SetMeasItem's EXTA, EXTB, PM and SLIP positions 0-3.
            return
                $"{":MEASure:ITEM:EXTernalin"} " +//ExtAB設定
                $"{this.measItemPowerMTSetting[0]}"; //Motor Equation
        }

        /// <summary>
        /// Builds the normal channel list from a full :MEASURE? reply. Names with a numeric suffix
        /// are kept only when ModeCheck, given the :MODE? digits, the four integration mode
        /// replies, the prefix and the channel number, returns true. Names without a suffix are
        /// always kept.
        /// </summary>
        protected override void Measure_channelNames()
        {
            string[] ryouhouData = this.Query(":MODE?").Split(' ');
            string[] cBuffer = { "1", "2", "3", "4" };
            string[] t_channel = this.Query(this.COMMAND_MAP["query_meas_power"]).Split(','); ;
            string[] channel;
            string newChannel;

            Regex regex = new Regex("^(.[a-zA-Z]*)([0-9]+)$");
            // The :MODE? reply must contain at least two space-separated tokens, and the digits of
            // the second token are what ModeCheck receives.
            Match ryouhouMatch = regex.Match(ryouhouData[1]);

            for (int a = 0; a < 4; a++)
            {
                // cBuffer starts as the channel numbers 1-4 and is overwritten with each channel's
                // :INTEGrate:mode reply, so index 0 holds channel 1's mode.
                cBuffer[a] = this.Query($":INTEGrate:mode{cBuffer[a]}?");
            }

            foreach (var comboBuffer in t_channel)
            {
                // Each comma-separated item is split on m_separators, and only its first token,
                // the item name, is used.
                channel = comboBuffer.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                Match match = regex.Match(channel[0]);
                if (match.Success)
                {
                    newChannel = channel[0];
                    newChannel = match.Groups[1].ToString() + match.Groups[2];
                    if (!ModeCheck(ryouhouMatch.Groups[2].ToString(), cBuffer, match.Groups[1].ToString(), Int32.Parse(match.Groups[2].ToString())))
                    {
                        continue;
                    }
                }
                else
                {
                    newChannel = channel[0];
                }
                this.m_Measure_Channels.Add(newChannel);
            }

            // Names containing Status, and the first empty name, are removed after collection.
            this.m_Measure_Channels.RemoveAll(str => str.Contains("Status"));
            this.m_Measure_Channels.Remove("");
        }

        protected override bool Harm_values()
        {
            // Collects harmonic values into m_measures keyed by item name. Each item must split
            // into at least a name and a value, and only those first two tokens are used.
            string query_values = this.Query(this.COMMAND_MAP["query_meas_harmonic"]);
            if (this.mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            string[] channels = query_values.Split(',');

            string[] split_values = null;

            // regex2 splits after the first character that follows the channel digits, so HU1L5
            // becomes HU1L and 5 and is rebuilt as HU1L_5, the same form SetMeasItem parses.
            Regex regex2 = new Regex("^(.[a-zA-Z]?[0-9]+.+?)(.*)?$"); //H[U|I][0-9]+[_][0-9]+ で取得できる想定
            foreach (var channel in channels)
            {
                split_values = channel.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                Match match = regex2.Match(split_values[0]);
                if (split_values[0].StartsWith("H"))
                {
                    if(split_values[0] != "HFREQ")
                    {
                        split_values[0] = match.Groups[1].ToString() + "_" + match.Groups[2].ToString();
                    }                    
                }
                // The key is the name, rewritten when it is a harmonic name other than HFREQ.
                this.m_measures.Add(split_values[0], split_values[1]);
            }

            // Every key containing Status is dropped after all items have been added.
            this.m_measures.Remove(list_Keys => list_Keys.Contains("Status"));            
            return true;
        }

        protected override bool Noise_values()
        {
            // Same as Harm_values, but the keys are kept exactly as the instrument sends them.
            string query_values = this.Query(this.COMMAND_MAP["query_meas_noise"]);
            if (this.mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            string[] channels = query_values.Split(',');

            string[] split_values = null;

            foreach (var channel in channels)
            {
                split_values = channel.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                this.m_measures.Add(split_values[0], split_values[1]);
            }
            this.m_measures.Remove(list_Keys => list_Keys.Contains("Status"));

            return true;
        }

        protected override bool Deg_values()
        {
            string channels = "";
            // Only phase slots whose byte equals exactly 1 are queried, in the fixed HU1P..HI4P
            // order. For example, slots 1 and 4 set give :MEASURE? HU2P,HI1P. With none set, no
            // query is made and the method returns true.
            string[] deg_getname = { "HU1P", "HU2P", "HU3P", "HU4P", "HI1P", "HI2P", "HI3P", "HI4P" };
            int j = 0;

            foreach (var t in measItemDEGSetting)
            {
                if (t == 1)
				{
                    channels = channels + deg_getname[j].ToString() + ",";
                }
                j++;
			}
            channels = channels.Trim(',');

            if (channels != "")
            {
                string st_query = string.Format("{0} {1}", ":MEASURE?", channels);
                string query_deg_values = this.Query(st_query);
                if (this.mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
                string[] channel = query_deg_values.Split(',');
                string[] split_values = null;

                foreach (var t in channel)
                {
                    split_values = t.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                    this.m_measures.Add(split_values[0], split_values[1]);
                }

                this.m_measures.Remove(list_Keys => list_Keys.Contains("Status"));
            }
            return true;
        }

        protected override void Harm_ChannelNames()
        {
            // Mirrors Harm_values for names. Harmonic names get an underscore before the order,
            // and HP names also go through ModeCheck and are dropped when it returns false.
            string[] ryouhouData = this.Query(":MODE?").Split(' ');
            Regex regex = new Regex("^(.[a-zA-Z]*)([0-9]+)$");

            string[] cBuffer = { "1", "2", "3", "4" };

            Match ryouhouMatch = regex.Match(ryouhouData[1]);
            string[] t_channel = this.Query(this.COMMAND_MAP["query_meas_harmonic"]).Split(',');
            string[] channel;

            Regex regex2 = new Regex("^(.[a-zA-Z]?[0-9]+.+?)(.*)?$"); //H[U|I][0-9]+[_][0-9]+ で取得できる想定
            foreach (var comboBuffer in t_channel)
            {
                channel = comboBuffer.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                if (channel[0].StartsWith("H"))
                {
                    if (channel[0] != "HFREQ")
                    {
                        Match match = regex2.Match(channel[0]);
                        if(channel[0].StartsWith("HP"))
                        {
                            // deg_match takes the channel digits from group 2; for example, HP12L5
                            // gives 12. ryouhouMatch was already computed with the original
                            // pattern before this reassignment.
                            regex = new Regex("^(.[a-zA-Z]+)([0-9]+)([a-zA-Z]+)(.[0-9]*)$");
                            Match deg_match = regex.Match(channel[0]);
                            if (!ModeCheck(ryouhouMatch.Groups[2].ToString(), cBuffer, channel[0], Int32.Parse(deg_match.Groups[2].ToString())))
                            {
                                continue;
                            }
                        }
                        channel[0] = match.Groups[1].ToString() + "_" + match.Groups[2].ToString();
                    }
                }
                this.m_Measure_Channels.Add(channel[0]);
            }
            this.m_Measure_Channels.RemoveAll(str => str.Contains("Status"));
        }

        protected override void Noise_ChannelNames()
        {
            // Appends the first token of each noise item as sent, without renaming or filtering.
            string[] t_channel = this.Query(this.COMMAND_MAP["query_meas_noise"]).Split(',');
            string[] channel;

            foreach (var comboBuffer in t_channel)
            {
                channel = comboBuffer.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                this.m_Measure_Channels.Add(channel[0]);
            }
        }

        protected override void Deg_ChannelNames()
        {
            // All eight phase names are queried regardless of the phase selection, and the reply's
            // names are appended in reply order.
            string[] t_channel = this.Query(":MEAS? HU1P,HU2P,HU3P,HU4P,HI1P,HI2P,HI3P,HI4P").Split(',');
            string[] channel;

            foreach (var comboBuffer in t_channel)
            {
                channel = comboBuffer.Split(this.m_separators, StringSplitOptions.RemoveEmptyEntries);
                this.m_Measure_Channels.Add(channel[0]);
            }
        }

        protected override bool IsPrepareChannel()
        {
            // Starting value of the external input selection that is written into
            // meas_item_power_MT_all below.
            int nExt_ab_menu = 15;
            //ヘッダー出力OFF
            this.Header_off();

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            string[] wExtA_B = new string[2];
            // The measurement page is selected twice, each time with its own status check.
            this.Display_meas_page();// ページ設定メソッドを変更
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            this.Display_meas_page();
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }


            // ExtA_B_Check is called while headers are still off. It returns two strings: index 0
            // is stored as the ExtA default unit and index 1 as ExtB.
            wExtA_B = this.ExtA_B_Check();

            //ヘッダー出力ON
            this.Header_on();

            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }

            // The IDN result becomes the return value, but the unit table and the command map are
            // updated whether or not it succeeded.
            bool idn = this.ExecIDN();
			this.DEFAULT_UNIT.Remove("ExtA");
			this.DEFAULT_UNIT.Remove("ExtB");

			this.DEFAULT_UNIT.Add("ExtA", wExtA_B[0]);
			this.DEFAULT_UNIT.Add("ExtB", wExtA_B[1]);


			// Starting at 15, subtract 4 when A is V or Hz or B is not rpm, then add 8 when B is
			// V. So rpm/rpm stays 15, Hz/rpm gives 11, and V/V gives 19.
			if (wExtA_B[0].ToString() == "V" || wExtA_B[0].ToString() == "Hz" || wExtA_B[1].ToString() != "rpm")
            {
                nExt_ab_menu = nExt_ab_menu - 4;
            }
            if (wExtA_B[1].ToString() == "V")
            {
                nExt_ab_menu = nExt_ab_menu + 8;
            }
            this.COMMAND_MAP.Remove("meas_item_power_MT_all");
            this.COMMAND_MAP.Add("meas_item_power_MT_all", ":MEASure:ITEM:EXTernalin " + nExt_ab_menu.ToString());

			return idn;
        }

        protected override bool IsWith_Motor()
        {
            // Matches a hyphen, any digit and then the character 3 anywhere in Model, for example
            // -03 or -13.
            Regex regex = new Regex("\\-\\d3");

            return regex.IsMatch(this.Model);
        }
        protected override byte GetInterval(int intervalMs)
        {
            // Reverse of GetIntervalMs. The first EInterval member whose name converts to
            // intervalMs is returned; otherwise the result is 6.
            byte interval = 6; //初期値設定　5秒のため、6とする

            foreach (var enumValue in Enum.GetValues(typeof(EInterval)))
            {
                if (ConvertStrToIntervalMs(enumValue.ToString()) == intervalMs)
				{
                    interval = (byte)enumValue;
                    break;
				}
            }

            return interval;
        }

        protected override string GetUnit(string channel)
        {
            return base.GetUnit(channel);
        }

        protected override string GetDefaultUnit(string channel)
        { 
			string result = "";
            // Harmonic names are resolved by the first of L, D and P found anywhere in the name,
            // tested in that order. L gives V, A or W depending on the prefix, D gives %, and P
            // gives degrees. For example, HI2D_3 gives % and HU1P_4 gives degrees.
            if (channel.StartsWith("HU"))
            {
                if (channel.Contains("L")) { result = "V"; }
                else if (channel.Contains("D")) { result = "%"; }
                else if (channel.Contains("P")) { result = "°"; }
                return result;
            }
            else if (channel.StartsWith("HI"))
			{
				if (channel.Contains("L")) { result = "A"; }
				else if (channel.Contains("D")) { result = "%"; }
				else if (channel.Contains("P")) { result = "°"; }
				return result;
			}
			else if (channel.StartsWith("HP"))
			{
				if (channel.Contains("L")) { result = "W"; }
				else if (channel.Contains("D")) { result = "%"; }
				else if (channel.Contains("P")) { result = "°"; }
				return result;
			}

			foreach (KeyValuePair<string, string> oCnv in this.DEFAULT_UNIT)
			{
				// Blank keys are skipped because IndexOf with an empty string returns 0, which
				// would match every channel.
				if (string.IsNullOrWhiteSpace(oCnv.Key))
				{
					continue;
				}

				// The first DEFAULT_UNIT key found as a substring of the channel wins, so the
				// dictionary's enumeration order decides between overlapping keys. No match
				// returns an empty string.
				if (channel.IndexOf(oCnv.Key) >= 0)
				{
					result = oCnv.Value;
					break;
				}
			}

			return result;
		}

        /// <summary>
        /// Does nothing for this instrument.
        /// </summary>
        protected override void Fix_clock()
        {
        }
        #endregion 抽象メソッド



        int ConvertStrToIntervalMs(string str)
        {
            int intervalMs = 1000;

            // Seconds form: a letter-and-colon prefix, a space, digits and a trailing S. The
            // prefix and S are removed, and Int32.Parse ignores the leading space, so :INTERVAL
            // 30S gives 30000.
            if (Regex.IsMatch(str, "^[a-zA-Z:]+ [0-9]+S$"))
            {
                intervalMs = Int32.Parse(Regex.Replace(str, "^[a-zA-Z:]+", "").Replace("S", "")) * 1000;
            }
            // Strings of the form ":INTERVAL nM" give n minutes in ms. For example, ":INTERVAL
            // 5M" gives 300000.
            else if (Regex.IsMatch(str, "^:INTERVAL [0-9]+M$"))
            {
                intervalMs = Int32.Parse(Regex.Replace(str, "^[a-zA-Z:]+", "").Replace("M", "")) * 1000 * 60;
            }
            else
            {
                // Any other text, including a minutes value with a prefix other than :INTERVAL,
                // falls back to 1000 ms.
                intervalMs = 1000;
            }

            return intervalMs;
        }

        #endregion リファクタリング
    }
}
