/*
 * Base for long-running import operations: it exposes message, progress, start, completion and
 * cancellation events plus a cancellation token. Each event is raised by posting to a
 * SynchronizationContext, so handlers run wherever that context sends work. The parameterless
 * constructor captures the current context, falling back to a new default one when there is none.
 * Subclasses call the protected Raise methods from any thread and check CancelToken themselves.
 */
using System.Threading;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model
{
    public abstract class ApiBase
    {
        #region Public Delegate Method

        public delegate void MessageChangedEventHandler(object sender, MessageEventArgs args);
        public delegate void ProgressChangedEventHandler(object sender, ProgressWithIdentifierEventArgs args);
        public delegate void ProgressStartedEventHandler(object sender, MessageEventArgs args);
        public delegate void ProgressCompletedEventHandler(object sender, ProgressMessageWithIdentifierEventArgs args);
        public delegate void ProgressCancelledEventHandler(object sender, MessageWithIdentifierEventArgs args);

        #endregion Public Delegate Method

        #region Public Event

        public event MessageChangedEventHandler MessageChanged;
        public event ProgressChangedEventHandler ProgressChanged;
        public event ProgressStartedEventHandler Started;
        public event ProgressCompletedEventHandler Completed;
        public event ProgressCancelledEventHandler Cancelled;

        #endregion Public Event

        #region Public/Internal/Protected Property

        public SynchronizationContext Context { get; set; }

        /// <summary>
        /// Starts as CancellationToken.None, which never cancels, so callers set it before starting
        /// work if they want to cancel.
        /// </summary>
        public CancellationToken CancelToken { get; set; }

        #endregion Public/Internal/Protected Property

        #region Initialize

        public ApiBase()
        {
            // A plain SynchronizationContext posts to the thread pool, which is used when the
            // constructing thread has no context.
            this.Context = SynchronizationContext.Current ?? new SynchronizationContext();
            this.CancelToken = CancellationToken.None;
        }

        public ApiBase(SynchronizationContext context)
        {
            // Stored as given; every Raise method calls Post on it, so a null context makes
            // raising an event throw.
            this.Context = context;
            this.CancelToken = CancellationToken.None;
        }

        #endregion Initialize

        #region /* Raise Event */

        protected void RaiseMessageChangedEvent(MessageEventArgs args)
        {
            // Handlers run asynchronously through Post. An event with no subscriber is skipped
            // inside the posted callback.
            Context.Post(_ =>
            {
                MessageChanged?.Invoke(this, args);
            }, null);
        }

        protected void RaiseProgressChangedEvent(ProgressWithIdentifierEventArgs args)
        {
            Context.Post(_ =>
            {
                ProgressChanged?.Invoke(this, args);
            }, null);
        }

        protected void RaiseStartedEvent(MessageEventArgs args)
        {
            Context.Post(_ =>
            {
                Started?.Invoke(this, args);
            }, null);
        }

        protected void RaiseCompletedEvent(ProgressMessageWithIdentifierEventArgs args)
        {
            Context.Post(_ =>
            {
                Completed?.Invoke(this, args);
            }, null);
        }

        protected void RaiseCancelledEvent(MessageWithIdentifierEventArgs args)
        {
            Context.Post(_ =>
            {
                Cancelled?.Invoke(this, args);
            }, null);
        }

        #endregion
    }
   
    public static class AppGlobalVariable
    {
        /// <summary>
        /// Process-wide slot for a FilterManager, null until something assigns it.
        /// </summary>
        public static BRILAVEL.GENNECT.One.TimeSeries.Import.Manager.FilterManager Manager { get; set; } = null;
    }
}
