/*
 * A tree node that pairs one data value with a ConcurrentBag of child nodes, so children can be
 * added from several threads at once; enumerating a node yields only its direct children, as a
 * snapshot in no fixed order.
 */
using System.Collections;
using System.Linq;
using System.Collections.Generic;
using System.Collections.Concurrent;

namespace AlleVia.Common.Concurrent
{
    public class ConcurrentBagTree<TData> : IEnumerable<ConcurrentBagTree<TData>>
    {
        readonly ConcurrentBag<ConcurrentBagTree<TData>> children;

        public TData Data { get; private set; }
        public bool HasChild { get { return children.Any(); } }

        public ConcurrentBagTree(TData data) : this(data, null)
        {
        }

        public ConcurrentBagTree(TData data, IEnumerable<ConcurrentBagTree<TData>> children)
        {
            Data = data;
            // A null children argument becomes an empty bag.
            this.children = new ConcurrentBag<ConcurrentBagTree<TData>>(children ?? Enumerable.Empty<ConcurrentBagTree<TData>>());
        }

        public void AddChild(ConcurrentBagTree<TData> child)
        {
            children.Add(child);
        }

        public IEnumerator<ConcurrentBagTree<TData>> GetEnumerator()
        {
            return children.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
