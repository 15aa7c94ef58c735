using System;

namespace AlleVia.Common.Asynchronous
{
    /// <summary>
    /// Represents an asynchronous operation, that doesn't return any result.
    /// </summary>
    public abstract class AsyncResult : IAsyncResult, IDisposable
    {
        /// <summary>
        /// Represents the method called upon operation completion.
        /// </summary>
        protected AsyncCallback asyncCallback;

        /// <summary>
        /// Contains the stored object available to interested callback methods.
        /// </summary>
        protected object state;

        /// <summary>
        /// Validation object indicating the end of the asynchronous work, otherwise null.
        /// </summary>
        private System.Threading.ManualResetEvent manualResetEvent;

        #region IAsyncResult Members

        /// <summary>
        /// A user-defined object that qualifies or contains information about an asynchronous operation.
        /// </summary>
        public object AsyncState
        {
            get { return this.state; }
        }

        /// <summary>
        /// A System.Threading.WaitHandle that is used to wait for an asynchronous operation to complete.
        /// </summary>
        public System.Threading.WaitHandle AsyncWaitHandle
        {
            // Null after Dispose.
            get { return this.manualResetEvent; }
        }

        /// <summary>
        /// Gets an indication of whether the asynchronous operation completed synchronously.
        /// </summary>
        public bool CompletedSynchronously
        {
            // Always false, even for instances created with a ready result.
            get { return false; }
        }

        /// <summary>
        /// Gets an indication whether the asynchronous operation has completed.
        /// </summary>
        public bool IsCompleted
        {
            // Polls with a zero timeout, so it never blocks.
            get { return this.manualResetEvent.WaitOne(0, false); }
        }

        #endregion IAsyncResult Members

        /// <summary>
        /// Initializes a new instance of the <see cref="AsyncResult"/> class.
        /// </summary>
        /// <param name="asyncCallback">The <see cref="AsyncCallback"/> to call when the asynchronous operation completes.</param>
        /// <param name="state">A user-provided object that distinguishes this particular asynchronous operation.</param>
        public AsyncResult(AsyncCallback asyncCallback, Object state)
        {
            this.asyncCallback = asyncCallback;
            this.state = state;
            // Starts unsignalled; only OnCompleted sets it.
            this.manualResetEvent = new System.Threading.ManualResetEvent(false);
        }

        /// <summary>
        /// This method is used to set the operation as "completed".
        /// </summary>
        public void OnCompleted()
        {
            // Signalled before the callback runs, so the callback can call EndOperation without
            // blocking.
            AsyncCallback callback = asyncCallback;
            manualResetEvent.Set();
            if (callback != null)
            {
                // Runs on the thread that called OnCompleted.
                callback(this);
            }
        }

        #region IDisposable Members
        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources
        /// </summary>
        /// <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
        protected virtual void Dispose(bool disposing)
        {
            // Only managed cleanup happens; with no finalizer the false path does nothing.
            if (disposing)
            {
                if (manualResetEvent != null)
                    manualResetEvent.Dispose();
                // Cleared so a repeated Dispose skips the event.
                this.manualResetEvent = null;
                state = null;
                asyncCallback = null;
            }
        }
        #endregion
    }

    /// <summary>
    /// Represents an asynchronous operation, that can return a value.
    /// </summary>
    /// <typeparam name="TResult">
    /// The type of object the operation returns.
    /// </typeparam>
    public class AsyncResult<TResult> : AsyncResult
    {
        /// <summary>
        /// Work result storage.
        /// </summary>
        private class WorkFunction
        {
            /// <summary>
            /// Function that will be called asynchronously.
            /// </summary>
            private readonly Func<TResult> workFunction;

            /// <summary>
            /// Result of the work, valid only after operation is completed.
            /// </summary>
            public TResult Result { get; set;}

            /// <summary>
            /// Initializes an instance of <see cref="WorkFunction"/> class.
            /// </summary>
            /// <param name="workFunction"></param>
            public WorkFunction(Func<TResult> workFunction)
            {
                this.workFunction = workFunction;
            }

            /// <summary>
            /// Call the <see cref="workFunction"/> delegate, and set its return value to <see cref="Result"/>.
            /// </summary>
            public void ComputerResult()
            {
                // Result keeps its default value if the function throws.
                Result = workFunction();
            }
        }

        /// <summary>
        /// Work function and value to be returned when operation is completed.
        /// </summary>
        private WorkFunction workFunction;

        /// <summary>
        /// Initializes a new instance of the <see cref="AsyncResult&lt;TResult&gt;"/> class.
        /// </summary>
        /// <param name="asyncCallback">The <see cref="AsyncCallback"/> to call when the asynchronous operation completes.</param>
        /// <param name="state">A user-provided object that distinguishes this particular asynchronous operation.</param>
        /// <param name="workFunction">The function that will be called when async operation is completed.</param>
        private AsyncResult(AsyncCallback asyncCallback, Object state, WorkFunction workFunction)
            : base(asyncCallback, state)
        {
            // Only BeginOperation uses this constructor, and it also queues the work.
            this.workFunction = workFunction;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="AsyncResult&lt;TResult&gt;"/> class.
        /// </summary>
        /// <param name="asyncCallback">The <see cref="AsyncCallback"/> to call when the asynchronous operation completes.</param>
        /// <param name="state">A user-provided object that distinguishes this particular asynchronous operation.</param>
        /// <param name="result">Result of the asynchronous operation.</param>
        public AsyncResult(AsyncCallback asyncCallback, Object state, TResult result)
            : base(asyncCallback, state)
        {
            // Result is set directly so it is readable without running the function. Nothing is
            // queued here, so the wait handle is set only when OnCompleted is called by someone
            // else.
            this.workFunction = new WorkFunction(() => result) {Result = result};
        }

        /// <summary>
        /// Result of the asynchronous operation.
        /// </summary>
        public TResult Result
        {
            get
            {
                return this.workFunction.Result;
            }
            set
            {
                // Replaces the whole work holder; a later DoWork returns this value instead of
                // running the earlier function.
                this.workFunction = new WorkFunction(() => value) { Result = value };
            }
        }

        /// <summary>
        /// Calls the private work function.
        /// </summary>
        /// <param name="asyncResult">
        /// A <see cref="AsyncResult&lt;TResult&gt;"/> object, that represents
        /// the current asynchronous operation.
        /// </param>
        protected void DoWork(object asyncResult)
        {
            // Any other state object is ignored, so work runs only for the instance queued with
            // it.
            if (asyncResult as AsyncResult<TResult> == this)
            {
                try
                {
                    this.workFunction.ComputerResult();
                }
                catch (Exception)
                {
                    // Result keeps the default of TResult.
                }
                finally
                {
                    // In finally so waiters are released even when the work throws; Result then
                    // stays at its default.
                    OnCompleted();
                }
            }
        }

        #region IDisposable Members

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources
        /// </summary>
        /// <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
        protected override void Dispose(bool disposing)
        {
            // The base disposes the event first; the work holder is dropped afterwards.
            base.Dispose(disposing);
            if (disposing)
                this.workFunction = null;
        }
        #endregion

        #region Public Static Methods

        /// <summary>
        /// Starts an asynchronous operation.
        /// </summary>
        /// <param name="callback">
        /// An optional System.AsyncCallback to be called when 
        /// the operation is complete.
        /// </param>
        /// <param name="state">
        /// A user-defined state object that is passed to the callback
        /// procedure. Retrieve this object from within the callback
        /// procedure using the System.IAsyncResult.AsyncState property.
        /// </param>
        /// <param name="workFunction">
        /// A System.Func&lt;TResult&gt; representing the operation which will be run.
        /// </param>
        /// <returns>
        /// An System.IAsyncResult that can be used to poll or wait for 
        /// results, or both; this value is also needed when invoking
        /// AsyncResult&lt;TResult&gt;.EndOperation.
        /// </returns>
        public static IAsyncResult BeginOperation(AsyncCallback callback, object state, Func<TResult> workFunction)
        {
            AsyncResult<TResult> result = new AsyncResult<TResult>(callback, state, new WorkFunction(workFunction));
            // The instance itself is the pool state, which is what the identity check in DoWork
            // expects.
            System.Threading.ThreadPool.QueueUserWorkItem(new System.Threading.WaitCallback(result.DoWork), result);
            return result;
        }

        /// <summary>
        /// Waits for the pending asynchronous operation to complete.
        /// </summary>
        /// <param name="asyncResult">
        /// The reference to the pending asynchronous request to finish.
        /// </param>
        /// <returns>
        /// TResult object returned as a result from the specified constructed type.
        /// </returns>
        public static TResult EndOperation(IAsyncResult asyncResult)
        {
            // Rejects null and any other IAsyncResult, including an AsyncResult of a different
            // TResult.
            if (asyncResult as AsyncResult<TResult> == null)
                throw new ArgumentException("Passed argument is not of correct type.", "asyncResult");
            // The operation is disposed after its result is read, so the same IAsyncResult must
            // not be used after EndOperation.
            using (AsyncResult<TResult> result = asyncResult as AsyncResult<TResult>)
            {
                // Blocks until OnCompleted; for an instance created with a result, that call has
                // to come from elsewhere.
                result.AsyncWaitHandle.WaitOne();
                return result.Result;
            }
        }
        #endregion
    }

    /// <summary>
    /// Represents an asynchronous operation that can be aborted.
    /// </summary>
    /// <typeparam name="TResult">
    /// The type of object the operation returns.
    /// </typeparam>
    public class CancelAsyncResult<TResult> : AsyncResult<TResult>, ICancelAsyncResult
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CancelAsyncResult&lt;TResult&gt;"/> class.
        /// </summary>
        /// <param name="asyncCallback">The <see cref="AsyncCallback"/> to call when the asynchronous operation completes.</param>
        /// <param name="state">A user-provided object that distinguishes this particular asynchronous operation.</param>
        /// <param name="result">Result of the asynchronous operation.</param>
        public CancelAsyncResult(AsyncCallback asyncCallback, Object state, TResult result)
            : base(asyncCallback, state, result)
        {
        }
        #region ICancelAsyncResult Members

        public bool IsCanceled { get; private set; }

        public void Cancel()
        {
            // Only records the request; running work is not interrupted and has to check
            // IsCanceled itself.
            IsCanceled = true;
        }

        #endregion
    }
}
