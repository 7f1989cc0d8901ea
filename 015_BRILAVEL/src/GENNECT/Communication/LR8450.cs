/*
 * Adapts the shared product behaviour to one logger model that is driven by text commands over a
 * TCP connection. It prepares channel reading, configures and then verifies automatic file saving
 * for transfer, reports fixed FTP settings, formats monitored values, reads the status byte and
 * sets the device clock. StartupLoggingTest switches the display to the monitor screen before the
 * base check runs, and PrepareGetUnit depends on that result. Most steps send a command through
 * the inherited Command or Query and then inspect the shared end status, so each step continues or
 * stops according to the outcome of the last exchange. SetClockInternal combines Status, Cls and
 * Esr, stopping a running measurement around the clock change and then restarting it.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Globalization;
using System.Net.Sockets;
using System.Net;
using BRILAVEL.GENNECT.Communication.XUtility;
namespace BRILAVEL.GENNECT.Communication {
    /// <summary>LR8450専用通信クラス。</summary>
  public class LR8450 : CommonProduct {
    /// <summary>ステータスバイトビット定義</summary>
    [FlagsAttribute()]
    public enum StatusBits : byte {
      /// <summary>測定開始(1)</summary>
      Start = 0x01,
      /// <summary>ストレージ測定中(2)</summary>
      Storage = 0x02,
      /// <summary>トリガ待ち(3)</summary>
      Trigger = 0x04,
      /// <summary>プレトリガ測定中(4)</summary>
      PreTrigger = 0x08,
      /// <summary>-(5)</summary>
      Unused = 0x10,
      /// <summary>データ保存中(6)</summary>
      Saving = 0x20,
      /// <summary>未定義(7)</summary>
      Undefined1 = 0x40,
      /// <summary>未定義(8)</summary>
      Undefined2 = 0x80
    }

    /// <summary>
    /// Passes every argument straight to the base constructor and adds no model-specific state.
    /// </summary>
    public LR8450(string company, string model, string serial, string version, ConnectionBase connection, Dictionary<string, object> commonConfiguration) :
      base(company, model, serial, version, connection, commonConfiguration) { }

    /// <summary>測定中チャンネル全てを取得する準備をする。</summary>
    /// <see cref="GetAllChannel()"/>
    /// <see cref="GetUnit()"/>
    public override void PrepareGetUnit(String channelId) {
      // Any exception during preparation is swallowed and the method simply returns, so the caller
      // gets no result either way.
      try {
        //ロギング中かどうかの確認を行い、開始されていない場合は一度だけ開始する
        if (IsPrepareGetUnit(channelId)) {
          return;
        }

        // If the display switch or the base startup check fails, no channel list is built.
        if (!StartupLoggingTest()) {
          return;
        }

        // The channel list is fetched only when it is null or empty. An existing list is kept, and
        // only the measurement check is repeated.
        if (m_Measure_Channels == null || m_Measure_Channels.Count == 0) {
          m_Measure_Channels = GetAllChannel();
          IsPrepareQmeasTest();
        } else {
          IsPrepareQmeasTest();
        }
        return;
      } catch (Exception) { return; }
    }

    public override string GetFormattedValue(string strValue) {
      // Formats the raw value with an empty format string and passes the formatter itself as the
      // format provider.
      GennectLoggingFormatter formatProc = new GennectLoggingFormatter();
      return formatProc.Format(string.Empty, strValue, formatProc);
    }

    /// <summary>メモリカードへの記録を開始する。</summary>
    /// <param name="destinationIpAddress">Gennect ONEのIPアドレス。</param>
    /// <param name="user">ユーザ名。</param>
    /// <param name="password">パスワード。</param>
    /// <param name="needWait">通信完了を待つ場合はTrue。</param>
    /// <returns>処理結果を示す値。</returns>
    public override int StartFileTransport(string destinationIpAddress, string user,
      string password, bool needWait) {
      // After the base setup, writes the exact settings that CheckFileTransport later compares one
      // by one: zero recording time, trigger and trigger timer off, split saving, and NTP use off.
      base.StartFileTransport(destinationIpAddress, user, password, needWait);
      Command(":CONFIGURE:RECTIME 0,0,0,0");
      Command(":TRIGGER:SET OFF");
      Command(":TRIGGER:TIMER OFF");
      string format = "";
      // Only the first comma-separated field of the auto-save reply is compared. OFF and the
      // measurement-coupled modes become BIN, CSV_MEAS becomes CSV, and any other value, such as
      // BIN or CSV already, is left as it is.
      format = Query(":CONFIGURE:ATSAVE?").Split(',')[0];
      if (format == "OFF" || format == "MEAS" || format == "BIN_MEAS") {
        Command(":CONFIGURE:ATSAVE BIN");
      }
      else if (format == "CSV_MEAS") {
        Command(":CONFIGURE:ATSAVE CSV");
      }
      Command(":CONFIGURE:SAVEMODE REMOVE");
      Command(":CONFIGURE:SAVEKIND DIVIDE");
      Command(":CONFIGURE:SAVELEN 1,0,0");
      Command(":HOK:NTP:USE OFF");
      // Returns 1 whatever the command outcomes were. Whether the settings took effect is
      // confirmed separately by CheckFileTransport.
      return 1;
    }

    /// <summary>
    /// 記録開始状態チェックを行う。
    /// </summary>
    /// <param name="destinationIpAddress">Gennect ONEのIPアドレス。</param>
    /// <param name="user">ユーザ名。</param>
    /// <param name="password">パスワード。</param>
    /// <returns>処理結果を示す値。</returns>
    public override int CheckFileTransport(string destinationIpAddress, string user,
      string password) {
      // Any base result other than 1 is returned unchanged.
      int ret = base.CheckFileTransport(destinationIpAddress, user, password);
      if (ret != 1) {
        return ret;
      }
      // Every query is followed by an end status check, so a communication failure returns -1
      // before any setting is compared.
      string format = Query(":CONFIGURE:ATSAVE?").Split(',')[0];
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      // Auto-save counts as failed unless its first field is exactly BIN or CSV, the only two
      // values StartFileTransport writes.
      bool isAutoSaveFail = (format != "BIN" && format != "CSV");
      string recTime = Query(":CONFIGURE:RECTIME?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      string trigger = Query(":TRIGGER:SET?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      string trigger_timer = Query("TRIGGER:TIMER?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      string saveMode = Query(":CONFIGURE:SAVEMODE?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      string saveKind = Query(":CONFIGURE:SAVEKIND?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      string saveLen = Query(":CONFIGURE:SAVELEN?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      string format2 = Query(":HOK:NTP:USE?");
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -1;
      }
      // Compares exact reply strings against the values StartFileTransport writes. For example, a
      // recording time reply of 0,0,1,0 gives -2, and a full match gives 1.
      if ((recTime != "0,0,0,0" || trigger != "OFF" || trigger_timer != "OFF" ||
        saveMode != "REMOVE" || saveKind != "DIVIDE" || saveLen != "1,0,0" ||
        format2 != "OFF") | isAutoSaveFail) {
        return -2;
      }
      return 1;
    }
    /// <summary>FTP Serverをサポートしているかを返す。</summary>
    public override bool IsFtpServerSupported() {
      // FTP server support is reported as a constant, and the default user and password below are
      // empty strings.
      return true;
    }

    /// <summary>本体内仮想フォルダにファイルが保存されるかどうかを返す。</summary>
    public override bool IsMeasurementDataFolder() {
      return false;
    }

    /// <summary>FTPユーザ名を返す。</summary>
    public override string GetFtpServerDefaultUser() {
      return String.Empty;
    }

    /// <summary>FTPパスワードを返す。</summary>
    public override string GetFtpServerDefaultPassword() {
      return String.Empty;
    }

    /// <summary>アプリケーション処理の対象となる拡張子を返す。</summary>
    /// <remarks>int値はfalseの場合に0を、それ以外を1以上とする。</remarks>
    public override Dictionary<string, int> GetFtpServerBaseFileExtensions() {
      // Every listed extension maps to 0, which the remarks define as false.
      return new Dictionary<string, int>() { { ".MEM", 0 }, { ".CSV", 0 }, { ".TXT", 0 }, { ".PNG", 0 }, { ".SET", 0 } };
    }

    /// <summary>FTPファイルのダウンロード形式を返す。</summary>
    public override ProductBase.FtpDownloadType GetFtpDownlaodType() {
      return FtpDownloadType.GENNECT_ZIP;
    }

    /// <summary>添付ファイルへ記録されたすべてのファイルを添付するときの対象のファイルを返す。</summary>
    /// <remarks>このディレクトリはGetFtpServerBaseFileExtensionsで指定したファイルは無視する。</remarks>
    public override string GetAdditionalArchiveDir() {
      return string.Empty;
    }

    /// <summary>指定機種のルートディレクトリを返す。</summary>
    public override Dictionary<string, int> GetModelRootDir(string model) {
      // The model argument is ignored, so every model gets the same single root entry.
      return new Dictionary<string, int>() { { "BRILAVEL", 1 } };
    }

    /// <summary>Gennect ONEに保存しない拡張ファイルと、そのファイルがあるディレクトリ名のリストを返す。</summary>
    public override List<string> GetListOfNotSaveToGennectOne(string model) {
      // The list holds a directory path and a file extension together, matching the summary's
      // description.
      return new List<string>() { "LR8450/MEASUREMENT", ".TXT" };
    }

    /// <param name="channel">取得する単位のチャンネル番号を文字列として指定する。</param>
    protected override string GetUnit(string channel) {
      // Any exception from the base unit lookup gives an empty unit instead of propagating to the
      // caller.
      try {
        return base.GetUnit(channel);
      }  catch (Exception) {
        return string.Empty;
      }
    }
    protected override string GetDispValue(string expValue, out string si, string channel) {
      string value = string.Empty;
      // Only monitoring values are split into a mantissa and a prefix. Measure values and other
      // types return the input unchanged with an empty prefix.
      switch (ValueType) {
        case LoggingConst.MeasurementValueType.Measure:
          si = string.Empty;
          value = expValue;
          break;
        case LoggingConst.MeasurementValueType.Monitoring:
          // Matches a mantissa with a decimal point followed by a signed exponent. For example,
          // 12.5E-06 gives the groups 12.5, E and -06.
          Regex rgx = new Regex(@"^([+|-]?\d+\.\d*)([e|E])([+|-]\d+)$");
          Match m = rgx.Match(expValue);
          if (m.Success) {
            // GetSubUnit maps the exponent group to a prefix. An empty prefix keeps the whole
            // original string.
            si = GetSubUnit(m.Groups[3].ToString());
            if (si == String.Empty) {
              si = string.Empty;
              value = expValue;
            } else if (si == "μ") {
              double conVal;
              if (double.TryParse(m.Groups[1].ToString(), NumberStyles.Float, CultureInfo.InvariantCulture, out conVal)) {
                si = "m";
                value = (CommonUtil.AdjustRound(conVal * 0.001, 6)).ToString(CultureInfo.InvariantCulture);
              } else {
                // If the mantissa does not parse, the mantissa text is returned with the micro
                // prefix kept.
                si = si.Trim();
                value = m.Groups[1].ToString();
              }
            }else{
              // Any other prefix is trimmed and paired with the unscaled mantissa text.
              si = si.Trim();
              value = m.Groups[1].ToString();
            }
          } else {
            // Text not in exponent form, such as a plain integer, passes through unchanged.
            si = string.Empty;
            value = expValue;
          }
          break;
        default:
          si = string.Empty;
          value = expValue;
          break;
      }
      return value;
    }

    /// <summary>Status Byteコマンドを実行する。この関数は仮想関数のため継承クラスにて独自実装可能。</summary>
    /// <param name="response">ステータスバイトへの応答値。</param>
    protected virtual void Status(out StatusBits response) {
      string cmd = ":STATUS?";
      // The response starts at 0 and the end status at success, so a failed exchange leaves no
      // flags set and the end status tells the caller why.
      response = 0;
      mEndStatus = HTcpClient.EndStatus.SuccessEnd;
      // Only one reconnect is attempted. If it fails, the end status becomes BadConnectionEnd, and
      // a host name target is re-resolved to its first address for the next attempt.
      if (!TcpClient.IsConnected()) {
        Connect();
        if (!TcpClient.IsConnected()) {
          mEndStatus = HTcpClient.EndStatus.BadConnectionEnd;
          if (mIsDnsHostname) {
            List<IPAddress> ipAddress = null;
            if (CommonUtil.GetIpAddressByHostName(mDnsHostname, out ipAddress)) {
              mIpAddress = ipAddress[0];
            }
          }
          return;
        }
      }
      string recvMessage;
      // Sends the command with a CRLF terminator in UTF-8, using ReceiveTimeout. On failure the
      // connection is closed, the end status keeps the value SendReceive set, and a host name is
      // re-resolved.
      if (!TcpClient.SendReceive(cmd + "\r\n", out recvMessage,
        out mEndStatus, "\r\n", 1, System.Text.Encoding.UTF8, ReceiveTimeout, true)) {
        Close();
        if (mIsDnsHostname) {
          List<IPAddress> ipAddress = null;
          if (CommonUtil.GetIpAddressByHostName(mDnsHostname, out ipAddress)) {
            mIpAddress = ipAddress[0];
          }
        }
        return;
      }
      byte stat;
      // The reply must parse as a decimal byte from 0 to 255; for example, 5 gives Start and
      // Trigger. Anything else sets InvalidDataEnd and leaves the response at 0.
      if (String.IsNullOrEmpty(recvMessage) || !Byte.TryParse(recvMessage, out stat)) {
        mEndStatus = HTcpClient.EndStatus.InvalidDataEnd;
        return;
      }
      response = (StatusBits)stat;
    }

    /// <summary>表示をモニタ画面に切り替え、ロギング開始可能かを確認する。</summary>
    protected override bool StartupLoggingTest() {
      string cmdResult = Query(":DISPLAY:CHANGE?");
      if (mEndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return false;
      }
      // When the display is already on the monitor screen, the method goes straight to the base
      // check.
      if (cmdResult != "MONITOR"){
        // On the waveform screen, the display is switched only while the Start bit is clear, and a
        // failed status read returns false.
        if(cmdResult == "WAVE"){
        	StatusBits sb;
          Status(out sb);
          if (mEndStatus != HTcpClient.EndStatus.SuccessEnd) {
            return false;
          }
          if (!sb.HasFlag(StatusBits.Start)) {
            Command(":DISPLAY:CHANGE MONITOR");
            if (mEndStatus != HTcpClient.EndStatus.SuccessEnd) {
              return false;
            }
            EsrBits esr;
            // If the Exe bit is clear after the switch, the thread sleeps 8 seconds. If Exe is
            // set, there is no wait.
            Esr(out esr);
            if (!esr.HasFlag(EsrBits.Exe)) {
          	//5秒以上のタイムラグがあれば、本体が復帰しさらに十分に余裕をもたせる
              System.Threading.Thread.Sleep(8000);
            }
          }
        }else{
          // Any other screen is switched unconditionally, followed by the same event status check
          // and 8-second wait.
          Command(":DISPLAY:CHANGE MONITOR");
          if (mEndStatus != HTcpClient.EndStatus.SuccessEnd) {
            return false;
          }
          EsrBits esr;
          Esr(out esr);
          if (!esr.HasFlag(EsrBits.Exe)) {
          	//5秒以上のタイムラグがあれば、本体が復帰しさらに十分に余裕をもたせる
            System.Threading.Thread.Sleep(8000);
          }
        } 
      }
      return base.StartupLoggingTest();
    }

    /// <summary>HOK:SET:CLOCKコマンド実行判定</summary>
    /// <param name="stat">記録・停止ステータス</param>
    protected override bool CanHokSetClock(out int stat) {
      // The clock may be set only when the base check passes and the status it reports is 1 or
      // more. A value of 0 or less returns false, with stat left as the base set it.
      stat = 0;
      mEndStatus = HTcpClient.EndStatus.SuccessEnd;
      if(!base.CanHokSetClock(out stat)) {
        return false;
      }
      if(stat < 1) {
        return false;
      }
      return true;
    }

    /// <summary>時刻同期を実施する。</summary>
    /// <param name="time">実施する時刻</param>
    protected override int SetClockInternal(DateTime time = default(DateTime)) {
      // Returns 1 when the clock was set and Exe is clear, 0 when Exe was set or the device stayed
      // running, and -2 on a communication failure.
      int result = 0; //戻り値
      int retryMax = 5; //最大リトライ回数
      StatusBits sb = 0; //ステータスバイト
      mEndStatus = HTcpClient.EndStatus.SuccessEnd;
      string startCmd = String.Format(":START");
      string stopCmd = String.Format(":STOP");
      Status(out sb);
      if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
        return -2;
      }
      // If Start, Trigger or PreTrigger is set, the measurement is stopped before the clock is set
      // and restarted afterwards.
      if (sb.HasFlag(StatusBits.Start) || sb.HasFlag(StatusBits.Trigger) ||
        sb.HasFlag(StatusBits.PreTrigger)) {
        // STOP is sent twice, then QueryOpc is given 60000 as its wait, and a 3-second pause
        // follows before polling starts.
        Command(stopCmd);
        Command(stopCmd);
        QueryOpc(60000);
        if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
          return -2;
        }
        System.Threading.Thread.Sleep(3000);
        // Polls up to five times. Each pass either sets the clock and breaks with 1, or records 0
        // or -2 and continues; for example, two passes still running and then an idle pass with
        // Exe clear give 1 on the third pass.
        for (int i = 0; i < retryMax; i++) {
          try {
            Status(out sb);
            if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
              result = -2;
              continue;
            }
            if (!sb.HasFlag(StatusBits.Start) && !sb.HasFlag(StatusBits.Trigger) &&
              !sb.HasFlag(StatusBits.PreTrigger)) {
              EsrBits esr;
              Cls();
              if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
                result = -2;
                continue;
              }
              //次の秒の000msまで待つ
              DateTime dt = WaitJustSec(time);
              // Date and time are sent in a single command line, with every field written as two
              // digits, including the year.
              string tMsg = string.Format(":SYSTEM:DATE {0},{1},{2};:SYSTEM:TIME {3},{4},{5}",
              dt.ToString("yy"), dt.ToString("MM"), dt.ToString("dd"),
              dt.ToString("HH"), dt.ToString("mm"), dt.ToString("ss"));
              Command(tMsg);
              if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
                result = -2;
                continue;
              }
              Esr(out esr);
              if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
                result = -2;
                continue;
              }
              if (!esr.HasFlag(EsrBits.Exe)) {
                result = 1;
                break;
              } else {
                result = 0;
                continue;
              }
            }
            result = 0;
            continue;
          } finally {
            // The finally block runs on both continue and break. The 200 ms pause is skipped after
            // a success and after the last pass.
            if (i != (retryMax - 1) && result < 1) {
              //最終確認で無ければSTOPを300ms以上となると記録停止操作と間違えられる可能性を加味して200msで設定
              Thread.Sleep(200);
            }
          }
        }
        // When the loop fails, its last result is returned without sending START, so the
        // measurement stays stopped.
        if (result != 1) {
          return result;
        }
        // START is sent only after the clock set has been confirmed.
        Command(startCmd);
        if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
          return -2;
        }
        return result;
      } else {
        // An idle device goes through the same Cls, wait, set and event status sequence once, with
        // no retries.
        EsrBits esr;
        Cls();
        if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
          return -2;
        }
        //次の秒の000msまで待つ
        DateTime dt = WaitJustSec(time);
        string tMsg = string.Format(":SYSTEM:DATE {0},{1},{2};:SYSTEM:TIME {3},{4},{5}",
        dt.ToString("yy"), dt.ToString("MM"), dt.ToString("dd"),
        dt.ToString("HH"), dt.ToString("mm"), dt.ToString("ss"));
        Command(tMsg);
        if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
          return -2;
        }
        Esr(out esr);
        if (EndStatus != HTcpClient.EndStatus.SuccessEnd) {
          return -2;
        }
        if (!esr.HasFlag(EsrBits.Exe)) {
          return 1;
        } else {
          return 0;
        }
      }
    }
  }
}
