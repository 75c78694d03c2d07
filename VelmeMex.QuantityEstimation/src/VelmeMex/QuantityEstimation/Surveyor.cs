/*
 * Keeps an ordered list of estimation entries and exposes it through IList<Item> by delegating
 * each member to the inner List. The constraint on T only affects the type accepted by the
 * AddRange overload that takes another surveyor, because storage is typed as Item. GetLOM returns
 * one copy per stored entry. GetBOQ merges entries that share a KeyReference. Both return new
 * lists of copies, so the stored entries are never modified by them.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using VelmeMex.TSystem.ComponentModel;

namespace VelmeMex.QuantityEstimation
{
    [DefaultMember("Item1")]
    public class Surveyor<T> : IList<Item>
        where T : Item
    {
        /// <summary>
        /// Insertion order is kept and the same entry may be added more than once.
        /// </summary>
        private List<Item> _Materials;
        public Surveyor()
        {
            this._Materials = new List<Item>();
        }

        /// <summary>
        /// Creates a list of all objects with their total quantity where possible.
        /// </summary>
        public ExtendedList<Item> GetLOM()
        {
            // There is no merging here, so an entry added twice appears twice.
            var LOM = new ExtendedList<Item>();
            foreach (Item m in this._Materials)
                LOM.Add(new Item(m));
            return LOM;
        }

        public ExtendedList<Item> GetBOQ()
        {
            var BOQ = new ExtendedList<Item>();
            var KeyDictionary = new Dictionary<object, Item>();
            // Rows keep first-seen order. For keys A(2), B(1), A(3), the result is A with 5, then
            // B with 1.
            foreach (var Item in this._Materials)
            {
                // Entries with a null key never merge, and each one becomes its own row.
                if (Item.KeyReference != null && KeyDictionary.ContainsKey(Item.KeyReference))
                {
                    // Only Quantity is summed. Value, Name and the other fields come from the
                    // first entry with that key.
                    KeyDictionary[Item.KeyReference].Quantity += Item.Quantity;
                }
                else
                {
                    // The row is a copy, so the summing above never changes the stored entry.
                    var NewItem = new Item(Item);
                    BOQ.Add(NewItem);
                    if (Item.KeyReference != null)
                        KeyDictionary.Add(NewItem.KeyReference, NewItem);
                }
            }
            return BOQ;
        }

        public void Add(Item item)
        {
            this._Materials.Add(item);
        }

        public void AddRange(IList<Item> items)
        {
            this._Materials.AddRange(items);
        }

        public void AddRange(Surveyor<T> MaterialsColection)
        {
            this._Materials.AddRange(MaterialsColection);
        }

        public void Clear()
        {
            this._Materials.Clear();
        }

        public bool Contains(Item item)
        {
            return this._Materials.Contains(item);
        }

        public void CopyTo(Item[] array, int arrayIndex)
        {
            this._Materials.CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get
            {
                return this._Materials.Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return false;
            }
        }

        public bool Remove(Item item)
        {
            return this._Materials.Remove(item);
        }

        public IEnumerator<Item> GetEnumerator()
        {
            return this._Materials.GetEnumerator();
        }

        public int IndexOf(Item item)
        {
            return this._Materials.IndexOf(item);
        }

        public void Insert(int index, Item item)
        {
            this._Materials.Insert(index, item);
        }

        /// <summary>
        /// The indexer is an explicit implementation, so it is reachable only through an
        /// IList&lt;Item&gt; reference.
        /// </summary>
        Item IList<Item>.this[int index]
        {
            get
            {
                return this._Materials[index];
            }
            set
            {
                this._Materials[index] = value;
            }
        }

        public void RemoveAt(int index)
        {
            this._Materials.RemoveAt(index);
        }

        /// <summary>
        /// This non-generic enumerator backs the explicit IEnumerable implementation below.
        /// </summary>
        public System.Collections.IEnumerator GetEnumerator1()
        {
            return this._Materials.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator1();
        }
    }
}
