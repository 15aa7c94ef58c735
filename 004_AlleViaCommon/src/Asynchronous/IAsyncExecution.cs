/*
 * A Begin/End pair in the IAsyncResult pattern with a settable state object; the generic form
 * re-declares End so that it returns TResult.
 */
using System;

namespace AlleVia.Common.Asynchronous
{
    public interface IAsyncExecution
    {
        IAsyncResult Begin(AsyncCallback asyncCallback, object state);
        object End(IAsyncResult asyncResult);

        object ExecutionState { get; set; }
    }

    public interface IAsyncExecution<TResult> : IAsyncExecution
    {
        new TResult End(IAsyncResult asyncResult);
    }
}
