/*
 * Keeps a set of distinct items in insertion order. A Dictionary answers membership questions and
 * rejects duplicates, while a LinkedList keeps the order used for enumeration, copying and
 * cloning. Add, Remove and Clear each change both collections, so the two hold the same items.
 */
using System.Collections;
using System.Collections.Generic;

namespace VelmeMex.DataStructures
{
    public class HashSet<T> : ICollection<T>
    {
        private Dictionary<T, string> _dic;
        private LinkedList<T> _list;

        public HashSet()
        {
            _dic = new Dictionary<T, string>();
            _list = new LinkedList<T>();
        }

        public void Add(T item)
        {
            // Dictionary.Add throws ArgumentException on a duplicate before the list is touched,
            // so a rejected add leaves both collections unchanged.
            _dic.Add(item, "");
            _list.AddLast(item);
        }

        public void Clear()
        {
            _dic.Clear();
            _list.Clear();
        }

        public bool Contains(T item)
        {
            return _dic.ContainsKey(item);
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
            _list.CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get
            {
                return _dic.Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return false;
            }
        }

        public bool Remove(T item)
        {
            // The list is searched only for items the dictionary actually held, which keeps the
            // two collections in step.
            if (!_dic.Remove(item))
                return false;
            _list.Remove(item);
            return true;
        }

        public IEnumerator<T> GetEnumerator()
        {
            return _list.GetEnumerator();
        }

        public IEnumerator GetEnumerator1()
        {
            return _list.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator1();
        }

        public HashSet<T> Clone()
        {
            HashSet<T> res = new HashSet<T>();
            // Re-adding in list order gives the copy the same order; the items themselves are not
            // cloned.
            foreach (T s in _list)
            {
                res.Add(s);
            }
            return res;
        }
    }
}
