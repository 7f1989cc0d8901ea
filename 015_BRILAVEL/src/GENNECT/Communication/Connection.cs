/*
 * Data contract types for instrument connection details. KnownType lets the serializer read and
 * write a ConnectionLan wherever a ConnectionBase is declared. ConnectionLan keeps every field as
 * a string, the port included, plus a manual flag. Deserialization fills the properties without
 * calling the constructor, so a parameterless one is not needed.
 */
using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.Communication
{
    /// <summary>
    /// 接続情報の基底
    /// </summary>
    [Serializable]
    [DataContract]
    [KnownType(typeof(ConnectionLan))]
    public abstract class ConnectionBase
    {
    }

    /// <summary>
    /// LAN接続情報
    /// </summary>
    [Serializable]
    [DataContract]
    public class ConnectionLan : ConnectionBase
    {
        [DataMember]
        public string Ip { get; set; }

        [DataMember]
        public string Port { get; set; }

        [DataMember]
        public string Uuid { get; set; }

        [DataMember]
        public string Mac { get; set; }

        [DataMember]
        public string Instrument { get; set; }

        [DataMember]
        public bool IsManual { get; set; }

        public ConnectionLan(string ip, string port, string uuid, string mac, string instrument, bool isManual)
        {
            this.Ip = ip;
            this.Port = port;
            this.Uuid = uuid;
            this.Mac = mac;
            this.Instrument = instrument;
            this.IsManual = isManual;
        }
    }
}
