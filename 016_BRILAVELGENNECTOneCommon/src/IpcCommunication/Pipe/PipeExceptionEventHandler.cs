using System;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// Represents the method that will handle the error event of a <see cref="NamedPipeServer{TRead,TWrite}"/> or <see cref="NamedPipeClient{TRead,TWrite}"/>.
    /// </summary>
    /// <param name="exception">The error that caused the pipe to fail.</param>
    public delegate void PipeExceptionEventHandler(Exception exception);
}
