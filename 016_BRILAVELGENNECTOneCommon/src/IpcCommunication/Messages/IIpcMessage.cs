using BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Messages
{
    // <summary>
    /// Defines the interface of an IPC message.
    /// </summary>
    public interface IIpcMessage
    {
        /// <summary>
        /// Indicates the IPC guid of the endpoint that generated the message.
        /// </summary>
        IIpcGuid SenderId { get; set; }
    }
}
