/*
 * Derives a receiver's two pipe names by appending a fixed suffix to its identifier: Value "X"
 * gives "X_Command" and "X_CommonHeader". The listening side must use the same names.
 */
using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication
{
    /// <summary>
    /// 受信側の識別子からパイプ名を作ります（メッセージの種類ごとに1本）。
    /// </summary>
    internal static class IpcPipeNames
    {
        public static string Command(IIpcGuid receiverId)
        {
            return receiverId.Value + "_Command";
        }

        public static string CommonHeader(IIpcGuid receiverId)
        {
            return receiverId.Value + "_CommonHeader";
        }
    }
}
