/*
 * Describes a Bluetooth-connected instrument and adds only an address, serialized as "address", to
 * the inherited instrument fields. The constructor fills fixed vendor, instrument, serial and
 * version values, marks the instrument ready, and sets an empty address.
 */
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// Bluetooth で接続する測定器
    /// </summary>
    [DataContract]
    public class BtInterface : IInstInterface
    {
        private string mAddress;

        public BtInterface()
            : base()
        {
            this.Icon = null;
            this.Vendor = "BRILAVEL";
            this.Instrument = "BT3554";
            this.Serial = "012345678";
            this.Ready = true;
            this.Version = "V1.00";
            // A data-contract serializer does not run this constructor, so an object read from
            // JSON without "address" keeps a null address.
            this.Address = string.Empty;
        }

        /// <summary> Bluetooth のアドレス </summary>
        [DataMember(Name = "address")]
        public string Address
        {
            get { return mAddress; }
            set { mAddress = value; }
        }
    }
}
