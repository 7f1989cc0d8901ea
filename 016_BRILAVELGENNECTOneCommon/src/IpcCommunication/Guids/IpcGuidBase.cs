/*
 * Builds an IPC identifier from a prefix supplied by the subclass, a system name and a process ID,
 * and keeps the combined string in Value, which is also the basis for pipe names. Equality and
 * hashing use only Value, compared ordinally, so any IIpcGuid with the same Value counts as equal.
 * The known types let both concrete identifier kinds travel in serialized messages.
 */
using System;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids
{
    /// <summary>
    /// IPC の識別子の基底クラス。値は "接頭辞_システム名_プロセスID" で、パイプ名に使います。
    /// </summary>
    [Serializable]
    [DataContract(Name = "IpcGuidBase")]
    [KnownType(typeof(IpcGuidDispatcher))]
    [KnownType(typeof(IpcGuidReceiver))]
    public abstract class IpcGuidBase : IIpcGuid
    {
        /// <summary>
        /// 自プロセスのシステム名から作ります。
        /// </summary>
        /// <param name="systemName">システム名</param>
        protected IpcGuidBase(string systemName) : this(Process.GetCurrentProcess().Id, systemName)
        {
        }

        /// <summary>
        /// プロセスIDとシステム名から作ります。
        /// </summary>
        /// <param name="processId">プロセスID</param>
        /// <param name="systemName">システム名</param>
        protected IpcGuidBase(int processId, string systemName)
        {
            this.ProcessId = processId;
            this.SystemName = systemName;
            // GetPrefix is a virtual call made from the base constructor, so it runs before any
            // subclass constructor body. A prefix "R" with system "Logger" and process 1234 gives
            // "R_Logger_1234".
            this.Value = string.Format("{0}_{1}_{2}", GetPrefix(), systemName, processId);
        }

        /// <summary> システム名 </summary>
        [DataMember(Order = 0)]
        public string SystemName { get; private set; }

        /// <summary> プロセスID </summary>
        [DataMember(Order = 1)]
        public int ProcessId { get; private set; }

        /// <summary> 識別子の値 </summary>
        [DataMember(Order = 2)]
        public string Value { get; private set; }

        /// <summary>
        /// 識別子の接頭辞（送信側と受信側で異なります）
        /// </summary>
        public abstract string GetPrefix();

        public bool Equals(IIpcGuid other)
        {
            return other != null && string.Equals(this.Value, other.Value, StringComparison.Ordinal);
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as IIpcGuid);
        }

        public override int GetHashCode()
        {
            // A null Value hashes to 0, which matches Equals, because Equals treats two null
            // Values as equal.
            return this.Value == null ? 0 : this.Value.GetHashCode();
        }

        public override string ToString()
        {
            return this.Value;
        }
    }
}
