/*
 * Drives a LAN-connected instrument with CRLF-terminated SCPI-style text commands sent through
 * HTcpClient, and turns its replies into channel values, units and status codes for the inherited
 * ProductBase workflow. The constructor resolves the address and port, builds the client and a
 * CommonLabelManager. Command and Query send the text. Query first learns the ":HOK:CMD:VER?"
 * version and caches it in hokVersion, which gates the FTP, run-state, forced start/stop and clock
 * methods. Failures are reported through the inherited mEndStatus/EndStatus rather than
 * exceptions, so callers check EndStatus after each call. Monitor values go from the label manager
 * into m_measures, are stored under the "sensorValue" key of mConfiguration, and are read back by
 * GetUnit, GetSensorExpValue and GetSensorValue, which split number from unit text.
 */
using System;
using System.Text;
using System.Linq;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Globalization;
using System.Threading;
using System.Net;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// Abstract base for LAN instruments. Derived classes supply GetFormattedValue and
    /// SetClockInternal, which SetClock uses when the ":HOK:DATETIME:SYNC" path is not available.
    /// They may also override IsPrepareChannel, GetDispValue and GetSubUnit.
    /// </summary>
    public abstract class CommonProduct : ProductBase
    {
        #region Public Field

        public Dictionary<string, string> DEFAULT_UNIT = new Dictionary<string, string>();
        /// <summary>
        /// Measure_values sets this flag once common.GetStruct has succeeded, so the channel
        /// structure is fetched only once. Setting it back to false makes the next measurement
        /// fetch the structure again.
        /// </summary>
        public bool IsGetChannelList = false;
        public bool IsHarmValues = false;

        #endregion

        #region Protected Field

        /// <summary>
        /// 測定値のコンフィグ辞書
        /// </summary>
        protected Dictionary<string, Dictionary<string, object>> mConfiguration;

        protected char[] m_separators = new char[] { '\t', '\r', '\n', '\f', '\v', ' ' };

        /// <summary>
        /// GetSensorExpValue uses this table to replace the numeric text it extracts with a display
        /// placeholder. The empty-string key covers replies where the number regex matched nothing,
        /// so an empty match becomes "--".
        /// </summary>
        protected Dictionary<string, string> SPECIAL_VALUES = new Dictionary<string, string>() {
            {"+99999.9E+99", "------"},
            {"+9999.9E+99", "------"},
            {"", "--"}
       };

        /// <summary>
        /// Status words found in a channel's reply text. GetSensorExpValue returns the first word
        /// that is contained in the value, and GetUnit strips it. Order matters: for "-OVER" the
        /// entry "-OVER" is tested before "OVER", so the sign is kept rather than matching the
        /// shorter word.
        /// </summary>
        protected List<string> SPECIAL_UNIT_VALUES = new List<string>()
        {
            "-OVER" , "+OVER" , "BURNOUT" , "NONE" , "ERROR" , "----" , "INVALID", "OVER"
        };

        //測定チャネルリスト
        protected List<string> m_Measure_Channels = new List<string>();
        //選択チャネルリスト
        protected List<string> selectedChannels = new List<string>();
        //測定値
        protected Dictionary<string, object> m_measures = new Dictionary<string, object>();

        /// <summary>
        /// 接続情報IPで直接した接続でホスト名情報
        /// 設定値を確保
        /// </summary>
        protected bool mIsDnsHostname = true;

        /// <summary>
        /// 接続情報IPで直接した接続で設定されるホスト名情報
        /// </summary>
        protected string mDnsHostname = string.Empty;
        #endregion

        #region Private Field

        /// <summary>
        /// 接続種別
        /// </summary>
        private EConnectionType mConnectionType = EConnectionType.None;

        /// <summary>
        /// コマンドバージョン
        /// 不明(-1)/HOKに無いコマンド(-2)
        /// </summary>
        private double hokVersion = -1;

        /// <summary>
        /// ラベル管理
        /// </summary>
        private CommonLabelManager common;
        #endregion

        #region Public Property
        /// <summary>
        /// 接続種別
        /// </summary>
        public EConnectionType ConnectionType
        {
            get { return this.mConnectionType; }
            set { this.mConnectionType = value; }
        }

        /// <summary>
        /// IPアドレス
        /// </summary>
        public IPAddress IpAddress
        {
            get { return this.mIpAddress; }
            set { this.mIpAddress = value; }
        }
        /// <summary>
        /// Set by the constructor and again by hostname re-resolution after a failed connection or
        /// exchange. Connect builds each new client from the current value, so a re-resolved
        /// address takes effect on the next reconnect.
        /// </summary>
        protected IPAddress mIpAddress;

        /// <summary>
        /// ポート番号
        /// </summary>
        public int Port
        {
            get { return this.mPort; }
            set { this.mPort = value; }
        }
        private int mPort;
        /// <summary>
        /// TCP通信インスタンス
        /// </summary>
        public HTcpClient TcpClient
        {
            get { return this.mTcpClient; }
            set { this.mTcpClient = value; }
        }
        /// <summary>
        /// Connect replaces this instance on each reconnect. Close only closes it and leaves the
        /// reference in place.
        /// </summary>
        private HTcpClient mTcpClient;
        #endregion

        #region Public Method

        /// <summary>
        /// <para>コンストラクタ</para>
        /// </summary>
        /// <param name="company">会社名</param>
        /// <param name="model">型名</param>
        /// <param name="serial">シリアル番号</param>
        /// <param name="version">バージョン</param>
        /// <param name="connection">接続情報(LAN or USB)</param>
        public CommonProduct(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration)
            : base(company, model, serial, version, commonConfiguration)
        {
            // Per-instance store for measured values. Only the "sensorValue" key is used in this
            // class.
            this.mConfiguration = new Dictionary<string, Dictionary<string, object>>();

            //抽象メソッドは使わない方針になったため、一旦直接記載しておく
            //LAN接続情報のインスタンスの取得。
            if (connection is ConnectionLan)
            {
                var userInputData = (connection as ConnectionLan).Ip;
                // The classification of the user's input is kept so that, when the input is a
                // hostname, it can be re-resolved later.
                var hostnameType = CommonUtil.GetHostNameType(userInputData);
                //Lanインターフェースを選択。
                this.mConnectionType = EConnectionType.Lan;

                //ここでは接続情報のIP値だけもつ
                //ユーザーの入力値の逆引きは接続処理のClose,再接続時に入れ込む
                List<IPAddress> addresses;
                // Only the first resolved address is used. If resolution fails, the address stays
                // null and the client below is built with it.
                if (CommonUtil.GetIpAddressByHostName(userInputData, out addresses))
                {
                    this.mIpAddress = addresses[0];
                }
                else
                {
                    this.mIpAddress = null;
                }
                // When GetHostNameType returns 2, the raw input is kept in mDnsHostname and
                // re-resolution is enabled. Every failure in QueryInternal and Esr then looks the
                // name up again. Any other result disables that step.
                if (hostnameType == 2)
                {
                    //ホスト名値の値のままusePing関係に渡す値を初期化しておく
                    mIsDnsHostname = true;
                    mDnsHostname = userInputData;
                }
                else
                {
                    mIsDnsHostname = false;
                    mDnsHostname = string.Empty;
                }

                int port;
                // A port string that does not parse as an integer leaves the port at 0.
                if (Int32.TryParse((connection as ConnectionLan).Port, out port))
                {
                    this.mPort = port;
                }
                else
                {
                    this.mPort = 0;
                }
                // The client is created here but not connected. The first Command or query
                // connects it.
                this.TcpClient = new HTcpClient(this.mIpAddress, this.mPort);
            }
            else
            {
                // Any connection other than ConnectionLan is rejected, so a constructed instance
                // has a LAN connection type unless the ConnectionType setter later changes it.
                throw new NotSupportedException();
            }

            // The label manager gets a back-reference to this product. GetStruct, GetMonitorValue
            // and GetMeasureChannelNames are all reached through it.
            common = new CommonLabelManager(this)
            {
                LabelList = new List<XLabelManager>()
                {
                }
            };
        }

        public abstract string GetFormattedValue(string strValue);

        /// <summary>
        /// The client is closed but not discarded. The next QueryInternal or Esr call sees it
        /// disconnected and builds a fresh one through Connect.
        /// </summary>
        public override void Close()
        {
            if (this.TcpClient != null)
            {
                this.TcpClient.Close();
            }
        }

        /// <summary>
        /// コマンド送信
        /// </summary>
        /// <param name="commandText">SCPIコマンド</param>
        public void Command(String commandText)
        {
            // For any connection type other than Lan nothing is sent and mEndStatus keeps its
            // previous value.
            if (this.mConnectionType == EConnectionType.Lan)
            {
                // Command reconnects the existing client with a 1 second timeout. The query paths
                // instead call Connect, which creates a new client and uses ConnectTimeout.
                if (!this.TcpClient.IsConnected())
                {
                    this.TcpClient.Connect(1000); // モニタ高速化のため、接続のタイムアウトに1秒。
                }

                // The send result is written to mEndStatus with a 3000 ms limit. Callers such as
                // Start and Stop read EndStatus right after the call.
                this.TcpClient.Send(commandText + "\r\n", out this.mEndStatus, null, 3000);
                System.Threading.Thread.Sleep(10); // 続けてコマンド送信などすると、だめなことがある。
            }
        }

        /// <summary>
        /// クエリ送信
        /// </summary>
        /// <param name="queryText">SCPIコマンド</param>
        public string Query(String queryText)
        {
            // The version is asked for only while hokVersion is negative. A reply that does not
            // parse leaves it at -1, so the next Query asks again. After a successful parse, for
            // example "1.02", later queries skip this step. The status of the version exchange is
            // overwritten by the real query below.
            if (hokVersion < 0)
            {
                if (!Double.TryParse(QueryInternal(":HOK:CMD:VER?", ReceiveTimeout), NumberStyles.Float, CultureInfo.InvariantCulture, out hokVersion))
                {
                    hokVersion = -1;
                }
            }
            return QueryInternal(queryText, ReceiveTimeout);
        }

        /// <summary>
        ///     オペレーション・コンプリート待ちクエリー
        /// </summary>
        public string QueryOpc(int timeout)
        {
            // Same one-time version check as Query. Here the caller's timeout applies only to the
            // "*OPC?" exchange, not to the version query.
            if (hokVersion < 0)
            {
                if (!Double.TryParse(QueryInternal(":HOK:CMD:VER?", ReceiveTimeout), NumberStyles.Float, CultureInfo.InvariantCulture, out hokVersion))
                {
                    hokVersion = -1;
                }
            }
            return QueryInternal("*OPC?", timeout);
        }

        /// <summary>
        /// クエリ送信
        /// </summary>
        /// <param name="queryText">SCPIコマンド</param>
        /// <param name="timeout">受信タイムアウト[msec]</param>
        public string QueryInternal(string queryText, int timeout)
        {
            // Every failure path returns this empty string. The reason is left in mEndStatus.
            string recv = "";
            //--------------------------------
            // 機器接続が切れていれば、再接続
            //--------------------------------
            if (!this.TcpClient.IsConnected())
            {
                this.Connect();
                if (!this.TcpClient.IsConnected())
                {
                    this.mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                    List<IPAddress> addresses;
                    // Re-resolving here does not help the current call. It only updates mIpAddress
                    // so that the next Connect targets the address the hostname now points to.
                    if (mIsDnsHostname && CommonUtil.GetIpAddressByHostName(mDnsHostname, out addresses))
                    {
                        //一度設定した値のIPアドレスに再接続トライ
                        //失敗したらIPアドレスを再解決
                        mIpAddress = addresses[0];
                    }
                    return recv;
                }
            }

            //--------------------------------
            // 測定値取得
            //--------------------------------
            if (!this.TcpClient.SendReceive(queryText + "\r\n", out recv, out mEndStatus,
                "\r\n", 1, Encoding.UTF8, timeout, true))
            {
                // After a failed exchange the connection is closed, so the next query starts with
                // a reconnect. The method returns whatever SendReceive left in recv.
                this.Close();
                List<IPAddress> addresses;
                if (mIsDnsHostname && CommonUtil.GetIpAddressByHostName(mDnsHostname, out addresses))
                {
                    //一度設定した値のIPアドレスに再接続トライ
                    //失敗したらIPアドレスを再解決
                    mIpAddress = addresses[0];
                }
                return recv;
            }
            // Surrounding whitespace is removed, so callers can compare replies directly with
            // words such as "RUN" or "ON".
            recv = recv.Trim();
            return recv;
        }

        public override bool Start()
        {
            // ":START" is sent only when the device reports neither WAIT nor RUN, so calling Start
            // on a running device sends nothing. A communication failure on the state query
            // returns false before any command.
            string statStr = Query(":HOK:STAT?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return false;
            }
            if (statStr != "WAIT" && statStr != "RUN")
            {
                Command(":START");
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// 計測停止
        /// </summary>
        /// <returns>true:成功/false:失敗</returns>
        public override bool Stop(bool isStopInstrument = true)
        {

            // With isStopInstrument false the method returns true without contacting the device.
            if (isStopInstrument)
            {
                Command(":STOP");
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
                // The second ":STOP" is checked like the first, so a failure on either one returns
                // false.
                Command(":STOP");  //デバイス側の状態を正しい停止状態に変更する目的で再度送信
                if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// <para>ファイル転送自動送信開始要求</para>
        /// <para>FTPファイル送信機能を起動します(手動用送信使用)</para>
        /// </summary>
        /// <param name="destinationIpAddress">送信先IPアドレスを文字列で指定</param>
        /// <param name="user">送信先に接続するユーザー名</param>
        /// <param name="password">送信先に接続するユーザーのパスワード</param>
        /// <param name="needWait">trueにすると処理の完了を待機します</param>
        /// <returns>1:成功 -1:失敗</returns>
        public override int StartFileTransport(string destinationIpAddress, string user, string password, bool needWait)
        {
            // Requires a cached version of at least 1.02. hokVersion is only filled by a prior
            // Query, QueryOpc or CanHokSetClock, so before any query it is -1 and the method
            // returns -1 without sending.
            if (hokVersion < 1.02)
                return -1;

            //-----------------------
            // ファイル転送を開始する
            //-----------------------
            Command(":HOK:FTP:USE ON");
            // EscapeScpiString doubles embedded quotes. For example, a"b is sent as "a""b".
            Command(":HOK:FTP:ADDRESS \"" + EscapeScpiString(destinationIpAddress) + "\"");
            Command(":HOK:FTP:PORT 21"); //ポート番号は21番で固定
            Command(":HOK:FTP:USER \"" + EscapeScpiString(user) + "\"");
            Command(":HOK:FTP:PASSWORD \"" + EscapeScpiString(password) + "\"");
            Command(":HOK:FTP:DIR \"\"");    //ファイル転送先パス "" は取得時、\"\"は設定時
            Command(":HOK:FTP:PASV ON");      //ON:PASVモードで接続 OFF:PORTモードで接続
            Command(":HOK:FTP:AUTODEL ON");   //ON:自動送信する OFF:しない

            // 1 is returned once all settings have been sent. EndStatus is not inspected between
            // the commands.
            return 1;
        }

        /// <summary>
        /// <para>ファイル転送停止要求</para>
        /// </summary>
        /// <param name="needWait">trueにすると処理の完了を待機します</param>
        /// <returns>1:成功 -1:失敗</returns>
        public override int StopFileTransport(bool needWait)
        {
            if (hokVersion < 1.02)
                return -1;

            Command(":HOK:FTP:USE OFF");

            return 1;
        }

        /// <summary>
        /// Returns -2 for a version below 1.02, for an FTP reply of "NONE", or when any read-back
        /// setting differs from what StartFileTransport writes. Returns -1 on any communication
        /// failure and 1 when everything matches.
        /// </summary>
        public override int CheckFileTransport(string destinationIpAddress, string user, string password)
        {
            if (hokVersion < 1.02)
                return -2;
            var str = Query(":HOK:FTP?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }

            if (str == "NONE")
            {
                return -2;
            }
            var use = Query(":HOK:FTP:USE?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            // Quoted string replies have their surrounding quotes trimmed before comparison. The
            // same is done for the user and directory replies.
            var address = Query(":HOK:FTP:ADDRESS?").Trim(new char[] { '"' });
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            var port = Query(":HOK:FTP:PORT?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            var userLower = Query(":HOK:FTP:USER?").Trim(new char[] { '"' });
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            // The password query carries the expected password as a parameter. The check below
            // treats a reply of "PASS" as a match.
            var passwordUpper = Query(":HOK:FTP:PASSWORD? \"" + EscapeScpiString(password) + "\"");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            var cwd = Query(":HOK:FTP:DIR?").Trim(new char[] { '"' });
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            var pasv = Query(":HOK:FTP:PASV?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }
            var autodel = Query(":HOK:FTP:AUTODEL?");
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -1;
            }

            // These are exactly the values StartFileTransport sets: use ON, the given address,
            // port 21, the given user, an empty directory, PASV ON and AUTODEL ON.
            if (use != "ON" ||
                address != destinationIpAddress ||
                port != "21" ||
                userLower != user ||
                passwordUpper != "PASS" ||
                cwd != "" ||
                pasv != "ON" ||
                autodel != "ON")
            {
                return -2;
            }

            return 1;
        }

        /// <summary>
        /// <para>計測状態取得</para>
        /// 戻り値:-1=失敗 0:停止中=無効 1:収録中=有効
        /// </summary>
        /// <returns></returns>
        public override int GetStatusIsRun()
        {
            // Only "RUN" and "STOP" map to 1 and 0. WAIT, BUSY, an empty reply after a failure, or
            // a version below 1.01 all give -1.
            if (hokVersion < 1.01)
                return -1;

            string statStr = Query(":HOK:STAT?");
            if (statStr == "RUN")
            {
                return 1;
            }
            else if (statStr == "STOP")
            {
                return 0;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// <para>計測スタート要求</para>
        /// </summary>
        /// <returns>戻り値:true=成功 false=失敗</returns>
        public override bool StartMeasure()
        {
            if (hokVersion < 1.01)
                return false;

            bool ready = false;
            // Polls IsBusy up to 10 times, 1 second apart, so the method waits up to about 10
            // seconds for the device to stop reporting BUSY before giving up.
            for (int ri = 0; ri < 10; ri++)
            {
                if (!IsBusy())
                {
                    ready = true;
                    break;
                } // リトライ
                else
                {
                    Thread.Sleep(1000);
                }
            }
            if (!ready)
                return false;

            // The device clock is set to the PC's local time just before the forced start.
            FixClock();
            Command(":HOK:FORCEDSTART");
            return true;
        }

        /// <summary>
        /// <para>計測ストップ要求</para>
        /// </summary>
        /// <returns>戻り値:true=成功 false=失敗</returns>
        public override bool StopMeasure()
        {
            if (hokVersion < 1.01)
                return false;

            bool ready = false;
            // Waits up to 10 polls, 3 seconds apart, for the device to stop reporting BUSY.
            for (int li = 0; li < 10; li++)
            {
                if (!IsBusy())
                {
                    ready = true;
                    break;
                } // リトライ
                else
                {
                    Thread.Sleep(3000);
                }
            }
            if (!ready)
                return false;

            Command(":HOK:FORCEDSTOP");
            // After the forced stop, the run state is polled up to 10 times, 3 seconds apart. The
            // method returns true whether or not the device has left RUN by then.
            for (int li = 0; li < 10; li++)
            {
                if (GetStatusIsRun() != 1)
                {
                    break;
                } // リトライ
                else
                {
                    Thread.Sleep(3000);
                }
            }
            return true;
        }
        /// <summary>
        /// <para>IPアドレス取得</para>
        /// </summary>
        /// <returns>IPアドレス</returns>
        public override IPAddress GetIpAddress()
        {
            return this.IpAddress;
        }
        /// <summary>
        /// <para>ポート番号取得</para>
        /// </summary>
        /// <param name="portType">ポート番号種別(通常:Command, 時刻同期:TimeSync)</param>
        /// <returns>ポート番号</returns>
        public override int GetPortNumber(PortType portType = PortType.Command)
        {
            // The port type is ignored, so every port type returns the same Port.
            return this.Port;
        }

        /// <summary>
        /// <para>イベントステータスリセットコマンド</para>
        /// </summary>
        public override void Cls()
        {
            this.Command("*CLS");
        }

        /// <summary>
        /// <para>標準イベントレジスタ照会コマンド</para>
        /// </summary>
        /// <param name="response">ビットデータ</param>
        public override void Esr(out EsrBits response)
        {
            string sendString = "*ESR?";
            response = 0;

            // The status is reset first so that a failure left by an earlier call does not appear
            // as the result of this one.
            this.mEndStatus = HTcpClient.EndStatus.SuccessEnd;

            //--------------------------------
            // 機器接続が切れていれば、再接続
            //--------------------------------
            if (!this.TcpClient.IsConnected())
            {
                this.Connect();
                if (!this.TcpClient.IsConnected())
                {
                    this.mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                    List<IPAddress> addresses;
                    if (mIsDnsHostname && CommonUtil.GetIpAddressByHostName(mDnsHostname, out addresses))
                    {
                        //一度設定した値のIPアドレスに再接続トライ
                        //失敗したらIPアドレスを再解決
                        mIpAddress = addresses[0];
                    }
                    return;
                }
            }

            //--------------------------------
            // 機器情報取得
            //--------------------------------
            string info;
            if (!this.TcpClient.SendReceive(sendString + "\r\n", out info, out mEndStatus,
                "\r\n", 1, Encoding.UTF8, this.ReceiveTimeout, true))
            {
                this.Close();
                List<IPAddress> addresses;
                if (mIsDnsHostname && CommonUtil.GetIpAddressByHostName(mDnsHostname, out addresses))
                {
                    //一度設定した値のIPアドレスに再接続トライ
                    //失敗したらIPアドレスを再解決
                    mIpAddress = addresses[0];
                }
                return;
            }

            //応答の書式が異常でビットに変換できない場合
            byte resCode;
            // The reply must parse as a byte in the range 0–255. For example, "32" becomes EsrBits
            // value 32. An empty reply or "256" sets InvalidDataEnd and leaves response at 0.
            if (string.IsNullOrEmpty(info) || !byte.TryParse(info, out resCode))
            {
                this.mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
                return;
            }
            response = (EsrBits)resCode;
        }

        /// <summary>
        /// <para>機器識別情報を取得する</para>
        /// </summary>
        /// <returns></returns>
        public override String GetIdn()
        {
            //--------------------------------
            // 機器情報取得
            //--------------------------------
            var retval = this.Query("*IDN?");
            // A failed exchange returns "" rather than a partial reply.
            if (this.EndStatus == HTcpClient.EndStatus.SuccessEnd)
                return retval;
            return "";
        }

        /// <summary>
        /// Returns -2 when the connection or ":HEADER OFF" fails. On the ":HOK:DATETIME:SYNC" path
        /// it returns 1 once the EXE bit is clear, 0 if it stays set through all attempts, or -2 if
        /// the last attempt failed to communicate. Otherwise it returns whatever SetClockInternal
        /// returns.
        /// </summary>
        public override int SetClock(DateTime time = default(DateTime))
        {
            int result = 0;
            // Despite its name, DELAY_TIME is the number of sync attempts, 5, not a duration.
            int DELAY_TIME = 5;

            this.mEndStatus = HTcpClient.EndStatus.SuccessEnd;

            //--------------------------------
            // 機器ヘッダ出力OFF指定
            //--------------------------------
            string sendString = string.Format(":HEADER OFF");
            // Connect always builds a fresh client here, even if the current one is still
            // connected.
            if (!this.Connect())
            {
                this.mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
                return -2;
            }
            this.Command(sendString);
            if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                return -2;
            }

            //Ver1.01〜は別コマンド
            if (CanHokSetClock(out result))
            {
                for (int i = 0; i < DELAY_TIME; i++)
                {
                    System.DateTime sendTime = new DateTime();
                    try
                    {
                        // The event status is cleared before each attempt, so the EXE bit read
                        // afterwards reflects only this sync command.
                        Cls();
                        if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            result = -2;
                            continue;
                        }

                        // SYNC_SEC,YearValue,MonthValue,DayValue,HourValue,MinuteValue,SecondValue,MilliSecondValue
                        // YearValue -   0-    Full Decimal Notation (e.g. 2014,1990,0,9999)
                        // MonthValue -  1-12  Decimal Notation
                        // DayValue -    1-31  Decimal Notation(※ Make correction when Leap year is exceeded in February.)
                        // HourValue -   0-23  Decimal Notation
                        // MinuteValue - 0-59  Decimal Notation
                        // SecondValue - 0-59  Decimal Notation
                        // Milliseconds  0-999 ※ Transmission but do not reflect in the clock
                        sendTime = WaitJustSec(time);

                        // Fields are sent without zero padding, so month 3 goes out as 3. FixClock
                        // pads the same fields instead, for example month 3 as 03.
                        sendString = string.Format(":HOK:DATETIME:SYNC {0},{1},{2},{3},{4},{5},{6}", sendTime.Year, sendTime.Month, sendTime.Day,
                                                                                                         sendTime.Hour, sendTime.Minute, sendTime.Second, sendTime.Millisecond);
                        this.Command(sendString);
                        if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            result = -2;
                            continue;
                        }

                        //--------------------------------
                        // 標準イベントレジスタ照会：EXEビット
                        //--------------------------------
                        EsrBits response;
                        this.Esr(out response);
                        if (this.EndStatus != HTcpClient.EndStatus.SuccessEnd)
                        {
                            result = -2;
                            continue;
                        }

                        // A clear EXE bit means the device accepted the time, so the loop ends
                        // with 1. A set bit records 0 and the next attempt starts.
                        if (!response.HasFlag(EsrBits.Exe))
                        {
                            result = 1;
                            break;
                        }
                        else
                        {
                            result = 0;
                        }
                    }
                    finally
                    {
                        // The finally block also runs on the continue paths. Every failed or
                        // rejected attempt except the last is followed by a 200 ms pause, and a
                        // success skips the pause.
                        if (i != DELAY_TIME - 1 && result < 1)
                        {
                            System.Threading.Thread.Sleep(200);
                        }
                    }
                }

            }
            else
            {
                result = this.SetClockInternal(time);
            }


            return result;

        }

        protected abstract int SetClockInternal(DateTime time = default(DateTime));
        #endregion

        #region Protected Method

        protected bool IsConnected()
        {
            return this.TcpClient.IsConnected();
        }

        /// <summary>
        /// Replacing the client picks up any address re-resolved after an earlier failure. The
        /// timeout comes from the inherited ConnectTimeout.
        /// </summary>
        protected bool Connect()
        {
            TcpClient = new HTcpClient(this.mIpAddress, this.mPort);

            //----------------
            //機器と接続
            //----------------
            return this.TcpClient.Connect(this.ConnectTimeout);
        }

        /// <summary>
        /// Returns an empty string for every channel.
        /// </summary>
        protected string GetDefaultUnit(string channel)
        {
            string result = "";
            return result;
        }

        /// <summary>
        /// Hook used by StartupLogging, StartupLoggingTest and StartupChannel. Returning false
        /// makes all three fail.
        /// </summary>
        protected virtual bool IsPrepareChannel()
        {
            return true;
        }

        protected virtual bool Update_measure()
        {
            // m_measures may be the same dictionary already stored under "sensorValue" from an
            // earlier round, so clearing it empties that entry as well.
            m_measures.Clear();
            if (!Measure_values())
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Only the Monitoring value type splits out an SI prefix. Example: "+12.345E+03" matches
        /// with mantissa "+12.345" and exponent "+03". The exponent gives "k", so si is "k" and
        /// "+12.345" is returned with the mantissa not rescaled. Text without a decimal point and
        /// exponent, such as "123", is returned unchanged with an empty si.
        /// </summary>
        protected virtual string GetDispValue(string expValue, out string si, string channel)
        {
            var strUnit = string.Empty;
            if (ValueType == LoggingConst.MeasurementValueType.Plain)
            {
                strUnit = string.Empty;
            }
            else if (ValueType == LoggingConst.MeasurementValueType.Monitoring)
            {
                Regex r = new Regex(@"^([+|-]?\d+\.\d*)([e|E])([+|-]\d+)$");
                var m = r.Match(expValue);

                if (m.Success)
                {
                    strUnit = GetSubUnit(m.Groups[3].ToString());
                    if (strUnit == string.Empty)
                    {
                        strUnit = string.Empty;
                    }
                    else
                    {
                        // GetSubUnit returns a single space for exponents 0–2. For "+1.5E+00" the
                        // trimmed si is therefore "", but the value is still reduced to "+1.5". An
                        // empty prefix, for exponents of 12 or more, keeps the full text.
                        strUnit = strUnit.Trim(); // SubUnitを表示用に直すのでTrim
                        expValue = m.Groups[1].ToString();
                    }
                }
                else
                {
                    strUnit = string.Empty;
                }
            }
            else
            {
                strUnit = string.Empty;
            }
            si = strUnit;
            return expValue;
        }

        protected virtual string GetSubUnit(string expPow)
        {
            string strUnit = string.Empty;
            Int32 pow = 0;
            // The exponent parses with its sign, so "+03" gives 3. Text that does not parse gives
            // an empty prefix.
            if (Int32.TryParse(expPow, out pow))
            {
                // Exponents are mapped by range and the remainder is ignored: 4 gives "k", -5
                // gives "μ", and below -6 or from 12 up there is no prefix.
                if (pow >= 12)
                {
                    strUnit = string.Empty;
                }
                else if (pow >= 9)
                {
                    strUnit = "G";
                }
                else if (pow >= 6)
                {
                    strUnit = "M";
                }
                else if (pow >= 3)
                {
                    strUnit = "k";
                }
                else if (pow >= 0)
                {
                    strUnit = " ";
                }
                else if (pow >= -3)
                {
                    strUnit = "m";
                }
                else if (pow >= -6)
                {
                    strUnit = "μ";
                }
                else
                {
                    strUnit = string.Empty;
                }
            }
            return strUnit;
        }

        protected virtual bool CanHokSetClock(out int stat)
        {
            // -3 is the default code for an unsupported version. -2 marks a communication failure
            // and -4 a BUSY device. A usable state gives 0 for RUN/WAIT and 1 otherwise.
            stat = -3;
            string str = string.Empty;
            if (hokVersion < 1.00)
            {
                // hokVersion is set to -2 before asking, so a reply that does not parse leaves it
                // below 1.01 and the method reports -3. Because -2 is negative, Query also
                // performs its own cached version lookup first.
                hokVersion = -2;
                double version;
                if (Double.TryParse(Query(":HOK:CMD:VER?"), NumberStyles.Float, CultureInfo.InvariantCulture, out version))
                {
                    hokVersion = version;
                }
                if (this.mEndStatus != HTcpClient.EndStatus.SuccessEnd)
                {
                    stat = -2;
                    return false;
                }
            }
            if (hokVersion < 1.01)
            {
                stat = -3;
                return false;
            }

            // The state is asked for only after the version check passes. RUN and WAIT give stat 0
            // and any other state except BUSY gives 1, and both allow the clock to be set.
            str = Query(":HOK:STAT?");
            if (this.mEndStatus != HTcpClient.EndStatus.SuccessEnd)
            {
                stat = -2;
                return false;
            }
            if (str == "BUSY")
            {
                stat = -4;
                return false;
            }
            else if (str == "RUN" || str == "WAIT")
            {
                stat = 0;
                return true;
            }
            else
            {
                stat = 1;
                return true;
            }

        }

        protected override bool StartupLogging()
        {
            bool retval = false;
            //--------------------------------
            // モデル固有の設定
            //--------------------------------
            if (!IsPrepareChannel())
                return retval;

            retval = true;
            return retval;
        }

        protected override bool StartupLoggingTest()
        {
            bool retval = false;
            //--------------------------------
            // モデル固有の設定
            //--------------------------------
            if (!IsPrepareChannel())
                return retval;

            retval = true;
            return retval;
        }

        /// <summary>
        /// Starts the device if needed, then refreshes the measured values and stores them under
        /// "sensorValue". It returns false when Start or Update_measure fails.
        /// </summary>
        protected override bool IsPrepareQmeas()
        {
            bool retval = false;

            //--------------------------------
            //機器の状態を取得開始にする
            //--------------------------------
            if (!this.Start())
            {
                return retval;
            }

            //--------------------------------
            //測定値辞書初期化
            //--------------------------------
            if (this.mConfiguration.ContainsKey("sensorValue"))
            {
                this.mConfiguration["sensorValue"].Clear();
            }

            //--------------------------------
            // 測定値取得
            //--------------------------------
            if (!this.Update_measure())
            {
                return false;
            }
            this.mConfiguration["sensorValue"] = this.m_measures;

            if (this.mConfiguration.ContainsKey("sensorValue"))
            {
                retval = (this.mConfiguration["sensorValue"].Count > 0) ? true : false;
            }
            retval = true;
            return retval;
        }

        /// <summary>
        /// Same refresh as IsPrepareQmeas but without Start. It reports true only when at least one
        /// channel value was stored.
        /// </summary>
        protected override bool IsPrepareQmeasTest()
        {
            bool retval = false;

            //--------------------------------
            //測定値辞書初期化
            //--------------------------------
            if (this.mConfiguration.ContainsKey("sensorValue"))
            {
                this.mConfiguration["sensorValue"].Clear();
            }

            //--------------------------------
            // 測定値取得
            //--------------------------------
            if (!this.Update_measure())
            {
                return false;
            }
            this.mConfiguration["sensorValue"] = this.m_measures;

            if (this.mConfiguration.ContainsKey("sensorValue"))
            {
                retval = (this.mConfiguration["sensorValue"].Count > 0) ? true : false;
            }
            return retval;
        }

        protected override string GetChannelDisplayName(string channel)
        {
            // The channel id is used for both parts, so "CH1" is shown as "CH1(CH1)".
            return string.Format("{0}({1})", channel, channel);
        }

        protected override List<string> GetAllChannel()
        {
            m_Measure_Channels.Clear();
            // The list is replaced by the one the label manager builds, so callers must not rely
            // on an earlier returned list being updated.
            m_Measure_Channels = common.GetMeasureChannelNames();

            return m_Measure_Channels;
        }

        protected override bool StartupChannel()
        {
            bool retval = false;
            //--------------------------------
            // モデル固有の設定
            //--------------------------------
            if (!IsPrepareChannel())
                return retval;
            retval = true;
            return retval;
        }

        protected override bool IsPrepareGetUnit(string channelId)
        {
            // True only when a "sensorValue" dictionary exists. GetUnit and GetSensorExpValue
            // return defaults without one.
            if (this.mConfiguration == null || !this.mConfiguration.ContainsKey("sensorValue"))
            {
                return false;
            };
            if (this.mConfiguration["sensorValue"] == null)
            {
                return false;
            }
            return true;
        }

        protected override string GetUnit(string channel)
        {
            // This pattern matches a signed number with an optional fraction and E exponent.
            // Removing it leaves only the unit text. Example: "+12.3E+00V" becomes "V".
            Regex regex = new Regex(@"[-|+]?[0-9]+[.]?[0-9]*[E]?[-|+]?[0-9]*");

            string result = string.Empty;
            if (!this.mConfiguration.ContainsKey("sensorValue"))
            {
                return result;
            }

            var setting = this.mConfiguration["sensorValue"];
            if (setting == null)
            {
                return result;
            }

            if (setting.Keys.Contains(channel))
            {
                result = setting[channel].ToString();

                //値が指数表記ではない場合は、除去。
                foreach (var key in SPECIAL_UNIT_VALUES)
                {
                    if (result.Contains(key))
                    {
                        return result?.Replace(key, string.Empty)?.Trim() ?? string.Empty;
                    }
                    else if (result?.Trim()?.StartsWith("--") ?? false)
                    {
                        return result?.Replace("--", string.Empty)?.Trim() ?? string.Empty;
                    }
                }

                return regex?.Replace(result, string.Empty)?.Trim() ?? string.Empty;
            }

            return result;
        }

        protected override string GetSubUnit(string channel, string expValue, string unit)
        {
            string subUnit;
            // The unit argument is not used. The prefix comes only from the exponent of expValue.
            GetDispValue(expValue, out subUnit, channel);
            return subUnit;
        }

        protected override string GetUnitTest(string channel)
        {
            return GetUnit(channel);
        }

        protected override string GetSensorValue(string channel)
        {
            string subUnit;
            // Raw text is reduced to its numeric part first and then converted for display. For
            // Monitoring, "+12.345E+03V" yields "+12.345".
            return GetDispValue(GetSensorExpValue(channel), out subUnit, channel);
        }

        protected override string GetSensorExpValue(string channel)
        {
            Regex regex = new Regex(@"[-|+]?[0-9]+[.]?[0-9]*[E]?[-|+]?[0-9]*");

            // A missing dictionary or channel returns "--". That is not a key of SPECIAL_VALUES,
            // so it is returned as is.
            string result = "--";
            if (!this.mConfiguration.ContainsKey("sensorValue"))
            {
                return result;
            }
            var setting = this.mConfiguration["sensorValue"];
            if (setting == null)
            {
                return result;
            }
            if (setting.Keys.Contains(channel))
            {
                result = setting[channel].ToString();

                // A status word is returned as the value itself, so a display shows for example
                // "BURNOUT" instead of a number.
                foreach (var key in SPECIAL_UNIT_VALUES)
                {
                    if (result.Contains(key))
                    {
                        return key;
                    }
                }

                // Only the first numeric match is kept. Text with no number yields "", which
                // SPECIAL_VALUES below turns into "--".
                result = regex.Match(result).ToString();
            }

            if (SPECIAL_VALUES.ContainsKey(result))
            {
                result = SPECIAL_VALUES[result];
            }

            return result;
        }

        protected override string GetSensorValueTest(string channel)
        {
            return GetSensorValue(channel);
        }

        /// <summary>
        /// 測定値取得
        /// </summary>
        /// <returns></returns>
        private bool Measure_values()
        {
            //チャネル自体は変化しない
            if (!IsGetChannelList)
            {
                // The channel structure is fetched once, and later calls only read monitor values
                // until IsGetChannelList is reset.
                if (!common.GetStruct())
                {
                    return false;
                }
                IsGetChannelList = true;
            }
            // GetMonitorValue assigns m_measures through the out parameter, so the dictionary
            // cleared in Update_measure may be replaced by another instance.
            return common.GetMonitorValue(out m_measures);
        }

        private bool Harm_values()
        {
            string[] fagnments = { "__" };
            return true;
        }

        private bool IsBusy()
        {
            if (hokVersion < 1.01)
                return false;
            // A failed query returns "", which is not "BUSY", so a communication failure counts as
            // not busy.
            return (Query(":HOK:STATUS?") == "BUSY");
        }

        private void FixClock()
        {
            if (hokVersion < 1.01)
                return;

            // Uses PC local time, zero-padded, for example month 3 as "03" and millisecond 7 as
            // "007". The Command result is not checked.
            DateTime now = System.DateTime.Now;
            //HOKのみ別コマンド
            var strCmd = string.Format("{0} {1},{2},{3},{4},{5},{6},{7}",
                                       ":HOK:DATETIME:SYNC",
                                       now.Year.ToString("0000"),
                                       now.Month.ToString("00"),
                                       now.Day.ToString("00"),
                                       now.Hour.ToString("00"),
                                       now.Minute.ToString("00"),
                                       now.Second.ToString("00"),
                                       now.Millisecond.ToString("000")
                                       );
            Command(strCmd);
        }

        private Int64 Time_str_to_unix_time(string startDateTime)
        {
            // Expects at least six comma-separated integer fields in year, month, day, hour,
            // minute, second order. Fewer fields or blank input give 0, and a non-numeric field
            // throws from Int32.Parse.
            string[] dt = startDateTime.Split(',');
            if (string.IsNullOrWhiteSpace(startDateTime) || dt.Length < 6)
                return 0;
            return GetUnixTime(new DateTime(Int32.Parse(dt[0]), Int32.Parse(dt[1]), Int32.Parse(dt[2]), Int32.Parse(dt[3]), Int32.Parse(dt[4]), Int32.Parse(dt[5])));
        }

        private static Int64 GetUnixTime(DateTime targetTime)
        {
            // UTCに変換
            targetTime = targetTime.ToUniversalTime();
            // UNIX起算のTimeSpan
            TimeSpan UnixTimeSpan = targetTime - UNIX_EPOCH;
            // 変換
            return (Int64)UnixTimeSpan.TotalSeconds;
        }
        private static DateTime UNIX_EPOCH = new DateTime(1970, 1, 1, 0, 0, 0, 0);

        /// <summary>
        /// SCPI文字列パラメータ内の引用符をエスケープする
        /// </summary>
        private static string EscapeScpiString(string value)
        {
            // Null becomes an empty string and each quote is doubled, so the value can sit inside
            // a quoted SCPI string parameter.
            return (value ?? string.Empty).Replace("\"", "\"\"");
        }
        #endregion
    }
}
