using System;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe.Threading
{
    /// <summary>
    /// Represents the method that will handle the <see cref="Worker.Error"/> event of a <see cref="Worker"/>.
    /// </summary>
    /// <param name="exception">The error that caused the operation to fail.</param>
    internal delegate void WorkerExceptionEventHandler(Exception exception);
}
