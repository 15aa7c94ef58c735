/*
 * Generic tree node with a parent link and an ordered child list; NodeList is the list type used
 * for children. Enumerating a node yields only its direct children, and recursive members
 * (ForEach, Clear, Tree's list builders) walk deeper by enumerating each child in turn. Level and
 * the successor queries climb parent links to the root. Only the Node(T data) constructor creates
 * the child list; the parameterless one does not.
 */
using System;
using System.Collections.Generic;
using System.Collections;

namespace AlleVia.Common
{
    public class NodeList<T> : List<Node<T>>
    {
        public NodeList() : base() { }
    }

    public class Node<T> : IEnumerable<Node<T>>
    {
        private T _D;

        protected NodeList<T> _Chld;
        private Node<T> _Parent;
        private Comparison<T> _comp;

        public T Data
        {
            get { return _D; }
            set { _D = value; }
        }

        public Node<T> Parent
        {
            get { return _Parent; }
        }

        public int ChildCount
        {
            get { return _Chld.Count; }
        }

        public Node<T> this[int index]
        {
          get { return _Chld[index]; }
        }

        public Node()
        {
        }


        public Node(T data)
        {
            _D = data;
            _Chld = new NodeList<T>();
        }
        
        /// <summary>
        /// Sorts only the direct children, by their Data. The comparison is kept in _comp for
        /// InternalSort to use.
        /// </summary>
        public void Sort(Comparison<T> comp)
        {
            _comp = comp;
            _Chld.Sort(new Comparison<Node<T>>(InternalSort));
        }

        private int InternalSort(Node<T> a, Node<T> b)
        {
            return _comp.Invoke(a.Data, b.Data);
        }
        public void ClearChildren()
        {
            _Chld.Clear();   
        }

        /// <summary>
        /// Add a node as a child 
        /// </summary>
        /// <param name="what">the node to add</param>
        public void AddChild(Node<T> what)
        {
            // Only the parent link is reassigned; a list the node is already in still holds it.
            _Chld.Add(what);
            what._Parent = this;
        }

        /// <summary>
        /// Inserts before the first child whose data compares greater, so equal items stay in
        /// arrival order. Example: children 1,3,5 and new 3 stop at 5, giving 1,3,3,5.
        /// </summary>
        public void AddChild(Node<T> what, Comparison<T> comparison)
        {
            what._Parent = this;
            int pos = 0;
            foreach (Node<T> n in this)
            {
                if (comparison(what.Data, n.Data) < 0)
                {
                    break;
                }
                pos++;
            }
            _Chld.Insert(pos, what);

        }

        /// <summary>
        /// Insert a node at a particular index of the children
        /// </summary>
        /// <param name="what">the node to add</param>
        /// <param name="index">the index in the children</param>
        
        public void InsertChild(Node<T> what, int index)
        {
            _Chld.Insert(index, what);
            what._Parent = this;
        }
        
        public void RemoveChild(Node<T> what)
        {
            _Chld.Remove(what);
            what._Parent = null;
        }

        /// <summary>
        /// Depth-first pre-order over the descendants of startnode, not startnode itself; a null
        /// action still walks the whole subtree.
        /// </summary>
        public static void ForEach(Node<T> startnode, Action<T> action)
        {
            foreach (Node<T> n in startnode)
            {
                if (action != null) action(n.Data);
                if (n.ChildCount > 0) ForEach(n, action);
            }
        }

        #region IEnumerable<Node<T>> Members

        public IEnumerator<Node<T>> GetEnumerator()
        {
            return _Chld.GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _Chld.GetEnumerator();
        }

        #endregion

        #region stromove

        /// <summary>
        /// Computed on every call by walking up to the root, which is level 0.
        /// </summary>
        public int Level
        {
            get { if (_Parent == null) return 0; 
            else return _Parent.Level + 1; }
        }

        /// <summary>
        /// Element k tells whether the ancestor at level k+1 (the last one being this node) has a
        /// later sibling. Example: for root&gt;A&gt;B, result[1] is B not last under A, and
        /// result[0] is A not last under root.
        /// </summary>
        public bool[] HasSuccessorsOnLevels()
        {
            int l = Level;
            bool[] result = new bool[l];
            Node<T> upper = this;
            int i = l - 1;
            while (upper._Parent!=null)
            {
                int index = upper._Parent._Chld.IndexOf(upper);
                result[i] = index < upper._Parent._Chld.Count - 1;
                i--;
                upper = upper._Parent;
            }
            return result;
        }

        /// <summary>
        /// Walks up Level minus level steps to the ancestor at the given level, then checks whether
        /// that ancestor has a later sibling.
        /// </summary>
        public bool HasSuccesorOnLevel(int level)
        {
            int l = Level;
            Node<T> levelparent = GetLevelParent(l - level, this);
            int index = levelparent._Parent._Chld.IndexOf(levelparent);
            return index < levelparent._Parent._Chld.Count - 1;
        }

        /// <summary>
        /// Stops early at the root when the walk runs out of parents.
        /// </summary>
        private static Node<T> GetLevelParent(int deltalevel, Node<T> current)
        {
            if (deltalevel == 0 || current._Parent == null) return current;
            if (deltalevel == 1) return current._Parent;
            return GetLevelParent(deltalevel - 1, current._Parent);
        }
        
        #endregion

        public bool hasChild()
        {
            return _Chld.Count > 0;
        }

        public override string ToString()
        {
            return _D.ToString();
        }

        /// <summary>
        /// Recursively detaches and empties the whole subtree; this node's own Data is kept.
        /// </summary>
        public void Clear()
        {
            foreach(Node<T> n in _Chld)
            {
                n.Clear();
            }
            _Parent = null;
            _Chld.Clear();
        }
    }
}
