using System;
using System.Collections.Generic;
using System.Threading;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.TreeViewFtp
{
    /// <summary>
    /// Base of the FTP tree's reporter: raises its events through a SynchronizationContext (the
    /// UI thread's where there is one), in the form of the import model's ApiBase (008), which
    /// this library cannot reference.
    /// </summary>
    public abstract class ApiBase
    {
        public delegate void MessageEventHandler(object sender, MessageEventArgs args);
        public delegate void ProgressMessageEventHandler(object sender, ProgressMessageEventArgs args);

        public event MessageEventHandler Started;
        public event MessageEventHandler MessageChanged;
        public event MessageEventHandler MessageCompleted;
        public event ProgressMessageEventHandler ProgressMessageChanged;

        public SynchronizationContext Context { get; set; }

        public ApiBase()
        {
            this.Context = SynchronizationContext.Current ?? new SynchronizationContext();
        }

        protected void RaiseStartedEvent(MessageEventArgs args)
        {
            this.Context.Post(_ => this.Started?.Invoke(this, args), null);
        }

        protected void RaiseMessageChangedEvent(MessageEventArgs args)
        {
            this.Context.Post(_ => this.MessageChanged?.Invoke(this, args), null);
        }

        protected void RaiseMessageCompletedEvent(MessageEventArgs args)
        {
            this.Context.Post(_ => this.MessageCompleted?.Invoke(this, args), null);
        }

        protected void RaiseProgressMessageChangedEvent(ProgressMessageEventArgs args)
        {
            this.Context.Post(_ => this.ProgressMessageChanged?.Invoke(this, args), null);
        }
    }

    public class MessageEventArgs : EventArgs
    {
        public string Message { get; private set; }

        public MessageEventArgs(string message)
        {
            this.Message = message;
        }
    }

    /// <summary>
    /// Message with named values for the host (e.g. "filePath", "CancelDownloadDir").
    /// </summary>
    public class MessageParameterEventArgs : MessageEventArgs
    {
        public Dictionary<string, object> Parameters { get; private set; }

        public MessageParameterEventArgs(string message, Dictionary<string, object> parameters) : base(message)
        {
            this.Parameters = parameters;
        }
    }

    public class ProgressMessageEventArgs : EventArgs
    {
        public long Done { get; private set; }

        public long Total { get; private set; }

        public string Message { get; private set; }

        public ProgressMessageEventArgs(long done, long total, string message)
        {
            this.Done = done;
            this.Total = total;
            this.Message = message;
        }
    }
}
