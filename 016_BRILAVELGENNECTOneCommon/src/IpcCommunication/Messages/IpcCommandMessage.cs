/*
 * Carries one command string together with the sender's identifier. SenderId is typed as the
 * IIpcGuid interface, so the KnownType attributes list the two concrete identifier classes that
 * the data-contract serializer must accept in that member, and any new identifier class would also
 * need to be listed.
 */
using System;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages
{
    /// <summary>
    /// コマンド（"NORMAL_STOP", "HARD_STOP", "TERMINATION" など）を送るメッセージ
    /// </summary>
    [Serializable]
    [DataContract(Name = "IpcCommandMessage")]
    [KnownType(typeof(IpcGuidDispatcher))]
    [KnownType(typeof(IpcGuidReceiver))]
    public class IpcCommandMessage : IIpcMessage
    {
        public IpcCommandMessage(IIpcGuid senderId, string commandData)
        {
            this.SenderId = senderId;
            this.CommandData = commandData;
        }

        /// <summary> 送信元 </summary>
        [DataMember(Order = 0)]
        public IIpcGuid SenderId { get; set; }

        /// <summary> コマンド </summary>
        [DataMember(Order = 1)]
        public string CommandData { get; set; }
    }
}
