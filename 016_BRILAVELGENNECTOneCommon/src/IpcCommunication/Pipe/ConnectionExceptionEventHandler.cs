using System;

namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// Represents the method that will handle the <see cref="NamedPipeConnection{TRead,TWrite}.Error"/> event of a <see cref="NamedPipeConnection{TRead,TWrite}"/>.
    /// </summary>
    /// <typeparam name="TRead">Specifies the type of data allowed to be read from the pipe connection.</typeparam>
    /// <typeparam name="TWrite">Specifies the type of data allowed to be written to the pipe connection.</typeparam>
    /// <param name="connection">The connection that raised the event.</param>
    public delegate void ConnectionExceptionEventHandler<TRead, TWrite>(NamedPipeConnection<TRead, TWrite> connection,  Exception exception) where TRead : class where TWrite : class;
}
