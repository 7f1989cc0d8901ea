/*
 * Holds the GPIB address for a GPIB-connected instrument on top of the shared instrument interface
 * data. The constructor fills every field with fixed sample values and sets Ready to true.
 */
using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.Model
{
    /// <summary>
    /// GPIB情報
    /// </summary>
    [DataContract]
    public class GpibInterface : IInstInterface
    {
        public GpibInterface()
        {
            Icon = null;
            Vendor = "BRILAVEL";
            Instrument = "BT3554";
            Serial = "012345678";
            Ready = true;
            Version = "V1.00";
            Gpib = "1";
        }

        private string mGpib;

        /// <summary>
        /// GPIBアドレス
        /// </summary>
        [DataMember(Name = "gpib")]
        public string Gpib
        {
            get { return mGpib; }
            set { this.mGpib = value; }
        }
    }
}
