namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// Represents the method that will handle the <see cref="NamedPipeConnection{TRead,TWrite}.ReceiveMessage"/> event of a <see cref="NamedPipeConnection{TRead,TWrite}"/>.
    /// </summary>
    /// <typeparam name="TRead">Specifies the type of data allowed to be read from the pipe connection.</typeparam>
    /// <typeparam name="TWrite">Specifies the type of data allowed to be written to the pipe connection.</typeparam>
    /// <param name="connection">The connection that raised the event.</param>
    /// <param name="message">The message that was received.</param>
    public delegate void ConnectionMessageEventHandler<TRead, TWrite>(NamedPipeConnection<TRead, TWrite> connection, TRead message) where TRead : class where TWrite : class;


}
