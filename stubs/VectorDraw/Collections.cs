// Stand-in for VectorDraw.Professional.vdCollections (the VectorDraw CAD engine's collections):
// entities, curves, selections, layers, blocks, hatch patterns, line types. Plain lists that keep
// what is added and answer look-ups by name and handle.
using System;
using System.Collections.Generic;
using System.Linq;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.vdCollections
{
    /// <summary>A list of document objects with the engine's Add/Remove names.</summary>
    [Serializable]
    public class vdArray<T> : List<T> where T : class
    {
        public vdArray() { }
        public vdArray(IEnumerable<T> items) : base(items) { }

        /// <summary>
        /// Only null is refused, returning false, so the same item can be added more than once.
        /// Derived collections override this to add their own checks.
        /// </summary>
        public virtual bool AddItem(T item) { if (item == null) return false; Add(item); return true; }
        public void AddItems(IEnumerable<T> items) { foreach (var i in items) AddItem(i); }
        public bool RemoveItem(T item) { return Remove(item); }
        public void RemoveAll() { Clear(); }
        /// <summary>
        /// On an empty list this gives null. LINQ's Enumerable.First, which this instance method
        /// hides when called on a vdArray, throws instead.
        /// </summary>
        public T First() { return Count > 0 ? this[0] : null; }
        public T Last() { return Count > 0 ? this[Count - 1] : null; }
        /// <summary>
        /// An item that is not in the list leaves the list unchanged. Otherwise toBack moves the
        /// item to index 0 and false moves it to the end.
        /// </summary>
        public void ChangeOrder(T item, bool toBack)
        {
            if (!Remove(item)) return;
            if (toBack) Insert(0, item); else Add(item);
        }
    }

    /// <summary>Figures of a layout, block or selection.</summary>
    [Serializable]
    public partial class vdEntities : vdArray<vdFigure>
    {
        public vdEntities() { }
        public vdEntities(IEnumerable<vdFigure> items) : base(items) { }

        /// <summary>The document whose layout holds these figures (none for a block's or a selection's).</summary>
        internal vdDocument Owner;

        /// <summary>A figure added to a layout without a layer joins its document, on the document's active layer.</summary>
        public override bool AddItem(vdFigure item)
        {
            if (item != null && Owner != null && item.Layer == null)
            {
                if (item.Document == null) item.SetUnRegisterDocument(Owner);
                item.Layer = Owner.ActiveLayer;
            }
            return base.AddItem(item);
        }

        public void AddItems(params vdFigure[] items) { foreach (var i in items) AddItem(i); }
        public void AddItems(vdEntities items) { foreach (var i in items) AddItem(i); }

        public Box GetBoundingBox() { return GetBoundingBox(true, true); }
        public Box GetBoundingBox(bool visibleOnly, bool ignoreDeleted)
        {
            var b = new Box();
            foreach (var f in this)
            {
                if (ignoreDeleted && f.Deleted) continue;
                if (visibleOnly && !f.Visible) continue;
                b.AddBox(f.BoundingBox);
            }
            return b;
        }

        public vdFigure FindFromHandle(long handle) { return this.FirstOrDefault(f => f.Handle == handle); }
        public void Transformby(Matrix m) { foreach (var f in this) f.Transformby(m); }
    }

    [Serializable]
    public class vdCurves : vdArray<vdCurve>
    {
        public vdCurves() { }
        public vdCurves(IEnumerable<vdCurve> items) : base(items) { }
    }

    /// <summary>A named set of picked figures.</summary>
    [Serializable]
    public partial class vdSelection : vdEntities
    {
        public enum AddItemCheck
        {
            Nochecking = 0,
            RemoveInVisibleEntities = 1,
            IsLockedLayer = 2,
        }

        public vdSelection() { }
        public vdSelection(string name) { Name = name; }
        public string Name { get; set; } = "";
        public vdDocument Document { get; set; }

        /// <summary>Adds the figure; with checkExisting, a figure already in the set is not added twice.</summary>
        public bool AddItem(vdFigure fig, bool checkExisting, AddItemCheck check)
        {
            if (fig == null) return false;
            if (checkExisting && Contains(fig)) return false;
            if (check == AddItemCheck.RemoveInVisibleEntities && !fig.Visible) return false;
            if (check == AddItemCheck.IsLockedLayer && fig.Layer != null && fig.Layer.Lock) return false;
            Add(fig);
            return true;
        }
    }

    /// <summary>Named document objects: look-up by name ignores case, as the engine's tables do.</summary>
    [Serializable]
    public class vdNamedCollection<T> : vdArray<T> where T : vdPrimary
    {
        private readonly Func<T, string> _name;
        internal vdDocument Owner;
        public vdNamedCollection(Func<T, string> name) { _name = name; }
        public T FindName(string name) { return this.FirstOrDefault(i => string.Equals(_name(i), name, StringComparison.OrdinalIgnoreCase)); }
        public bool ContainsKey(string name) { return FindName(name) != null; }
        public T this[string name] { get { return FindName(name); } }
        public override bool AddItem(T item)
        {
            if (item == null || FindName(_name(item)) != null) return false;
            if (Owner != null && item.Document == null) item.SetUnRegisterDocument(Owner);
            Add(item);
            return true;
        }
    }

    [Serializable]
    public class vdLayers : vdNamedCollection<vdLayer>
    {
        public vdLayers() : base(l => l.Name) { }
        /// <summary>Adds a layer with this name, or returns the one already there.</summary>
        public vdLayer Add(string name)
        {
            // Names are compared ignoring case, so asking for "wall" after "WALL" was added
            // returns the existing layer rather than a second one.
            var l = FindName(name);
            if (l != null) return l;
            l = new vdLayer(Owner, name);
            AddItem(l);
            return l;
        }
    }

    [Serializable]
    public partial class vdBlocks : vdNamedCollection<vdBlock>
    {
        public vdBlocks() : base(b => b.Name) { }
        public vdBlock Add(string name)
        {
            var b = FindName(name);
            if (b != null) return b;
            b = new vdBlock(Owner, name);
            AddItem(b);
            return b;
        }
    }

    [Serializable]
    public partial class vdHatchPatterns : vdNamedCollection<vdHatchPattern>
    {
        public vdHatchPatterns() : base(h => h.Name) { }
    }

    [Serializable]
    public class vdLineTypes : vdNamedCollection<vdLineType>
    {
        public vdLineTypes() : base(l => l.Name) { }
        public vdLineType Solid { get { return FindName("SOLID") ?? Add("SOLID"); } }
        public vdLineType Add(string name)
        {
            var l = FindName(name);
            if (l != null) return l;
            l = new vdLineType(name);
            AddItem(l);
            return l;
        }
    }

    [Serializable]
    public partial class vdImageDefs : vdNamedCollection<vdImageDef>
    {
        public vdImageDefs() : base(i => i.Name) { }
    }

    [Serializable]
    public class vdSelections : vdArray<vdSelection>
    {
        public vdSelection FindName(string name) { return this.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)); }
        public vdSelection Add(string name)
        {
            var s = FindName(name);
            if (s != null) return s;
            s = new vdSelection(name);
            Add(s);
            return s;
        }
    }
}
