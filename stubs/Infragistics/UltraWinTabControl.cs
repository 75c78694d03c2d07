// Stand-in for Infragistics.Win.UltraWinTabControl (UltraTabControl, UltraTabStripControl,
// UltraTab, page controls and tab events) as the VelmeMex code uses it. A plain TabControl that
// shows one TabPage per visible UltraTab, in the order of Tabs, with the tab's text; the shared
// controls page's controls go on whichever page is selected.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabs
{
    /// <summary>
    /// Imitates Infragistics' UltraWinTabControl on a WinForms TabControl. Each edit to
    /// UltraTabsCollection or to a tab's text, page or visibility calls SyncPages on the owning
    /// UltraTabControlBase. SyncPages lays out one TabPage per visible UltraTab and moves the
    /// shared controls onto the selected page. Selection changes are reported through the Changing
    /// and Changed events, which are held back between BeginInit and EndInit. Most appearance and
    /// layout properties are only stored and change nothing on screen in this stub.
    /// </summary>
    public enum TabOrientation { Default, TopLeft, TopRight, BottomLeft, BottomRight, LeftTop, LeftBottom, RightTop, RightBottom }
    public enum TabLayoutStyle { Default, SingleRowAutoSize, SingleRowFixed, SingleRowSizeToFit, SingleRowCompressed, SingleRowTabsPerRow, MultiRowAutoSize, MultiRowFixed, MultiRowSizeToFit, MultiRowTabsPerRow, MultiRowBalanced, WrapColumns }
    public enum MultiRowSelectionStyle { Default, MoveSelectedRowToBottom, HighlightTab, HighlightRow, MoveSelectedRowToTop }
    /// <summary>The element of one tab's header; TabItem is the tab.</summary>
    public class TabItemUIElement : UIElement { public object TabItem { get; set; } }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Default, Flat, PropertyPage, PropertyPageFlat, Wizard, Excel, Office2003, VisualStudio2005, Office2007Ribbon, Office2010, Office2010Ribbon, PropertyPages2003, Excel2007Alternate, WindowsVistaExplorer, StateButtons, NotePage, NotePageFlat }
    public enum ViewStyle { Default, Standard, Office2003, Office2007, Office2010, Office2013, VisualStudio2005, VisualStudio2008 }
    public enum TabCloseButtonVisibility { Default, Always, Never, WhenSelected, WhenSelectedOrHotTracked }
    public enum TabCloseButtonLocation { Default, None, Tab, HeaderArea }
    public enum TabButtonStyle { Default }
    public enum ScrollButtons { Default, None, Always, Auto }

    /// <summary>One tab: key, text, and the page it shows.</summary>
    public class UltraTab
    {
        public UltraTab() { }
        public UltraTab(string key) { Key = key; }
        public UltraTab(string key, string text) { Key = key; Text = text; }
        public string Key { get; set; }
        string _text;
        public string Text { get { return _text ?? ""; } set { _text = value; TabControl?.SyncPages(); } }
        UltraTabPageControl _page;
        public UltraTabPageControl TabPage
        {
            get { if (_page == null) { _page = new UltraTabPageControl(); _page.Tab = this; } return _page; }
            set { _page = value; if (value != null) value.Tab = this; TabControl?.SyncPages(); }
        }
        internal bool HasPage { get { return _page != null; } }
        bool _visible = true;
        public bool Visible { get { return _visible; } set { _visible = value; TabControl?.SyncPages(); } }
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public Appearance SelectedAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public int FixedWidth { get; set; }
        public DefaultableBoolean AllowClosing { get; set; }
        public TabCloseButtonVisibility CloseButtonVisibility { get; set; }
        public int VisibleIndex { get { return TabControl == null ? -1 : TabControl.Tabs.Where(t => t.Visible).ToList().IndexOf(this); } }
        public UltraTabControlBase TabControl { get; internal set; }
        public int Index { get { return TabControl == null ? -1 : TabControl.Tabs.IndexOf(this); } }
        public bool Selected { get { return TabControl != null && TabControl.SelectedTab == this; } set { if (value && TabControl != null) TabControl.SelectedTab = this; } }
        public bool Active { get { return Selected; } set { Selected = value; } }
        public void Close() { Visible = false; }
        /// <summary>
        /// EnsureTabInView does nothing in this stub, whereas the library scrolls the tab's header
        /// into view.
        /// </summary>
        public void EnsureTabInView() { }
        public override string ToString() { return Text; }
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        readonly List<UltraTab> _tabs = new List<UltraTab>();
        readonly UltraTabControlBase _owner;
        internal UltraTabsCollection(UltraTabControlBase owner) { _owner = owner; }
        public int Count { get { return _tabs.Count; } }
        public UltraTab this[int index] { get { return _tabs[index]; } }
        public UltraTab this[string key] { get { return _tabs.FirstOrDefault(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); } }
        public UltraTab Add() { return Add(new UltraTab()); }
        public UltraTab Add(string key) { return Add(new UltraTab(key, key)); }
        public UltraTab Add(string key, string text) { return Add(new UltraTab(key, text)); }
        public UltraTab Add(UltraTab tab) { Insert(_tabs.Count, tab); return tab; }
        public void AddRange(UltraTab[] tabs) { foreach (var t in tabs) { t.TabControl = _owner; _tabs.Add(t); } _owner.SyncPages(); }
        public UltraTab Insert(int index, string key) { return Insert(index, key, key); }
        public UltraTab Insert(int index, string key, string text) { var t = new UltraTab(key, text); Insert(index, t); return t; }
        public void Insert(int index, UltraTab tab) { tab.TabControl = _owner; _tabs.Insert(Math.Min(index, _tabs.Count), tab); _owner.SyncPages(); }
        public void Remove(UltraTab tab) { if (_tabs.Remove(tab)) { _owner.SyncPages(); tab.TabControl = null; } }
        public void Remove(string key) { var t = this[key]; if (t != null) Remove(t); }
        public void RemoveAt(int index) { Remove(_tabs[index]); }
        public void Clear() { _tabs.Clear(); _owner.SyncPages(); }
        public bool Exists(string key) { return this[key] != null; }
        public bool Contains(UltraTab tab) { return _tabs.Contains(tab); }
        public int IndexOf(UltraTab tab) { return _tabs.IndexOf(tab); }
        public UltraTab[] All { get { return _tabs.ToArray(); } }
        public IEnumerator<UltraTab> GetEnumerator() { return _tabs.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _tabs.GetEnumerator(); }
    }

    /// <summary>The page a tab shows.</summary>
    public class UltraTabPageControl : TabPage
    {
        public UltraTabPageControl() { UseVisualStyleBackColor = true; }
        public UltraTab Tab { get; internal set; }
        public UltraTabControlBase TabControl { get { return Tab?.TabControl; } }
        // While the designer builds the tab control (BeginInit to EndInit) a page keeps the size its
        // controls are laid out in, so that what they anchor is measured from it.
        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            if (!((Parent as UltraTabControlBase)?._initializing ?? false)) base.SetBoundsCore(x, y, width, height, specified);
        }
    }

    /// <summary>Controls shown on every tab's page.</summary>
    public class UltraTabSharedControlsPage : UltraTabPageControl { }

    public class ActiveTabChangedEventArgs : EventArgs
    {
        public ActiveTabChangedEventArgs(UltraTab tab, UltraTab previousActiveTab) { Tab = tab; PreviousActiveTab = previousActiveTab; }
        public UltraTab Tab { get; }
        public UltraTab PreviousActiveTab { get; }
    }
    public class ActiveTabChangingEventArgs : CancelEventArgs { public ActiveTabChangingEventArgs(UltraTab tab) { Tab = tab; } public UltraTab Tab { get; } }
    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab, UltraTab previousSelectedTab) { Tab = tab; PreviousSelectedTab = previousSelectedTab; }
        public UltraTab Tab { get; }
        public UltraTab PreviousSelectedTab { get; }
    }
    public class SelectedTabChangingEventArgs : CancelEventArgs { public SelectedTabChangingEventArgs(UltraTab tab) { Tab = tab; } public UltraTab Tab { get; } }
    public class TabEventArgs : EventArgs { public TabEventArgs(UltraTab tab) { Tab = tab; } public UltraTab Tab { get; } }
    public class CancelableTabEventArgs : CancelEventArgs { public CancelableTabEventArgs(UltraTab tab) { Tab = tab; } public UltraTab Tab { get; } }
    public delegate void ActiveTabChangedEventHandler(object sender, ActiveTabChangedEventArgs e);
    public delegate void ActiveTabChangingEventHandler(object sender, ActiveTabChangingEventArgs e);
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);
    public delegate void SelectedTabChangingEventHandler(object sender, SelectedTabChangingEventArgs e);
    public delegate void TabEventHandler(object sender, TabEventArgs e);
    public delegate void CancelableTabEventHandler(object sender, CancelableTabEventArgs e);

    /// <summary>Common part of the tab control and the tab strip.</summary>
    public class UltraTabControlBase : TabControl, ISupportInitialize
    {
        bool _syncing, _quiet;
        internal bool _initializing;
        UltraTab _lastSelected;
        UltraTabSharedControlsPage _shared;

        public UltraTabControlBase() { Tabs = new UltraTabsCollection(this); }

        public UltraTabsCollection Tabs { get; }
        public UltraTabSharedControlsPage SharedControlsPage { get { return _shared; } set { _shared = value; MoveSharedControls(); } }
        public Control.ControlCollection SharedControls { get { return (_shared ?? (_shared = new UltraTabSharedControlsPage())).Controls; } }
        /// <summary>
        /// Style, ViewStyle, the layout settings and the appearance properties below are only
        /// stored in this stub and change neither drawing nor tab layout, unlike the library, which
        /// renders with them.
        /// </summary>
        public UltraTabControlStyle Style { get; set; }
        public ViewStyle ViewStyle { get; set; }
        TabOrientation _orientation;
        public TabOrientation TabOrientation
        {
            get { return _orientation; }
            set
            {
                _orientation = value;
                // Only the side is taken from the orientation, so TopLeft and TopRight both give
                // TabAlignment.Top; the library also aligns the tabs to the named end, which this
                // stub does not.
                var s = value.ToString();
                Alignment = s.StartsWith("Bottom") ? TabAlignment.Bottom : s.StartsWith("Left") ? TabAlignment.Left : s.StartsWith("Right") ? TabAlignment.Right : TabAlignment.Top;
            }
        }
        public TabLayoutStyle TabLayoutStyle { get; set; }
        public MultiRowSelectionStyle MultiRowSelectionStyle { get; set; }
        public Size TabSize { get; set; }
        public TabCloseButtonVisibility CloseButtonVisibility { get; set; }
        public TabCloseButtonLocation CloseButtonLocation { get; set; }
        public ScrollButtons ScrollButtons { get; set; }
        public int TabsPerRow { get; set; }
        public Size MinTabWidth2 { get; set; }
        public int MinTabWidth { get; set; }
        public int MaxTabWidth { get; set; }
        public int TabPadding2 { get; set; }
        public Size TabPadding { get; set; }
        public int InterTabSpacing { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public bool UseOsThemes { get; set; }
        public DefaultableBoolean UseOsThemesDefaultable { get; set; }
        public bool UseHotTracking { get; set; }
        public DefaultableBoolean UseMnemonics { get; set; }
        public bool ShowButtonSeparators { get; set; }
        public bool ShowTabListButton { get; set; }
        public string StyleSetName { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public Appearance SelectedTabAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public Appearance TabHeaderAreaAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public AppearancesCollection Appearances { get; } = new AppearancesCollection();
        public UIElementButtonStyle TabButtonStyle { get; set; }
        public UIElementBorderStyle BorderStyle2 { get; set; }
        /// <summary>
        /// The draw and creation filters are stored but never called in this stub, while the
        /// library calls them as it draws and builds its elements.
        /// </summary>
        public IUIElementDrawFilter DrawFilter { get; set; }
        public IUIElementCreationFilter CreationFilter { get; set; }
        public ImageList ImageList2 { get; set; }
        public Size ImageSize { get; set; }
        public DefaultableBoolean AllowTabClosing { get; set; }
        public DefaultableBoolean AllowTabMoving { get; set; }
        public Color BackColorInternal { get; set; }
        /// <summary>The control's element, with one TabItemUIElement (holding its text's element) per tab shown.</summary>
        public UIElement UIElement
        {
            get
            {
                var e = new UIElement { Control = this };
                for (int i = 0; i < TabCount; i++)
                {
                    var t = new TabItemUIElement { Parent = e, TabItem = (TabPages[i] as UltraTabPageControl)?.Tab, Rect = GetTabRect(i) };
                    t.ChildElements.Add(new TextUIElement(t, TabPages[i].Text) { Rect = t.Rect });
                    e.ChildElements.Add(t);
                }
                return e;
            }
        }

        public new UltraTab SelectedTab
        {
            get { var p = base.SelectedTab as UltraTabPageControl; return p?.Tab; }
            set { if (value != null && value.HasPage && TabPages.Contains(value.TabPage)) base.SelectedTab = value.TabPage; }
        }
        public UltraTab ActiveTab { get { return SelectedTab; } set { SelectedTab = value; } }

        public event ActiveTabChangedEventHandler ActiveTabChanged;
        public event ActiveTabChangingEventHandler ActiveTabChanging;
        public event SelectedTabChangedEventHandler SelectedTabChanged;
        public event SelectedTabChangingEventHandler SelectedTabChanging;
        public event CancelableTabEventHandler TabClosing;
        public event TabEventHandler TabClosed;
        public event EventHandler InitializeTabItem;

        protected override Control.ControlCollection CreateControlsInstance() { return new UltraTabControlControls(this); }

        /// <summary>Pages added through Controls (as the designer does) become tabs' pages;
        /// the shared controls page is kept aside.</summary>
        public class UltraTabControlControls : TabControl.ControlCollection
        {
            readonly UltraTabControlBase _owner;
            public UltraTabControlControls(UltraTabControlBase owner) : base(owner) { _owner = owner; }
            public override void Add(Control value)
            {
                if (value is UltraTabSharedControlsPage sp) { _owner._shared = sp; return; }
                if (value is TabPage) { base.Add(value); return; }
                // Anything else goes on the shared page, shown on every tab.
                _owner.SharedControls.Add(value);
                _owner.MoveSharedControls();
            }
        }

        /// <summary>Shows one page per visible tab, in the order of Tabs.</summary>
        internal void SyncPages()
        {
            if (_syncing || _initializing) return;
            _syncing = true;
            var selected = SelectedTab;
            // Mono's TabControl takes the keyboard focus when its selected page changes: it goes back to the control that had it.
            Control had = FindForm(); while (had != null && !had.Focused) had = had.Controls.Cast<Control>().FirstOrDefault(c => c.ContainsFocus);
            try
            {
                var wanted = Tabs.Where(t => t.Visible).Select(t => { var p = t.TabPage; p.Text = t.Text; p.ToolTipText = t.ToolTipText ?? ""; return (TabPage)p; }).ToList();
                var current = TabPages.Cast<TabPage>().ToList();
                if (!wanted.SequenceEqual(current))
                {
                    SuspendLayout();
                    foreach (var p in current) if (!wanted.Contains(p)) TabPages.Remove(p);
                    for (int i = 0; i < wanted.Count; i++)
                    {
                        int at = TabPages.IndexOf(wanted[i]);
                        if (at == i) continue;
                        if (at >= 0) TabPages.Remove(wanted[i]);
                        TabPages.Insert(i, wanted[i]);
                        // A page fills the display area from the start, so that what it anchors follows the control.
                        wanted[i].Bounds = DisplayRectangle;
                    }
                    ResumeLayout();
                }
                // The chosen tab's page while it is shown, else the first. Mono's TabControl, its selected page removed,
                // keeps the index on a page it does not show, so the first is selected afresh.
                var show = selected != null && selected.Visible && selected.HasPage && TabPages.Contains(selected.TabPage) ? selected.TabPage : TabCount > 0 ? TabPages[0] : null;
                if (show != null && show != selected?.TabPage) base.SelectedIndex = -1;
                if (show != null) base.SelectedTab = show;
                if (had != null && had != this && Focused) had.Focus();
            }
            finally { _syncing = false; }
            MoveSharedControls();
            var now = SelectedTab;
            if (now != _lastSelected) RaiseTabChanged();
        }

        readonly List<Control> _sharedControls = new List<Control>();
        void MoveSharedControls()
        {
            if (_shared != null) foreach (Control c in _shared.Controls.Cast<Control>().ToList()) { _shared.Controls.Remove(c); _sharedControls.Add(c); }
            var page = base.SelectedTab;
            if (page == null) return;
            foreach (var c in _sharedControls) if (c.Parent != page) { page.Controls.Add(c); c.BringToFront(); }
        }

        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            base.OnSelecting(e);
            if (_syncing) return;
            var tab = (e.TabPage as UltraTabPageControl)?.Tab;
            if (tab == null) return;
            if (!tab.Enabled) { e.Cancel = true; return; }
            var a = new ActiveTabChangingEventArgs(tab);
            ActiveTabChanging?.Invoke(this, a);
            var s = new SelectedTabChangingEventArgs(tab);
            SelectedTabChanging?.Invoke(this, s);
            e.Cancel = a.Cancel || s.Cancel;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            // While the designer builds the control (BeginInit to EndInit) no tab change is raised.
            if (_syncing || _initializing) return;
            MoveSharedControls();
            RaiseTabChanged();
        }

        void RaiseTabChanged()
        {
            var now = SelectedTab;
            var prev = _lastSelected;
            if (now == prev) return;
            _lastSelected = now;
            if (_quiet) return;
            ActiveTabChanged?.Invoke(this, new ActiveTabChangedEventArgs(now, prev));
            SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(now, prev));
        }

        public void BeginInit() { _initializing = true; }
        // The tab shown first when the designer's initialization ends is no change of tab: the
        // forms' handlers run only after their constructors have made what they read.
        public void EndInit() { _initializing = false; _quiet = true; try { SyncPages(); } finally { _quiet = false; } }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); SyncPages(); }
        /// <summary>
        /// Only SelectNextTab and SelectPreviousTab act in this stub; SelectFirstTab and
        /// SelectLastTab do nothing, while in the library they select the first or last tab.
        /// </summary>
        public void PerformAction(UltraTabControlAction action) { if (action == UltraTabControlAction.SelectNextTab && SelectedIndex + 1 < TabCount) SelectedIndex++; if (action == UltraTabControlAction.SelectPreviousTab && SelectedIndex > 0) SelectedIndex--; }
    }
    public enum UltraTabControlAction { SelectNextTab, SelectPreviousTab, SelectFirstTab, SelectLastTab }

    /// <summary>The tab control: each tab has its own page.</summary>
    public class UltraTabControl : UltraTabControlBase { }

    /// <summary>A strip of tabs over one area of shared controls.</summary>
    public class UltraTabStripControl : UltraTabControlBase
    {
        public object TabStripControlSettings { get; set; }
    }
}
