using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids
{
    /// <summary>
    /// Pair of Receiver 
    /// </summary>
    [Serializable]
    [DataContract(Name = "IpcGuidReceiver")]
    public class IpcGuidReceiver : IpcGuidBase
    {
        /// <summary>
        /// Instantiates the specified system name.
        /// Pair of Receiver 
        /// </summary>
        /// <param name="systemName">Name of the system.</param>
        public IpcGuidReceiver(string systemName) : base(systemName)
        { }

        /// <summary>
        /// Instantiates the specified system name.
        /// Pair of Receiver 
        /// </summary>
        /// <param name="processId">The process id.</param>
        /// <param name="systemName">Name of the system.</param>
        public IpcGuidReceiver(int processId, string systemName) : base(processId, systemName)
        { }

        /// <summary>
        /// Gets the prefix.
        /// </summary>
        /// <returns></returns>
        public override string GetPrefix()
        {
            // Must stay different from the dispatcher's prefix, since both identifiers are
            // otherwise built from the same system name and process id. Both processes have to
            // agree on this exact string to find each other.
            return "IpcReceiverGuid";
        }
    }
}
