/*
 * Extends BindingList<T> with per-item add and remove events, range helpers, filtering and sorting
 * by property name. Removals raise RemovedItem from the RemoveItem override. Additions are caught
 * from the list's own ListChanged event and re-raised as AddedItem. Sort resolves a
 * PropertyDescriptor from the first element and hands it to ApplySortCore, which sorts the backing
 * List<T> in place through Compare and then raises one Reset notification. The filter helpers
 * build new ExtendedList instances, so RemoveItems can delete matches without changing the list it
 * is enumerating.
 */
using System;
using System.Collections.Generic;

namespace VelmeMex.TSystem.ComponentModel
{
	public class ExtendedList<T> : System.ComponentModel.BindingList<T>
	{
		public delegate void RemovedItemEventHandler(System.Collections.Generic.IList<T> sender, T item);
		public event RemovedItemEventHandler RemovedItem;
		public delegate void AddedItemEventHandler(System.Collections.Generic.IList<T> sender, T item);
		public event AddedItemEventHandler AddedItem;
		public ExtendedList() : base()
		{
			ListChanged += AddedItemsHandler;
		}
		public ExtendedList(System.Collections.Generic.IEnumerable<T> Source) : base()
		{
			// Items from Source are added before the ListChanged handler is attached, so
			// AddedItemsHandler plays no part in adding them.
			AddRange(Source);
			ListChanged += AddedItemsHandler;
		}
		protected override void RemoveItem(int index)
		{
			// An out-of-range index is ignored silently instead of being passed to the base. The
			// item is read before removal so that the event can still carry it once it is gone.
			if (index > -1 & index < Count)
			{
				T v = this[index];
				base.RemoveItem(index);
				if (RemovedItem != null)
					RemovedItem(this, v);
			}
		}
		private void AddedItemsHandler(object sender, System.ComponentModel.ListChangedEventArgs e)
		{
			// Only ItemAdded is forwarded; NewIndex points at the item just inserted, so
			// this[e.NewIndex] is that item.
			if (e.ListChangedType == System.ComponentModel.ListChangedType.ItemAdded && AddedItem != null)
				AddedItem(this, this[e.NewIndex]);
		}
		public void AddRange(System.Collections.Generic.IEnumerable<T> items)
		{
			foreach (T item in items)
				Add(item);
		}
		public void RemoveRange(System.Collections.Generic.IEnumerable<T> items)
		{
			foreach (T item in items)
				Remove(item);
		}
		public T FirstItem
		{
			get
			{
				if (Count == 0)
					return default(T);
				else
					return this[0];
			}
		}
		public T LastItem
		{
			get
			{
				if (Count == 0)
					return default(T);
				else
					return this[Count - 1];
			}
		}
		public ExtendedList<T> Sort(string property, System.ComponentModel.ListSortDirection direction = System.ComponentModel.ListSortDirection.Ascending)
		{
			// The property lookup ignores case and uses the first element's descriptors. An empty
			// list or an unknown name leaves the order unchanged, and this is returned either way
			// for chaining.
			if (this.Items.Count > 0)
			{
				System.ComponentModel.PropertyDescriptorCollection Props = System.ComponentModel.TypeDescriptor.GetProperties(this.Items[0]);
				System.ComponentModel.PropertyDescriptor Prop = Props.Find(property, true);
				if (Prop != null)
					this.ApplySortCore(Prop, direction);
			}
			return this;
		}
		private System.ComponentModel.PropertyDescriptor _sortProperty;
		protected override System.ComponentModel.PropertyDescriptor SortPropertyCore
		{
			get { return _sortProperty; }
		}
		private System.ComponentModel.ListSortDirection _sortDirection;
		protected override System.ComponentModel.ListSortDirection SortDirectionCore
		{
			get { return _sortDirection; }
		}
		private bool _isSorted;
		protected override bool IsSortedCore
		{
			get { return _isSorted; }
		}
		protected override void RemoveSortCore()
		{
			_isSorted = false;
			_sortProperty = null;
		}
		protected override bool SupportsSortingCore
		{
			get { return true; }
		}
		protected override void ApplySortCore(System.ComponentModel.PropertyDescriptor prop, System.ComponentModel.ListSortDirection direction)
		{
			_sortProperty = prop;
			_sortDirection = direction;
			// Sorting the backing List<T> directly raises no per-item events, so one Reset tells
			// bound views to reload.
			List<T> list = (List<T>)this.Items;
			if (list.Count > 0)
			{
				list.Sort(Compare);
				_isSorted = true;
				OnListChanged(new System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1));
			}
			else
				_isSorted = false;
		}
		private int Compare(T l1, T l2)
		{
			int result = 0;
			if (_sortProperty != null)
			{
				object val1 = (l1 == null) ? null : _sortProperty.GetValue(l1);
				object val2 = (l2 == null) ? null : _sortProperty.GetValue(l2);
				// Comparer.Default orders null before any value. For Descending the sign is
				// flipped, e.g. 3 against 5 gives a negative result, which then becomes positive.
				result = System.Collections.Comparer.Default.Compare(val1, val2);
				if (_sortDirection == System.ComponentModel.ListSortDirection.Descending)
					result = -result;
			}
			return result;
		}
		public T[] ToArray()
		{
			T[] arr = new T[Count - 1 + 1];
			for (int i = 0; i <= Count - 1; i++)
				arr[i] = this[i];
			return arr;
		}
		public void Reverse()
		{
			// Each pass takes the current head, inserts it at Count - i and removes the first
			// copy. For [a,b,c] this gives [b,c,a], then [c,b,a], then [c,b,a] again. Every move
			// raises both AddedItem and RemovedItem.
			for (int i = 0; i <= Count - 1; i++)
			{
				T v = this[0];
				InsertItem(Count - i, v);
				Remove(v);
			}
		}
		public delegate bool CompareItemWithValue(T t1);
		public T GetItem(CompareItemWithValue filterFunc)
		{
			foreach (T t in this)
			{
				if (filterFunc(t))
					return t;
			}
			return default(T);
		}
		public ExtendedList<T> GetItems(CompareItemWithValue filterFunc = null, string SortProperty = "", System.ComponentModel.ListSortDirection SortDirection = System.ComponentModel.ListSortDirection.Ascending)
		{
			// A null filter copies every item, and an empty SortProperty skips sorting; the result
			// is a separate list, so adding or removing in it leaves this list unchanged.
			ExtendedList<T> lt = new ExtendedList<T>();
			foreach (T t in this)
			{
				if (!(filterFunc == null))
				{
					if (filterFunc(t))
						lt.Add(t);
				}
				else
					lt.Add(t);
			}
			if (SortProperty != "")
				lt.Sort(SortProperty, SortDirection);
			return lt;
		}
		public void RemoveItems(CompareItemWithValue filterFunc)
		{
			// Matches are collected into a separate list first, so Remove does not alter the list
			// being enumerated.
			IEnumerable<T> lt = GetItems(filterFunc, "");
			RemoveRange(lt);
		}
	}
}
