/*
 * Carries a list of CommonHeader records, together with the sender's identifier, over the
 * common-header pipe that Dispatcher chooses for this type. The list reference is stored as given,
 * without copying, and it may be null or empty. The KnownType attributes allow either concrete
 * identifier class in SenderId.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;
using BRILAVEL.GENNECT.One.Common.Model;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages
{
    /// <summary>
    /// 共通ヘッダ（新しいレコード・更新したレコード）を親プログラムに知らせるメッセージ
    /// </summary>
    [Serializable]
    [DataContract(Name = "IpcCommonHeaderMessage")]
    [KnownType(typeof(IpcGuidDispatcher))]
    [KnownType(typeof(IpcGuidReceiver))]
    public class IpcCommonHeaderMessage : IIpcMessage
    {
        public IpcCommonHeaderMessage(IIpcGuid senderId, List<CommonHeader> commonHeaders)
        {
            this.SenderId = senderId;
            this.CommonHeaders = commonHeaders;
        }

        /// <summary> 送信元 </summary>
        [DataMember(Order = 0)]
        public IIpcGuid SenderId { get; set; }

        /// <summary> 共通ヘッダ </summary>
        [DataMember(Order = 1)]
        public List<CommonHeader> CommonHeaders { get; set; }
    }
}
