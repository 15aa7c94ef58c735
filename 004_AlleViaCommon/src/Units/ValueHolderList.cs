/*
 * A list of ValueHolder items that can pre-fill itself with empty holders and raises a DataChanged
 * event. Subscriptions change without locks through a compare-and-swap retry loop, and
 * OnDataChange invokes whichever handlers are registered at that moment.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using AlleVia.Common.Persistence;
using AlleVia.Common.ReportModel;

namespace AlleVia.Common.Units
{
    [Serializable, SerializedClass("vh_list"), Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class ValueHolderList : List<ValueHolder>, IUpdatableReportable<ValueHolder>
    {
        public ValueHolderList()
            : base()
        {
        }

        public ValueHolderList(int emptycount)
            : this()
        {
            AddEmtpyItems(emptycount);
        }

        public IEnumerable<ValueHolder> Iterator { get { return this; } }
        private EventHandler fh;

        public event EventHandler DataChanged
        {
            // Builds a combined delegate from a snapshot of fh and publishes it only if fh still
            // holds that snapshot; if another thread changed fh in between, the loop retries with
            // the newer value.
            add { EventHandler eh = fh; EventHandler eh2; do { eh2 = eh; EventHandler combined = (EventHandler)Delegate.Combine(eh2, value); eh = System.Threading.Interlocked.CompareExchange(ref fh, combined, eh2); } while (eh != eh2); }    
            remove { EventHandler eh = fh; EventHandler eh2; do { eh2 = eh; EventHandler removed = (EventHandler)Delegate.Remove(eh2, value); eh = System.Threading.Interlocked.CompareExchange(ref fh, removed, eh2); } while (eh != eh2); }       
        }

        public void OnDataChange()
        {
            if (fh != null)
                fh(this, new EventArgs());       
        }

        /// <summary>
        /// List.Remove matches using ValueHolder.Equals, so the first holder with equal field
        /// values is removed, which is not necessarily the same instance.
        /// </summary>
        public void Delete(ValueHolder what)
        {
            Remove(what);
        }

        public void AddEmtpyItems(int count)
        {
            for (int i = 0; i < count; i++)
            {               
                Add(new ValueHolder());
            }
        }

        public ValueHolder AddEmtpyItem()
        {
            ValueHolder vh = new ValueHolder();
            Add(vh);
            return vh;
        }

        /// <summary>
        /// Clones each item, but DataChanged subscribers are not carried over to the copy.
        /// </summary>
        public ValueHolderList Clone()
        {
            ValueHolderList vhl = new ValueHolderList();
            foreach (var vh in this)
            {
                vhl.Add(vh.Clone());
            }
            return vhl;
        }
    }

}
