/*
 * Runs a one-argument function on a thread-pool thread and exposes it through the IAsyncResult
 * begin/end pattern. BeginOperation wraps the function and its argument in a WorkFunction, queues
 * DoWork with the new instance itself as state, and returns at once. DoWork computes the result
 * and then calls OnCompleted. EndOperation waits on AsyncWaitHandle, reads Result and disposes the
 * instance.
 */
using System;
using System.Threading;

namespace AlleVia.Common.Asynchronous
{
    public class AsyncResult<T, TResult> : AsyncResult
    {
        private readonly WorkFunction workFunction;
        #region Properties
        public TResult Result
        {
            get
            {
                return this.workFunction.Result;
            }
        }
        #endregion

        #region Constructor
        private AsyncResult(AsyncCallback asyncCallback, Object state, WorkFunction workFunction)
            : base(asyncCallback, state)
        {
            this.workFunction = workFunction;
        }
        #endregion

        #region Method
        protected void DoWork(object asyncResult)
        {
            // Work runs only when the state handed in is this same instance; BeginOperation passes
            // the instance as state, so queued work passes this check.
            if (asyncResult as AsyncResult<T, TResult> == this)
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
                    // Placed in finally so OnCompleted runs whether or not the function throws.
                    this.OnCompleted();
                }
            }
        }
        #endregion

        #region Dispose
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }
        #endregion

        #region Static Method
        public static IAsyncResult BeginOperation(AsyncCallback callback, Object state, Func<T, TResult> workFunction, T param)
        {
            AsyncResult<T, TResult> asyncResult = new AsyncResult<T, TResult>(callback, state, new WorkFunction(workFunction, param));
            ThreadPool.QueueUserWorkItem(new WaitCallback(asyncResult.DoWork), asyncResult);
            return asyncResult;
        }

        public static TResult EndOperation(IAsyncResult asyncResult)
        {
            // A null argument also fails the `is` test, so null gets this ArgumentException too.
            if (!(asyncResult is AsyncResult<T, TResult>))
            {
                throw (new ArgumentException("Passed argument is not of correct type.", "asyncResult"));
            }
            using (AsyncResult<T, TResult> castedAsyncResult = asyncResult as AsyncResult<T, TResult>)
            {
                // Blocks the caller until the handle is signalled, then returns Result; the using
                // block disposes the instance on the way out.
                castedAsyncResult.AsyncWaitHandle.WaitOne();
                return castedAsyncResult.Result;
            }
        }
        #endregion
        public class WorkFunction
        {
            private readonly Func<T, TResult> workFunction;
            public TResult Result { get; set; }
            public T Parameter { get; private set; }

            public WorkFunction(Func<T, TResult> workFunction, T inputParameter)
            {
                this.workFunction = workFunction;
                this.Parameter = inputParameter;
            }

            /// <summary>
            /// Calls the stored function with the stored Parameter and keeps its return value in
            /// Result.
            /// </summary>
            public void ComputerResult()
            {
                this.Result = this.workFunction.Invoke(this.Parameter);
            }
        }
    }
}
