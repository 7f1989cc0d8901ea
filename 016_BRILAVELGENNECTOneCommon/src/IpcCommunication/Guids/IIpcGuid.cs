using System;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Guids
{
    // <summary>
    /// Abstracts the concept of an Ipc Guid, as passed to <see cref="Handles.IIpcHandle"/> instances.
    /// </summary>
    public interface IIpcGuid : IEquatable<IIpcGuid>
    {
        /// <summary>
        /// The Guid value as a string.
        /// </summary>
        string Value { get; }
    }
}
