/*
 * Describes a device reached through a USB link that still exposes a COM port and a baud rate next
 * to the IInstInterface members. These are serialised as "com" and "baudRate".
 */
using System.Runtime.Serialization;
using System.Drawing;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// GENNECT情報（UsbInterface）を表現するクラスです。
    /// </summary>
    [DataContract]
    public class UsbInterface : IInstInterface
    {
        /// <summary>
        /// 機器が接続しているCOMポート番号を格納します。
        /// </summary>
        private string mCom;

        /// <summary>
        /// 機器が使用しているボーレートを格納します。
        /// </summary>
        private int mBaudRate;

        /// <summary>
        /// デフォルトコンストラクタです。
        /// </summary>
        public UsbInterface()
            : base()
        {
            // A new instance starts with these fixed values. Deserialized objects skip this
            // constructor and keep only what the data supplies.
            this.Icon = null;
            this.Vendor = "BRILAVEL";
            this.Instrument = "BT3554";
            this.Serial = "012345678";
            this.Ready = true;
            this.Com = "COM0";
            this.Version = "V1.00";
            this.BaudRate = 38400;
        }

        /// <summary>
        /// 機器が接続しているCOMポート番号を取得、設定します。
        /// </summary>
        [DataMember(Name = "com")]
        public string Com
        {
            // Plain pass-through to mCom; any string is accepted.
            get { return mCom; }
            set { mCom = value; }
        }

        /// <summary>
        /// 機器が使用しているボーレートを取得。設定します。
        /// </summary>
        [DataMember(Name = "baudRate")]
        public int BaudRate
        {
            // Plain pass-through to mBaudRate; any int is accepted.
            get { return mBaudRate; }
            set { mBaudRate = value; }
        }
    }
}
