/*
 * Wraps a root Node and offers depth-first flattening of its subtree. CreateList fills the cached
 * ItemList with nodes, while CreateListT returns a fresh list of their data. Both lists are in
 * pre-order and leave out the root itself, because iteration starts from the root's children.
 */
using System.Collections.Generic;
using System.Collections;

namespace AlleVia.Common
{
    /// <summary>
    /// Trida reprezentujici obecnou datovou strukturu strom
    /// </summary>
    /// <typeparam name="T">Typ klice</typeparam>
    public class Tree<T>
    {
        private Node<T> _root;

        /// <summary>
        /// Stays stale after tree changes until CreateList is called again.
        /// </summary>
        private List<Node<T>> _l;
        /// <summary>
        /// Root stromu (korenovy uzel)
        /// </summary>
        public Node<T> Root
        {
            get { return _root; }
            set { _root = value; }
        }

        public Tree(T root)
        {
            _root = new Node<T>(root);
            _l = new List<Node<T>>();
        }

        public void CreateList()
        {
            _l.Clear();
            CreateListRec(_root);
        }

        private void CreateListRec(IEnumerable<Node<T>> l)
        {
            foreach (Node<T> n in l)
            {
                _l.Add(n);
                CreateListRec(n);
            }
        }

        public List<T> CreateListT()
        {
            List<T> l = new List<T>();
            CreateListRec1(_root, l);
            return l;
        }

        private void CreateListRec1(IEnumerable<Node<T>> l, List<T> list)
        {
            foreach (Node<T> n in l)
            {
                list.Add(n.Data);
                CreateListRec1(n, list);
            }
        }

        public List<Node<T>> ItemList
        {
            get { return _l; }
        }

        /// <summary>
        /// Empties the cached list and detaches every node below the root; the root and its data
        /// remain.
        /// </summary>
        public void Clear()
        {
            _l.Clear();
            Root.Clear();
        }
   }
}
