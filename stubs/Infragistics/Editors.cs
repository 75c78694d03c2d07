// Stand-in for Infragistics.Win.UltraWinEditors, Infragistics.Win.Misc and
// Infragistics.Win.UltraWinToolTip as the VelmeMex code uses them: editors derived from the
// standard controls (text box, numeric, combo, check box, date picker, track bar, colour
// picker), their editor buttons, labels/group boxes/popup containers, and the tooltip manager.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win
{
    public enum ToolTipDisplayStyle { Default, Standard, BalloonTip, Office2007, WindowsVista, Office2013 }
    public enum ToolTipImage { Default, None, Error, Info, Warning, Custom }

    /// <summary>An editor with buttons on its left and right.</summary>
    public class EmbeddableEditorButtonBase : EmbeddableEditorBase
    {
        public EditorButtonsCollection ButtonsRight { get; } = new EditorButtonsCollection();
        public EditorButtonsCollection ButtonsLeft { get; } = new EditorButtonsCollection();
        public Infragistics.Win.UltraWinGrid.ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public event BeforeEditorButtonDropDownEventHandler BeforeEditorButtonDropDown;
        public event EditorButtonEventHandler EditorButtonClick;
        public void PerformEditorButtonClick(EditorButtonBase b) { EditorButtonClick?.Invoke(this, new EditorButtonEventArgs(b, null)); }
        public bool PerformDropDown(EditorButtonBase b) { var e = new BeforeEditorButtonDropDownEventArgs(b, null); BeforeEditorButtonDropDown?.Invoke(this, e); return !e.Cancel; }
    }
}

namespace Infragistics.Win.UltraWinEditors
{
    public enum SpinButtonItem { NextItem, PreviousItem, First, Last, NextPage, PreviousPage }
    public enum TrackBarViewStyle { Default, Standard, Office2007, CustomDraw, Office2013 }
    public enum TrackClickAction { DefaultAction, None, SmallChange, LargeChange, MoveToPoint }
    public enum TrackBarActionSource { None, ScrollActionSmallIncrement, ScrollActionSmallDecrement, ScrollActionLargeIncrement, ScrollActionLargeDecrement, Mouse, Keyboard, Code }
    public enum SpinButtonDisplayStyle { None, OnRight, OnLeft }
    public enum EditorButtonStyle { Default }

    /// <summary>Base of the buttons an editor shows beside its text.</summary>
    public class EditorButtonBase
    {
        public EditorButtonBase() { }
        public EditorButtonBase(string key) { Key = key; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public int Width { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance PressedAppearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public object Editor { get; internal set; }
        public object Owner { get; internal set; }
    }

    /// <summary>A plain button beside an editor's text.</summary>
    public class EditorButton : EditorButtonBase
    {
        public EditorButton() { }
        public EditorButton(string key) : base(key) { }
        public string Text { get; set; }
        public event EditorButtonEventHandler Click;
        public void PerformClick() { Click?.Invoke(this, new EditorButtonEventArgs(this, null)); }
    }
    public class StateEditorButton : EditorButtonBase { public StateEditorButton() { } public StateEditorButton(string key) : base(key) { } public CheckState CheckState { get; set; } public string Text { get; set; } }
    public class AutoRepeatEditorButton : EditorButton { }

    /// <summary>A button that drops down a control under the editor.</summary>
    public class DropDownEditorButton : EditorButtonBase
    {
        public DropDownEditorButton() { }
        public DropDownEditorButton(string key) : base(key) { }
        public Control Control { get; set; }
        public bool IsDroppedDown { get; private set; }
        public bool AutoFillControl { get; set; }
        public Rectangle DropDownRect { get; set; }
        public event BeforeEditorButtonDropDownEventHandler BeforeDropDown;
        public event EditorButtonEventHandler AfterCloseUp;
        public event EditorButtonEventHandler AfterDropDown;
        public event EditorButtonEventHandler BeforeCloseUp2;
        ToolStripDropDown _dd;
        public void DropDown()
        {
            var e = new BeforeEditorButtonDropDownEventArgs(this, null);
            BeforeDropDown?.Invoke(this, e);
            if (e.Cancel) return;
            IsDroppedDown = true;
            // The control drops down only when the button's Owner is a Control, which
            // EditorButtonsCollection.Add copies from the collection's own Owner. For buttons
            // added to a collection without one, such as UltraNumericEditor.ButtonsRight, nothing
            // appears, yet IsDroppedDown becomes true and AfterDropDown still fires. The
            // Infragistics button drops its Control under the editor.
            if (Control != null && Owner is Control owner)
            {
                _dd = new ToolStripDropDown();
                _dd.Items.Add(new ToolStripControlHost(Control));
                _dd.Closed += (s, a) => { IsDroppedDown = false; AfterCloseUp?.Invoke(this, new EditorButtonEventArgs(this, null)); };
                _dd.Show(owner, new Point(0, owner.Height));
            }
            AfterDropDown?.Invoke(this, new EditorButtonEventArgs(this, null));
        }
        public void CloseUp()
        {
            if (_dd != null) { _dd.Close(); _dd = null; }
            else if (IsDroppedDown) { IsDroppedDown = false; AfterCloseUp?.Invoke(this, new EditorButtonEventArgs(this, null)); }
        }
    }

    /// <summary>Up/down buttons beside an editor.</summary>
    public class SpinEditorButton : EditorButtonBase
    {
        public SpinEditorButton() { }
        public SpinEditorButton(string key) : base(key) { }
        public event SpinButtonClickEventHandler SpinButtonClick;
        public void PerformClick(SpinButtonItem item) { SpinButtonClick?.Invoke(this, new SpinButtonClickEventArgs(this, item)); }
        public SpinButtonDisplayStyle Orientation { get; set; }
    }

    public class EditorButtonsCollection : IEnumerable<EditorButtonBase>
    {
        readonly List<EditorButtonBase> _b = new List<EditorButtonBase>();
        internal object Owner;
        public int Count { get { return _b.Count; } }
        public EditorButtonBase this[int i] { get { return _b[i]; } }
        public EditorButtonBase this[string key] { get { return _b.FirstOrDefault(x => x.Key == key); } }
        public EditorButtonBase Add(EditorButtonBase b) { b.Owner = Owner; _b.Add(b); return b; }
        public EditorButton Add(string key) { var b = new EditorButton(key); Add(b); return b; }
        public EditorButton Add(string key, string text) { var b = new EditorButton(key) { Text = text }; Add(b); return b; }
        public void AddRange(EditorButtonBase[] bs) { foreach (var b in bs) Add(b); }
        public void Remove(EditorButtonBase b) { _b.Remove(b); }
        public void Clear() { _b.Clear(); }
        public bool Exists(string key) { return this[key] != null; }
        public int IndexOf(EditorButtonBase b) { return _b.IndexOf(b); }
        public IEnumerator<EditorButtonBase> GetEnumerator() { return _b.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _b.GetEnumerator(); }
    }

    public class EditorButtonEventArgs : EventArgs
    {
        public EditorButtonEventArgs(EditorButtonBase button, object context) { Button = button; Context = context; }
        public EditorButtonBase Button { get; }
        public object Context { get; }
    }
    public class BeforeEditorButtonDropDownEventArgs : CancelEventArgs
    {
        public BeforeEditorButtonDropDownEventArgs(EditorButtonBase button, object context) { Button = button; Context = context; }
        public EditorButtonBase Button { get; }
        public object Context { get; }
    }
    public class SpinButtonClickEventArgs : EventArgs
    {
        public SpinButtonClickEventArgs(EditorButtonBase button, SpinButtonItem item) { Button = button; ButtonType = item; }
        public EditorButtonBase Button { get; }
        public SpinButtonItem ButtonType { get; }
        public object Context { get; set; }
        public bool Handled { get; set; }
    }
    public class EditorButtonUIElement : UIElement { public EditorButtonBase Button { get; set; } }
    public delegate void EditorButtonEventHandler(object sender, EditorButtonEventArgs e);
    public delegate void BeforeEditorButtonDropDownEventHandler(object sender, BeforeEditorButtonDropDownEventArgs e);
    public delegate void SpinButtonClickEventHandler(object sender, SpinButtonClickEventArgs e);

    /// <summary>A text box with a value, buttons and an embeddable editor.</summary>
    public class UltraTextEditor : TextBox, IProvidesEmbeddableEditor
    {
        EmbeddableEditorBase IProvidesEmbeddableEditor.Editor { get { return _editor; } }
        readonly EditorWithText _editor = new EditorWithText();
        /// <summary>
        /// The stub is a plain TextBox. Its left and right buttons are kept but never drawn, and
        /// they react only to PerformClick or PerformEditorButtonClick; the Infragistics editor
        /// draws them inside its border.
        /// </summary>
        public UltraTextEditor() { _editor.ButtonsRight.Owner = this; _editor.ButtonsLeft.Owner = this; _editor.ExternalControl = this; }
        public EditorWithText Editor { get { return _editor; } }
        public EditorButtonsCollection ButtonsRight { get { return _editor.ButtonsRight; } }
        public EditorButtonsCollection ButtonsLeft { get { return _editor.ButtonsLeft; } }
        public bool Nullable { get; set; }
        public string NullText { get; set; }
        public object Value
        {
            get { return Nullable && Text.Length == 0 ? null : Text; }
            set { Text = value == null || value == DBNull.Value ? "" : value.ToString(); }
        }
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle2 { get; set; }
        public bool AlwaysInEditMode { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public bool UseOsThemes { get; set; }
        public DefaultableBoolean UseOsThemesDefaultable { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public bool AutoSize2 { get; set; }
        public IEditorDataFilter DataFilter { get { return _editor.DataFilter; } set { _editor.DataFilter = value; } }
        public event EditorButtonEventHandler EditorButtonClick;
        public event EditorButtonEventHandler EditorSpinButtonClick2;
        public event EventHandler ValueChanged;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); _editor.Value = Value; ValueChanged?.Invoke(this, e); }
        public void PerformEditorButtonClick(EditorButtonBase button) { EditorButtonClick?.Invoke(this, new EditorButtonEventArgs(button, null)); }
    }

    /// <summary>A numeric editor.</summary>
    public class UltraNumericEditor : NumericUpDown
    {
        public bool Nullable { get; set; }
        public object MinValue { get { return Minimum; } set { Minimum = Convert.ToDecimal(value); } }
        public object MaxValue { get { return Maximum; } set { Maximum = Convert.ToDecimal(value); } }
        public new object Value { get { return base.Value; } set { base.Value = value == null ? Minimum : Math.Min(Maximum, Math.Max(Minimum, Convert.ToDecimal(value))); } }
        public string MaskInput { get; set; }
        public NumericType NumericType { get; set; }
        public SpinButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// This collection's Owner is never set, and NumericUpDown draws only its spinner, so
        /// buttons added here are neither shown nor able to drop down a control; the Infragistics
        /// numeric editor shows them beside the value.
        /// </summary>
        public EditorButtonsCollection ButtonsRight { get; } = new EditorButtonsCollection();
        public bool UseAppStyling { get; set; } = true;
        public string FormatString { get; set; }
        public bool PromptChar2 { get; set; }
        public char PromptChar { get; set; }
    }
    public enum NumericType { Integer, Double, Decimal }

    /// <summary>A combo box holding a value list.</summary>
    public class UltraComboEditor : ComboBox, IProvidesEmbeddableEditor
    {
        EditorWithCombo _comboEditor;
        /// <summary>The editor a tree or grid cell uses: a combo over this control's list.</summary>
        public EmbeddableEditorBase Editor { get { if (_comboEditor == null) { _comboEditor = new EditorWithCombo { ValueList = _list, ExternalControl = this }; } return _comboEditor; } }
        /// <summary>
        /// The stub starts in DropDownList style; an Infragistics UltraComboEditor starts editable
        /// (DropDown) until DropDownStyle is set.
        /// </summary>
        public UltraComboEditor() { base.DropDownStyle = ComboBoxStyle.DropDownList; }
        readonly ValueList _list = new ValueList();
        public ValueListItemsCollection Items2 { get { return _list.ValueListItems; } }
        public new ValueListItemsCollection Items { get { return _list.ValueListItems; } }
        public ValueList ValueList { get { return _list; } }
        public new object SelectedItem { get { var i = SelectedIndex; return i >= 0 && i < _list.ValueListItems.Count ? _list.ValueListItems[i] : null; } set { SelectedIndex = value == null ? -1 : _list.ValueListItems.IndexOf(value as ValueListItem); } }
        /// <summary>The chosen item's data value; in DropDown style typed text is the value unless it is an item's text.</summary>
        public object Value
        {
            get { var i = base.SelectedItem as ValueListItem; int k = -1; return base.DropDownStyle != ComboBoxStyle.DropDown || (i != null && i.DisplayText == Text) ? i?.DataValue : Text.Length == 0 ? null : _list.GetValue(Text, ref k); }
            set { var i = _list.FindByDataValue(value); SelectedIndex = i == null ? -1 : _list.ValueListItems.IndexOf(i); if (i == null && base.DropDownStyle == ComboBoxStyle.DropDown) Text = value?.ToString() ?? ""; }
        }
        /// <summary>DropDownList (1) lets only the list's items be chosen; DropDown (0) also takes typed text.</summary>
        public new Infragistics.Win.DropDownStyle DropDownStyle
        {
            get { return base.DropDownStyle == ComboBoxStyle.DropDownList ? Infragistics.Win.DropDownStyle.DropDownList : Infragistics.Win.DropDownStyle.DropDown; }
            set { base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDown ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList; }
        }
        /// <summary>
        /// The setting is only stored, and the stub does no automatic completion; the Infragistics
        /// combo completes typed text according to this setting.
        /// </summary>
        public new Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }
        public bool Nullable { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; } = true;
        public event EventHandler ValueChanged;
        bool _syncing;
        /// <summary>Refills the shown list from the value list, keeping the value chosen (no ValueChanged).</summary>
        public void Sync() { var v = Value; _syncing = true; try { base.Items.Clear(); foreach (var i in _list.ValueListItems) base.Items.Add(i); Value = v; } finally { _syncing = false; } }
        protected override void OnDropDown(EventArgs e) { Sync(); base.OnDropDown(e); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Sync(); }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); if (!_syncing) ValueChanged?.Invoke(this, e); }
    }

    public class UltraCheckEditor : CheckBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; } = true;
    }
    public class UltraOptionSet : GroupBox
    {
        /// <summary>
        /// Because it derives from GroupBox, the option set draws no option buttons, so an item can
        /// be chosen only through CheckedIndex or Value; the Infragistics control shows one radio
        /// button per item.
        /// </summary>
        public ValueListItemsCollection Items { get { return _list.ValueListItems; } }
        readonly ValueList _list = new ValueList();
        public int CheckedIndex { get; set; } = -1;
        public object Value { get { return CheckedIndex >= 0 && CheckedIndex < Items.Count ? Items[CheckedIndex].DataValue : null; } set { var i = _list.FindByDataValue(value); CheckedIndex = i == null ? -1 : Items.IndexOf(i); ValueChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler ValueChanged;
    }

    /// <summary>A date editor.</summary>
    public class UltraDateTimeEditor : DateTimePicker
    {
        /// <summary>
        /// A null or non-DateTime value is ignored and Nullable is never read, so the old date
        /// stays; the Infragistics date editor accepts null when Nullable is set and shows it
        /// blank.
        /// </summary>
        public new object Value { get { return base.Value; } set { if (value is DateTime d) base.Value = d; } }
        public DateTime DateTime { get { return base.Value; } set { base.Value = value; } }
        public string MaskInput { get; set; }
        public string FormatString { get; set; }
        public bool Nullable { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance DropDownAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool AlwaysInEditMode { get; set; }
        public bool UseAppStyling { get; set; } = true;
    }

    /// <summary>An editor that hosts any control in a cell.</summary>
    public class UltraControlContainerEditor : Component, IProvidesEmbeddableEditor
    {
        readonly ControlContainerEditor _editor = new ControlContainerEditor();
        public UltraControlContainerEditor() { }
        public UltraControlContainerEditor(IContainer container) { container?.Add(this); }
        public Control EditingControl { get { return _editor.EditingControl; } set { _editor.EditingControl = value; } }
        public Control RenderingControl { get { return _editor.RenderingControl; } set { _editor.RenderingControl = value; } }
        public string EditingControlPropertyName { get { return _editor.EditingControlPropertyName; } set { _editor.EditingControlPropertyName = value; } }
        public string RenderingControlPropertyName { get { return _editor.RenderingControlPropertyName; } set { _editor.RenderingControlPropertyName = value; } }
        public bool ApplyOwnerAppearanceToRenderingControl { get; set; }
        public bool ApplyOwnerAppearanceToEditingControl { get; set; }
        public EmbeddableEditorBase Editor { get { return _editor; } }
        public object Tag { get; set; }
    }

    /// <summary>A track bar with an integer range and a change event that can be refused.</summary>
    public class UltraTrackBar : TrackBar
    {
        public int MinValue { get { return Minimum; } set { Minimum = value; } }
        public int MaxValue { get { return Maximum; } set { Maximum = value; } }
        public new object Value2 { get; set; }
        public TrackBarViewStyle ViewStyle { get; set; }
        public TrackClickAction TrackClickAction { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public Appearance Appearance { get; set; } = new Appearance();
        public TrackBarTickmarkSettings MajorTickMarks { get; } = new TrackBarTickmarkSettings();
        public TrackBarTickmarkSettings MinorTickMarks { get; } = new TrackBarTickmarkSettings();
        public TrackBarThumbSettings ThumbSettings { get; } = new TrackBarThumbSettings();
        public TrackBarButtonSettings ButtonSettings { get; } = new TrackBarButtonSettings();
        public Appearance ThumbAppearance { get; set; } = new Appearance();
        public int TrackThickness { get; set; }
        public TrackBarTickmarkSettings TickmarkSettingsMinor { get { return MinorTickMarks; } }
        public TrackBarTickmarkSettings TickmarkSettingsMajor { get { return MajorTickMarks; } }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public event TrackBarValueChangingEventHandler ValueObjectChanging;
        public event EventHandler ValueObjectChanged;
        int _last;
        protected override void OnScroll(EventArgs e)
        {
            // The source is always a small increment or decrement, chosen only by the direction of
            // the move, and only user scrolling raises ValueObjectChanging; the Infragistics track
            // bar reports the real source, such as the mouse or a large step.
            var src = Value > _last ? TrackBarActionSource.ScrollActionSmallIncrement : TrackBarActionSource.ScrollActionSmallDecrement;
            var a = new TrackBarValueChangingEventArgs(_last, Value, src);
            ValueObjectChanging?.Invoke(this, a);
            if (a.Cancel) { Value = _last; return; }
            var v = Convert.ToInt32(a.NewValue);
            if (v != Value) Value = Math.Max(Minimum, Math.Min(Maximum, v));
            base.OnScroll(e);
        }
        protected override void OnValueChanged(EventArgs e) { _last = Value; base.OnValueChanged(e); ValueObjectChanged?.Invoke(this, e); }
    }
    public class TrackBarTickmarkSettings { public bool Visible { get; set; } public int Frequency { get; set; } public Appearance Appearance { get; set; } = new Appearance(); }
    public class TrackBarThumbSettings { public Appearance Appearance { get; set; } = new Appearance(); public Size Size { get; set; } }
    public class TrackBarButtonSettings { public bool ShowMinMaxButtons { get; set; } public bool ShowIncrementButtons { get; set; } }
    public class TrackBarValueChangingEventArgs : CancelEventArgs
    {
        public TrackBarValueChangingEventArgs(object oldValue, object newValue, TrackBarActionSource source) { OldValue = oldValue; NewValue = newValue; Source = source; }
        public object OldValue { get; }
        public object NewValue { get; set; }
        public TrackBarActionSource Source { get; }
        public TrackBarActionSource ActionSource { get { return Source; } }
    }
    public delegate void TrackBarValueChangingEventHandler(object sender, TrackBarValueChangingEventArgs e);

    /// <summary>A colour choice: shows the colour, opens the colour dialog on click.</summary>
    public class UltraColorPicker : Button, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        Color _color = Color.Empty;
        public UltraColorPicker() { UpdateLook(); }
        public Color Color { get { return _color; } set { if (_color == value) return; _color = value; UpdateLook(); ColorChanged?.Invoke(this, EventArgs.Empty); ValueChanged?.Invoke(this, EventArgs.Empty); } }
        public object Value { get { return _color; } set { if (value is Color c) Color = c; } }
        public bool AllowEmpty { get; set; }
        public string ColorFormat { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; } = true;
        public event EventHandler ColorChanged;
        public event EventHandler ValueChanged;
        void UpdateLook() { BackColor = _color == Color.Empty ? SystemColors.Control : _color; Text = _color == Color.Empty ? "" : (_color.IsNamedColor ? _color.Name : string.Format("{0}, {1}, {2}", _color.R, _color.G, _color.B)); }
        /// <summary>
        /// A click opens the standard Windows colour dialog, which starts at white when no colour
        /// is set; the Infragistics picker drops down its own colour palette instead.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            using (var dlg = new ColorDialog { Color = _color == Color.Empty ? Color.White : _color })
                if (dlg.ShowDialog(FindForm()) == DialogResult.OK) Color = dlg.Color;
        }
    }
    public class UltraFontNameEditor : ComboBox
    {
        public UltraFontNameEditor() { foreach (var f in FontFamily.Families) Items.Add(f.Name); }
        public object Value { get { return Text; } set { Text = value?.ToString(); } }
    }
}

namespace Infragistics.Win.Misc
{
    /// <summary>A label (standard Label).</summary>
    public class UltraLabel : Label
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HotTrackAppearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; } = true;
        public bool UseOsThemes { get; set; }
        public UIElementBorderStyle BorderStyleOuter { get; set; }
        public bool WrapText { get; set; } = true;
        public bool UseMnemonic2 { get; set; }
        public ImageList ImageList2 { get; set; }
        public Size ImageSize { get; set; }
        /// <summary>
        /// Only the fore colour, back colour and image are applied, copied one way onto the Label
        /// at paint time, so clearing them later leaves the copied values in place; the
        /// Infragistics label draws from its whole Appearance directly.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            if (Appearance.ForeColor != Color.Empty && ForeColor != Appearance.ForeColor) ForeColor = Appearance.ForeColor;
            if (Appearance.BackColor != Color.Empty && BackColor != Appearance.BackColor) BackColor = Appearance.BackColor;
            if (Appearance.Image is Image img && Image != img) Image = img;
            base.OnPaint(e);
        }
    }
    public class UltraGroupBox : GroupBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance ContentAreaAppearance { get; set; } = new Appearance();
        public GroupBoxViewStyle ViewStyle { get; set; }
        public GroupBoxHeaderPosition HeaderPosition { get; set; }
        public GroupBoxBorderStyle BorderStyle { get; set; }
        public bool UseAppStyling { get; set; } = true;
    }
    public enum GroupBoxViewStyle { Default, Office2000, Office2003, Office2007, VisualStudio2005, XP }
    public enum GroupBoxHeaderPosition { Default, TopInsideBorder, TopOnBorder, BottomInsideBorder, BottomOnBorder, LeftInsideBorder, LeftOnBorder, RightInsideBorder, RightOnBorder }
    public enum GroupBoxBorderStyle { Default, None, Rectangular, RectangularDoubleSolid, RectangularSolid, Rounded, RoundedSolid, HeaderSolid, HeaderDoubleSolid, HeaderDouble, HeaderUnderlined }
    public class UltraButton : Button
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public bool ShowFocusRect { get; set; }
        public bool ShowOutline { get; set; }
    }
    public class UltraPanel : Panel
    {
        public UltraPanel() { ClientArea = this; }
        public Control ClientArea { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; } = true;
    }
    public class UltraExpandableGroupBox : UltraGroupBox
    {
        /// <summary>
        /// Expanded is only stored: the box never collapses and ExpandedStateChanged is never
        /// raised, whereas the Infragistics group box hides its contents when collapsed.
        /// </summary>
        public bool Expanded { get; set; } = true;
        public Size ExpandedSize { get; set; }
        public event EventHandler ExpandedStateChanged;
    }
    public class UltraExpandableGroupBoxPanel : Panel { }

    /// <summary>Shows a control as a popup under another control.</summary>
    public class UltraPopupControlContainer : Component
    {
        ToolStripDropDown _dd;
        public UltraPopupControlContainer() { }
        public UltraPopupControlContainer(IContainer container) { container?.Add(this); }
        public Control PopupControl { get; set; }
        public bool IsDisplayed { get { return _dd != null && _dd.Visible; } }
        public event CancelEventHandler Opening;
        public event EventHandler Opened;
        public event EventHandler Closed;
        public void Show() { Show(Cursor.Position); }
        public void Show(Point screenLocation)
        {
            if (PopupControl == null) return;
            var ce = new CancelEventArgs();
            Opening?.Invoke(this, ce);
            if (ce.Cancel) return;
            Close();
            _dd = new ToolStripDropDown();
            _dd.Items.Add(new ToolStripControlHost(PopupControl));
            _dd.Closed += (s, e) => Closed?.Invoke(this, EventArgs.Empty);
            _dd.Show(screenLocation);
            Opened?.Invoke(this, EventArgs.Empty);
        }
        public void Show(Control owner) { Show(owner == null ? Cursor.Position : owner.PointToScreen(new Point(0, owner.Height))); }
        public void Show(Control owner, Point location) { Show(owner == null ? location : owner.PointToScreen(location)); }
        public void Close() { if (_dd != null) { _dd.Close(); _dd = null; } }
    }
}

namespace Infragistics.Win.UltraWinToolTip
{
    /// <summary>The tooltip a control shows.</summary>
    public class UltraToolTipInfo
    {
        public UltraToolTipInfo() { }
        public UltraToolTipInfo(string toolTipText, ToolTipImage toolTipImage, string toolTipTitle, DefaultableBoolean enabled) { ToolTipText = toolTipText; ToolTipImage = toolTipImage; ToolTipTitle = toolTipTitle; Enabled = enabled; }
        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public string ToolTipTextFormatted { get; set; }
        public ToolTipImage ToolTipImage { get; set; }
        public Image Image { get; set; }
        public DefaultableBoolean Enabled { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public ToolTipTextStyle ToolTipTextStyle { get; set; }
    }
    public enum ToolTipTextStyle { Default, Raw, Formatted }

    /// <summary>Gives controls their tooltips (through a standard ToolTip).</summary>
    public class UltraToolTipManager : Component
    {
        readonly ToolTip _tip = new ToolTip();
        readonly Dictionary<Control, UltraToolTipInfo> _infos = new Dictionary<Control, UltraToolTipInfo>();
        public UltraToolTipManager() { }
        public UltraToolTipManager(IContainer container) { container?.Add(this); }
        public Control ContainingControl { get; set; }
        public ToolTipDisplayStyle DisplayStyle { get; set; }
        public int InitialDelay { get { return _tip.InitialDelay; } set { _tip.InitialDelay = value; } }
        public int AutoPopDelay { get { return _tip.AutoPopDelay; } set { _tip.AutoPopDelay = value; } }
        public bool Enabled { get { return _tip.Active; } set { _tip.Active = value; } }
        public int ToolTipWidth { get; set; }
        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            // Only ToolTipText reaches the standard ToolTip, and a null or disabled info removes
            // the tip; the title, image, formatted text and DisplayStyle are kept but never shown,
            // unlike the Infragistics manager, which displays the title and image.
            _infos[control] = info;
            _tip.SetToolTip(control, info == null || info.Enabled == DefaultableBoolean.False ? null : info.ToolTipText);
        }
        public UltraToolTipInfo GetUltraToolTip(Control control)
        {
            UltraToolTipInfo i;
            // The new info is stored but not passed to the ToolTip, so text set on it shows only
            // after SetUltraToolTip is called with it; in Infragistics, changes to the returned
            // info take effect directly.
            if (!_infos.TryGetValue(control, out i)) { i = new UltraToolTipInfo(); _infos[control] = i; }
            return i;
        }
        public void ShowToolTip(Control control) { UltraToolTipInfo i; if (_infos.TryGetValue(control, out i) && i != null) _tip.Show(i.ToolTipText ?? "", control, 0, control.Height); }
        public void ShowToolTip(Control control, Point location) { UltraToolTipInfo i; if (_infos.TryGetValue(control, out i) && i != null) _tip.Show(i.ToolTipText ?? "", control, control.PointToClient(location)); }
        public void HideToolTip() { foreach (var c in _infos.Keys) _tip.Hide(c); }
        protected override void Dispose(bool disposing) { if (disposing) _tip.Dispose(); base.Dispose(disposing); }
    }
}
