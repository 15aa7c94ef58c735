/*
 * Two event argument types: one carries a value of any type in a public field, and the other adds
 * nothing to the framework's cancel arguments.
 */
using System;

namespace AlleVia.Common
{
    [Obsolete ("Use AlleVia.Common.Base.EventArgs<T> class instead.")]
    public class DataEventArgs<T> : EventArgs
    {
        public T Data;

        public DataEventArgs(T data)
        {
            Data = data;
        }
    }

    [Obsolete("Use System.ComponentModel.CancelEventArgs class instead.")]
    public class CancelableEventArgs : System.ComponentModel.CancelEventArgs
    {
    }
}
