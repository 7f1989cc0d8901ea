/*
 * Pairs an instrument's model name with its serial number as a data contract, so both properties
 * are serialized.
 */
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 機種名と製造番号
    /// </summary>
    [DataContract]
    public class ModelSerialInfo
    {
        [DataMember]
        public string Model { get; set; }

        [DataMember]
        public string Serial { get; set; }

        public ModelSerialInfo(string model, string serial)
        {
            this.Model = model;
            this.Serial = serial;
        }
    }
}
