/*
 * Runs Begin/End style asynchronous operations synchronously: each RunOne wraps the begin and end
 * delegates in a Task through TaskFactory.FromAsync, blocks on task.Result and disposes the task
 * before returning. The overloads taking up to three arguments pass them to FromAsync. The four-
 * and five-argument overloads call begin themselves, because FromAsync has no overloads that wide.
 * The overloads taking an Action with a completion callback adapt callback-style methods onto the
 * two-delegate RunOne by handing out an AsyncResult<TResult> that the callback fills in.
 * Exceptions thrown by end surface from task.Result wrapped in an AggregateException.
 */
using System;
using System.Threading.Tasks;

namespace AlleVia.Common.Asynchronous
{
    public static class AsyncExecutor
    {
        public static TResult RunOne<TResult>(IAsyncExecution<TResult> asyncExecution)
        {
            // The IAsyncExecution supplies the Begin and End methods, and null is passed as state.
            // Reading Result holds the calling thread until End has run.
            Task<TResult> task = Task<TResult>.Factory.FromAsync(asyncExecution.Begin, asyncExecution.End, null);
            using (task)
                return task.Result;
        }

        public static TResult RunOne<TResult>(Func<AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, TResult> end)
        {
            Task<TResult> task = Task<TResult>.Factory.FromAsync(begin, end, null);
            using (task)
                return task.Result;
        }

        /// <summary>
        /// param1 is passed to begin ahead of the callback and state, which FromAsync supplies
        /// itself, with null as the state.
        /// </summary>
        public static TResult RunOne<TResult, T1>(Func<T1, AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, TResult> end, T1 param1)
        {
            Task<TResult> task = Task<TResult>.Factory.FromAsync(begin, end, param1, null);
            using (task)
                return task.Result;
        }

        public static TResult RunOne<TResult, T1, T2>(Func<T1, T2, AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, TResult> end, T1 param1, T2 param2)
        {
            Task<TResult> task = Task<TResult>.Factory.FromAsync(begin, end, param1, param2, null);
            using (task)
                return task.Result;
        }

        public static TResult RunOne<TResult, T1, T2, T3>(Func<T1, T2, T3, AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, TResult> end, T1 param1, T2 param2, T3 param3)
        {
            Task<TResult> task = Task<TResult>.Factory.FromAsync(begin, end, param1, param2, param3, null);
            using (task)
                return task.Result;
        }

        public static TResult RunOne<TResult, T1, T2, T3, T4>(Func<T1, T2, T3, T4, AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, TResult> end, T1 param1, T2 param2, T3 param3, T4 param4)
        {
            // Begin is called with a null callback and null state. FromAsync(IAsyncResult, end)
            // then waits for the returned result to complete and calls end on it.
            IAsyncResult asyncResult = begin(param1, param2, param3, param4, null, null);
            // The IAsyncResult is disposed after the result is read only if it implements
            // IDisposable; otherwise the using receives null and does nothing.
            using (asyncResult as IDisposable)
            {
                Task<TResult> task = Task<TResult>.Factory.FromAsync(asyncResult, end);
                using (task)
                    return task.Result;
            }
        }

        public static TResult RunOne<TResult, T1, T2, T3, T4, T5>(Func<T1, T2, T3, T4, T5, AsyncCallback, object, IAsyncResult> begin, Func<IAsyncResult, TResult> end, T1 param1, T2 param2, T3 param3, T4 param4, T5 param5)
        {
            IAsyncResult asyncResult = begin(param1, param2, param3, param4, param5, null, null);
            using (asyncResult as IDisposable)
            {
                Task<TResult> task = Task<TResult>.Factory.FromAsync(asyncResult, end);
                using (task)
                    return task.Result;
            }
        }


        /// <summary>
        /// Adapts a method that reports its result through a callback. Begin creates an
        /// AsyncResult&lt;TResult&gt; holding FromAsync's callback and state, starts asyncMethod
        /// with a callback that stores the result and calls OnCompleted, and returns that
        /// AsyncResult for end to read. For example, asyncMethod = cb =&gt; cb(42) makes RunOne
        /// return 42 once the callback has run.
        /// </summary>
        public static TResult RunOne<TResult>(Action<Action<TResult>> asyncMethod)
        {
            return AsyncExecutor.RunOne<TResult>((AsyncCallback asyncCallback, object state) =>
            {
                AsyncResult<TResult> managedResult = new AsyncResult<TResult>(asyncCallback, state, default(TResult));

                asyncMethod((TResult result) =>
                {
                    // The result is stored before OnCompleted, so end, which may run as soon as
                    // completion is signalled, reads the new value rather than default(TResult).
                    managedResult.Result = result;
                    managedResult.OnCompleted();
                });

                return managedResult;
            },
            (IAsyncResult asyncResult) =>
            {
                // End disposes the AsyncResult after reading it. Any IAsyncResult that is not an
                // AsyncResult<TResult> yields default(TResult).
                using (AsyncResult<TResult> managedAsyncResult = asyncResult as AsyncResult<TResult>)
                    return managedAsyncResult == null ? default(TResult) : managedAsyncResult.Result;
            });
        }

        /// <summary>
        /// Same adapter as the single-callback overload, with param passed to asyncMethod ahead of
        /// the callback.
        /// </summary>
        public static TResult RunOne<TResult, T1>(Action<T1, Action<TResult>> asyncMethod, T1 param)
        {
            return AsyncExecutor.RunOne<TResult>((AsyncCallback asyncCallback, object state) =>
            {
                AsyncResult<TResult> managedResult = new AsyncResult<TResult>(asyncCallback, state, default(TResult));

                asyncMethod(param, (TResult result) =>
                {
                    managedResult.Result = result;
                    managedResult.OnCompleted();
                });

                return managedResult;
            },
            (IAsyncResult asyncResult) =>
            {
                using (AsyncResult<TResult> managedAsyncResult = asyncResult as AsyncResult<TResult>)
                    return managedAsyncResult == null ? default(TResult) : managedAsyncResult.Result;
            });
        }

        public static TResult RunOne<TResult, T1, T2>(Action<T1, T2, Action<TResult>> asyncMethod, T1 param1, T2 param2)
        {
            return AsyncExecutor.RunOne<TResult>((AsyncCallback asyncCallback, object state) =>
            {
                AsyncResult<TResult> managedResult = new AsyncResult<TResult>(asyncCallback, state, default(TResult));

                asyncMethod(param1, param2, (TResult result) =>
                {
                    managedResult.Result = result;
                    managedResult.OnCompleted();
                });

                return managedResult;
            },
            (IAsyncResult asyncResult) =>
            {
                using (AsyncResult<TResult> managedAsyncResult = asyncResult as AsyncResult<TResult>)
                    return managedAsyncResult == null ? default(TResult) : managedAsyncResult.Result;
            });
        }

        public static TResult RunOne<TResult, T1, T2, T3>(Action<T1, T2, T3, Action<TResult>> asyncMethod, T1 param1, T2 param2, T3 param3)
        {
            return AsyncExecutor.RunOne<TResult>((AsyncCallback asyncCallback, object state) =>
            {
                AsyncResult<TResult> managedResult = new AsyncResult<TResult>(asyncCallback, state, default(TResult));

                asyncMethod(param1, param2, param3, (TResult result) =>
                {
                    managedResult.Result = result;
                    managedResult.OnCompleted();
                });

                return managedResult;
            },
            (IAsyncResult asyncResult) =>
            {
                using (AsyncResult<TResult> managedAsyncResult = asyncResult as AsyncResult<TResult>)
                    return managedAsyncResult == null ? default(TResult) : managedAsyncResult.Result;
            });
        }
    }

    /// <summary>
    /// The generic-class form of the executor; RunOne forwards the same execution to the static
    /// AsyncExecutor.RunOne.
    /// </summary>
    [Obsolete("Use AsyncExecutor class and one of it's static generic methods instead.")]
    public class AsyncExecutor<TResult> // Deprecated
    {
        public static TResult RunOne(IAsyncExecution<TResult> asyncExecution)
        {
            return AsyncExecutor.RunOne<TResult>(asyncExecution);
        }
    }
}
