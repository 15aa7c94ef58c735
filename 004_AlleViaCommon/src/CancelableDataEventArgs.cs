/*
 * Event arguments that carry a public Data value alongside the cancel support inherited from
 * CancelableEventArgs.
 */
using System;

namespace AlleVia.Common
{
    [Obsolete("Use AlleVia.Common.Base.CancelEventArgs<T> class instead.")]
    public class CancelableDataEventArgs<T> : CancelableEventArgs
    {
        public T Data;

        public CancelableDataEventArgs(T data)
        {
            Data = data;
        }
    }
}
