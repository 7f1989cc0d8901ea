/*
 * Provides the shared, serializable base for instrument connection descriptions. It carries
 * identity (Uuid), display icon data, vendor, instrument name, serial, version and ready flag.
 * Each instance gets a fresh GUID string as its Uuid. Equality and hashing both rest on that Uuid,
 * so two objects describe the same connection only when they share a Uuid and have the same
 * concrete type. IconCandidateList and IconObj carry no DataMember attribute, so only the string
 * Icon is part of the serialized contract.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.Serialization;


namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// インターフェース基底クラス
    /// </summary>
    [DataContract]
    public abstract class IInstInterface
    {
        /// <summary>
        /// A new GUID string per instance. Deserialization or the setter can replace it, and doing
        /// so changes the object's equality and hash code.
        /// </summary>
        private string mUuid = System.Guid.NewGuid().ToString();

        /// <summary>
        /// UUID
        /// </summary>
		[DataMember(Name = "uuid")]
        public string Uuid
        {
            get { return mUuid; }
            set { this.mUuid = value; }
        }

        private List<string> mPluginCandidateList = new List<string>();

        /// <summary>
        /// PluginCandidateList
        /// </summary>
        [DataMember(Name = "pluginCandidateList")]
        public List<string> PluginCandidateList
        {
            get { return mPluginCandidateList; }
            set { this.mPluginCandidateList = value; }
        }

        /// <summary>
        /// Not marked as a DataMember, so these Icon objects are never written to or read from the
        /// serialized form.
        /// </summary>
        private List<System.Drawing.Icon> mIconCandidateList = new List<System.Drawing.Icon>();

        /// <summary>
        /// IconCandidateList
        /// </summary>
        public List<System.Drawing.Icon> IconCandidateList
        {
            get { return mIconCandidateList; }
            set { this.mIconCandidateList = value; }
        }

        private string mIcon;
        /// <summary>
        /// Runtime icon object kept beside the serialized Icon string. Nothing here keeps the two
        /// in step.
        /// </summary>
        private System.Drawing.Icon mIconObj;

        /// <summary>
        /// アイコンファイル
        /// </summary>
		[DataMember(Name = "icon")]
        public string Icon
        {
            get { return mIcon; }
            set { this.mIcon = value; }
        }

        public System.Drawing.Icon IconObj
        {
            get { return mIconObj; }
            set { this.mIconObj = value; }
        }

        private string mVendor;

        /// <summary>
        /// ベンダー名
        /// </summary>
		[DataMember(Name = "vendor")]
        public string Vendor
        {
            get { return mVendor; }
            set { this.mVendor = value; }
        }

        private string mInstrument;

        /// <summary>
        /// 測定器品名
        /// </summary>
		[DataMember(Name = "instrument")]
        public string Instrument
        {
            get { return mInstrument; }
            set { this.mInstrument = value; }
        }

        private string mSerial;

        /// <summary>
        /// 測定器シリアル番号
        /// </summary>
		[DataMember(Name = "serial")]
        public string Serial
        {
            get { return mSerial; }
            set { this.mSerial = value; }
        }

        private string mVersion;

        /// <summary>
        /// バージョン　LANのみ含まれる
        /// </summary>
        [DataMember(Name = "version")]
        public string Version
        {
            get { return mVersion; }
            set { this.mVersion = value; }
        }



        private bool mReady;

        /// <summary>
        /// Ready
        /// </summary>
		[DataMember(Name = "ready")]
        public bool Ready
        {
            get { return mReady; }
            set { this.mReady = value; }
        }

        /// <summary>
        /// Only objects of the exact same runtime type can be equal. For example, a LanInterface
        /// and a GpibInterface with identical Uuid strings compare unequal. Within one type, only
        /// the Uuid is compared and every other field is ignored.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null || this.GetType() != obj.GetType()) return false;

            IInstInterface o = obj as IInstInterface;

            return this.Uuid == o.Uuid;
        }

        /// <summary>
        /// Consistent with Equals because both use only Uuid. Changing Uuid while the object sits
        /// in a hash-based collection makes it unfindable there.
        /// </summary>
        public override int GetHashCode()
        {
            return this.Uuid.GetHashCode();
        }


    }
}
