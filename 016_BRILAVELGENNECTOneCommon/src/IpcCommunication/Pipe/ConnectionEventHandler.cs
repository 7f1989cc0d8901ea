namespace BRILAVEL.GENNECT.One.Common.IpcCommunication.Pipe
{
    /// <summary>
    /// Represents the method that will handle an event on a <see cref="NamedPipeConnection{TRead,TWrite}"/> instance.
    /// </summary>
    /// <typeparam name="TRead">Specifies the type of data allowed to be read from the pipe connection.</typeparam>
    /// <typeparam name="TWrite">Specifies the type of data allowed to be written to the pipe connection.</typeparam>
    /// <param name="connection">The connection which raised the event.</param>
    public delegate void ConnectionEventHandler<TRead, TWrite>(NamedPipeConnection<TRead, TWrite> connection) where TRead : class where TWrite : class;
}
