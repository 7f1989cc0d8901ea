using System;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids
{
    /// <summary>
    /// Pair of Dispatcher 
    /// </summary>
    [Serializable]
    [DataContract(Name = "IpcGuidDispatcher")]
    public class IpcGuidDispatcher : IpcGuidBase
    {
        /// <summary>
        /// Instantiates the specified system name.
        /// Pair of Dispatcher 
        /// </summary>
        /// <param name="systemName">Name of the system.</param>
        public IpcGuidDispatcher(string systemName) : base(systemName)
        { }

        /// <summary>
        /// Instantiates the specified system name.
        /// Pair of Dispatcher 
        /// </summary>
        /// <param name="processId">The process id.</param>
        /// <param name="systemName">Name of the system.</param>
        public IpcGuidDispatcher(int processId, string systemName) : base(processId, systemName)
        { }

        /// <summary>
        /// Gets the prefix.
        /// </summary>
        /// <returns></returns>
        public override string GetPrefix()
        {
            // This prefix is the only thing that tells the sending side's identifier apart from
            // the receiving side's for the same system name and process id. Changing it breaks the
            // pairing with any process still using the old value, so keep it distinct from the
            // receiver's prefix.
            return "IpcDispatcherGuid";
        }
    }
}
