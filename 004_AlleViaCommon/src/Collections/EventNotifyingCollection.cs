/*
 * Wraps a Collection<T> so that each insert, remove, replace and clear raises a notification
 * carrying the index and the affected items. Insert, remove and set raise their event before the
 * base call changes the list, so handlers still see the old contents. Clear raises its event only
 * after the list is empty. Subscriptions live in private delegate fields that the event accessors
 * update with a compare-and-swap loop, and the protected On methods invoke whatever those fields
 * hold.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace AlleVia.Common.Collections
{
    [Obsolete("Use System.Collections.ObjectModel.ObservableCollection instead.")]
    public class EventNotifyingCollection<T> : System.Collections.ObjectModel.Collection<T>
    {
        /// <summary>
        /// Backing multicast delegates; each stays null while no handler is attached.
        /// </summary>
        private EventHandler<EventArgs> itemsCleared;
        private EventHandler<ItemEventArgs> itemInserting;
        private EventHandler<ItemEventArgs> itemRemoving;
        private EventHandler<ItemEventArgs> itemChanging;

        #region constructors
        public EventNotifyingCollection() : base() { }
        public EventNotifyingCollection(IList<T> list) : base(list) { }
        /// <summary>
        /// Unlike the IList constructor, which wraps the given list so that edits made straight to
        /// it raise no events, this one copies the sequence into a new List&lt;T&gt;.
        /// </summary>
        public EventNotifyingCollection(IEnumerable<T> collection)
            : base(new List<T>(collection))
        {
        }
        #endregion constructors

        #region overriden methods
        protected override void ClearItems()
        {
            base.ClearItems();
            // Raised after clearing, so handlers see an empty collection and the arguments carry
            // no items.
            OnItemsCleared(new EventArgs());
        }
        protected override void InsertItem(int index, T item)
        {
            // OldItem is the element now at index, which will shift right. Appending at index ==
            // Count has no such element, so default(T) is passed. For example, inserting x at 1
            // into [a, b] reports (1, b, x).
            OnItemInserting(new ItemEventArgs(index, (index < Count)?this[index] : default(T), item));
            base.InsertItem(index, item);
        }
        protected override void RemoveItem(int index)
        {
            // NewItem is the element that will move into index after the removal, or default(T)
            // when the last item goes. For example, removing at 0 from [a, b] reports (0, a, b),
            // and removing at 1 reports (1, b, default).
            OnItemRemoving(new ItemEventArgs(index, this[index], (index + 1 < Count) ? this[index + 1] : default(T)));
            base.RemoveItem(index);
        }
        protected override void SetItem(int index, T item)
        {
            // Reports the value being replaced and its replacement before the base call swaps
            // them.
            OnItemChanging(new ItemEventArgs(index, this[index], item));
            base.SetItem(index, item);
        }
        #endregion overriden methods

        #region methods invoking observers
        protected virtual void OnItemsCleared(EventArgs e)
        {
            if (itemsCleared != null)
                itemsCleared(this, e);
        }
        /// <summary>
        /// Handlers run synchronously, so an exception from one leaves InsertItem before
        /// base.InsertItem runs and the item is not added. The same holds for removing and
        /// replacing.
        /// </summary>
        protected virtual void OnItemInserting(ItemEventArgs e)
        {
            if (itemInserting != null)
                itemInserting(this, e);
        }
        protected virtual void OnItemRemoving(ItemEventArgs e)
        {
            if (itemRemoving != null)
                itemRemoving(this, e);
        }
        protected virtual void OnItemChanging(ItemEventArgs e)
        {
            if (itemChanging != null)
                itemChanging(this, e);
        }
        #endregion methods invoking observers

        #region public events
        public event EventHandler<EventArgs> ItemsCleared
        {
            add
            {
                EventHandler<EventArgs> h;
                EventHandler<EventArgs> h2 = itemsCleared;
                // Subscribes without a lock: it combines the handler with the snapshot h and
                // publishes the result only if the field still equals h. If another thread changed
                // the field in between, CompareExchange returns the newer value into h2 and the
                // loop retries with it.
                do
                {
                    h = h2;
                    var h3 = (EventHandler<EventArgs>)Delegate.Combine(h, value);
                    h2 = Interlocked.CompareExchange(ref itemsCleared, h3, h);
                } while (h2 != h);
            }
            remove
            {
                EventHandler<EventArgs> h;
                EventHandler<EventArgs> h2 = itemsCleared;
                do
                {
                    h = h2;
                    // Delegate.Remove returns null once the last handler is removed, which puts
                    // the field back in its unsubscribed state. Removing a handler that is not
                    // attached leaves the list unchanged.
                    var h3 = (EventHandler<EventArgs>)Delegate.Remove(h, value);
                    h2 = Interlocked.CompareExchange(ref itemsCleared, h3, h);
                } while (h2 != h);
            }
        }
        public event EventHandler<ItemEventArgs> ItemInserting
        {
            add
            {
                EventHandler<ItemEventArgs> h;
                EventHandler<ItemEventArgs> h2 = itemInserting;
                do
                {
                    h = h2;
                    var h3 = (EventHandler<ItemEventArgs>)Delegate.Combine(h, value);
                    h2 = Interlocked.CompareExchange(ref itemInserting, h3, h);
                } while (h2 != h);
            }
            remove
            {
                EventHandler<ItemEventArgs> h;
                EventHandler<ItemEventArgs> h2 = itemInserting;
                do
                {
                    h = h2;
                    var h3 = (EventHandler<ItemEventArgs>)Delegate.Remove(h, value);
                    h2 = Interlocked.CompareExchange(ref itemInserting, h3, h);
                } while (h2 != h);
            }
        }
        public event EventHandler<ItemEventArgs> ItemRemoving
        {
            add
            {
                EventHandler<ItemEventArgs> h;
                EventHandler<ItemEventArgs> h2 = itemRemoving;
                do
                {
                    h = h2;
                    var h3 = (EventHandler<ItemEventArgs>)Delegate.Combine(h, value);
                    h2 = Interlocked.CompareExchange(ref itemRemoving, h3, h);
                } while (h2 != h);
            }
            remove
            {
                EventHandler<ItemEventArgs> h;
                EventHandler<ItemEventArgs> h2 = itemRemoving;
                do
                {
                    h = h2;
                    var h3 = (EventHandler<ItemEventArgs>)Delegate.Remove(h, value);
                    h2 = Interlocked.CompareExchange(ref itemRemoving, h3, h);
                } while (h2 != h);
            }
        }
        public event EventHandler<ItemEventArgs> ItemChanging
        {
            add
            {
                EventHandler<ItemEventArgs> h;
                EventHandler<ItemEventArgs> h2 = itemChanging;
                do
                {
                    h = h2;
                    var h3 = (EventHandler<ItemEventArgs>)Delegate.Combine(h, value);
                    h2 = Interlocked.CompareExchange(ref itemChanging, h3, h);
                } while (h2 != h);
            }
            remove
            {
                EventHandler<ItemEventArgs> h;
                EventHandler<ItemEventArgs> h2 = itemChanging;
                do
                {
                    h = h2;
                    var h3 = (EventHandler<ItemEventArgs>)Delegate.Remove(h, value);
                    h2 = Interlocked.CompareExchange(ref itemChanging, h3, h);
                } while (h2 != h);
            }
        }
        #endregion public events
        #region Event Arguments
        /// <summary>
        /// Nested in the generic class, so T is the collection's element type. What OldItem and
        /// NewItem hold depends on the operation, as built in the overrides above.
        /// </summary>
        public class ItemEventArgs : EventArgs
        {
            /// <summary>
            /// Marked non-CLS-compliant because protected members whose names begin with an
            /// underscore do not meet CLS naming rules.
            /// </summary>
            [CLSCompliant(false)]
            protected int _index;
            [CLSCompliant(false)]
            protected T _oldItem;
            [CLSCompliant(false)]
            protected T _newItem;
            public ItemEventArgs(int index, T oldItem, T newItem)
            {
                _index = index;
                _oldItem = oldItem;
                _newItem = newItem;
            }
            public int Index { get { return _index; } }
            public T OldItem { get { return _oldItem; } }
            public T NewItem { get { return _newItem; } }
        }
        #endregion Event Arguments
    }
}
