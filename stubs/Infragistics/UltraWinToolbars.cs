// Stand-in for Infragistics.Win.UltraWinToolbars (UltraToolbarsManager, its tools, toolbars,
// ribbon tabs/groups, dock areas and tool events) as the VelmeMex code uses it. The manager
// keeps its tools as plain data; the top dock area shows the ribbon (a TabControl with one
// ToolStrip per ribbon tab) and the toolbars (ToolStrips), whose buttons raise ToolClick.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    /// <summary>
    /// Imitates the toolbars manager with plain in-memory state: tools, toolbars, option sets and
    /// ribbon tabs sit in lists found by key, and most setters call the manager's Changed, which
    /// asks each registered UltraToolbarsDockArea to rebuild. On each rebuild a dock area is a
    /// Panel that disposes its children and builds WinForms ToolStrips, a TabControl for the ribbon
    /// and ContextMenuStrips for menus. The library's own drawing, docking, customizing and layout
    /// saving do not take place. Checked states of state buttons are held by key in the manager, so
    /// every instance with the same key shares one state.
    /// </summary>
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum RibbonToolSize { Default, ImageOnly, Normal, Large }
    public enum ToolDisplayStyle { Default, DefaultForToolType, ImageOnlyOnToolbars, ImageAndText, TextOnlyAlways, TextOnlyInMenus }
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, Office2010, Office2013, WindowsVista, ScenicRibbon }
    public enum RibbonGroupLayoutAlignment { Default, Near, Center, Far, Top, Bottom }
    public enum RibbonGroupLayoutDirection { Default, Horizontal, Vertical }
    public enum DropDownArrowStyle { Default, None, Standard, Segmented, SegmentedStateButton }
    public enum MenuDisplayStyle { Default, DisplayCheckmark, DisplayToolImage }
    public enum FormDisplayStyle { Default, Standard, RoundedFixed, RoundedSizable, StandardForm }
    public enum GalleryToolItemSize { Default, Small, Medium, Large }
    public enum ItemStyle { Default, Image, Text, ImageAndText }
    public enum GalleryItemTextPosition { Default, None, Bottom, Right }
    public enum ToolbarsManagerStyle { Default }
    public enum ColorSelection { Default }
    public enum LayoutAlignment { Default, Near, Center, Far }
    public enum MdiMergeable { Default }
    public enum ScreenTipStyle { Default, Always, Never }
    public enum ToolOrientation { Default, Horizontal, Vertical }
    public enum ApplicationMenuStyle { Default }
    public enum GalleryItemSelectionMode { Default }
    public enum ApplicationMenuButtonStyle { Default }
    public enum QuickAccessToolbarLocation { Default, AboveRibbon, BelowRibbon }
    public enum AutoHideState { Default }

    /// <summary>Settings every instance of a tool shares.</summary>
    public class SharedProps
    {
        readonly ToolBase _tool;
        internal SharedProps(ToolBase tool) { _tool = tool; }
        string _caption;
        public string Caption { get { return _caption ?? ""; } set { _caption = value; _tool.Changed(); } }
        bool _enabled = true;
        public bool Enabled { get { return _enabled; } set { _enabled = value; _tool.Changed(); } }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; _tool.Changed(); } }
        public AppearancesHolder AppearancesSmall { get; } = new AppearancesHolder();
        public AppearancesHolder AppearancesLarge { get; } = new AppearancesHolder();
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public string ToolTipTextFormatted { get; set; }
        public Shortcut Shortcut { get; set; }
        public ToolDisplayStyle DisplayStyle { get; set; }
        public string Category { get; set; }
        public string CustomizerCaption { get; set; }
        public string CustomizerDescription { get; set; }
        public int Width { get; set; }
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public bool AllowMultipleInstances { get; set; } = true;
        public ScreenTipStyle ScreenTipStyle { get; set; }
        public string StatusText { get; set; }
        public string DescriptionOnMenu { get; set; }
        public bool ShowInCustomizer { get; set; } = true;
        public Cursor Cursor { get; set; }
        public object Tag { get; set; }
        public int Spring2 { get; set; }
        public bool Spring { get; set; }
        public Size CustomizedImageSize { get; set; }
        public RibbonToolSize PreferredSizeOnRibbon { get; set; }
        public RibbonToolSize MinimumSizeOnRibbon { get; set; }
        public Image CustomizedImage { get; set; }
        public Image ScreenTipImage { get; set; }
        public string KeyTip { get; set; }
        public bool IsFirstInGroup { get; set; }
    }

    /// <summary>An appearance that is also the holder of the appearance (Appearance property).</summary>
    public class AppearancesHolder : Appearance
    {
        public Appearance Appearance { get { return this; } set { if (value != null) { BackColor = value.BackColor; ForeColor = value.ForeColor; Image = value.Image; } } }
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance PressedAppearance { get; set; } = new Appearance();
        public Appearance DisabledAppearance { get; set; } = new Appearance();
    }

    /// <summary>Settings of one instance of a tool (in a toolbar, group or menu).</summary>
    public class InstanceProps
    {
        readonly ToolBase _tool;
        internal InstanceProps(ToolBase tool) { _tool = tool; }
        public string Caption { get; set; }
        public bool IsFirstInGroup { get; set; }
        public RibbonToolSize PreferredSizeOnRibbon { get; set; }
        public RibbonToolSize MinimumSizeOnRibbon { get; set; }
        public RibbonToolSize MaximumSizeOnRibbon { get; set; }
        public DefaultableBoolean Visible { get; set; }
        public int Width { get; set; }
        public int MinimumWidth { get; set; }
        public AppearancesHolder AppearancesSmall { get; } = new AppearancesHolder();
        public AppearancesHolder AppearancesLarge { get; } = new AppearancesHolder();
        public ToolDisplayStyle DisplayStyle { get; set; }
        public string ButtonGroup { get; set; }
        public string ToolTipText { get; set; }
        public bool Spring { get; set; }
        public bool IsFirstInGroupOnRibbon { get; set; }
        public object Tag { get; set; }
    }

    /// <summary>Base of all tools.</summary>
    public class ToolBase
    {
        public ToolBase() : this("") { }
        public ToolBase(string key) { Key = key; SharedProps = new SharedProps(this); InstanceProps = new InstanceProps(this); }
        public string Key { get; set; }
        public SharedProps SharedProps { get; }
        public SharedProps SharedPropsInternal { get { return SharedProps; } }
        public InstanceProps InstanceProps { get; }
        public object Tag { get; set; }
        public UltraToolbarsManager ToolbarsManager { get; internal set; }
        public UltraToolbarsManager Manager { get { return ToolbarsManager; } }
        public object Owner { get; internal set; }
        public UltraToolbar OwningToolbar { get { return Owner as UltraToolbar; } }
        public RibbonGroup OwningRibbonGroup { get { return Owner as RibbonGroup; } }
        public bool OwnerIsMenu { get { return Owner is PopupMenuTool; } }
        public bool OwnerIsToolbar { get { return Owner is UltraToolbar; } }
        public bool IsRootTool { get { return Owner == null || Owner is UltraToolbarsManager; } }
        public bool Enabled { get { return SharedProps.Enabled; } set { SharedProps.Enabled = value; } }
        public bool Visible { get { return SharedProps.Visible; } set { SharedProps.Visible = value; } }
        public bool EnabledResolved { get { return SharedProps.Enabled; } }
        public bool VisibleResolved { get { return SharedProps.Visible && InstanceProps.Visible != DefaultableBoolean.False; } }
        public string CaptionResolved { get { return InstanceProps.Caption ?? SharedProps.Caption; } }
        public Image CustomizedImage { get { return SharedProps.CustomizedImage; } set { SharedProps.CustomizedImage = value; } }
        public ToolBase RootTool { get { return ToolbarsManager?.Tools.FirstOrDefault(t => t.Key == Key) ?? this; } }
        public bool IsActiveTool { get; set; }
        /// <summary>The control a control-container tool hosts (null for other tools).</summary>
        public virtual Control Control { get; set; }
        public UIElement UIElement { get { return new UIElement { Context = this }; } }
        public UIElement UIElementRibbon2 { get { return UIElement; } }
        internal virtual ToolBase CloneFor(object owner)
        {
            // MemberwiseClone copies references, so an instance shares both SharedProps and
            // InstanceProps with its root tool; in the real library each instance has its own
            // InstanceProps.
            var c = (ToolBase)MemberwiseClone();
            c.Owner = owner;
            return c;
        }
        public virtual ToolBase Clone() { return CloneFor(null); }
        public virtual ToolBase Clone(bool cloneNewInstance) { return Clone(); }
        internal void Changed() { ToolbarsManager?.Changed(); }
        public override string ToString() { return Key; }
    }

    public class ButtonTool : ToolBase { public ButtonTool(string key) : base(key) { } }
    public class LabelTool : ToolBase { public LabelTool(string key) : base(key) { } }

    /// <summary>A button that stays pressed (in an option set: one of several).</summary>
    public class StateButtonTool : ToolBase
    {
        public StateButtonTool(string key) : base(key) { }
        public StateButtonTool(string key, string optionSetKey) : base(key) { OptionSetKey = optionSetKey; }
        bool _checked;
        public bool Checked
        {
            get { return ToolbarsManager?.StateOf(Key) ?? _checked; }
            set
            {
                if (Checked == value) { _checked = value; return; }
                SetCheckedNoClick(value);
                // As in the real manager, setting Checked in code fires ToolClick (InitializeChecked does not).
                ToolbarsManager?.RaiseToolClick(this);
            }
        }
        internal void SetCheckedSilently(bool value) { _checked = value; }
        internal void SetCheckedNoClick(bool value) { _checked = value; ToolbarsManager?.SetState(this, value); }
        string _optionSetKey;
        /// <summary>Empty, not null, when the button belongs to no option set.</summary>
        public string OptionSetKey { get { return _optionSetKey ?? ""; } set { _optionSetKey = value; } }
        public OptionSet OptionSet { get { return OptionSetKey == "" ? null : ToolbarsManager?.OptionSets[OptionSetKey]; } }
        public MenuDisplayStyle MenuDisplayStyle { get; set; }
        public bool ShowCheckmark { get; set; }
        public bool InitializeChecked(bool value) { _checked = value; ToolbarsManager?.StoreState(Key, value); return value; }
    }

    /// <summary>A group of state buttons of which one at a time is checked.</summary>
    public class OptionSet
    {
        public OptionSet() { }
        public OptionSet(string key) { Key = key; }
        public OptionSet(string key, bool allowAllUp) { Key = key; AllowAllUp = allowAllUp; }
        public string Key { get; set; }
        public bool AllowAllUp { get; set; } = true;
        /// <summary>
        /// A plain stored value here: checking or unchecking a state button never sets it, whereas
        /// the real option set reports the checked tool.
        /// </summary>
        public ToolBase SelectedTool { get; set; }
        ToolsCollection _tools;
        /// <summary>The state buttons of the set (AddTool joins a root state button by key).</summary>
        public ToolsCollection Tools { get { return _tools ?? (_tools = new ToolsCollection(this)); } }
        internal UltraToolbarsManager Manager { get; set; }
    }
    public class OptionSetsCollection : IEnumerable<OptionSet>
    {
        readonly List<OptionSet> _sets = new List<OptionSet>();
        public int Count { get { return _sets.Count; } }
        public OptionSet this[int i] { get { return _sets[i]; } }
        public OptionSet this[string key] { get { return _sets.FirstOrDefault(s => s.Key == key); } }
        internal UltraToolbarsManager Manager;
        public OptionSet Add(string key) { return Add(new OptionSet(key)); }
        public OptionSet Add(string key, bool allowAllUp) { return Add(new OptionSet(key, allowAllUp)); }
        public OptionSet Add(bool allowAllUp, string key) { return Add(new OptionSet(key, allowAllUp)); }
        public OptionSet Add(OptionSet set) { set.Manager = Manager; _sets.Add(set); return set; }
        public void AddRange(OptionSet[] sets) { foreach (var s in sets) Add(s); }
        public bool Exists(string key) { return this[key] != null; }
        public int IndexOf(string key) { return _sets.FindIndex(s => s.Key == key); }
        public int IndexOf(OptionSet set) { return _sets.IndexOf(set); }
        public IEnumerator<OptionSet> GetEnumerator() { return _sets.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _sets.GetEnumerator(); }
    }

    public class PopupToolBase : ToolBase
    {
        public PopupToolBase(string key) : base(key) { Tools = new ToolsCollection(this); }
        public ToolsCollection Tools { get; }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        public bool IsOpen { get; internal set; }
        /// <summary>
        /// Only IsOpen changes and nothing opens or closes on screen, unlike the real DropDown and
        /// ClosePopup, which show and hide the popup.
        /// </summary>
        public void ClosePopup() { IsOpen = false; }
        public void DropDown() { IsOpen = true; }
        public void ShowPopup() { ToolbarsManager?.ShowPopup(Key); }
        public void ShowPopup(Point location) { ToolbarsManager?.ShowPopup(Key, location); }
        public void ShowPopup(Control owner) { ToolbarsManager?.ShowPopup(Key, owner); }
        /// <summary>
        /// Adding a popup tool to a toolbar, group or menu reuses the root object, so no separate
        /// instance exists and Owner keeps its root value; in the real library each instance is its
        /// own object.
        /// </summary>
        internal override ToolBase CloneFor(object owner) { return this; }
    }

    /// <summary>A menu of tools.</summary>
    public class PopupMenuTool : PopupToolBase
    {
        public PopupMenuTool(string key) : base(key) { }
        /// <summary>A segmented menu button can stay pressed.</summary>
        public bool Checked { get; set; }
        public PopupMenuSettings Settings { get; } = new PopupMenuSettings();
        public bool AllowTearaway { get; set; }
        public bool ShowSideStrip { get; set; }
    }
    public class PopupMenuSettings
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ToolAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance SideStripAppearance { get; set; } = new Appearance();
        public UIElementButtonStyle PopupStyle { get; set; }
        public bool ShowSideStrip { get; set; }
    }

    /// <summary>A combo box on a toolbar.</summary>
    public class ComboBoxTool : ToolBase
    {
        public ComboBoxTool(string key) : base(key) { ValueList = new ValueList(); }
        public ValueList ValueList { get; set; }
        object _value;
        public object Value { get { return _value; } set { if (Equals(_value, value)) return; _value = value; ToolbarsManager?.RaiseToolValueChanged(this); } }
        public int SelectedIndex
        {
            get { var i = ValueList.FindByDataValue(_value); return i == null ? -1 : ValueList.ValueListItems.IndexOf(i); }
            set { Value = value < 0 || value >= ValueList.ValueListItems.Count ? null : ValueList.ValueListItems[value].DataValue; }
        }
        public ValueListItem SelectedItem { get { return ValueList.FindByDataValue(_value); } set { Value = value?.DataValue; } }
        public string Text { get { var i = SelectedItem; return i != null ? i.DisplayText : (_value?.ToString() ?? ""); } set { var i = ValueList.FindByDisplayText(value); Value = i != null ? i.DataValue : value; } }
        public Infragistics.Win.DropDownStyle DropDownStyle { get; set; }
        public AutoCompleteMode AutoComplete2 { get; set; }
        public bool AutoComplete { get; set; }
        public int MaxDropDownItems { get; set; }
        public bool IsInEditMode { get; internal set; }
        public EmbeddableEditorBase Editor { get; } = new EditorWithCombo();
        public Appearance EditAppearance { get; set; } = new Appearance();
        /// <summary>
        /// As with popups, every placement of a combo is the root object itself, so all of them
        /// share one Value and one ValueList.
        /// </summary>
        internal override ToolBase CloneFor(object owner) { return this; }
    }

    /// <summary>A text box on a toolbar.</summary>
    public class TextBoxTool : ToolBase
    {
        public TextBoxTool(string key) : base(key) { }
        string _text = "";
        public string Text { get { return _text; } set { if (_text == value) return; _text = value ?? ""; ToolbarsManager?.RaiseToolValueChanged(this); } }
        public bool IsInEditMode { get; internal set; }
        public string NullText { get; set; }
        public int MaxLength { get; set; }
        public EmbeddableEditorBase Editor { get; } = new EditorWithText();
        public Appearance EditAppearance { get; set; } = new Appearance();
        public int SelectionStart { get; set; }
        public int SelectionLength { get; set; }
        internal override ToolBase CloneFor(object owner) { return this; }
    }

    /// <summary>Hosts a standard control on a toolbar or ribbon group.</summary>
    public class ControlContainerTool : ToolBase
    {
        public ControlContainerTool(string key) : base(key) { }
        internal override ToolBase CloneFor(object owner) { return this; }
        Control _control;
        /// <summary>The hosted control; focus entering it activates the tool (its edit), leaving it deactivates it.</summary>
        public override Control Control
        {
            get { return _control; }
            set
            {
                _control = value;
                if (value == null) return;
                value.Enter += (s, e) => ToolbarsManager?.RaiseAfterToolActivate(this, true);
                value.Leave += (s, e) => ToolbarsManager?.RaiseAfterToolActivate(this, false);
            }
        }
    }
    public class PopupControlContainerTool : PopupToolBase
    {
        public PopupControlContainerTool(string key) : base(key) { }
        public object PopupControlContainer { get; set; }
    }

    /// <summary>A drop-down colour choice.</summary>
    public class PopupColorPickerTool : ToolBase
    {
        public PopupColorPickerTool(string key) : base(key) { }
        Color _color = Color.Empty;
        public Color Color { get { return _color; } set { if (_color == value) return; _color = value; ToolbarsManager?.RaiseToolValueChanged(this); } }
        public Color SelectedColor { get { return Color; } set { Color = value; } }
        public bool ShowAutomaticColor { get; set; }
        public bool ShowMoreColorsButton { get; set; }
        public bool ShowNoColorButton { get; set; }
        public Color AutomaticColor { get; set; }
        public string AutomaticColorText { get; set; }
        public string MoreColorsText { get; set; }
        public string NoColorText { get; set; }
        public ColorSelection ColorSelection { get; set; }
        public List<Color> StandardColors { get; } = new List<Color>();
        public List<Color> RecentColors { get; } = new List<Color>();
        public bool ShowRecentColors { get; set; }
        public bool ShowStandardColors { get; set; }
        public bool ShowThemeColors { get; set; }
        internal override ToolBase CloneFor(object owner) { return this; }
    }

    /// <summary>An item of a gallery.</summary>
    public class GalleryToolItem
    {
        public GalleryToolItem() { }
        public GalleryToolItem(string key) { Key = key; }
        public GalleryToolItem(string key, string title) { Key = key; Title = title; }
        public GalleryToolItem(string key, string title, string description) { Key = key; Title = title; Description = description; }
        public string Key { get; set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public GalleryToolItemSettings Settings { get; } = new GalleryToolItemSettings();
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public override string ToString() { return Title ?? Key; }
    }
    public class GalleryToolItemSettings
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance SelectedAppearance { get; set; } = new Appearance();
        public GalleryItemTextPosition TextPosition { get; set; }
        public DefaultableBoolean AllowSelection { get; set; }
        public DefaultableBoolean ShowDescription { get; set; }
        public DefaultableBoolean ShowTitle { get; set; }
        public DefaultableBoolean UseLargeImages { get; set; }
    }
    public class GalleryToolItemGroup
    {
        public GalleryToolItemGroup(string key) { Key = key; }
        public GalleryToolItemGroup(string key, string text) { Key = key; Text = text; }
        public string Key { get; set; }
        public string Text { get; set; }
        public List<string> Items { get; } = new List<string>();
        public bool Visible { get; set; } = true;
    }
    public class GalleryToolItemCollection : IEnumerable<GalleryToolItem>
    {
        readonly List<GalleryToolItem> _items = new List<GalleryToolItem>();
        public int Count { get { return _items.Count; } }
        public GalleryToolItem this[int i] { get { return _items[i]; } }
        public GalleryToolItem this[string key] { get { return _items.FirstOrDefault(x => x.Key == key); } }
        public GalleryToolItem Add(string key) { return Add(new GalleryToolItem(key)); }
        public GalleryToolItem Add(string key, string title) { return Add(new GalleryToolItem(key, title)); }
        public GalleryToolItem Add(string key, string title, string description) { return Add(new GalleryToolItem(key, title, description)); }
        public GalleryToolItem Add(GalleryToolItem item) { _items.Add(item); return item; }
        public void AddRange(GalleryToolItem[] items) { _items.AddRange(items); }
        public bool Exists(string key) { return this[key] != null; }
        public void Remove(GalleryToolItem item) { _items.Remove(item); }
        public void Clear() { _items.Clear(); }
        public int IndexOf(GalleryToolItem item) { return _items.IndexOf(item); }
        public IEnumerator<GalleryToolItem> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }
    public class GalleryToolItemGroupCollection : List<GalleryToolItemGroup>
    {
        public GalleryToolItemGroup this[string key] { get { return Find(g => g.Key == key); } }
        public GalleryToolItemGroup Add(string key) { var g = new GalleryToolItemGroup(key); Add(g); return g; }
        public GalleryToolItemGroup Add(string key, string text) { var g = new GalleryToolItemGroup(key, text); Add(g); return g; }
        public bool Exists(string key) { return this[key] != null; }
    }

    /// <summary>A gallery of items shown in a drop-down.</summary>
    public class PopupGalleryTool : ToolBase
    {
        public PopupGalleryTool(string key) : base(key) { Tools = new ToolsCollection(this); }
        /// <summary>Tools shown under the gallery's items in its drop-down.</summary>
        public ToolsCollection Tools { get; }
        public ItemStyle ItemStyle { get; set; }
        public bool ShowPreviewInRibbon { get; set; }
        public int PreferredDropDownColumns { get; set; }
        public GalleryToolItemCollection Items { get; } = new GalleryToolItemCollection();
        public GalleryToolItemGroupCollection Groups { get; } = new GalleryToolItemGroupCollection();
        GalleryToolItem _selected;
        public GalleryToolItem SelectedItem { get { return _selected; } set { _selected = value; } }
        public GalleryToolItemSettings ItemSettings { get; } = new GalleryToolItemSettings();
        public GalleryToolItemSize ItemSize { get; set; }
        public Size ItemSizeCustom { get; set; }
        public int MaxDropDownColumns { get; set; }
        public int MinDropDownColumns { get; set; }
        public int MaxPreviewColumns { get; set; }
        public int MinPreviewColumns { get; set; }
        public bool AllowAllUp { get; set; } = true;
        public bool DisplayPreview { get; set; }
        public GalleryItemSelectionMode ItemSelectionMode { get; set; }
        public DefaultableBoolean ShowItemDescriptionInToolTip { get; set; }
        public Appearance PreviewAppearance { get; set; } = new Appearance();
        public Appearance DropDownAppearance { get; set; } = new Appearance();
        internal override ToolBase CloneFor(object owner) { return this; }
    }

    public class MdiWindowListTool : ToolBase { public MdiWindowListTool(string key) : base(key) { } }
    public class FontListTool : ComboBoxTool { public FontListTool(string key) : base(key) { } }
    /// <summary>A list of items shown as menu entries; clicking one raises ToolClick with it.</summary>
    public class ListTool : ToolBase
    {
        public ListTool(string key) : base(key) { }
        public ListToolItemsCollection ListToolItems { get; } = new ListToolItemsCollection();
        public bool DisplayCheckmark { get; set; } = true;
        public int SelectedItemIndex { get; set; } = -1;
    }
    public class ListToolItem
    {
        public ListToolItem(string key, string text) { Key = key; Text = text; }
        public string Key { get; set; }
        public string Text { get; set; }
        public object Value { get; set; }
        public object Tag { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public override string ToString() { return Text; }
    }
    public class ListToolItemsCollection : List<ListToolItem>
    {
        public ListToolItem this[string key] { get { return Find(i => i.Key == key); } }
        public ListToolItem Add(string key, string text) { var i = new ListToolItem(key, text); Add(i); return i; }
        public ListToolItem Add(string key, string text, bool _) { return Add(key, text); }
        public bool Exists(string key) { return this[key] != null; }
    }
    public class ProgressBarTool : ToolBase { public ProgressBarTool(string key) : base(key) { } public int Value { get; set; } public int Maximum { get; set; } = 100; public int Minimum { get; set; } }
    public class MaskedEditTool : TextBoxTool { public MaskedEditTool(string key) : base(key) { } }

    /// <summary>A list of tools (root tools, a toolbar's, a group's or a menu's).</summary>
    public class ToolsCollection : IEnumerable<ToolBase>
    {
        readonly List<ToolBase> _tools = new List<ToolBase>();
        readonly object _owner;
        internal ToolsCollection(object owner) { _owner = owner; }
        UltraToolbarsManager Manager
        {
            get
            {
                switch (_owner)
                {
                    case UltraToolbarsManager m: return m;
                    case UltraToolbar t: return t.ToolbarsManager;
                    case RibbonGroup g: return g.Tab?.Ribbon?.Manager;
                    case ToolBase tb: return tb.ToolbarsManager;
                    case ToolAreaInfo a: return a.Manager;
                    case OptionSet os: return os.Manager;
                    default: return null;
                }
            }
        }
        public int Count { get { return _tools.Count; } }
        public ToolBase this[int index] { get { return _tools[index]; } }
        public ToolBase this[string key]
        {
            get
            {
                var t = _tools.FirstOrDefault(x => x.Key == key) ?? _tools.FirstOrDefault(x => string.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase));
                if (t == null) throw new KeyNotFoundException("Key not found: " + key);
                return t;
            }
        }
        public bool Exists(string key) { return _tools.Any(t => t.Key == key); }
        public bool Contains(ToolBase tool) { return _tools.Contains(tool); }
        public int IndexOf(ToolBase tool) { return _tools.IndexOf(tool); }
        public int IndexOf(string key) { return _tools.FindIndex(t => t.Key == key); }
        public ToolBase Add(ToolBase tool)
        {
            var m = Manager;
            tool.ToolbarsManager = m;
            if (_owner is UltraToolbarsManager && !_tools.Contains(tool)) { tool.Owner = _owner; if (Exists(tool.Key)) throw new ArgumentException("A tool with key " + tool.Key + " already exists."); }
            _tools.Add(tool);
            if (tool is StateButtonTool sb && sb.OptionSetKey != "" && m != null)
            {
                var os = m.OptionSets[sb.OptionSetKey] ?? m.OptionSets.Add(sb.OptionSetKey);
                if (!os.Tools.Contains(tool)) os.Tools.Add(tool);
            }
            m?.Changed();
            return tool;
        }
        public void AddRange(ToolBase[] tools) { foreach (var t in tools) Add(t); }
        /// <summary>Adds an instance of the root tool with this key.</summary>
        public ToolBase AddTool(string key) { return InsertTool(_tools.Count, key); }
        public void AddToolRange(string[] keys) { foreach (var k in keys) AddTool(k); }
        public ToolBase InsertTool(int index, string key)
        {
            var m = Manager;
            var root = m?.Tools.FirstOrDefault(t => t.Key == key);
            if (root == null) throw new ArgumentException("No root tool with key " + key);
            if (_owner is OptionSet set)
            {
                if (root is StateButtonTool sbt) sbt.OptionSetKey = set.Key;
                _tools.Add(root);
                return root;
            }
            var inst = root.CloneFor(_owner);
            inst.ToolbarsManager = m;
            _tools.Insert(Math.Min(index, _tools.Count), inst);
            m?.Changed();
            return inst;
        }
        public void Insert(int index, ToolBase tool) { tool.ToolbarsManager = Manager; _tools.Insert(Math.Min(index, _tools.Count), tool); Manager?.Changed(); }
        public void Remove(ToolBase tool) { _tools.Remove(tool); Manager?.Changed(); }
        public void Remove(string key) { _tools.RemoveAll(t => t.Key == key); Manager?.Changed(); }
        public void RemoveAt(int index) { _tools.RemoveAt(index); Manager?.Changed(); }
        public void Clear() { _tools.Clear(); Manager?.Changed(); }
        public ToolBase[] All { get { return _tools.ToArray(); } }
        public IEnumerator<ToolBase> GetEnumerator() { return _tools.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _tools.GetEnumerator(); }
    }
    public class RootToolsCollection : ToolsCollection { internal RootToolsCollection(UltraToolbarsManager m) : base(m) { } }

    public class ToolbarSettings
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ToolAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance PressedAppearance { get; set; } = new Appearance();
        public Appearance DockedAppearance { get; set; } = new Appearance();
        public Appearance CaptionAppearance { get; set; } = new Appearance();
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowDockTop { get; set; }
        public DefaultableBoolean AllowDockBottom { get; set; }
        public DefaultableBoolean AllowDockLeft { get; set; }
        public DefaultableBoolean AllowDockRight { get; set; }
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean AllowHiding { get; set; }
        public DefaultableBoolean ShowToolTips { get; set; }
        public DefaultableBoolean UseLargeImages { get; set; }
        public UIElementBorderStyle BorderStyleDocked { get; set; }
        public UIElementBorderStyle BorderStyleFloating { get; set; }
        public int GrabHandleStyle { get; set; }
        public ToolDisplayStyle ToolDisplayStyle { get; set; }
        public int PaddingLeft { get; set; }
        public int PaddingRight { get; set; }
        public int PaddingTop { get; set; }
        public int PaddingBottom { get; set; }
        public int ToolSpacing { get; set; }
        public bool FillEntireRow2 { get; set; }
        public DefaultableBoolean FillEntireRow { get; set; }
        public DefaultableBoolean ShowFullMenus { get; set; }
        public Appearance EditAppearance { get; set; } = new Appearance();
    }

    /// <summary>A toolbar: a row of tools docked on a side of the container.</summary>
    public class UltraToolbar
    {
        public UltraToolbar() : this("") { }
        public UltraToolbar(string key) { Key = key; Tools = new ToolsCollection(this); }
        public string Key { get; set; }
        public string Text { get; set; }
        public ToolsCollection Tools { get; }
        public ToolsCollection NonInheritedTools { get { return Tools; } }
        public DockedPosition DockedPosition { get; set; }
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; ToolbarsManager?.Changed(); } }
        public bool IsMainMenuBar { get; set; }
        public bool IsStockToolbar { get; set; }
        public bool ShowInToolbarList { get; set; } = true;
        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public object Tag { get; set; }
        public UltraToolbarsManager ToolbarsManager { get; internal set; }
        public int Index { get { return ToolbarsManager == null ? -1 : ToolbarsManager.Toolbars.IndexOf(this); } }
        /// <summary>
        /// Does nothing in this stub, while the real method restores the toolbar's tools.
        /// </summary>
        public void ResetTools() { }
    }
    public class UltraToolbarsCollection : IEnumerable<UltraToolbar>
    {
        readonly List<UltraToolbar> _bars = new List<UltraToolbar>();
        readonly UltraToolbarsManager _m;
        internal UltraToolbarsCollection(UltraToolbarsManager m) { _m = m; }
        public int Count { get { return _bars.Count; } }
        public UltraToolbar this[int i] { get { return _bars[i]; } }
        public UltraToolbar this[string key] { get { return _bars.FirstOrDefault(b => b.Key == key); } }
        public UltraToolbar AddToolbar(string key) { return Add(new UltraToolbar(key)); }
        public UltraToolbar Add(UltraToolbar bar) { bar.ToolbarsManager = _m; _bars.Add(bar); foreach (var t in bar.Tools) t.ToolbarsManager = _m; _m.Changed(); return bar; }
        public void AddRange(UltraToolbar[] bars) { foreach (var b in bars) Add(b); }
        public bool Exists(string key) { return this[key] != null; }
        public int IndexOf(UltraToolbar bar) { return _bars.IndexOf(bar); }
        public void Remove(UltraToolbar bar) { _bars.Remove(bar); _m.Changed(); }
        public void Clear() { _bars.Clear(); _m.Changed(); }
        public IEnumerator<UltraToolbar> GetEnumerator() { return _bars.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _bars.GetEnumerator(); }
    }

    /// <summary>A group of tools on a ribbon tab.</summary>
    public class RibbonGroup
    {
        public RibbonGroup() : this("") { }
        public RibbonGroup(string key) { Key = key; Tools = new ToolsCollection(this); }
        public RibbonGroup(string key, string caption) : this(key) { Caption = caption; }
        public string Key { get; set; }
        string _caption;
        public string Caption { get { return _caption ?? ""; } set { _caption = value; Tab?.Ribbon?.Manager?.Changed(); } }
        public ToolsCollection Tools { get; }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; Tab?.Ribbon?.Manager?.Changed(); } }
        public RibbonGroupLayoutAlignment LayoutAlignment { get; set; }
        public RibbonGroupLayoutDirection LayoutDirection { get; set; }
        public RibbonToolSize PreferredToolSize { get; set; }
        public RibbonGroupSettings Settings { get; } = new RibbonGroupSettings();
        public RibbonTab Tab { get; internal set; }
        public object Tag { get; set; }
        public int Index { get { return Tab == null ? -1 : Tab.Groups.IndexOf(this); } }
        public string KeyTip { get; set; }
        /// <summary>
        /// Always false here; the real ribbon collapses a group when the ribbon is too narrow and
        /// reports that.
        /// </summary>
        public bool IsCollapsed { get { return false; } }
        /// <summary>The key of the tool the group's dialog launcher button clicks.</summary>
        public string DialogBoxLauncherKey { get; set; }
    }
    public class RibbonGroupSettings
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance CaptionAppearance { get; set; } = new Appearance();
        public Appearance CollapsedAppearance { get; set; } = new Appearance();
        public DefaultableBoolean ShowDialogLauncherButton { get; set; }
        public DefaultableBoolean CanCollapse { get; set; }
        public DefaultableBoolean CanMinimize { get; set; }
        public string DialogBoxLauncherKeyTip { get; set; }
        public int MinimumWidth { get; set; }
        public string DialogLauncherToolTipText { get; set; }
    }
    public class RibbonGroupCollection : IEnumerable<RibbonGroup>
    {
        readonly List<RibbonGroup> _groups = new List<RibbonGroup>();
        readonly RibbonTab _tab;
        internal RibbonGroupCollection(RibbonTab tab) { _tab = tab; }
        public int Count { get { return _groups.Count; } }
        public RibbonGroup this[int i] { get { return _groups[i]; } }
        public RibbonGroup this[string key] { get { var g = _groups.FirstOrDefault(x => x.Key == key); if (g == null) throw new KeyNotFoundException("Key not found: " + key); return g; } }
        public RibbonGroup Add(string key) { return Add(new RibbonGroup(key)); }
        public RibbonGroup Add(string key, string caption) { return Add(new RibbonGroup(key, caption)); }
        public RibbonGroup Add(RibbonGroup g) { Insert(_groups.Count, g); return g; }
        public void AddRange(RibbonGroup[] groups) { foreach (var g in groups) Add(g); }
        public void Insert(int index, RibbonGroup g)
        {
            g.Tab = _tab; _groups.Insert(Math.Min(index, _groups.Count), g);
            foreach (var t in g.Tools) t.ToolbarsManager = _tab.Ribbon?.Manager;
            _tab.Ribbon?.Manager?.Changed();
        }
        public RibbonGroup Insert(int index, string key, string caption) { var g = new RibbonGroup(key, caption); Insert(index, g); return g; }
        public bool Exists(string key) { return _groups.Any(g => g.Key == key); }
        public int IndexOf(RibbonGroup g) { return _groups.IndexOf(g); }
        public void Remove(RibbonGroup g) { _groups.Remove(g); _tab.Ribbon?.Manager?.Changed(); }
        public void Remove(string key) { _groups.RemoveAll(g => g.Key == key); _tab.Ribbon?.Manager?.Changed(); }
        public void RemoveAt(int i) { _groups.RemoveAt(i); _tab.Ribbon?.Manager?.Changed(); }
        public void Clear() { _groups.Clear(); _tab.Ribbon?.Manager?.Changed(); }
        public IEnumerator<RibbonGroup> GetEnumerator() { return _groups.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _groups.GetEnumerator(); }
    }

    /// <summary>A tab of the ribbon.</summary>
    public class RibbonTab
    {
        public RibbonTab() : this("") { }
        public RibbonTab(string key) { Key = key; Groups = new RibbonGroupCollection(this); }
        public RibbonTab(string key, string caption) : this(key) { Caption = caption; }
        public string Key { get; set; }
        string _caption;
        public string Caption { get { return _caption ?? ""; } set { _caption = value; Ribbon?.Manager?.Changed(); } }
        public RibbonGroupCollection Groups { get; }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; Ribbon?.Manager?.Changed(); } }
        public object Tag { get; set; }
        public ContextualTabGroup ContextualTabGroup { get; set; }
        /// <summary>Puts the tab in the ribbon's contextual tab group with this key.</summary>
        public string ContextualTabGroupKey { get { return ContextualTabGroup?.Key; } set { ContextualTabGroup = value == null ? null : Ribbon?.ContextualTabGroups[value]; Ribbon?.Manager?.Changed(); } }
        public Ribbon Ribbon { get; internal set; }
        public int Index { get { return Ribbon == null ? -1 : Ribbon.Tabs.IndexOf(this); } }
        public RibbonTabSettings Settings { get; } = new RibbonTabSettings();
        public string KeyTip { get; set; }
        public bool Selected { get { return Ribbon?.SelectedTab == this; } }
        public override string ToString() { return Caption; }
    }
    public class RibbonTabSettings
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance SelectedAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance TabItemAppearance { get; set; } = new Appearance();
        public Appearance SelectedTabItemAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
    }
    public class RibbonTabCollection : IEnumerable<RibbonTab>
    {
        readonly List<RibbonTab> _tabs = new List<RibbonTab>();
        readonly Ribbon _ribbon;
        internal RibbonTabCollection(Ribbon ribbon) { _ribbon = ribbon; }
        public int Count { get { return _tabs.Count; } }
        public RibbonTab this[int i] { get { return _tabs[i]; } }
        public RibbonTab this[string key] { get { var t = _tabs.FirstOrDefault(x => x.Key == key); if (t == null) throw new KeyNotFoundException("Key not found: " + key); return t; } }
        public RibbonTab Add(string key) { return Add(new RibbonTab(key, key)); }
        public RibbonTab Add(string key, string caption) { return Add(new RibbonTab(key, caption)); }
        public RibbonTab Add(RibbonTab tab) { Insert(_tabs.Count, tab); return tab; }
        public void AddRange(RibbonTab[] tabs) { foreach (var t in tabs) Add(t); }
        public void Insert(int index, RibbonTab tab)
        {
            tab.Ribbon = _ribbon; _tabs.Insert(Math.Min(index, _tabs.Count), tab);
            foreach (var g in tab.Groups) foreach (var t in g.Tools) t.ToolbarsManager = _ribbon.Manager;
            _ribbon.Manager?.Changed();
        }
        public RibbonTab Insert(int index, string key, string caption) { var t = new RibbonTab(key, caption); Insert(index, t); return t; }
        public bool Exists(string key) { return _tabs.Any(t => t.Key == key); }
        public bool Contains(RibbonTab tab) { return _tabs.Contains(tab); }
        public int IndexOf(RibbonTab tab) { return _tabs.IndexOf(tab); }
        public void Remove(RibbonTab tab) { _tabs.Remove(tab); _ribbon.Manager?.Changed(); }
        public void Remove(string key) { _tabs.RemoveAll(t => t.Key == key); _ribbon.Manager?.Changed(); }
        public void RemoveAt(int i) { _tabs.RemoveAt(i); _ribbon.Manager?.Changed(); }
        public void Clear() { _tabs.Clear(); _ribbon.Manager?.Changed(); }
        public void Sort(IComparer<RibbonTab> comparer) { _tabs.Sort(comparer); _ribbon.Manager?.Changed(); }
        public void Sort(IComparer comparer) { _tabs.Sort((a, b) => comparer.Compare(a, b)); _ribbon.Manager?.Changed(); }
        public RibbonTab[] All { get { return _tabs.ToArray(); } }
        public IEnumerator<RibbonTab> GetEnumerator() { return _tabs.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _tabs.GetEnumerator(); }
    }

    /// <summary>A coloured set of ribbon tabs shown in a context.</summary>
    public class ContextualTabGroup
    {
        public ContextualTabGroup() { }
        public ContextualTabGroup(string key) { Key = key; }
        public ContextualTabGroup(string key, string caption) { Key = key; Caption = caption; }
        public string Key { get; set; }
        public string Caption { get; set; }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; Ribbon?.Manager?.Changed(); } }
        public Color BaseColor { get; set; }
        public object Tag { get; set; }
        public Ribbon Ribbon { get; internal set; }
        public List<RibbonTab> Tabs { get { return Ribbon == null ? new List<RibbonTab>() : Ribbon.Tabs.Where(t => t.ContextualTabGroup == this).ToList(); } }
    }
    public class ContextualTabGroupsCollection : IEnumerable<ContextualTabGroup>
    {
        readonly List<ContextualTabGroup> _groups = new List<ContextualTabGroup>();
        readonly Ribbon _ribbon;
        internal ContextualTabGroupsCollection(Ribbon ribbon) { _ribbon = ribbon; }
        public int Count { get { return _groups.Count; } }
        public ContextualTabGroup this[int i] { get { return _groups[i]; } }
        public ContextualTabGroup this[string key] { get { return _groups.FirstOrDefault(g => g.Key == key); } }
        public ContextualTabGroup Add(string key) { return Add(new ContextualTabGroup(key)); }
        public ContextualTabGroup Add(string key, string caption) { return Add(new ContextualTabGroup(key, caption)); }
        public ContextualTabGroup Add(ContextualTabGroup g) { g.Ribbon = _ribbon; _groups.Add(g); return g; }
        public void AddRange(ContextualTabGroup[] groups) { foreach (var g in groups) Add(g); }
        public bool Exists(string key) { return this[key] != null; }
        public void Remove(ContextualTabGroup g) { _groups.Remove(g); }
        public void Clear() { _groups.Clear(); }
        public IEnumerator<ContextualTabGroup> GetEnumerator() { return _groups.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _groups.GetEnumerator(); }
    }

    public class ToolAreaInfo
    {
        internal ToolAreaInfo(UltraToolbarsManager m) { Manager = m; Tools = new ToolsCollection(this); }
        internal UltraToolbarsManager Manager { get; }
        public ToolsCollection Tools { get; }
        public ToolsCollection NonInheritedTools { get { return Tools; } }
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public Appearance Appearance { get; set; } = new Appearance();
    }
    public class ApplicationMenu
    {
        internal ApplicationMenu(UltraToolbarsManager m) { ToolAreaLeft = new ToolAreaInfo(m); ToolAreaRight = new ToolAreaInfo(m); FooterToolbar = new ToolAreaInfo(m); }
        public ToolAreaInfo ToolAreaLeft { get; }
        public ToolAreaInfo ToolAreaRight { get; }
        public ToolAreaInfo FooterToolbar { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public string ToolAreaRightCaption { get; set; }
    }
    public class ApplicationMenu2010Settings { public Appearance Appearance { get; set; } = new Appearance(); }

    /// <summary>The ribbon: tabs of groups of tools, a quick access toolbar and an application menu.</summary>
    public class Ribbon
    {
        internal Ribbon(UltraToolbarsManager m)
        {
            Manager = m; Tabs = new RibbonTabCollection(this); ContextualTabGroups = new ContextualTabGroupsCollection(this);
            ApplicationMenu = new ApplicationMenu(m); QuickAccessToolbar = new ToolAreaInfo(m); TabItemToolbar = new ToolAreaInfo(m);
        }
        /// <summary>Tools shown to the right of the ribbon's tab headers.</summary>
        public ToolAreaInfo TabItemToolbar { get; }
        public UltraToolbarsManager Manager { get; }
        public RibbonTabCollection Tabs { get; }
        public ContextualTabGroupsCollection ContextualTabGroups { get; }
        bool _visible;
        public bool Visible { get { return _visible; } set { _visible = value; Manager?.Changed(); } }
        public string Caption { get; set; }
        public ApplicationMenu ApplicationMenu { get; }
        public ToolAreaInfo QuickAccessToolbar { get; }
        public DefaultableBoolean AllowAutoHide { get; set; }
        public DefaultableBoolean AllowMinimize { get; set; }
        public bool IsMinimized { get; set; }
        public bool ShowMinimizeButton2 { get; set; }
        public Appearance FileMenuButtonActiveAppearance { get; set; } = new Appearance();
        public Appearance FileMenuButtonAppearance { get; set; } = new Appearance();
        public Appearance FileMenuButtonHotTrackAppearance { get; set; } = new Appearance();
        public string FileMenuButtonCaption { get; set; }
        public Appearance CaptionAreaAppearance { get; set; } = new Appearance();
        public Appearance CaptionAreaActiveAppearance { get; set; } = new Appearance();
        public Appearance TabAreaAppearance { get; set; } = new Appearance();
        public RibbonGroupSettings GroupSettings { get; } = new RibbonGroupSettings();
        public RibbonTabSettings TabSettings { get; } = new RibbonTabSettings();
        public Image ApplicationMenuButtonImage { get; set; }
        public ApplicationMenu2010Settings ApplicationMenu2010 { get; } = new ApplicationMenu2010Settings();
        public DefaultableBoolean ShowGroupCaptions { get; set; }
        public FileMenuStyle FileMenuStyle { get; set; }
        public QuickAccessToolbarLocation QuickAccessToolbarLocation { get; set; }
        RibbonTab _selected;
        public RibbonTab SelectedTab
        {
            get { return _selected ?? Tabs.FirstOrDefault(t => t.Visible); }
            set
            {
                if (_selected == value) return;
                var be = new BeforeRibbonTabSelectedEventArgs(value);
                Manager?.RaiseBeforeRibbonTabSelected(be);
                if (be.Cancel) return;
                _selected = value;
                Manager?.RaiseAfterRibbonTabSelected(value);
            }
        }
    }
    public enum FileMenuStyle { Default, ApplicationMenu, ApplicationMenu2010, None }

    public class MenuSettings
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance ToolAppearance { get; set; } = new Appearance();
        public Appearance SideStripAppearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public bool IsSideStripVisible { get; set; }
        public DefaultableBoolean ForceSerialization { get; set; }
    }

    #region Event arguments
    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool, object listToolItem) { Tool = tool; ListToolItem = listToolItem; }
        public ToolBase Tool { get; }
        public object ListToolItem { get; }
    }
    public class ToolEventArgs : EventArgs { public ToolEventArgs(ToolBase tool) { Tool = tool; } public ToolBase Tool { get; } }
    public class CancelableToolEventArgs : CancelEventArgs { public CancelableToolEventArgs(ToolBase tool) { Tool = tool; } public ToolBase Tool { get; } }
    public class BeforeToolDropdownEventArgs : CancelableToolEventArgs { public BeforeToolDropdownEventArgs(ToolBase tool) : base(tool) { } }
    public class ToolDropdownEventArgs : ToolEventArgs { public ToolDropdownEventArgs(ToolBase tool) : base(tool) { } }
    public class BeforeRibbonTabSelectedEventArgs : CancelEventArgs { public BeforeRibbonTabSelectedEventArgs(RibbonTab tab) { Tab = tab; } public RibbonTab Tab { get; } }
    public class RibbonTabEventArgs : EventArgs { public RibbonTabEventArgs(RibbonTab tab) { Tab = tab; } public RibbonTab Tab { get; } }
    public class RibbonGroupEventArgs : EventArgs { public RibbonGroupEventArgs(RibbonGroup group) { Group = group; } public RibbonGroup Group { get; } }
    public class GalleryToolItemEventArgs : EventArgs
    {
        public GalleryToolItemEventArgs(PopupGalleryTool tool, GalleryToolItem item) { Tool = tool; Item = item; }
        public PopupGalleryTool Tool { get; }
        public PopupGalleryTool GalleryTool { get { return Tool; } }
        public GalleryToolItem Item { get; }
        public ToolBase Tool2 { get { return Tool; } }
    }
    public class ToolKeyEventArgs : EventArgs { public ToolKeyEventArgs(ToolBase tool, KeyEventArgs e) { Tool = tool; KeyEventArgs = e; } public ToolBase Tool { get; } public KeyEventArgs KeyEventArgs { get; } public Keys KeyCode { get { return KeyEventArgs.KeyCode; } } public bool Handled { get; set; } }
    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);
    public delegate void ToolEventHandler(object sender, ToolEventArgs e);
    public delegate void BeforeToolDropdownEventHandler(object sender, BeforeToolDropdownEventArgs e);
    public delegate void ToolDropdownEventHandler(object sender, ToolDropdownEventArgs e);
    public delegate void BeforeRibbonTabSelectedEventHandler(object sender, BeforeRibbonTabSelectedEventArgs e);
    public delegate void RibbonTabEventHandler(object sender, RibbonTabEventArgs e);
    public delegate void RibbonGroupEventHandler(object sender, RibbonGroupEventArgs e);
    public delegate void GalleryToolItemEventHandler(object sender, GalleryToolItemEventArgs e);
    public delegate void ToolKeyEventHandler(object sender, ToolKeyEventArgs e);
    #endregion

    /// <summary>The UI elements a draw or creation filter may meet in the ribbon.</summary>
    public class ApplicationMenuHeaderUIElement : UIElement { }
    public class RibbonCaptionAreaUIElement : UIElement { }
    public class QatQuickCustomizeToolUIElement : UIElement { }
    public class ToolUIElement : UIElement { public ToolBase Tool { get; set; } }

    /// <summary>Keeps the tools, toolbars and ribbon of a form and raises the tool events.</summary>
    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        readonly Dictionary<string, bool> _states = new Dictionary<string, bool>();
        internal readonly List<UltraToolbarsDockArea> DockAreas = new List<UltraToolbarsDockArea>();
        bool _initializing;

        public UltraToolbarsManager() { Tools = new RootToolsCollection(this); Toolbars = new UltraToolbarsCollection(this); Ribbon = new Ribbon(this); OptionSets.Manager = this; }
        public bool Office2007UICompatibility { get; set; } = true;
        int _updates;
        /// <summary>Holds back the screen's rebuild until EndUpdate.</summary>
        public void BeginUpdate() { _updates++; }
        public void EndUpdate() { if (_updates > 0) _updates--; if (_updates == 0) Changed(); }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public RootToolsCollection Tools { get; }
        public UltraToolbarsCollection Toolbars { get; }
        public Ribbon Ribbon { get; }
        public OptionSetsCollection OptionSets { get; } = new OptionSetsCollection();
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
        public MenuSettings MenuSettings { get; } = new MenuSettings();
        public AppearancesCollection Appearances { get; } = new AppearancesCollection();
        Control _container;
        public Control DockWithinContainer { get { return _container; } set { _container = value; Changed(); } }
        public Type DockWithinContainerBaseType { get; set; }
        public ToolbarStyle Style { get; set; }
        public bool ShowQuickCustomizeButton { get; set; } = true;
        public bool ShowFullMenusDelay { get; set; }
        public bool ShowToolTips { get; set; } = true;
        public bool ShowShortcutsInToolTips { get; set; }
        public bool LockToolbars { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public int DesignerFlags { get; set; }
        public DefaultableBoolean AutoGenerateKeyTips { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseLargeImagesOnMenu { get; set; }
        public bool UseLargeImagesOnToolbar { get; set; }
        public bool AlwaysShowMenusExpanded { get; set; }
        public bool RuntimeCustomizationOptions2 { get; set; }
        public bool IsGlassSupported { get; set; }
        public FormDisplayStyle FormDisplayStyle { get; set; }
        public MdiMergeable MdiMergeable2 { get; set; }
        public bool MdiMergeable { get; set; }
        public string StyleSetName { get; set; }
        public string StyleLibraryName { get; set; }
        public object ImageListSmall { get; set; }
        public object ImageListLarge { get; set; }
        public Size ImageSizeSmall { get; set; }
        public Size ImageSizeLarge { get; set; }
        public object ImageTransparentColor { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public string SettingsKey { get; set; }
        public bool SaveSettings { get; set; }
        public ToolBase ActiveTool { get; internal set; }
        public bool IsDisposed { get; private set; }
        public Form DockWithinContainerForm { get { return _container as Form; } }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public DefaultableBoolean ShowMenuShadows { get; set; }
        public ScreenTipStyle ScreenTipStyle { get; set; }

        public event ToolClickEventHandler ToolClick;
        public event ToolEventHandler ToolValueChanged;
        public event BeforeToolDropdownEventHandler BeforeToolDropdown;
        public event ToolDropdownEventHandler AfterToolCloseup;
        public event BeforeRibbonTabSelectedEventHandler BeforeRibbonTabSelected;
        public event RibbonTabEventHandler AfterRibbonTabSelected;
        public event ToolEventHandler AfterToolActivate;
        public event ToolEventHandler AfterToolDeactivate;
        /// <summary>
        /// Neither edit-mode event, nor ToolKeyDown, ToolKeyPress, GalleryToolActiveItemChange, the
        /// dialog launcher event or the two application menu events is raised anywhere in this
        /// stub, though the real manager raises them.
        /// </summary>
        public event ToolEventHandler AfterToolEnterEditMode;
        public event ToolEventHandler AfterToolExitEditMode;
        public event GalleryToolItemEventHandler GalleryToolItemClick;
        public event GalleryToolItemEventHandler GalleryToolActiveItemChange;
        public event RibbonGroupEventHandler RibbonGroupDialogLauncherClick2;
        public event ToolKeyEventHandler ToolKeyDown;
        public event ToolKeyEventHandler ToolKeyPress;
        public event EventHandler BeforeApplicationMenuDropDown;
        public event UIElementEventHandler MouseEnterElement;
        public event UIElementEventHandler MouseLeaveElement;
        internal void RaiseMouseEnter(Control c, ToolBase tool) { MouseEnterElement?.Invoke(this, new UIElementEventArgs(new ToolUIElement { Tool = tool, Control = c, Context = tool })); }
        internal void RaiseMouseLeave(Control c, ToolBase tool) { MouseLeaveElement?.Invoke(this, new UIElementEventArgs(new ToolUIElement { Tool = tool, Control = c, Context = tool })); }
        public event EventHandler AfterApplicationMenuCloseup;

        /// <summary>Clicks a tool: state buttons flip (keeping their option set), then ToolClick.</summary>
        public void PerformClick(ToolBase tool)
        {
            if (tool == null || !tool.SharedProps.Enabled) return;
            if (tool is StateButtonTool sb)
            {
                var os = sb.OptionSet;
                if (os != null && Checked(sb) && !os.AllowAllUp) { }
                else sb.SetCheckedNoClick(!Checked(sb));
            }
            ActiveTool = tool;
            ToolClick?.Invoke(this, new ToolClickEventArgs(tool, null));
        }
        public void PerformClick(string key) { var t = Tools.FirstOrDefault(x => x.Key == key); if (t != null) PerformClick(t); }
        static bool Checked(StateButtonTool t) { return t.Checked; }
        internal bool? StateOf(string key) { bool b; return _states.TryGetValue(key, out b) ? b : (bool?)null; }
        internal void SetState(StateButtonTool tool, bool value)
        {
            _states[tool.Key] = value;
            if (value && tool.OptionSetKey != "")
                foreach (var other in AllTools().OfType<StateButtonTool>().Where(t => t.OptionSetKey == tool.OptionSetKey && t.Key != tool.Key).Select(t => t.Key).Distinct().ToList())
                    _states[other] = false;
            ToolValueChanged?.Invoke(this, new ToolEventArgs(tool));
            Changed();
        }
        internal void RaiseToolClick(ToolBase tool) { ToolClick?.Invoke(this, new ToolClickEventArgs(tool, null)); }
        internal void StoreState(string key, bool value) { _states[key] = value; Changed(); }
        internal void RaiseListToolClick(ListTool tool, ListToolItem item) { ToolClick?.Invoke(this, new ToolClickEventArgs(tool, item)); }
        internal void RaiseAfterToolActivate(ToolBase tool, bool active) { ActiveTool = active ? tool : null; (active ? AfterToolActivate : AfterToolDeactivate)?.Invoke(this, new ToolEventArgs(tool)); }
        internal void RaiseToolValueChanged(ToolBase tool) { ToolValueChanged?.Invoke(this, new ToolEventArgs(tool)); }
        internal void RaiseBeforeRibbonTabSelected(BeforeRibbonTabSelectedEventArgs e) { BeforeRibbonTabSelected?.Invoke(this, e); }
        internal void RaiseAfterRibbonTabSelected(RibbonTab tab) { AfterRibbonTabSelected?.Invoke(this, new RibbonTabEventArgs(tab)); Changed(); }
        internal void RaiseGalleryItemClick(PopupGalleryTool tool, GalleryToolItem item) { tool.SelectedItem = item; GalleryToolItemClick?.Invoke(this, new GalleryToolItemEventArgs(tool, item)); }
        internal bool RaiseBeforeDropdown(ToolBase tool) { var e = new BeforeToolDropdownEventArgs(tool); BeforeToolDropdown?.Invoke(this, e); return !e.Cancel; }
        internal void RaiseAfterCloseup(ToolBase tool) { AfterToolCloseup?.Invoke(this, new ToolDropdownEventArgs(tool)); }

        /// <summary>Every tool instance: root tools, toolbar, ribbon and menu tools.</summary>
        public IEnumerable<ToolBase> AllTools()
        {
            foreach (var t in Tools) yield return t;
            foreach (var b in Toolbars) foreach (var t in b.Tools) yield return t;
            foreach (var tab in Ribbon.Tabs) foreach (var g in tab.Groups) foreach (var t in g.Tools) yield return t;
        }
        public ToolBase[] GetToolsByKey(string key) { return AllTools().Where(t => t.Key == key).ToArray(); }

        public void ShowPopup(string key) { ShowPopup(key, Cursor.Position); }
        public void ShowPopup(string key, Point screenLocation)
        {
            var menu = Tools.FirstOrDefault(t => t.Key == key) as PopupMenuTool;
            if (menu == null) return;
            if (!RaiseBeforeDropdown(menu)) return;
            var cms = new ContextMenuStrip();
            UltraToolbarsDockArea.FillMenu(this, cms.Items, menu.Tools);
            cms.Closed += (s, e) => { menu.IsOpen = false; RaiseAfterCloseup(menu); };
            menu.IsOpen = true;
            cms.Show(screenLocation);
        }
        public void ShowPopup(string key, Control owner) { ShowPopup(key, owner == null ? Cursor.Position : owner.PointToScreen(new Point(0, owner.Height))); }

        internal void Changed()
        {
            if (_initializing || _updates > 0) return;
            foreach (var d in DockAreas) d.Rebuild();
        }
        public void BeginInit() { _initializing = true; }
        public void EndInit() { _initializing = false; Changed(); }
        /// <summary>
        /// Saving and loading do nothing in this stub: no stream or file is written or read,
        /// whereas the real manager persists and restores the layout.
        /// </summary>
        public void SaveAsBinary(System.IO.Stream stream, bool saveUserCustomizations) { }
        public void LoadFromBinary(System.IO.Stream stream) { }
        public void SaveAsXml(string fileName) { }
        public void LoadFromXml(string fileName) { }
        /// <summary>
        /// Does nothing here, while the real method resets the toolbars.
        /// </summary>
        public void ResetToolbars() { }
        public void SetContextMenuUltra(Control control, string popupMenuKey)
        {
            if (control == null) return;
            // Each call adds another MouseUp handler, so a second call on one control opens both
            // menus; the real manager keeps one popup key per control.
            control.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) ShowPopup(popupMenuKey, control.PointToScreen(e.Location)); };
        }
        /// <summary>
        /// Always null in this stub, whereas the real method returns the key that
        /// SetContextMenuUltra assigned.
        /// </summary>
        public string GetContextMenuUltra(Control control) { return null; }
        public void OnFormClosing() { }
        protected override void Dispose(bool disposing) { IsDisposed = true; base.Dispose(disposing); }
    }
    [Flags] public enum RuntimeCustomizationOptions { None = 0, All = 0xFF }

    /// <summary>A side of the container where the manager's toolbars (and the ribbon, at the top) show.</summary>
    public class UltraToolbarsDockArea : Panel
    {
        UltraToolbarsManager _manager;
        DockedPosition _position;
        bool _pending;
        public UltraToolbarsDockArea() { }
        public UltraToolbarsManager ToolbarsManager
        {
            get { return _manager; }
            set { _manager?.DockAreas.Remove(this); _manager = value; if (value != null && !value.DockAreas.Contains(this)) value.DockAreas.Add(this); Rebuild(); }
        }
        public DockedPosition DockedPosition
        {
            get { return _position; }
            set
            {
                _position = value;
                Dock = value == DockedPosition.Top ? DockStyle.Top : value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left : value == DockedPosition.Right ? DockStyle.Right : DockStyle.None;
                Rebuild();
            }
        }
        public bool UseAppStyling { get; set; } = true;
        public int InitialResizeAreaExtent { get; set; }

        internal void Rebuild()
        {
            if (_pending) return;
            if (IsHandleCreated && !IsDisposed) { _pending = true; BeginInvoke(new Action(() => { _pending = false; BuildNow(); })); }
            else BuildNow();
        }

        static readonly System.Reflection.MethodInfo Dismiss = typeof(ToolStrip).GetMethod("Dismiss", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance, null, new[] { typeof(ToolStripDropDownCloseReason) }, null);

        /// <summary>Puts the manager's tools on screen as tool strips.</summary>
        public void BuildNow()
        {
            if (IsDisposed) return;
            SuspendLayout();
            // An overflow open on a strip (a pick in its combo changed the tools) closes first, as a
            // click elsewhere closes it, and a strip its overflow handed the keys to (closed with
            // Escape) lets them go (Mono's internal Dismiss): disposed open or holding them, it stayed
            // the strip that takes the keys and clicks, and the next click failed on it.
            foreach (var ts in Controls.OfType<ToolStrip>().Concat(Controls.OfType<TabControl>().SelectMany(t => t.TabPages.Cast<TabPage>()).SelectMany(p => p.Controls.OfType<ToolStrip>())))
            {
                if (ts.OverflowButton.Pressed) Dismiss?.Invoke(ts.OverflowButton.DropDown, new object[] { ToolStripDropDownCloseReason.AppClicked });
                Dismiss?.Invoke(ts, new object[] { ToolStripDropDownCloseReason.AppClicked });
                // A tool's control is the tool's, shown again on the next build: its host leaves the strip before the
                // strip is disposed with its items (a disposed host disposes its control).
                foreach (var h in ts.Items.OfType<ControlToolHost>().ToList()) ts.Items.Remove(h);
            }
            foreach (Control c in Controls.Cast<Control>().ToList()) { Controls.Remove(c); c.Dispose(); }
            int size = 0;
            var m = _manager;
            if (m != null)
            {
                var bars = m.Toolbars.Where(b => b.Visible && b.DockedPosition == _position).OrderByDescending(b => b.DockedRow).ThenByDescending(b => b.DockedColumn).ToList();
                foreach (var bar in bars)
                {
                    var ts = new ToolStrip { Dock = _position == DockedPosition.Left || _position == DockedPosition.Right ? DockStyle.Left : DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, Name = bar.Key, Text = bar.Text };
                    if (ts.Dock == DockStyle.Left) ts.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
                    FillStrip(m, ts.Items, bar.Tools);
                    // MouseEnterElement and MouseLeaveElement fire only for the whole strip, with
                    // a null tool; the real manager raises them for each UI element under the
                    // mouse.
                    ts.MouseEnter += (s, e) => m.RaiseMouseEnter(ts, null);
                    ts.MouseLeave += (s, e) => m.RaiseMouseLeave(ts, null);
                    Controls.Add(ts);
                    size += ts.Dock == DockStyle.Left ? ts.PreferredSize.Width : ts.PreferredSize.Height;
                }
                if (_position == DockedPosition.Top && m.Ribbon.Visible && m.Ribbon.Tabs.Any(t => t.Visible))
                {
                    // The ribbon is a TabControl with a fixed height. Groups on a tab are divided
                    // only by separators, with no group captions or dialog launcher buttons.
                    // Neither the application menu nor the TabItemToolbar tools are shown.
                    var tc = new TabControl { Dock = DockStyle.Top, Height = 100, Name = "Ribbon" };
                    foreach (var tab in m.Ribbon.Tabs.Where(t => t.Visible && (t.ContextualTabGroup == null || t.ContextualTabGroup.Visible)))
                    {
                        var page = new TabPage(tab.Caption) { Tag = tab, Name = tab.Key };
                        var ts = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden, ImageScalingSize = new Size(32, 32) };
                        foreach (var g in tab.Groups.Where(g => g.Visible))
                        {
                            if (ts.Items.Count > 0) ts.Items.Add(new ToolStripSeparator());
                            FillStrip(m, ts.Items, g.Tools);
                        }
                        page.Controls.Add(ts);
                        tc.TabPages.Add(page);
                        if (tab == m.Ribbon.SelectedTab) tc.SelectedTab = page;
                    }
                    tc.SelectedIndexChanged += (s, e) => { if (tc.SelectedTab?.Tag is RibbonTab rt) m.Ribbon.SelectedTab = rt; };
                    tc.MouseEnter += (s, e) => m.RaiseMouseEnter(tc, null);
                    tc.MouseLeave += (s, e) => m.RaiseMouseLeave(tc, null);
                    Controls.Add(tc);
                    size += tc.Height;
                    // The quick access toolbar: its tools at the right end of the ribbon's top row, the tab headers' row.
                    var qat = new ToolStrip { Dock = DockStyle.None, GripStyle = ToolStripGripStyle.Hidden, Anchor = AnchorStyles.Top | AnchorStyles.Right, AutoSize = false, Font = Font, Name = "QuickAccessToolbar" };
                    FillStrip(m, qat.Items, m.Ribbon.QuickAccessToolbar.Tools);
                    Controls.Add(qat);
                    qat.PerformLayout(); // Mono's strip measures its items in a layout: its preferred width is theirs after one
                    qat.Bounds = new Rectangle(Width - qat.PreferredSize.Width, 0, qat.PreferredSize.Width, tc.DisplayRectangle.Top);
                    qat.BringToFront();
                }
            }
            if (Dock == DockStyle.Top || Dock == DockStyle.Bottom) Height = size; else if (Dock == DockStyle.Left || Dock == DockStyle.Right) Width = size;
            ResumeLayout();
        }

        static Image ImageOf(ToolBase t)
        {
            return (t.SharedProps.AppearancesLarge.Image ?? t.SharedProps.AppearancesSmall.Image ?? t.InstanceProps.AppearancesSmall.Image) as Image ?? t.CustomizedImage;
        }

        internal static void FillStrip(UltraToolbarsManager m, ToolStripItemCollection items, ToolsCollection tools)
        {
            foreach (var t in tools)
            {
                if (!t.VisibleResolved) continue;
                if (t.InstanceProps.IsFirstInGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                ToolStripItem item;
                switch (t)
                {
                    case PopupMenuTool pm:
                        var dd = new ToolStripDropDownButton(t.CaptionResolved, ImageOf(t));
                        FillMenu(m, dd.DropDownItems, pm.Tools);
                        dd.DropDownOpening += (s, e) => m.RaiseBeforeDropdown(pm);
                        item = dd; break;
                    case ComboBoxTool cb:
                        // The style is always a drop-down list, whatever the tool's DropDownStyle
                        // is, so the real library's editable combo style is not reproduced.
                        var combo = new ToolStripComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
                        foreach (var vi in cb.ValueList.ValueListItems) combo.Items.Add(vi);
                        combo.SelectedIndex = cb.SelectedIndex < combo.Items.Count ? cb.SelectedIndex : -1;
                        combo.SelectedIndexChanged += (s, e) => cb.SelectedIndex = combo.SelectedIndex;
                        item = combo; break;
                    case TextBoxTool tb:
                        var text = new ToolStripTextBox { Text = tb.Text };
                        text.TextChanged += (s, e) => tb.Text = text.Text;
                        item = text; break;
                    case LabelTool _:
                        item = new ToolStripLabel(t.CaptionResolved, ImageOf(t)); break;
                    case ControlContainerTool cc when cc.Control != null:
                        item = new ControlToolHost(cc); break;
                    case PopupGalleryTool gt:
                        var gdd = new ToolStripDropDownButton(t.CaptionResolved, ImageOf(t));
                        // A gallery is shown as a drop-down button with one menu entry per visible
                        // item. Item groups, descriptions and the ribbon preview are ignored.
                        foreach (var gi in gt.Items.Where(x => x.Visible))
                        {
                            var mi = new ToolStripMenuItem(gi.Title ?? gi.Key, gi.Settings.Appearance.Image as Image);
                            var captured = gi;
                            mi.Click += (s, e) => m.RaiseGalleryItemClick(gt, captured);
                            gdd.DropDownItems.Add(mi);
                        }
                        item = gdd; break;
                    case PopupColorPickerTool cp:
                        var cbtn = new ToolStripButton(t.CaptionResolved, ImageOf(t));
                        cbtn.Click += (s, e) => { using (var dlg = new ColorDialog { Color = cp.Color }) if (dlg.ShowDialog() == DialogResult.OK) { cp.Color = dlg.Color; m.PerformClick(cp); } };
                        item = cbtn; break;
                    // Tools with no case of their own, such as ProgressBarTool and
                    // MdiWindowListTool, appear as plain buttons. The real library shows a
                    // progress bar and a list of MDI windows for these.
                    default:
                        var b = new ToolStripButton(t.CaptionResolved, ImageOf(t));
                        if (t is StateButtonTool sb) { b.CheckOnClick = false; b.Checked = sb.Checked; }
                        var tool = t;
                        b.Click += (s, e) => m.PerformClick(tool);
                        item = b; break;
                }
                item.Name = t.Key;
                item.Enabled = t.EnabledResolved;
                item.ToolTipText = t.SharedProps.ToolTipText ?? "";
                item.Tag = t;
                items.Add(item);
            }
        }

        /// <summary>Hosts a tool's control at its own size: Mono's panel reports no preferred height for the left and right docked parts of the tools' controls.</summary>
        class ControlToolHost : ToolStripControlHost
        {
            readonly ControlContainerTool _tool;
            public ControlToolHost(ControlContainerTool tool) : base(tool.Control) { _tool = tool; }
            public override Size GetPreferredSize(Size constrainingSize) { return Control.Size; }

            /// <summary>An overflow drop-down, a window of its own, closes without the form's Leave reaching the control: the
            /// tool's edit ends as the drop-down showing it closes.</summary>
            protected override void OnParentChanged(ToolStrip oldParent, ToolStrip newParent)
            {
                base.OnParentChanged(oldParent, newParent);
                if (oldParent is ToolStripDropDown o) o.Closed -= EndEdit;
                if (newParent is ToolStripDropDown n) n.Closed += EndEdit;
            }
            void EndEdit(object sender, ToolStripDropDownClosedEventArgs e) { if (Control.ContainsFocus) _tool.Manager?.RaiseAfterToolActivate(_tool, false); }
        }

        internal static void FillMenu(UltraToolbarsManager m, ToolStripItemCollection items, ToolsCollection tools)
        {
            foreach (var t in tools)
            {
                if (!t.VisibleResolved) continue;
                if (t.InstanceProps.IsFirstInGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                if (t is ListTool lt)
                {
                    // A list tool shows its items as entries; a click reports the item.
                    foreach (var li in lt.ListToolItems)
                    {
                        var entry = new ToolStripMenuItem(li.Text) { Name = li.Key, Tag = li };
                        var captured = li;
                        entry.Click += (s, e) => m.RaiseListToolClick(lt, captured);
                        items.Add(entry);
                    }
                    continue;
                }
                var mi = new ToolStripMenuItem(t.CaptionResolved, ImageOf(t)) { Name = t.Key, Enabled = t.EnabledResolved, Tag = t };
                if (t is PopupMenuTool pm) FillMenu(m, mi.DropDownItems, pm.Tools);
                else
                {
                    if (t is StateButtonTool sb) mi.Checked = sb.Checked;
                    var tool = t;
                    mi.Click += (s, e) => m.PerformClick(tool);
                }
                items.Add(mi);
            }
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); BuildNow(); }
    }

    /// <summary>A form whose caption the ribbon draws (here a plain Form).</summary>
    public class UltraToolbarsManagerForm : Form { }
}
