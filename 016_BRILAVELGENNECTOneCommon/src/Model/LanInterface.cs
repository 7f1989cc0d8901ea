/*
 * Describes a LAN-connected instrument: IP, port, MAC, discovery state, and which LAN-only
 * functions it supports. The InstrumentPort setter normalizes the entered text against the names
 * of ELanInstrumentPort. It then recomputes IsDefaultPort and overwrites Port, so Port follows
 * whatever InstrumentPort was last set to. IsEmpty checks that Ip and Port form a usable address.
 * The three support properties build on IsEmpty and Ready. Each then reads the function table from
 * the settings JSON on every access and looks for a prefix match of Instrument in the LAN list for
 * one functionality. After deserialization, OnDeserialized turns the stored ReadyState into a
 * status image.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.Properties;
using BRILAVEL.GENNECT.One.Common.Utilities;
using BRILAVEL.GENNECT.One.Common.Utilities.Serializer;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// LAN情報
    /// </summary>
    [DataContract]
    public class LanInterface : IInstInterface
    {
        /// <summary>
        /// Set only by the InstrumentPort setter: true when the value matched a named
        /// ELanInstrumentPort entry. It is not a DataMember, so it is not persisted.
        /// </summary>
        public bool IsDefaultPort { get; private set; } = true;

        public LanInterface()
        {
            Icon = null;
            Vendor = "BRILAVEL";
            Instrument = string.Empty;
            Serial = string.Empty;
            Ready = false;
            this.Ip = string.Empty;
            this.Port = string.Empty;
            this.Mac = string.Empty;
            this.ReadyState = ELanReadyState.NONE;
            this.ReadyObj = null;
            Version = "V1.00";
            IsManualTcp = true;
            IsChecked = false;
            // Assigning InstrumentPort runs the normalizing setter, which overwrites the Port
            // assigned a few lines above.
            this.InstrumentPort = string.Empty;
			//ftpファイル取込は常に無効としておく（セットアップウィザードで毎回無効なので）
			this.IsFtpFileOn = false;
        }

        private string mIp;
        /// <summary>
        /// IP
        /// </summary>
		[DataMember(Name = "ip")]
        public string Ip 
        {
            get { return mIp; }
            set { this.mIp = value; }
        }

        private string mPort;

        /// <summary>
        /// Port
        /// </summary>
		[DataMember(Name = "port")]
        public string Port 
        {
            get { return mPort; }
            set { this.mPort = value; }
        }

        private string mMac;

        /// <summary>
        /// Mac
        /// </summary>
		[DataMember(Name = "mac")]
        public string Mac 
        {
            get { return mMac; }
            set { this.mMac = value; }
        }

        private ELanReadyState mReadyState;

        /// <summary>
        /// ReadyState
        /// </summary>
		[DataMember(Name = "readyState")]
        public ELanReadyState ReadyState 
        {
            get { return mReadyState; }
            set { this.mReadyState = value; }
        }

        private System.Drawing.Image mReadyObj;

        public System.Drawing.Image ReadyObj
        {
            get { return mReadyObj; }
            set { this.mReadyObj = value; }
        }

        public bool IsEmpty
        {
            get
            {
                if (string.IsNullOrEmpty(this.Ip) || string.IsNullOrEmpty(this.Port))//未入力ありのチェック
                {
                    return true;
                }

                if(BRILAVEL.GENNECT.One.Common.Utilities.GennectOneUtility.GetHostNameType(this.Ip) < 1)//IPv4/IPv6のチェック
                {
                    return true;
                }

                int d = 0;

                if (!int.TryParse(this.Port, out d))//Portが不正文字列でないか
                {
                    return true;
                }

                return false;
            }
        }

        private bool mIsManualTcp;


        /// <summary>
        /// IsManualTcp
        /// </summary>
        [DataMember(Name = "isManualTcp")]
        public bool IsManualTcp
        {
            get { return mIsManualTcp; }
            set { this.mIsManualTcp = value; }
        }

        private bool mIsChecked;


        /// <summary>
        /// IsChecked
        /// </summary>
        [DataMember(Name = "isChecked")]
        public bool IsChecked
        {
            get { return mIsChecked; }
            set { this.mIsChecked = value; }
        }

        /// <summary>
        /// 置き換え（マップ上の機器を別の LAN 機器に替える）の対象に選ばれているか（保存しません）
        /// </summary>
        public bool IsReplaceLAN { get; set; }

        /// <summary>
        /// Builds "Instrument#Serial,Version", with a null Version treated as empty. For example,
        /// Instrument "A", Serial "12" and Version null give "A#12,". The result is empty only when
        /// Instrument and Serial are both empty strings.
        /// </summary>
        public string InstrumentId
        {
            get
            {
                string version = string.IsNullOrEmpty(this.Version) ? string.Empty : this.Version;
                if (this.Instrument.Equals(string.Empty) && this.Serial.Equals(string.Empty))
                {
                    return string.Empty;
                }
                return string.Format("{0}#{1},{2}", this.Instrument, this.Serial, version);
            }
        }



        private string mInstrumentPort;

        /// <summary>
        /// InstrumentPort
        /// </summary>
        [DataMember(Name = "instrumentPort")]
        public string InstrumentPort
        {
            get { return mInstrumentPort; }
            // Order matters here. The normalized value is stored first, then IsDefaultPort, and
            // then Port is derived from the normalized value rather than from the raw input.
            set
            {
                bool isDefalut = false;
                mInstrumentPort = this.GetInstruemntPort(value, out isDefalut);
                this.IsDefaultPort = isDefalut;
                this.Port = this.GetPort(mInstrumentPort);
            }
        }



        private bool mIsFtpFileOn;

        /// <summary>
        /// IsFtpFileOn
        /// </summary>
        [DataMember(Name = "isFtpFileOn")]
        public bool IsFtpFileOn
        {
            get { return mIsFtpFileOn; }
            set { this.mIsFtpFileOn = value; }
        }

        public bool IsFtpFileSupported
        {
            get
            {
                return IsFtpFileSupportedRoutine();
            }
        }

        public bool IsRemoteControlSupported
        {
            get
            {
                return IsRemoteControlSupportedRoutine();
            }
        }


        public bool IsFtpServerSupported
        {
            get
            {
                return IsFtpServerSupportedRoutine();
            }
        }


        /// <summary>
        /// Rebuilds the non-serialized ReadyObj image from ReadyState after deserialization. A
        /// ReadyState outside the four listed cases leaves ReadyObj unchanged.
        /// </summary>
        [OnDeserialized()]
        public void OnDeserialized(StreamingContext context)
        {
            switch (this.ReadyState)
            {
                case ELanReadyState.CONNECTED:
                    this.ReadyObj = Resources.connected;
                    break;
                case ELanReadyState.DISCOVERED:
                    this.ReadyObj = Resources.discovered;
                    break;
                case ELanReadyState.NOT_CONNECTED:
                    this.ReadyObj = Resources.disconnected;
                    break;
                case ELanReadyState.NONE:
                    this.ReadyObj = null;
                    break;
            }

        }

        /// <summary>
        /// Null or empty input is returned unchanged with isDefault false. Otherwise each
        /// ELanInstrumentPort name has its underscores stripped. A name that becomes empty is
        /// skipped. The first stripped name that the input starts with becomes the result and sets
        /// isDefault true; any text after that prefix is dropped. If nothing matches, the input
        /// must parse as an int and is returned in canonical form, so "0123" becomes "123".
        /// Non-numeric text that matches no name becomes empty.
        /// </summary>
        private string GetInstruemntPort(string value, out bool isDefault)
        {
            string result = value;
            isDefault = false;
            if (!string.IsNullOrEmpty(value))
            {
                List<string> random = new List<string>();
                random.AddRange(Enum.GetNames(typeof(ELanInstrumentPort)));
                //Enum側にアンダーバーをつけて定義しているのでアンダーバーを除いた状態で比較する
                foreach (string inst in random)
                {
                    string compare = inst.Replace("_", string.Empty);
                    if (compare == string.Empty)//アンダーバーが除去した時に空文字となった場合はDEFAULTなので除外する
                    {
                        continue;
                    }
                    if (value.StartsWith(compare))
                    {
                        result = inst.Replace("_", string.Empty);
                        isDefault = true;
                        break;
                    }
                }

                //Default以外なら数値化して変換する
                if (isDefault == false)
                {
                    int parseValue;
                    if (!int.TryParse(result, out parseValue))
                    {
                        result = string.Empty;
                    }
                    else
                    {
                        result = parseValue.ToString();
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Maps a normalized instrument port to the numeric Port string. When "_" plus the value is
        /// an ELanInstrumentPort name, the result is that enum member's integer value. Otherwise
        /// the value must parse as an int, or the result is empty.
        /// </summary>
        private string GetPort(string instrumentPort)
        {
            string result = string.Empty;
			List<string> random = new List<string>();
			random.AddRange(Enum.GetNames(typeof(ELanInstrumentPort)));
			if(random.Contains("_" + instrumentPort))
            {
                //アンダーバーを付けて定義しているので付けた状態を元に調べる。
                ELanInstrumentPort parse;
                if(Enum.TryParse("_" + instrumentPort, out parse))
                {
                    result = ((int)parse).ToString();
                }
			}
			else
            {
                //固定値以外なら数値チェック
                int test;
                if (int.TryParse(instrumentPort, out test))
                {
                    result = test.ToString();
                }
			}
			return result;
        }

        #region "methods - private"

        /// <summary>
        /// False when the address is empty, Instrument is missing, or Ready is false. It also
        /// returns false when any step of the lookup finds null or missing data, or when anything
        /// throws. Otherwise it returns true when Instrument starts with any entry in the Ftp/LAN
        /// list. These routines read the settings JSON directly and not through GetDefine, so the
        /// hard-coded fallback table is never used here.
        /// </summary>
        private bool IsFtpFileSupportedRoutine()
        {
            bool result = false;
            if (this.IsEmpty || string.IsNullOrEmpty(this.Instrument))
            {
                return result;
            }

            if (!this.Ready)
            {
                return result;
            }

            try
            {
                FunctionInstrumentDefine define = JsonSerializer.Deserialize<FunctionInstrumentDefine>(Settings.Default.jsonFunctionInstrumentDefine);

                if(define == null)
                {
                    return result;
                }

                if(define.FunctionMap == null)
                {
                    return result;
                }

                if (!define.FunctionMap.ContainsKey(FunctionalityType.Ftp))
                {
                    return result;
                }

                FunctionInstrumentDefine.InterfaceInstrumentMap func = define.FunctionMap[FunctionalityType.Ftp];

                if (func == null)
                {
                    return result;
                }

                if (func.InstrumentMap == null)
                {
                    return result;
                }

                if (!func.InstrumentMap.ContainsKey(EInstInterface.Lan))
                {
                    return result;
                }

                List<string> instList = func.InstrumentMap[EInstInterface.Lan];

                if (instList == null)
                {
                    return result;
                }

                if(instList.Count == 0)
                {
                    return result;
                }

                // Prefix match, so entry order does not matter. For example, an entry "AB" matches
                // Instrument "AB100" but not "XAB100".
                result = instList.FindAll(x => this.Instrument.StartsWith(x)).Count > 0;


            }
            catch
            {
                return result;
            }

            return result;
        }

        /// <summary>
        /// Same checks and prefix match as IsFtpFileSupportedRoutine, but against the
        /// RemoteControl/LAN list.
        /// </summary>
        private bool IsRemoteControlSupportedRoutine()
        {
            bool result = false;
            if (this.IsEmpty || string.IsNullOrEmpty(this.Instrument))
            {
                return result;
            }

            if (!this.Ready)
            {
                return result;
            }

            try
            {
                FunctionInstrumentDefine define = JsonSerializer.Deserialize<FunctionInstrumentDefine>(Settings.Default.jsonFunctionInstrumentDefine);

                if (define == null)
                {
                    return result;
                }

                if (define.FunctionMap == null)
                {
                    return result;
                }

                if (!define.FunctionMap.ContainsKey(FunctionalityType.RemoteControl))
                {
                    return result;
                }

                FunctionInstrumentDefine.InterfaceInstrumentMap func = define.FunctionMap[FunctionalityType.RemoteControl];

                if (func == null)
                {
                    return result;
                }

                if (func.InstrumentMap == null)
                {
                    return result;
                }

                if (!func.InstrumentMap.ContainsKey(EInstInterface.Lan))
                {
                    return result;
                }

                List<string> instList = func.InstrumentMap[EInstInterface.Lan];

                if (instList == null)
                {
                    return result;
                }

                if (instList.Count == 0)
                {
                    return result;
                }

                result = instList.FindAll(x => this.Instrument.StartsWith(x)).Count > 0;


            }
            catch
            {
                return result;
            }

            return result;
        }

        /// <summary>
        /// Same checks and prefix match as IsFtpFileSupportedRoutine, but against the
        /// FileAcquisition/LAN list and not the Ftp list.
        /// </summary>
        private bool IsFtpServerSupportedRoutine()
        {
            bool result = false;
            if (this.IsEmpty || string.IsNullOrEmpty(this.Instrument))
            {
                return result;
            }

            if (!this.Ready)
            {
                return result;
            }

            try
            {
                FunctionInstrumentDefine define = JsonSerializer.Deserialize<FunctionInstrumentDefine>(Settings.Default.jsonFunctionInstrumentDefine);

                if (define == null)
                {
                    return result;
                }

                if (define.FunctionMap == null)
                {
                    return result;
                }

                if (!define.FunctionMap.ContainsKey(FunctionalityType.FileAcquisition))
                {
                    return result;
                }

                FunctionInstrumentDefine.InterfaceInstrumentMap func = define.FunctionMap[FunctionalityType.FileAcquisition];

                if (func == null)
                {
                    return result;
                }

                if (func.InstrumentMap == null)
                {
                    return result;
                }

                if (!func.InstrumentMap.ContainsKey(EInstInterface.Lan))
                {
                    return result;
                }

                List<string> instList = func.InstrumentMap[EInstInterface.Lan];

                if (instList == null)
                {
                    return result;
                }

                if (instList.Count == 0)
                {
                    return result;
                }

                result = instList.FindAll(x => this.Instrument.StartsWith(x)).Count > 0;


            }
            catch
            {
                return result;
            }

            return result;
        }

        #endregion
    }
}
