/*
 * Adds a cancel request to IAsyncResult, and a flag that reports it.
 */
using System;

namespace AlleVia.Common.Asynchronous
{
    public interface ICancelAsyncResult : IAsyncResult
    {
        bool IsCanceled { get; }
        void Cancel();
    }
}
