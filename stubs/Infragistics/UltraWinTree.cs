// Stand-in for Infragistics.Win.UltraWinTree (UltraTree, its nodes, node cells/columns,
// overrides and events) as the VelmeMex code uses it. A plain TreeView that shows the nodes of
// its own object model; node cells (the grid-like column set) are kept as plain data and shown
// as "text: value" in the node's label.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public enum ViewStyle { Default, Standard, Grid, FreeForm, OutlookExpress }
    public enum NodeStyle { Default, Standard, CheckBox, CheckBoxTriState, OptionButton, Synchronized }
    public enum CellClickAction { Default, ActivateCell, EditCell, SelectNodeOnly, EditCellAndSelectText }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum ScrollBounds { ScrollToFill, ScrollToLastItem }
    public enum ShowExpansionIndicator { Default, Always, Never, CheckOnDisplay, CheckOnExpand }
    public enum ColumnAutoSizeMode { Default, None, VisibleNodes, AllNodes, AllNodesWithDescendants }
    public enum LabelPosition { Default, None, Left, Top, Right, Bottom, LabelOnly }
    public enum ShowLines { Default, True, False }
    public enum NodeDisplayStyle { Default, Standard, WindowsVista }
    public enum TreeDisplayStyle { Default, Standard, WindowsVista }
    public enum NodeTextTrimming { Default }
    public enum ColumnSetGenerationMode { Default }
    public enum ColumnsHeaderStyle { Default }
    public enum NodeEditMode { Default }
    public enum TreeNodeLevel { Root }
    public enum ScrollbarStyle { Default }
    public enum ExpansionIndicatorStyle { Default }

    /// <summary>Settings a tree, a node or a level applies to its nodes.</summary>
    public class Override
    {
        public NodeStyle NodeStyle { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public SelectType SelectionType { get; set; }
        public ShowExpansionIndicator ShowExpansionIndicator { get; set; }
        public DefaultableBoolean ShowColumns { get; set; }
        public DefaultableBoolean ShowEditorButtons { get; set; }
        public DefaultableBoolean HotTracking { get; set; }
        public DefaultableBoolean AllowCopy { get; set; }
        public DefaultableBoolean AllowCut { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowPaste { get; set; }
        public DefaultableBoolean LabelEdit { get; set; }
        public DefaultableBoolean Multiline { get; set; }
        public NodeDisplayStyle NodeDisplayStyle { get; set; }
        public UltraTreeNodeColumnSet ColumnSet { get; set; }
        public Appearance NodeAppearance { get; set; } = new Appearance();
        public Appearance ActiveNodeAppearance { get; set; } = new Appearance();
        public Appearance SelectedNodeAppearance { get; set; } = new Appearance();
        public Appearance HotTrackingNodeAppearance { get; set; } = new Appearance();
        public Appearance ExpandedNodeAppearance { get; set; } = new Appearance();
        public Appearance ItemHeight { get; set; }
        public int NodeSpacingAfter { get; set; }
        public int NodeSpacingBefore { get; set; }
        public UIElementBorderStyle BorderStyleNode { get; set; }
        public SortType Sort { get; set; }
        public IComparer SortComparer { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public int ItemHeightValue { get; set; }
        /// <summary>
        /// Reset does nothing in this stub, whereas the library's Override.Reset returns the
        /// override's settings to their defaults.
        /// </summary>
        public void Reset() { }
    }
    public enum SortType { Default, None, Ascending, Descending }

    public class NodeLevelOverridesCollection
    {
        readonly Dictionary<int, Override> _o = new Dictionary<int, Override>();
        public Override this[int level] { get { Override o; if (!_o.TryGetValue(level, out o)) _o[level] = o = new Override(); return o; } }
        public int Count { get { return _o.Count; } }
    }

    /// <summary>A column of a node column set.</summary>
    public class UltraTreeNodeColumn
    {
        public UltraTreeNodeColumn() { }
        public UltraTreeNodeColumn(string key) { Key = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public Type DataType { get; set; } = typeof(string);
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 100;
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public AllowCellEdit AllowCellEdit { get; set; }
        /// <summary>
        /// This stub returns only the column's own setting, even when it is Default; the library
        /// resolves it through the column set and the tree's column settings.
        /// </summary>
        public AllowCellEdit AllowCellEditResolved { get { return AllowCellEdit; } }
        public void ResetAllowCellEdit() { AllowCellEdit = UltraWinTree.AllowCellEdit.Default; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public LabelPosition LabelPosition { get; set; }
        public string Format { get; set; }
        public IFormatProvider FormatProvider { get; set; }
        public object EditorComponent { get; set; }
        public EmbeddableEditorBase Editor { get; set; }
        public IValueList ValueList { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public DefaultableBoolean CellWrapText { get; set; }
        public DefaultableBoolean ShowSortIndicators { get; set; }
        public bool IsChaptered { get; set; }
        public UltraTreeNodeColumnSet ColumnSet { get; internal set; }
        public int Index { get { return ColumnSet == null ? -1 : ColumnSet.Columns.IndexOf(this); } }
        public UltraTreeNodeColumnHeader Header { get; } = new UltraTreeNodeColumnHeader();
        public UltraTreeColumnLayoutInfo LayoutInfo { get; } = new UltraTreeColumnLayoutInfo();
        public Infragistics.Win.UltraWinGrid.ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        /// <summary>
        /// The stub does not resize the column, whereas the library sizes it to fit its contents by
        /// the given mode.
        /// </summary>
        public void PerformAutoResize(ColumnAutoSizeMode mode) { }
        public object Tag { get; set; }
    }
    public enum AllowCellEdit { Default, Disabled, ReadOnly, Full, AllowEditIfItemEditorExists, ActivateOnly }
    public class UltraTreeNodeColumnHeader { public string Caption { get; set; } public Appearance Appearance { get; set; } = new Appearance(); }
    public class UltraTreeColumnLayoutInfo
    {
        public int OriginX { get; set; }
        public int OriginY { get; set; }
        public int SpanX { get; set; }
        public int SpanY { get; set; }
        public Size PreferredCellSize { get; set; }
        public Size MinimumCellSize { get; set; }
        public LabelPosition LabelPosition { get; set; }
        public Size PreferredLabelSize { get; set; }
    }

    public class UltraTreeNodeColumnsCollection : IEnumerable<UltraTreeNodeColumn>
    {
        readonly List<UltraTreeNodeColumn> _cols = new List<UltraTreeNodeColumn>();
        readonly UltraTreeNodeColumnSet _set;
        internal UltraTreeNodeColumnsCollection(UltraTreeNodeColumnSet set) { _set = set; }
        public int Count { get { return _cols.Count; } }
        public UltraTreeNodeColumn this[int i] { get { return _cols[i]; } }
        public UltraTreeNodeColumn this[string key] { get { return _cols.FirstOrDefault(c => c.Key == key); } }
        public UltraTreeNodeColumn Add(string key) { var c = new UltraTreeNodeColumn(key) { ColumnSet = _set }; _cols.Add(c); return c; }
        public UltraTreeNodeColumn Add(UltraTreeNodeColumn c) { c.ColumnSet = _set; _cols.Add(c); return c; }
        public void AddRange(UltraTreeNodeColumn[] cols) { foreach (var c in cols) Add(c); }
        public bool Exists(string key) { return this[key] != null; }
        public int IndexOf(UltraTreeNodeColumn c) { return _cols.IndexOf(c); }
        public void Remove(UltraTreeNodeColumn c) { _cols.Remove(c); }
        public void Clear() { _cols.Clear(); }
        public IEnumerator<UltraTreeNodeColumn> GetEnumerator() { return _cols.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _cols.GetEnumerator(); }
    }

    /// <summary>The columns a node shows.</summary>
    public class UltraTreeNodeColumnSet
    {
        public UltraTreeNodeColumnSet() { Columns = new UltraTreeNodeColumnsCollection(this); }
        public UltraTreeNodeColumnSet(string key) : this() { Key = key; }
        public string Key { get; set; }
        public UltraTreeNodeColumnsCollection Columns { get; }
        public bool AllowCellEdit { get; set; }
        public AllowCellEdit AllowCellEditMode { get; set; }
        public LabelPosition LabelPosition { get; set; }
        public DefaultableBoolean ColumnHeadersVisible { get; set; }
        public UltraTreeNodeColumn NodeTextColumn { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public bool IsReadOnly { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle CellBorderStyle { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleColumnHeader { get; set; }
        public DefaultableBoolean AllowColMoving { get; set; }
        public DefaultableBoolean AllowColSizing { get; set; }
        public bool UseRowLayout { get; set; }
        public int LabelSpan { get; set; }
        public Appearance ColumnHeaderAppearance { get; set; } = new Appearance();
        public object Tag { get; set; }
    }

    public class ColumnSetsCollection : IEnumerable<UltraTreeNodeColumnSet>
    {
        readonly List<UltraTreeNodeColumnSet> _sets = new List<UltraTreeNodeColumnSet>();
        public int Count { get { return _sets.Count; } }
        public UltraTreeNodeColumnSet this[int i] { get { return _sets[i]; } }
        public UltraTreeNodeColumnSet this[string key] { get { return _sets.FirstOrDefault(s => s.Key == key); } }
        public UltraTreeNodeColumnSet Add(string key) { var s = new UltraTreeNodeColumnSet(key); _sets.Add(s); return s; }
        public UltraTreeNodeColumnSet Add(UltraTreeNodeColumnSet s) { _sets.Add(s); return s; }
        public bool Exists(string key) { return this[key] != null; }
        public void Clear() { _sets.Clear(); }
        public IEnumerator<UltraTreeNodeColumnSet> GetEnumerator() { return _sets.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _sets.GetEnumerator(); }
    }

    /// <summary>A node's value under one column.</summary>
    public class UltraTreeNodeCell
    {
        internal UltraTreeNodeCell(UltraTreeNode node, UltraTreeNodeColumn column) { Node = node; Column = column; }
        public UltraTreeNode Node { get; }
        public UltraTreeNodeColumn Column { get; }
        public string Key { get { return Column?.Key; } }
        object _value;
        public object Value { get { return _value; } set { var old = _value; _value = value; Node.Control?.CellValueSet(this, old); } }
        public string Text { get { var v = _value; int i = -1; var vl = ValueList ?? Column.ValueList ?? (EditorComponentResolved as UltraWinEditors.UltraComboEditor)?.ValueList; if (vl != null) return vl.GetText(v, ref i); if (v == null) return ""; if (v is IFormattable f && !string.IsNullOrEmpty(Column.Format)) return f.ToString(Column.Format, Column.FormatProvider); return v.ToString(); } }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public AllowCellEdit AllowEdit { get; set; }
        public object EditorComponent { get; set; }
        public EmbeddableEditorBase Editor { get; set; }
        public EmbeddableEditorBase EditorResolved { get { return Editor ?? (EditorComponent as IProvidesEmbeddableEditor)?.Editor ?? (Column.EditorComponent as IProvidesEmbeddableEditor)?.Editor ?? Column.Editor ?? (_editor = _editor ?? new EditorWithText()); } }
        EmbeddableEditorBase _editor;
        public object EditorComponentResolved { get { return EditorComponent ?? Column.EditorComponent; } }
        public IValueList ValueList { get; set; }
        public bool IsInEditMode { get; internal set; }
        public bool IsActive { get { return Node.Control?.ActiveCell == this; } }
        public string ToolTipText { get; set; }
        public object Tag { get; set; }
        public bool BeginEdit() { var t = Node.Control; if (t == null) return false; t.ActiveCell = this; return t.EnterCellEdit(this); }
        /// <summary>Ends the cell's edit, keeping what was typed unless cancel; asked while the edit starts, it keeps the edit from starting.</summary>
        public bool EndEdit(bool cancel) { var t = Node.Control; if (t == null || !IsInEditMode) { IsInEditMode = false; t?.EndWhileEntering(this); return true; } return t.ExitCellEdit(this, cancel); }
        public void Activate() { var t = Node.Control; if (t != null) t.ActiveCell = this; }
        public UIElement GetUIElement() { return new UltraTreeNodeCellUIElement(this); }
    }

    public class UltraTreeNodeCellUIElement : UIElement
    {
        public UltraTreeNodeCellUIElement(UltraTreeNodeCell cell) { Context = cell; Cell = cell; }
        public UltraTreeNodeCell Cell { get; }
        public UltraTreeNode Node { get { return Cell?.Node; } }
        public UltraTreeNodeColumn Column { get { return Cell?.Column; } }
    }
    public class UltraTreeUIElement : UIElement { }
    public class TreeNodeUIElement : UIElement { public UltraTreeNode Node { get; set; } }
    public class NodeTextUIElement : UIElement { public UltraTreeNode Node { get; set; } }

    public class UltraTreeNodeCellsCollection : IEnumerable<UltraTreeNodeCell>
    {
        readonly UltraTreeNode _node;
        readonly Dictionary<UltraTreeNodeColumn, UltraTreeNodeCell> _cells = new Dictionary<UltraTreeNodeColumn, UltraTreeNodeCell>();
        internal UltraTreeNodeCellsCollection(UltraTreeNode node) { _node = node; }
        UltraTreeNodeColumnSet Set { get { return _node.ColumnSetResolved; } }
        public int Count { get { return Set == null ? 0 : Set.Columns.Count; } }
        public UltraTreeNodeCell this[UltraTreeNodeColumn column] { get { UltraTreeNodeCell c; if (!_cells.TryGetValue(column, out c)) _cells[column] = c = new UltraTreeNodeCell(_node, column); return c; } }
        public UltraTreeNodeCell this[string key]
        {
            get
            {
                var col = Set?.Columns[key];
                if (col == null) throw new ArgumentException("No column " + key, nameof(key));
                return this[col];
            }
        }
        public UltraTreeNodeCell this[int index] { get { return this[Set.Columns[index]]; } }
        public bool Exists(string key) { return Set != null && Set.Columns.Exists(key); }
        public IEnumerator<UltraTreeNodeCell> GetEnumerator() { return (Set == null ? Enumerable.Empty<UltraTreeNodeCell>() : Set.Columns.Select(c => this[c])).GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>A node of an UltraTree: key, text, tag, children, cells and looks.</summary>
    public class UltraTreeNode
    {
        public UltraTreeNode() { Nodes = new TreeNodesCollection(this, null); Cells = new UltraTreeNodeCellsCollection(this); }
        public UltraTreeNode(string key) : this() { Key = key; }
        public UltraTreeNode(string key, string text) : this(key) { Text = text; }
        public string Key { get; set; }
        string _text;
        public string Text { get { return _text ?? ""; } set { _text = value; Control?.NodeChanged(this); } }
        public object Tag { get; set; }
        public object DataKey { get; set; }
        public object ListObject { get; set; }
        public TreeNodesCollection Nodes { get; internal set; }
        public UltraTreeNodeCellsCollection Cells { get; }
        public UltraTreeNode Parent { get; internal set; }
        public UltraTree Control { get; internal set; }
        internal TreeNodesCollection ParentNodesCollection { get; set; }
        public TreeNodesCollection ParentCollection { get { return ParentNodesCollection; } }
        public int Index { get { return ParentNodesCollection == null ? -1 : ParentNodesCollection.IndexOf(this); } }
        public int Level { get { int l = 0; for (var p = Parent; p != null; p = p.Parent) l++; return l; } }
        public bool IsRootLevelNode { get { return Parent == null; } }
        bool _expanded;
        /// <summary>
        /// Setting Expanded in code raises no BeforeExpand or AfterExpand in this stub, and no
        /// handler can cancel it; the library raises both events for expansion changes made in code
        /// too.
        /// </summary>
        public bool Expanded { get { return _expanded; } set { _expanded = value; Control?.NodeChanged(this); } }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; Control?.StructureChanged(); } }
        public bool Enabled { get; set; } = true;
        bool _selected;
        /// <summary>
        /// Setting false in this stub only clears the flag and leaves the node in the tree's
        /// SelectedNodes; in the library, it takes the node out of the selection.
        /// </summary>
        public bool Selected { get { return _selected; } set { _selected = value; if (value && Control != null) Control.SelectNode(this); } }
        CheckState _checkedState;
        public CheckState CheckedState
        {
            get { return _checkedState; }
            set { if (_checkedState == value) return; _checkedState = value; Control?.NodeChecked(this); }
        }
        public bool Checked { get { return CheckedState == CheckState.Checked; } set { CheckedState = value ? CheckState.Checked : CheckState.Unchecked; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ExpandedAppearance { get; set; } = new Appearance();
        public Appearance SelectedAppearance { get; set; } = new Appearance();
        public Override Override { get; } = new Override();
        public UltraTreeNodeColumnSet ColumnSet { get; set; }
        public UltraTreeNodeColumnSet ColumnSetResolved { get { return ColumnSet ?? Override.ColumnSet ?? Control?.ColumnSettings.RootColumnSetIfAny ?? Parent?.ColumnSetResolved; } }
        public List<object> LeftImages { get; } = new List<object>();
        public List<object> RightImages { get; } = new List<object>();
        public string ToolTipText { get; set; }
        public string FullPath { get { return Parent == null ? Text : Parent.FullPath + (Control?.PathSeparator ?? "\\") + Text; } }
        public bool HasNodes { get { return Nodes.Count > 0; } }
        public bool IsActive { get { return Control?.ActiveNode == this; } }
        public bool IsInEditMode { get; internal set; }
        public bool AllowAutoDragExpand { get; set; }
        /// <summary>
        /// Only the node's own Override is read here, so tree-wide and level overrides never count;
        /// the library resolves the style through the node, its level and the control.
        /// </summary>
        public NodeStyle NodeStyleResolved { get { return Override.NodeStyle; } }
        public UltraTreeNode RootNode { get { var n = this; while (n.Parent != null) n = n.Parent; return n; } }
        public UltraTreeNode NextVisibleNode { get { var all = Control?.VisibleNodesInOrder(); if (all == null) return null; int i = all.IndexOf(this); return i >= 0 && i + 1 < all.Count ? all[i + 1] : null; } }
        public UltraTreeNode PrevVisibleNode { get { var all = Control?.VisibleNodesInOrder(); if (all == null) return null; int i = all.IndexOf(this); return i > 0 ? all[i - 1] : null; } }
        public UltraTreeNode GetSibling(NodePosition position)
        {
            var coll = ParentNodesCollection; if (coll == null) return null;
            int i = Index;
            switch (position)
            {
                case NodePosition.First: return coll.Count > 0 ? coll[0] : null;
                case NodePosition.Last: return coll.Count > 0 ? coll[coll.Count - 1] : null;
                case NodePosition.Next: return i + 1 < coll.Count ? coll[i + 1] : null;
                default: return i > 0 ? coll[i - 1] : null;
            }
        }
        public UltraTreeNodeColumnSet DataColumnSetResolved { get { return ColumnSetResolved; } }
        EmbeddableEditorBase _editor;
        /// <summary>The editor of the node's text.</summary>
        public EmbeddableEditorBase EditorResolved { get { return _editor ?? (_editor = new EditorWithText()); } }
        /// <summary>Ends editing of whichever of the node's cells is being edited.</summary>
        public void EndCellEdit(bool cancel) { foreach (var c in Cells) if (c.IsInEditMode) { if (Control != null) Control.ExitCellEdit(c, cancel); else c.IsInEditMode = false; } }
        /// <summary>Commits the edit of the node's cell being edited; true when nothing is left pending.</summary>
        public bool Update() { foreach (var c in Cells) if (c.IsInEditMode) c.Node.Control?.CommitCellEdit(c); return true; }
        public void BringIntoView() { Control?.EnsureVisible(this); }
        /// <summary>
        /// The includeChildren argument is ignored here, so only the node itself is scrolled into
        /// view; the library can also bring the node's children into view.
        /// </summary>
        public void BringIntoView(bool includeChildren) { BringIntoView(); }
        public void ExpandAll() { Expanded = true; foreach (var n in Nodes) n.ExpandAll(); }
        /// <summary>
        /// The type is ignored in this stub and every descendant is expanded; the library treats
        /// OnlyNodesWithChildren differently from Always.
        /// </summary>
        public void ExpandAll(ExpandAllType type) { ExpandAll(); }
        public void CollapseAll() { Expanded = false; foreach (var n in Nodes) n.CollapseAll(); }
        public void Toggle() { Expanded = !Expanded; }
        public void Remove() { ParentNodesCollection?.Remove(this); }
        public void BeginEdit() { Control?.BeginNodeEdit(this); }
        /// <summary>
        /// This stub only clears the flag and neither commits nor cancels the label text; the
        /// library's EndEdit applies or discards the edited text according to cancel.
        /// </summary>
        public void EndEdit(bool cancel) { IsInEditMode = false; }
        public UltraTreeNode Clone() { var n = new UltraTreeNode(Key, Text) { Tag = Tag }; foreach (var c in Nodes) n.Nodes.Add(c.Clone()); return n; }
        public bool IsAncestorOf(UltraTreeNode node) { for (var p = node?.Parent; p != null; p = p.Parent) if (p == this) return true; return false; }
        public UIElement UIElement { get { return new TreeNodeUIElement { Node = this, Context = this }; } }
        public UIElement GetUIElement(bool verify) { return UIElement; }
        internal void SelectedNoNotify(bool v) { _selected = v; }
        internal void CheckedStateNoNotify(CheckState v) { _checkedState = v; }
        internal void ExpandedNoNotify(bool v) { _expanded = v; }
        internal void TextNoNotify(string v) { _text = v; }
        public override string ToString() { return Text; }
    }
    public enum NodePosition { First, Last, Next, Previous }
    public enum ExpandAllType { Always, OnlyNodesWithChildren }

    /// <summary>The children of a node, or the root nodes of a tree.</summary>
    public class TreeNodesCollection : IEnumerable<UltraTreeNode>
    {
        readonly List<UltraTreeNode> _nodes = new List<UltraTreeNode>();
        readonly UltraTreeNode _parent;
        UltraTree _tree;
        internal TreeNodesCollection(UltraTreeNode parent, UltraTree tree) { _parent = parent; _tree = tree; }
        internal UltraTree Tree { get { return _parent?.Control ?? _tree; } }
        public UltraTreeNode ParentNode { get { return _parent; } }
        public int Count { get { return _nodes.Count; } }
        public UltraTreeNode this[int index] { get { return _nodes[index]; } }
        public UltraTreeNode this[string key] { get { return _nodes.FirstOrDefault(n => n.Key == key); } }
        public UltraTreeNode Add() { return Add(new UltraTreeNode()); }
        public UltraTreeNode Add(string key) { return Add(new UltraTreeNode(key, key)); }
        public UltraTreeNode Add(string key, string text) { return Add(new UltraTreeNode(key, text)); }
        public UltraTreeNode Add(UltraTreeNode node) { Insert(_nodes.Count, node); return node; }
        public void AddRange(UltraTreeNode[] nodes) { foreach (var n in nodes) Add(n); }
        public UltraTreeNode Insert(int index, string key, string text) { var n = new UltraTreeNode(key, text); Insert(index, n); return n; }
        public UltraTreeNode Insert(int index, string key) { return Insert(index, key, key); }
        public void Insert(int index, UltraTreeNode node)
        {
            node.ParentNodesCollection?.RemoveSilently(node);
            node.Parent = _parent;
            node.ParentNodesCollection = this;
            _nodes.Insert(Math.Min(index, _nodes.Count), node);
            var t = Tree;
            if (t != null) t.Adopt(node);
            t?.StructureChanged();
        }
        internal void RemoveSilently(UltraTreeNode node) { _nodes.Remove(node); }
        public void Remove(UltraTreeNode node)
        {
            if (!_nodes.Remove(node)) return;
            node.ParentNodesCollection = null; node.Parent = null;
            var t = Tree;
            if (t != null) { if (t.ActiveNode == node || node.IsAncestorOf(t.ActiveNode)) t.ActiveNode = null; t.StructureChanged(); }
            node.Control = null;
        }
        public void RemoveAt(int index) { Remove(_nodes[index]); }
        public void Clear() { foreach (var n in _nodes.ToList()) Remove(n); }
        public bool Exists(string key) { return this[key] != null; }
        public bool Contains(UltraTreeNode node) { return _nodes.Contains(node); }
        public int IndexOf(UltraTreeNode node) { return _nodes.IndexOf(node); }
        public UltraTreeNode[] All { get { return _nodes.ToArray(); } }
        public void Sort() { _nodes.Sort((a, b) => string.Compare(a.Text, b.Text, StringComparison.CurrentCulture)); Tree?.StructureChanged(); }
        public NodeEnumerator GetEnumerator() { return new NodeEnumerator(_nodes.ToList()); }
        IEnumerator<UltraTreeNode> IEnumerable<UltraTreeNode>.GetEnumerator() { return GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class NodeEnumerator : IEnumerator<UltraTreeNode>
    {
        readonly IList<UltraTreeNode> _list; int _i = -1;
        internal NodeEnumerator(IList<UltraTreeNode> list) { _list = list; }
        public UltraTreeNode Current { get { return _list[_i]; } }
        object IEnumerator.Current { get { return Current; } }
        public bool MoveNext() { return ++_i < _list.Count; }
        public void Reset() { _i = -1; }
        public void Dispose() { }
    }

    public class SelectedNodesCollection : List<UltraTreeNode>
    {
        public new void Add(UltraTreeNode n) { if (!Contains(n)) base.Add(n); }
        /// <summary>
        /// The stub leaves the order as added, whereas the library sorts the selected nodes by
        /// their position in the tree.
        /// </summary>
        public void SortByPosition() { }
        public UltraTreeNode[] All { get { return ToArray(); } }
    }

    /// <summary>Settings for the columns of the tree's nodes.</summary>
    public class UltraTreeColumnSettings
    {
        public ColumnSetsCollection ColumnSets { get; } = new ColumnSetsCollection();
        // The root column set is made the first time it is asked for, so columns can be added to it at once.
        UltraTreeNodeColumnSet _rootColumnSet;
        public UltraTreeNodeColumnSet RootColumnSet { get { return _rootColumnSet ?? (_rootColumnSet = new UltraTreeNodeColumnSet()); } set { _rootColumnSet = value; } }
        internal UltraTreeNodeColumnSet RootColumnSetIfAny { get { return _rootColumnSet; } }
        public LabelPosition LabelPosition { get; set; }
        public AllowCellEdit AllowCellEdit { get; set; }
        public DefaultableBoolean ShowSortIndicators { get; set; }
        public DefaultableBoolean ColumnHeadersVisible { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public bool AutoFitColumns { get; set; }
        public AutoFitColumns AutoFitColumnsMode { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance ColumnHeaderAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleColumnHeader { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public bool ShowBandNodes { get; set; }
        public bool AllowColMoving { get; set; }
        public bool AllowColSizing { get; set; }
        public bool AllowColSwapping { get; set; }
        public bool AllowSorting { get; set; }
        public int LabelSpan { get; set; }
    }
    public enum AutoFitColumns { None, ResizeAllColumns, ExtendLastColumn }

    #region Event arguments
    public class NodeEventArgs : EventArgs { public NodeEventArgs(UltraTreeNode node) { TreeNode = node; } public UltraTreeNode TreeNode { get; } }
    public class CancelableNodeEventArgs : CancelEventArgs { public CancelableNodeEventArgs(UltraTreeNode node) { TreeNode = node; } public UltraTreeNode TreeNode { get; } }
    public class SelectEventArgs : EventArgs { public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; } public SelectedNodesCollection NewSelections { get; } }
    public class BeforeSelectEventArgs : CancelEventArgs { public BeforeSelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; } public SelectedNodesCollection NewSelections { get; } }
    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraTreeNodeCell cell) { Cell = cell; }
        public CellEventArgs(UltraTreeNode node, UltraTreeNodeColumn column) { Cell = node.Cells[column]; }
        public UltraTreeNodeCell Cell { get; }
        public UltraTreeNode Node { get { return Cell.Node; } }
        public UltraTreeNodeColumn Column { get { return Cell.Column; } }
    }
    public class CancelableCellEventArgs : CancelEventArgs
    {
        public CancelableCellEventArgs(UltraTreeNodeCell cell) { Cell = cell; }
        public CancelableCellEventArgs(UltraTreeNode node, UltraTreeNodeColumn column) { Cell = node.Cells[column]; }
        public UltraTreeNodeCell Cell { get; }
        public UltraTreeNode Node { get { return Cell.Node; } }
        public UltraTreeNodeColumn Column { get { return Cell.Column; } }
    }
    public class BeforeCellEnterEditModeEventArgs : CancelableCellEventArgs
    {
        public BeforeCellEnterEditModeEventArgs(UltraTreeNodeCell cell) : base(cell) { }
        public BeforeCellEnterEditModeEventArgs(UltraTreeNode node, UltraTreeNodeColumn column) : base(node, column) { }
    }
    public class BeforeCellExitEditModeEventArgs : CancelableCellEventArgs
    {
        public BeforeCellExitEditModeEventArgs(UltraTreeNodeCell cell, bool cancelingEditOperation, bool forceExit) : base(cell) { CancelingEditOperation = cancelingEditOperation; ForceExit = forceExit; }
        public BeforeCellExitEditModeEventArgs(UltraTreeNode node, UltraTreeNodeColumn column, bool cancelingEditOperation) : base(node, column) { CancelingEditOperation = cancelingEditOperation; }
        public bool CancelingEditOperation { get; }
        public bool ForceExit { get; }
        public bool ApplyChanges { get; set; } = true;
    }
    public class AfterCellExitEditModeEventArgs : CellEventArgs
    {
        public AfterCellExitEditModeEventArgs(UltraTreeNodeCell cell) : base(cell) { }
        public AfterCellExitEditModeEventArgs(UltraTreeNode node, UltraTreeNodeColumn column) : base(node, column) { }
    }
    public class CellValueChangedEventArgs : CellEventArgs
    {
        public CellValueChangedEventArgs(UltraTreeNodeCell cell, object currentValue) : base(cell) { CurrentValue = currentValue; }
        public object CurrentValue { get; }
        public bool IsValid { get; set; } = true;
    }
    public class BeforeActivateCellEventArgs : CancelableCellEventArgs { public BeforeActivateCellEventArgs(UltraTreeNodeCell cell) : base(cell) { } }
    public class BeforeCellActivateEventArgs : CancelableCellEventArgs { public BeforeCellActivateEventArgs(UltraTreeNodeCell cell) : base(cell) { } }
    public class InitializeDataNodeEventArgs : EventArgs { public InitializeDataNodeEventArgs(UltraTreeNode node, bool reinitialize) { Node = node; Reinitialize = reinitialize; } public UltraTreeNode Node { get; } public bool Reinitialize { get; } }
    public class ColumnSetGeneratedEventArgs : EventArgs { public ColumnSetGeneratedEventArgs(UltraTreeNodeColumnSet set) { ColumnSet = set; } public UltraTreeNodeColumnSet ColumnSet { get; } }
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);
    public delegate void BeforeNodeSelectEventHandler(object sender, BeforeSelectEventArgs e);
    public delegate void AfterNodeChangedEventHandler(object sender, NodeEventArgs e);
    public delegate void BeforeNodeChangedEventHandler(object sender, CancelableNodeEventArgs e);
    public delegate void BeforeCellEnterEditModeEventHandler(object sender, BeforeCellEnterEditModeEventArgs e);
    public delegate void BeforeCellExitEditModeEventHandler(object sender, BeforeCellExitEditModeEventArgs e);
    public delegate void AfterCellExitEditModeEventHandler(object sender, AfterCellExitEditModeEventArgs e);
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
    public delegate void AfterCellActivateEventHandler(object sender, CellEventArgs e);
    public delegate void BeforeCellActivateEventHandler(object sender, BeforeCellActivateEventArgs e);
    public delegate void InitializeDataNodeEventHandler(object sender, InitializeDataNodeEventArgs e);
    public delegate void ColumnSetGeneratedEventHandler(object sender, ColumnSetGeneratedEventArgs e);
    #endregion

    /// <summary>The tree control: a TreeView showing the nodes of <see cref="Nodes"/>.</summary>
    public class UltraTree : TreeView, ISupportInitialize
    {
        readonly Dictionary<UltraTreeNode, TreeNode> _shown = new Dictionary<UltraTreeNode, TreeNode>();
        bool _rendering, _dirty, _initializing;
        UltraTreeNode _activeNode;
        UltraTreeNodeCell _activeCell;

        public UltraTree()
        {
            Nodes = new TreeNodesCollection(null, this);
            HideSelection = false;
        }

        public new TreeNodesCollection Nodes { get; }
        public Override Override { get; set; } = new Override();
        public NodeLevelOverridesCollection NodeLevelOverrides { get; } = new NodeLevelOverridesCollection();
        public UltraTreeColumnSettings ColumnSettings { get; } = new UltraTreeColumnSettings();
        public SelectedNodesCollection SelectedNodes { get; } = new SelectedNodesCollection();
        public ViewStyle ViewStyle { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public AppearancesCollection Appearances { get; } = new AppearancesCollection();
        public new ShowLines ShowLines { get { return base.ShowLines ? UltraWinTree.ShowLines.True : UltraWinTree.ShowLines.False; } set { base.ShowLines = value != UltraWinTree.ShowLines.False; } }
        public bool ShowRootLines { get { return base.ShowRootLines; } set { base.ShowRootLines = value; } }
        public TreeDisplayStyle DisplayStyle { get; set; }
        public Color NodeConnectorColor { get; set; }
        public int Indent2 { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public bool UseOsThemes { get; set; }
        public DefaultableBoolean UseOsThemesDefaultable { get; set; }
        public string StyleSetName { get; set; }
        /// <summary>
        /// Both filters are only stored in this stub and never take part in drawing or element
        /// creation, unlike the library, which calls them while building and painting its elements.
        /// </summary>
        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public bool SynchronizeCurrencyManager { get; set; }
        public bool AllowDrop2 { get; set; }
        public int ExpansionIndicatorSize { get; set; }
        public new ImageList ImageList { get { return base.ImageList; } set { base.ImageList = value; } }
        /// <summary>
        /// The tree's surface: per shown row an element for each visible cell, where its text stands in the row (the
        /// last one reaching the row's end), holding the cell editor's visible buttons, which sit after the row's text.
        /// </summary>
        public UIElement UIElement
        {
            get
            {
                var root = new UltraTreeUIElement { Control = this, Rect = ClientRectangle };
                foreach (var p in _shown)
                {
                    if (!p.Value.IsVisible) continue;
                    var row = p.Value.Bounds;
                    var cols = p.Key.ColumnSetResolved?.Columns.Where(k => k.Visible).ToList() ?? new List<UltraTreeNodeColumn>();
                    string before = "";
                    for (int k = 0; k < cols.Count; k++)
                    {
                        var cell = p.Key.Cells[cols[k]];
                        int x = row.Left + (before.Length == 0 ? 0 : TextRenderer.MeasureText(before, Font).Width);
                        if (cell.Text.Length > 0) before += cell.Text + "  |  ";
                        int end = k == cols.Count - 1 ? ClientSize.Width : row.Left + TextRenderer.MeasureText(before, Font).Width;
                        var ce = new UltraTreeNodeCellUIElement(cell) { Parent = root, Control = this, Rect = new Rectangle(x, row.Top, Math.Max(0, end - x), row.Height) };
                        foreach (var b in EditorButtonRects(cell, row)) ce.ChildElements.Add(new UltraWinEditors.EditorButtonUIElement { Parent = ce, Control = this, Button = b.Key, Rect = b.Value });
                        root.ChildElements.Add(ce);
                    }
                }
                return root;
            }
        }
        /// <summary>The visible buttons on the right of the cell's editor, laid side by side after the row's text.</summary>
        List<KeyValuePair<UltraWinEditors.EditorButtonBase, Rectangle>> EditorButtonRects(UltraTreeNodeCell cell, Rectangle row)
        {
            var buttons = (cell.EditorResolved as EmbeddableEditorButtonBase)?.ButtonsRight.Where(b => b.Visible && b is UltraWinEditors.EditorButton).ToList() ?? new List<UltraWinEditors.EditorButtonBase>();
            int w = row.Height + 4, x = row.Right + 4;
            return buttons.Select((b, k) => new KeyValuePair<UltraWinEditors.EditorButtonBase, Rectangle>(b, new Rectangle(x + k * w, row.Top, w, row.Height))).ToList();
        }
        public UltraTreeNode TopNode2 { get { return Nodes.Count > 0 ? Nodes[0] : null; } }

        public UltraTreeNode ActiveNode
        {
            get { return _activeNode; }
            set
            {
                if (_activeNode == value) return;
                var ce = new CancelableNodeEventArgs(value);
                BeforeActivate?.Invoke(this, ce);
                if (ce.Cancel) return;
                _activeNode = value;
                if (value != null && _shown.TryGetValue(value, out var tn) && !_rendering) { _rendering = true; try { base.SelectedNode = tn; } finally { _rendering = false; } }
                AfterActivate?.Invoke(this, new NodeEventArgs(value));
            }
        }
        public UltraTreeNodeCell ActiveCell
        {
            get { return _activeCell; }
            set
            {
                if (_activeCell == value) return;
                // Another cell's activation ends the edit of the active one, keeping its value.
                if (_activeCell != null && _activeCell.IsInEditMode && !ExitCellEdit(_activeCell, false)) return;
                // The cell's node is activated first, so BeforeCellActivate sees it as the active node.
                if (value != null) { ActiveNode = value.Node; var e = new BeforeCellActivateEventArgs(value); BeforeCellActivate?.Invoke(this, e); if (e.Cancel) return; }
                _activeCell = value;
                if (value != null) AfterCellActivate?.Invoke(this, new CellEventArgs(value));
            }
        }
        public new UltraTreeNode SelectedNode { get { return SelectedNodes.Count > 0 ? SelectedNodes[0] : _activeNode; } }
        public string PathSeparator2 { get { return PathSeparator; } }

        #region Events
        public new event AfterNodeSelectEventHandler AfterSelect;
        public new event BeforeNodeSelectEventHandler BeforeSelect;
        public event AfterNodeChangedEventHandler AfterActivate;
        public event BeforeNodeChangedEventHandler BeforeActivate;
        public new event AfterNodeChangedEventHandler AfterCheck;
        public new event AfterNodeChangedEventHandler AfterExpand;
        public new event BeforeNodeChangedEventHandler BeforeExpand;
        public new event AfterNodeChangedEventHandler AfterCollapse;
        public new event BeforeNodeChangedEventHandler BeforeCollapse;
        public event BeforeCellEnterEditModeEventHandler BeforeCellEnterEditMode;
        public event BeforeCellExitEditModeEventHandler BeforeCellExitEditMode;
        public event AfterCellExitEditModeEventHandler AfterCellExitEditMode;
        public event AfterNodeChangedEventHandler AfterCellEnterEditMode;
        public event CellValueChangedEventHandler CellValueChanged;
        public event AfterCellActivateEventHandler AfterCellActivate;
        public event BeforeCellActivateEventHandler BeforeCellActivate;
        /// <summary>
        /// Neither this event nor ColumnSetGenerated, MouseEnterElement or MouseLeaveElement is
        /// ever raised in this stub, since it builds no nodes from a data source and tracks no
        /// mouse over elements.
        /// </summary>
        public event InitializeDataNodeEventHandler InitializeDataNode;
        public event ColumnSetGeneratedEventHandler ColumnSetGenerated;
        public event UIElementEventHandler MouseEnterElement;
        public event UIElementEventHandler MouseLeaveElement;
        public event EventHandler<CellEventArgs> CellClick;
        public event EventHandler<NodeEventArgs> NodeDoubleClick2;
        #endregion

        #region Model helpers callers use
        public UltraTreeNode GetNodeByKey(string key) { return GetAllNodes().FirstOrDefault(n => n.Key == key); }
        public List<UltraTreeNode> GetAllNodes() { var l = new List<UltraTreeNode>(); Walk(Nodes, l, false); return l; }
        internal List<UltraTreeNode> VisibleNodesInOrder() { var l = new List<UltraTreeNode>(); Walk(Nodes, l, true); return l; }
        static void Walk(TreeNodesCollection nodes, List<UltraTreeNode> l, bool onlyVisible)
        {
            foreach (var n in nodes)
            {
                if (onlyVisible && !n.Visible) continue;
                l.Add(n);
                if (!onlyVisible || n.Expanded) Walk(n.Nodes, l, onlyVisible);
            }
        }
        public UltraTreeNode GetNodeFromPoint(Point point) { return GetNodeFromPoint(point.X, point.Y); }
        public UltraTreeNode GetNodeFromPoint(int x, int y) { var tn = GetNodeAt(x, y); return tn?.Tag as UltraTreeNode; }
        public new void ExpandAll() { foreach (var n in Nodes) n.ExpandAll(); }
        /// <summary>
        /// The type is ignored in this stub and every node is expanded.
        /// </summary>
        public void ExpandAll(ExpandAllType type) { ExpandAll(); }
        public new void CollapseAll() { foreach (var n in Nodes) n.CollapseAll(); }
        /// <summary>
        /// Only EnterEditMode and ExitEditMode act in this stub, and only on the active cell; every
        /// other action, such as moving to the next or previous cell, does nothing, unlike the
        /// library.
        /// </summary>
        public void PerformAction(UltraTreeAction action, bool shift, bool ctrl)
        {
            if (action == UltraTreeAction.ExitEditMode && _activeCell != null) ExitCellEdit(_activeCell, false);
            if (action == UltraTreeAction.EnterEditMode && _activeCell != null) EnterCellEdit(_activeCell);
        }
        public void BeginInit() { _initializing = true; }
        public void EndInit() { _initializing = false; Render(); }
        public new void BeginUpdate() { _initializing = true; base.BeginUpdate(); }
        public new void EndUpdate() { _initializing = false; Render(); base.EndUpdate(); }
        /// <summary>
        /// This stub does nothing here; the library sorts its nodes again by their current sort
        /// settings.
        /// </summary>
        public void RefreshSort() { }
        /// <summary>
        /// The stub only stores the source and member; unlike the library, it creates no nodes from
        /// the data.
        /// </summary>
        public void SetDataBinding(object dataSource, string dataMember) { DataSource = dataSource; DataMember = dataMember; }
        internal void EnsureVisible(UltraTreeNode node) { if (_shown.TryGetValue(node, out var tn)) tn.EnsureVisible(); }
        internal void BeginNodeEdit(UltraTreeNode node) { if (_shown.TryGetValue(node, out var tn)) { LabelEdit = true; tn.BeginEdit(); } }
        /// <summary>
        /// Selection is always single in this stub: any earlier selection is cleared whatever the
        /// SelectionType, whereas the library keeps several nodes selected under the extended
        /// types.
        /// </summary>
        internal void SelectNode(UltraTreeNode node)
        {
            var sel = new SelectedNodesCollection { node };
            var be = new BeforeSelectEventArgs(sel);
            BeforeSelect?.Invoke(this, be);
            if (be.Cancel) return;
            foreach (var n in SelectedNodes.ToList()) if (n != node) n.SelectedNoNotify(false);
            SelectedNodes.Clear(); SelectedNodes.Add(node);
            ActiveNode = node;
            AfterSelect?.Invoke(this, new SelectEventArgs(sel));
        }
        internal bool EnterCellEdit(UltraTreeNodeCell cell)
        {
            if (cell.IsInEditMode) return true;
            var e = new BeforeCellEnterEditModeEventArgs(cell);
            _entering = cell; _endedWhileEntering = false;
            try { BeforeCellEnterEditMode?.Invoke(this, e); } finally { _entering = null; }
            if (e.Cancel || _endedWhileEntering) return false;
            cell.IsInEditMode = true;
            AfterCellEnterEditMode?.Invoke(this, new NodeEventArgs(cell.Node));
            ShowCellEditor(cell);
            return true;
        }
        UltraTreeNodeCell _entering;
        bool _endedWhileEntering;
        internal void EndWhileEntering(UltraTreeNodeCell cell) { if (_entering == cell) _endedWhileEntering = true; }
        internal void CommitCellEdit(UltraTreeNodeCell cell)
        {
            var editor = cell.EditorResolved;
            if (editor != null && editor.Value != null && !Equals(editor.Value, cell.Value)) cell.Value = editor.Value;
        }
        internal bool ExitCellEdit(UltraTreeNodeCell cell, bool cancel)
        {
            // The editor's value is what its control over the cell holds: typed text, or a combo's item or typed text.
            if (cell == EditedCell) { if (_editControl == _textBox) cell.EditorResolved.Value = _textBox.Text; else if (_editControl is UltraWinEditors.UltraComboEditor combo) cell.EditorResolved.Value = combo.Value; }
            var e = new BeforeCellExitEditModeEventArgs(cell, cancel, false) { ApplyChanges = !cancel };
            BeforeCellExitEditMode?.Invoke(this, e);
            if (e.Cancel) return false;
            // Leaving the edit keeps the editor's value in the cell, unless it is cancelled.
            if (!cancel && e.ApplyChanges) CommitCellEdit(cell);
            cell.IsInEditMode = false;
            cell.EditorResolved.IsInEditMode = false;
            HideCellEditor(cell);
            AfterCellExitEditMode?.Invoke(this, new AfterCellExitEditModeEventArgs(cell));
            return true;
        }
        internal void CellValueSet(UltraTreeNodeCell cell, object oldValue)
        {
            // As in the real tree, CellValueChanged belongs to an edit mode session: a value set in code raises none.
            if (cell.IsInEditMode && !Equals(oldValue, cell.Value)) CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(cell, cell.Value));
            NodeChanged(cell.Node);
        }
        internal void NodeChecked(UltraTreeNode node)
        {
            if (_shown.TryGetValue(node, out var tn) && !_rendering) { _rendering = true; try { tn.Checked = node.CheckedState == CheckState.Checked; } finally { _rendering = false; } }
            AfterCheck?.Invoke(this, new NodeEventArgs(node));
        }
        internal void Adopt(UltraTreeNode node)
        {
            node.Control = this;
            foreach (var c in node.Nodes) Adopt(c);
        }
        #endregion

        #region Editing on screen
        Control _editControl;
        TextBox _textBox;
        bool _leaving;

        /// <summary>
        /// A click on a node whose click action is EditCell edits its editable cell, as the tree's cells do (the
        /// label shows the node's cells side by side, so the click edits the first editable one).
        /// </summary>
        protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseClick(e);
            if (e.Button != MouseButtons.Left || !(e.Node?.Tag is UltraTreeNode n)) return;
            var action = n.Override.CellClickAction != CellClickAction.Default ? n.Override.CellClickAction : Override.CellClickAction;
            if (action != CellClickAction.EditCell && action != CellClickAction.EditCellAndSelectText) return;
            var cell = n.Cells.FirstOrDefault(c => c.Column.Visible && CellEditResolved(c) == AllowCellEdit.Full);
            cell?.BeginEdit();
        }
        /// <summary>A click on a cell's editor button clicks it, before the tree's MouseUp.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left) ((UIElement.ElementFromPoint(e.Location) as UltraWinEditors.EditorButtonUIElement)?.Button as UltraWinEditors.EditorButton)?.PerformClick();
            base.OnMouseUp(e);
        }
        AllowCellEdit CellEditResolved(UltraTreeNodeCell c)
        {
            return c.AllowEdit != AllowCellEdit.Default ? c.AllowEdit : c.Column.AllowCellEdit != AllowCellEdit.Default ? c.Column.AllowCellEdit : ColumnSettings.AllowCellEdit;
        }

        /// <summary>Puts the cell's editor over the cell: the control it belongs to (a text box or a combo), or a text box of the tree.</summary>
        void ShowCellEditor(UltraTreeNodeCell cell)
        {
            if (!IsHandleCreated || !_shown.TryGetValue(cell.Node, out var tn)) return;
            var editor = cell.EditorResolved;
            editor.Value = cell.Value;
            editor.IsInEditMode = true;
            var c = editor.ExternalControl ?? (_textBox = _textBox ?? new TextBox());
            if (c is UltraWinEditors.UltraComboEditor combo) { combo.Sync(); combo.Value = cell.Value; combo.ValueChanged += EditorComboChanged; }
            else if (c is UltraWinEditors.UltraTextEditor te) te.Value = cell.Value;
            else c.Text = cell.Text;
            var before = cell.Node.ColumnSetResolved.Columns.TakeWhile(k => k != cell.Column).Where(k => k.Visible).Select(k => cell.Node.Cells[k].Text).Where(t => t.Length > 0).Select(t => t + "  |  ");
            int x = tn.Bounds.Left + TextRenderer.MeasureText(string.Concat(before), Font).Width;
            c.Bounds = new Rectangle(x, tn.Bounds.Top, Math.Max(80, ClientSize.Width - x), c.Height);
            c.KeyDown += EditorKeyDown;
            c.Leave += EditorLeave;
            _editControl = c;
            Controls.Add(c);
            c.Focus();
        }
        void HideCellEditor(UltraTreeNodeCell cell)
        {
            var c = _editControl;
            if (c == null) return;
            _editControl = null;
            c.KeyDown -= EditorKeyDown;
            c.Leave -= EditorLeave;
            if (c is UltraWinEditors.UltraComboEditor combo) combo.ValueChanged -= EditorComboChanged;
            bool keepFocus = c.Focused && !_leaving;
            Controls.Remove(c);
            if (keepFocus && !IsDisposed) Focus();
        }
        UltraTreeNodeCell EditedCell { get { return _activeCell != null && _activeCell.IsInEditMode && _editControl != null ? _activeCell : null; } }
        void EditorComboChanged(object sender, EventArgs e)
        {
            // A choice from the list is the cell's new value at once (CellValueChanged).
            var cell = EditedCell;
            if (cell == null) return;
            cell.EditorResolved.Value = ((UltraWinEditors.UltraComboEditor)sender).Value;
            cell.Value = cell.EditorResolved.Value;
        }
        void EditorKeyDown(object sender, KeyEventArgs e)
        {
            var cell = EditedCell;
            if (cell == null || e.Handled || (e.KeyCode != Keys.Enter && e.KeyCode != Keys.Escape)) return;
            e.Handled = e.SuppressKeyPress = true;
            ExitCellEdit(cell, e.KeyCode == Keys.Escape);
        }
        void EditorLeave(object sender, EventArgs e)
        {
            var cell = EditedCell;
            if (cell == null) return;
            _leaving = true;
            try { ExitCellEdit(cell, false); } finally { _leaving = false; }
        }
        #endregion

        #region Display
        internal void StructureChanged()
        {
            if (_rendering || _initializing) return;
            if (_dirty) return;
            _dirty = true;
            if (IsHandleCreated && !IsDisposed) { try { BeginInvoke(new Action(Render)); } catch { Render(); } } else Render();
        }
        internal void NodeChanged(UltraTreeNode node)
        {
            if (_rendering || _initializing) return;
            if (_shown.TryGetValue(node, out var tn))
            {
                _rendering = true;
                try { tn.Text = Label(node); if (node.Expanded) tn.Expand(); else tn.Collapse(); } finally { _rendering = false; }
            }
            else StructureChanged();
        }
        static string Label(UltraTreeNode node)
        {
            var set = node.ColumnSetResolved;
            if (set == null || set.Columns.Count == 0) return node.Text;
            var parts = set.Columns.Where(c => c.Visible).Select(c => node.Cells[c].Text).Where(t => t.Length > 0);
            var cells = string.Join("  |  ", parts);
            // With columns the cells are the node's display; its text shows only when they are empty.
            return cells.Length == 0 ? node.Text : cells;
        }
        public void Render()
        {
            _dirty = false;
            if (_rendering || IsDisposed) return;
            _rendering = true;
            try
            {
                base.BeginUpdate();
                base.Nodes.Clear();
                _shown.Clear();
                // Both check-box styles become the TreeView's two-state boxes, so a tri-state node
                // here never shows an indeterminate mark; the library draws all three states.
                CheckBoxes = Override.NodeStyle == NodeStyle.CheckBox || Override.NodeStyle == NodeStyle.CheckBoxTriState || GetAllNodes().Any(n => n.Override.NodeStyle == NodeStyle.CheckBox);
                Fill(base.Nodes, Nodes);
                if (_activeNode != null && _shown.TryGetValue(_activeNode, out var tn)) base.SelectedNode = tn;
            }
            finally { base.EndUpdate(); _rendering = false; }
        }
        void Fill(TreeNodeCollection target, TreeNodesCollection source)
        {
            foreach (var n in source)
            {
                if (!n.Visible) continue;
                var tn = new TreeNode(Label(n)) { Tag = n, Name = n.Key ?? "", ToolTipText = n.ToolTipText ?? "" };
                if (n.Appearance.ForeColor != Color.Empty) tn.ForeColor = n.Appearance.ForeColor;
                if (n.Appearance.BackColor != Color.Empty) tn.BackColor = n.Appearance.BackColor;
                var f = n.Appearance.ApplyFont(Font);
                if (f != null) tn.NodeFont = f;
                var img = n.LeftImages.FirstOrDefault() ?? n.Appearance.Image;
                if (img is int idx) { tn.ImageIndex = idx; tn.SelectedImageIndex = idx; }
                else if (img is string k) { tn.ImageKey = k; tn.SelectedImageKey = k; }
                tn.Checked = n.CheckedState == CheckState.Checked;
                target.Add(tn);
                _shown[n] = tn;
                Fill(tn.Nodes, n.Nodes);
                if (n.Expanded) tn.Expand();
            }
        }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Render(); }
        /// <summary>Paints as the tree does, then the shown rows' editor buttons after their text.</summary>
        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg != 0x000F || IsDisposed) return;
            using (var g = CreateGraphics())
                foreach (var b in UIElement.ChildElements.SelectMany(c => c.ChildElements).OfType<UltraWinEditors.EditorButtonUIElement>())
                {
                    ControlPaint.DrawButton(g, b.Rect, ButtonState.Normal);
                    if (b.Button.Appearance.Image is Image img) g.DrawImage(img, b.Rect.Left + (b.Rect.Width - 16) / 2, b.Rect.Top + (b.Rect.Height - 16) / 2, 16, 16);
                    else TextRenderer.DrawText(g, ((UltraWinEditors.EditorButton)b.Button).Text, Font, b.Rect, ForeColor);
                }
        }
        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (_rendering) return;
            if (e.Node?.Tag is UltraTreeNode n) n.Selected = true;
        }
        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            base.OnAfterCheck(e);
            if (_rendering) return;
            if (e.Node?.Tag is UltraTreeNode n) { _rendering = true; try { n.CheckedStateNoNotify(e.Node.Checked ? CheckState.Checked : CheckState.Unchecked); } finally { _rendering = false; } AfterCheck?.Invoke(this, new NodeEventArgs(n)); }
        }
        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            base.OnBeforeExpand(e);
            if (_rendering) return;
            if (e.Node?.Tag is UltraTreeNode n) { var ce = new CancelableNodeEventArgs(n); BeforeExpand?.Invoke(this, ce); e.Cancel = ce.Cancel; }
        }
        protected override void OnAfterExpand(TreeViewEventArgs e)
        {
            base.OnAfterExpand(e);
            if (_rendering) return;
            if (e.Node?.Tag is UltraTreeNode n) { n.ExpandedNoNotify(true); AfterExpand?.Invoke(this, new NodeEventArgs(n)); }
        }
        protected override void OnBeforeCollapse(TreeViewCancelEventArgs e)
        {
            base.OnBeforeCollapse(e);
            if (_rendering) return;
            if (e.Node?.Tag is UltraTreeNode n) { var ce = new CancelableNodeEventArgs(n); BeforeCollapse?.Invoke(this, ce); e.Cancel = ce.Cancel; }
        }
        protected override void OnAfterCollapse(TreeViewEventArgs e)
        {
            base.OnAfterCollapse(e);
            if (_rendering) return;
            if (e.Node?.Tag is UltraTreeNode n) { n.ExpandedNoNotify(false); AfterCollapse?.Invoke(this, new NodeEventArgs(n)); }
        }
        protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnAfterLabelEdit(e);
            if (!e.CancelEdit && e.Label != null && e.Node?.Tag is UltraTreeNode n) { n.TextNoNotify(e.Label); }
        }
        #endregion
    }
    public enum UltraTreeAction { EnterEditMode, ExitEditMode, ActivateCell, NextCell, PrevCell }

}
