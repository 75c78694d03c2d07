// Stand-in for the Infragistics.Win base assembly (appearances, value lists, UI elements,
// draw/creation filters, embeddable editors and the shared enums) as the VelmeMex code uses it.
// Plain data written from the callers; no drawing engine behind it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Etched, Inset, Raised, InsetSoft, RaisedSoft, Rounded1, Rounded1Etched, Rounded3, Rounded4, Rounded4Thick, TwoColor, WindowsVista }
    public enum GradientStyle { Default, None, Vertical, Horizontal, BackwardDiagonal, ForwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump, GlassTop37, GlassTop50, Office2007 }
    public enum GradientAlignment { Default, Element, Client, Form, Container }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed, Office2007, Office2010, WindowsVista }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum Alpha { Default, UseAlphaLevel, Opaque, Transparent }
    public enum UIElementButtonStyle { Default, Button, Button3D, Flat, Borderless, Office2003ToolbarButton, PopupBorderless, ScenicRibbonButton, VisualStudio2005ToolBoxButton, WindowsVista, WindowsVistaButton, WindowsXPCommandButton, Office2010Button }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2000, Office2003, Office2007, WindowsVista, Office2010 }
    public enum DrawPhase { None = 0, BeforeDrawElement = 1, AfterDrawElement = 2, BeforeDrawBackColor = 4, AfterDrawBackColor = 8, BeforeDrawImageBackground = 16, AfterDrawImageBackground = 32, BeforeDrawImage = 64, AfterDrawImage = 128, BeforeDrawBorders = 256, AfterDrawBorders = 512, BeforeDrawForeground = 1024, AfterDrawForeground = 2048, BeforeDrawChildElements = 4096, AfterDrawChildElements = 8192, BeforeDrawTheme = 16384, AfterDrawTheme = 32768, BeforeDrawFocus = 65536, AfterDrawFocus = 131072 }
    public enum ConversionDirection { EditorToOwner, OwnerToEditor, EditorToDisplay, DisplayToEditor }
    public enum ValueListDisplayStyle { Default, DisplayText, DataValue, DisplayTextAndPicture, Picture }
    public enum DropDownStyle { DropDown = 0, DropDownList = 1, Default = 2 }
    public enum UIFlatMode { Default, True, False }
    public enum ScrollbarDisplayStyle { Default, Always, Never }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum AlphaBlendMode { Disabled, Standard, Optimized }

    /// <summary>How an element looks: colours, image, alignment. Plain data.</summary>
    [Serializable]
    public class Appearance : AppearanceBase
    {
        public Appearance() { }
        public Appearance(string key) : base(key) { }
    }

    /// <summary>The settings every appearance has.</summary>
    [Serializable]
    public class AppearanceBase : ICloneable
    {
        public AppearanceBase() { }
        public AppearanceBase(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public Color BackColorDisabled { get; set; } = Color.Empty;
        public Color BackColorDisabled2 { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Color ForeColorDisabled { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public Color BorderColor2 { get; set; } = Color.Empty;
        public Color MouseOverBackColor { get; set; } = Color.Empty;
        public Color MouseDownBackColor { get; set; } = Color.Empty;
        public Color CheckedBackColor { get; set; } = Color.Empty;
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public string TextHAlignAsString { get { return TextHAlign.ToString(); } set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); } }
        public string TextVAlignAsString { get { return TextVAlign.ToString(); } set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); } }
        public object Image { get; set; }
        public Image ImageBackground { get; set; }
        public int BorderSize { get; set; }
        public Alpha BorderAlpha { get; set; }
        public Alpha BackColorAlpha { get; set; }
        public Alpha ImageAlpha { get; set; }
        public short AlphaLevel { get; set; }
        public Cursor Cursor { get; set; }
        public FontData FontData { get; } = new FontData();
        public object Tag { get; set; }
        public DefaultableBoolean ThemedElementAlpha { get; set; }
        public bool HasFontData { get { return FontData.Name != null || FontData.SizeInPoints > 0 || FontData.Bold != DefaultableBoolean.Default; } }
        public void Reset() { var a = new Appearance(); ((AppearanceBase)a).CopyTo(this); }
        public void ResetBackColor() { BackColor = Color.Empty; }
        public void ResetForeColor() { ForeColor = Color.Empty; }
        public void ResetImage() { Image = null; }
        /// <summary>
        /// Clone and Reset carry only the properties CopyTo lists. The rest, such as BorderColor2,
        /// AlphaLevel and Tag, keep their defaults in a clone and their old values after Reset. The
        /// library's appearance copies and resets every property.
        /// </summary>
        public object Clone() { var a = new Appearance(Key); CopyTo(a); return a; }
        void CopyTo(AppearanceBase a)
        {
            a.BackColor = BackColor; a.BackColor2 = BackColor2; a.ForeColor = ForeColor; a.BorderColor = BorderColor;
            a.BackGradientStyle = BackGradientStyle; a.TextHAlign = TextHAlign; a.TextVAlign = TextVAlign;
            a.Image = Image; a.ImageHAlign = ImageHAlign; a.ImageVAlign = ImageVAlign; a.Cursor = Cursor;
            a.ForeColorDisabled = ForeColorDisabled; a.BackColorDisabled = BackColorDisabled;
            a.FontData.Bold = FontData.Bold; a.FontData.Italic = FontData.Italic; a.FontData.Name = FontData.Name;
            a.FontData.SizeInPoints = FontData.SizeInPoints; a.FontData.Underline = FontData.Underline; a.FontData.Strikeout = FontData.Strikeout;
        }
        /// <summary>Applies the set colours and font to a standard control or cell style.</summary>
        internal Font ApplyFont(Font baseFont)
        {
            if (baseFont == null) return null;
            if (!HasFontData) return null;
            var style = baseFont.Style;
            if (FontData.Bold == DefaultableBoolean.True) style |= FontStyle.Bold; else if (FontData.Bold == DefaultableBoolean.False) style &= ~FontStyle.Bold;
            if (FontData.Italic == DefaultableBoolean.True) style |= FontStyle.Italic;
            if (FontData.Underline == DefaultableBoolean.True) style |= FontStyle.Underline;
            if (FontData.Strikeout == DefaultableBoolean.True) style |= FontStyle.Strikeout;
            float size = FontData.SizeInPoints > 0 ? FontData.SizeInPoints : baseFont.SizeInPoints;
            return new Font(FontData.Name ?? baseFont.FontFamily.Name, size, style);
        }
    }

    /// <summary>Font settings of an appearance.</summary>
    [Serializable]
    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }
        public DefaultableBoolean Strikeout { get; set; }
        public string BoldAsString { get { return Bold.ToString(); } set { Bold = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); } }
        public string ItalicAsString { get { return Italic.ToString(); } set { Italic = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); } }
        public string UnderlineAsString { get { return Underline.ToString(); } set { Underline = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); } }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public void Reset() { Bold = Italic = Underline = Strikeout = DefaultableBoolean.Default; Name = null; SizeInPoints = 0; }
    }

    /// <summary>How text is turned: its angle and flow.</summary>
    public class TextOrientationInfo
    {
        public TextOrientationInfo() { }
        public TextOrientationInfo(int degrees, TextFlowDirection flow) { Degrees = degrees; FlowDirection = flow; }
        public int Degrees { get; set; }
        public TextFlowDirection FlowDirection { get; set; }
        public static TextOrientationInfo Horizontal { get { return new TextOrientationInfo(0, TextFlowDirection.Horizontal); } }
        public static TextOrientationInfo Horizontal45Degrees { get { return new TextOrientationInfo(45, TextFlowDirection.Horizontal); } }
        public static TextOrientationInfo Horizontal90Degrees { get { return new TextOrientationInfo(90, TextFlowDirection.Horizontal); } }
        public static TextOrientationInfo Vertical { get { return new TextOrientationInfo(0, TextFlowDirection.Vertical); } }
    }
    public enum TextFlowDirection { Horizontal, Vertical }

    /// <summary>Collection of named appearances.</summary>
    public class AppearancesCollection : List<Appearance>
    {
        public Appearance this[string key] { get { return Find(a => a.Key == key); } }
        public new Appearance Add(Appearance a) { base.Add(a); return a; }
        public Appearance Add(string key) { var a = new Appearance(key); base.Add(a); return a; }
        public bool Exists(string key) { return Find(a => a.Key == key) != null; }
    }

    /// <summary>Something that lists values with display texts (a value list or a drop-down grid).</summary>
    public interface IValueList
    {
        string GetText(object dataValue, ref int index);
        object GetValue(string text, ref int index);
    }

    /// <summary>One entry of a value list: the data value and its text.</summary>
    public class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        string _displayText;
        public string DisplayText { get { return _displayText ?? (DataValue == null ? "" : DataValue.ToString()); } set { _displayText = value; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool CheckState { get; set; }
        public int Index { get { return ValueList == null ? -1 : ValueList.ValueListItems.IndexOf(this); } }
        public ValueList ValueList { get; internal set; }
        public override string ToString() { return DisplayText; }
    }

    public class ValueListItemsCollection : IEnumerable<ValueListItem>
    {
        readonly List<ValueListItem> _items = new List<ValueListItem>();
        readonly ValueList _owner;
        internal ValueListItemsCollection(ValueList owner) { _owner = owner; }
        public int Count { get { return _items.Count; } }
        public ValueListItem this[int index] { get { return _items[index]; } }
        public ValueListItem Add(ValueListItem item) { item.ValueList = _owner; _items.Add(item); return item; }
        public ValueListItem Add(object dataValue) { return Add(new ValueListItem(dataValue)); }
        public ValueListItem Add(object dataValue, string displayText) { return Add(new ValueListItem(dataValue, displayText)); }
        public void AddRange(ValueListItem[] items) { foreach (var i in items) Add(i); }
        public void Insert(int index, ValueListItem item) { item.ValueList = _owner; _items.Insert(index, item); }
        public void Remove(ValueListItem item) { _items.Remove(item); }
        public void RemoveAt(int index) { _items.RemoveAt(index); }
        public void Clear() { _items.Clear(); }
        public int IndexOf(ValueListItem item) { return _items.IndexOf(item); }
        public bool Contains(ValueListItem item) { return _items.Contains(item); }
        public ValueListItem[] All { get { return _items.ToArray(); } }
        public IEnumerator<ValueListItem> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }

    /// <summary>A named list of value/text pairs a column or editor offers.</summary>
    public class ValueList : IValueList
    {
        public ValueList() { ValueListItems = new ValueListItemsCollection(this); }
        public ValueList(int id) : this() { Key = id.ToString(); }
        public ValueList(string key) : this() { Key = key; }
        public string Key { get; set; }
        public ValueListItemsCollection ValueListItems { get; }
        public ValueListDisplayStyle DisplayStyle { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public int MaxDropDownItems { get; set; } = 8;
        public int SelectedIndex { get; set; } = -1;
        public ValueListItem SelectedItem { get { return SelectedIndex >= 0 && SelectedIndex < ValueListItems.Count ? ValueListItems[SelectedIndex] : null; } set { SelectedIndex = value == null ? -1 : ValueListItems.IndexOf(value); } }
        public Infragistics.Win.UltraWinGrid.SortStyle SortStyle { get; set; }
        public object Tag { get; set; }
        public ValueListItem FindByDataValue(object dataValue)
        {
            foreach (var i in ValueListItems) if (Equals(i.DataValue, dataValue)) return i;
            foreach (var i in ValueListItems) if (i.DataValue != null && dataValue != null && i.DataValue.ToString() == dataValue.ToString()) return i;
            return null;
        }
        public ValueListItem FindByDisplayText(string text)
        {
            foreach (var i in ValueListItems) if (string.Equals(i.DisplayText, text, StringComparison.CurrentCultureIgnoreCase)) return i;
            return null;
        }
        public string GetText(object dataValue, ref int index)
        {
            var i = FindByDataValue(dataValue);
            index = i == null ? -1 : ValueListItems.IndexOf(i);
            return i == null ? (dataValue == null ? "" : dataValue.ToString()) : i.DisplayText;
        }
        public string GetText(int index) { return ValueListItems[index].DisplayText; }
        public object GetValue(string text, ref int index)
        {
            var i = FindByDisplayText(text);
            index = i == null ? -1 : ValueListItems.IndexOf(i);
            return i == null ? text : i.DataValue;
        }
        public object GetValue(int index) { return ValueListItems[index].DataValue; }
        public bool IsDropDownListStyle { get; set; }
        public override string ToString() { return Key; }
    }

    public class ValueListsCollection : IEnumerable<ValueList>
    {
        readonly List<ValueList> _lists = new List<ValueList>();
        public int Count { get { return _lists.Count; } }
        public ValueList this[int index] { get { return _lists[index]; } }
        public ValueList this[string key] { get { return _lists.Find(v => v.Key == key); } }
        public ValueList Add(string key) { var v = new ValueList(key); _lists.Add(v); return v; }
        public ValueList Add(ValueList list) { _lists.Add(list); return list; }
        public void AddRange(ValueList[] lists) { _lists.AddRange(lists); }
        public bool Exists(string key) { return _lists.Exists(v => v.Key == key); }
        public void Remove(string key) { _lists.RemoveAll(v => v.Key == key); }
        public void Remove(ValueList list) { _lists.Remove(list); }
        public void Clear() { _lists.Clear(); }
        public IEnumerator<ValueList> GetEnumerator() { return _lists.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _lists.GetEnumerator(); }
    }

    /// <summary>A piece of a control's surface. The stand-in has one element per control and
    /// per row/cell asked for; it answers position questions with what it knows.</summary>
    public class UIElement
    {
        public UIElement() { }
        public UIElement(UIElement parent) { Parent = parent; }
        public UIElement Parent { get; set; }
        public Control Control { get; set; }
        public Rectangle Rect { get; set; }
        /// <summary>
        /// In this stub the rectangle inside the borders is the whole element rectangle. The
        /// library takes the border width off the element's rectangle.
        /// </summary>
        public Rectangle RectInsideBorders { get { return Rect; } }
        public object Context { get; set; }
        public List<UIElement> ChildElements { get; } = new List<UIElement>();
        public bool Enabled { get; set; } = true;
        public virtual string Text { get; set; }
        public object GetContext() { return Context; }
        /// <summary>The row, cell or header under this element, when it is one.</summary>
        public Infragistics.Shared.ISelectableItem SelectableItem { get { return Context as Infragistics.Shared.ISelectableItem; } }
        public object GetContext(Type type) { return GetContext(type, true); }
        public object GetContext(Type type, bool checkParentElementContexts)
        {
            for (var e = this; e != null; e = checkParentElementContexts ? e.Parent : null)
                if (e.Context != null && type.IsInstanceOfType(e.Context)) return e.Context;
            return null;
        }
        public UIElement GetAncestor(Type type)
        {
            for (var e = Parent; e != null; e = e.Parent) if (type.IsInstanceOfType(e)) return e;
            return null;
        }
        public UIElement GetDescendant(Type type)
        {
            foreach (var c in ChildElements) { if (type.IsInstanceOfType(c)) return c; var d = c.GetDescendant(type); if (d != null) return d; }
            return null;
        }
        public UIElement GetDescendant(Type type, object context)
        {
            foreach (var c in ChildElements) { if (type.IsInstanceOfType(c) && Equals(c.Context, context)) return c; var d = c.GetDescendant(type, context); if (d != null) return d; }
            return null;
        }
        public virtual UIElement ElementFromPoint(Point point)
        {
            foreach (var c in ChildElements) if (c.Rect.Contains(point)) return c.ElementFromPoint(point) ?? c;
            return Rect.Contains(point) ? this : null;
        }
        /// <summary>
        /// Empty in this stub, so marking child elements dirty never rebuilds them. The library
        /// recreates them on the next verify or paint.
        /// </summary>
        public virtual void DirtyChildElements() { }
        /// <summary>Paints the element's appearance onto the graphics (plain: its back colour).</summary>
        public void Draw(Graphics graphics, Rectangle invalidRect, bool doubleBuffer, AlphaBlendMode alphaBlendMode)
        {
            if (graphics == null) return;
            var c = Control?.BackColor ?? SystemColors.Window;
            using (var b = new SolidBrush(c)) graphics.FillRectangle(b, Rect);
        }
        public void Invalidate() { if (Control != null) Control.Invalidate(); }
        /// <summary>
        /// Empty in this stub, so child elements are never created here. Callers only see the ones
        /// added to ChildElements by hand.
        /// </summary>
        public void VerifyChildElements() { }
    }

    /// <summary>Text shown by an element.</summary>
    public class TextUIElementBase : UIElement
    {
        public TextUIElementBase(UIElement parent) : base(parent) { }
    }
    public class TextUIElement : TextUIElementBase
    {
        public TextUIElement(UIElement parent, string text) : base(parent) { Text = text; }
    }
    public class ImageUIElement : UIElement
    {
        public ImageUIElement(UIElement parent, Image image) : base(parent) { Image = image; }
        public Image Image { get; set; }
    }
    public class EditorWithTextDisplayTextUIElement : TextUIElementBase
    {
        public EditorWithTextDisplayTextUIElement(UIElement parent) : base(parent) { }
    }

    /// <summary>Gives elements a chance to be drawn differently. The stand-in keeps the filter.</summary>
    public interface IUIElementDrawFilter
    {
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
    }

    /// <summary>Gives a caller the chance to add or change child elements.</summary>
    public interface IUIElementCreationFilter
    {
        void AfterCreateChildElements(UIElement parent);
        bool BeforeCreateChildElements(UIElement parent);
    }

    public struct UIElementDrawParams
    {
        public UIElement Element { get; set; }
        public Graphics Graphics { get; set; }
        public Rectangle ElementRect { get { return Element == null ? Rectangle.Empty : Element.Rect; } }
        public Rectangle InvalidRect { get; set; }
        public AppearanceData AppearanceData { get; set; }
        public Color BackColor { get; set; }
        public Pen CreatePen(Color color) { return new Pen(color); }
        public Pen CreatePen(Color color, float width) { return new Pen(color, width); }
        /// <summary>
        /// Draws nothing in this stub. The library paints the given sides in the given border
        /// style.
        /// </summary>
        public void DrawBorders(UIElementBorderStyle style, Border3DSide sides) { }
        public void DrawBorders(UIElementBorderStyle style, Border3DSide sides, Rectangle rect) { }
    }

    /// <summary>The resolved appearance of an element.</summary>
    public struct AppearanceData
    {
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public Color ForeColor { get; set; }
        public Color BorderColor { get; set; }
        public object Image { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
    }

    public enum AppearancePropFlags : long { BackColor = 1, ForeColor = 2, BorderColor = 4, Image = 8, FontData = 16, AllRender = 0xFFFF, AllRenderAndCursor = 0x1FFFF }

    public class UIElementEventArgs : EventArgs
    {
        public UIElementEventArgs(UIElement element) { Element = element; }
        public UIElement Element { get; }
    }
    public delegate void UIElementEventHandler(object sender, UIElementEventArgs e);

    public class EditorDataFilterConvertArgs : EventArgs
    {
        public EditorDataFilterConvertArgs(ConversionDirection direction, object value) { Direction = direction; Value = value; }
        public ConversionDirection Direction { get; set; }
        public object Value { get; set; }
        public bool Handled { get; set; }
        public bool IsValid { get; set; } = true;
        public EmbeddableEditorBase Editor { get; set; }
        public object Context { get; set; }
    }

    /// <summary>Turns values on their way between editor and owner.</summary>
    public interface IEditorDataFilter
    {
        object Convert(EditorDataFilterConvertArgs args);
    }

    /// <summary>An editor a cell or tool uses. Holds its value, list and filter.</summary>
    public class EmbeddableEditorBase
    {
        public IEditorDataFilter DataFilter { get; set; }
        public object Value { get; set; }
        public bool IsInEditMode { get; set; }
        public IValueList ValueList { get; set; }
        public bool SupportsValueList { get { return true; } }
        public bool SupportsDropDown { get { return ValueList != null; } }
        public bool IsDroppedDown { get; set; }
        /// <summary>
        /// Here dropping down only sets IsDroppedDown to whether a value list is attached. No list
        /// is shown.
        /// </summary>
        public virtual bool DropDown() { IsDroppedDown = ValueList != null; return IsDroppedDown; }
        public virtual void CloseUp() { IsDroppedDown = false; }
        /// <summary>
        /// In this stub, leaving edit mode only clears IsInEditMode and returns true. Both
        /// arguments are ignored, and no edit text is validated or written back to the owner as in
        /// the library.
        /// </summary>
        public bool ExitEditMode(bool forceExit, bool applyChanges) { IsInEditMode = false; return true; }
        public object ElementBeingEdited { get; set; }
        public EmbeddableEditorBase Clone() { return (EmbeddableEditorBase)MemberwiseClone(); }
        public string CurrentEditText { get; set; }
        public Control ExternalControl { get; set; }
        public bool SupportsSelectableText { get { return this is EditorWithText; } }
        /// <summary>True when the text being edited converts to the owner's data type.</summary>
        public bool IsValid { get; set; } = true;
        public virtual int SelectionStart { get; set; }
        public virtual int SelectionLength { get; set; }
        public virtual string SelectedText { get; set; }
        public int TextLength { get { return (CurrentEditText ?? Value?.ToString() ?? "").Length; } }
        public event EventHandler ValueChanged;
        public void OnValueChanged() { ValueChanged?.Invoke(this, EventArgs.Empty); }
        public object Tag { get; set; }
    }
    public class EditorWithText : EmbeddableEditorButtonBase
    {
        public EditorWithText() { }
        /// <summary>
        /// The owner argument is ignored in this stub. The same holds for the owner constructors of
        /// the editors below.
        /// </summary>
        public EditorWithText(object owner) { }
        public string TextBoxText { get { return CurrentEditText; } set { CurrentEditText = value; } }
        /// <summary>
        /// Empty in this stub, so no text gets selected. The library selects the editor's text.
        /// </summary>
        public void SelectAll() { }
    }
    public class EditorWithCombo : EditorWithText
    {
        public EditorWithCombo() { }
        public EditorWithCombo(object owner) { }
        public DropDownStyle DropDownStyle { get; set; }
    }
    public class EditorWithMask : EditorWithText { }
    public class CheckEditor : EmbeddableEditorBase { public CheckEditor() { } public CheckEditor(object owner) { } }
    public class DateTimeEditor : EmbeddableEditorBase { public DateTimeEditor() { } public DateTimeEditor(object owner) { } }
    public class ColorPickerEditor : EditorWithCombo { public ColorPickerEditor() { } public ColorPickerEditor(object owner) { } }
    public class FontNameEditor : EditorWithCombo { public FontNameEditor() { } public FontNameEditor(object owner) { } }
    public class EmbeddableImageRenderer : EmbeddableEditorBase { public EmbeddableImageRenderer() { } public EmbeddableImageRenderer(object owner) { } }
    public class ProgressBarEditor : EmbeddableEditorBase { public ProgressBarEditor() { } }
    /// <summary>An editor that shows a standard control inside a cell.</summary>
    public class ControlContainerEditor : EmbeddableEditorBase
    {
        public ControlContainerEditor() { }
        public Control EditingControl { get; set; }
        public Control RenderingControl { get; set; }
        public string EditingControlPropertyName { get; set; }
        public string RenderingControlPropertyName { get; set; }
        public bool ApplyOwnerAppearanceToRenderingControl { get; set; }
        public bool ApplyOwnerAppearanceToEditingControl { get; set; }
    }

    /// <summary>Component that hands an editor to grid columns (UltraControlContainerEditor and friends).</summary>
    public interface IProvidesEmbeddableEditor
    {
        EmbeddableEditorBase Editor { get; }
    }

    /// <summary>Base of the stand-in's data-bearing sub objects.</summary>
    public class UltraControlBase : UserControl
    {
        public bool UseAppStyling { get; set; } = true;
        public string StyleSetName { get; set; }
        public bool UseOsThemes { get; set; }
        public bool UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemesAsDefaultable { get; set; }
    }

    public class UltraComponentControlManagerBase : Component { }

    /// <summary>Helpers on drawing used by callers.</summary>
    public static class DrawUtility
    {
        public static Color Dark(Color c) { return ControlPaint.Dark(c); }
        public static Color Light(Color c) { return ControlPaint.Light(c); }
    }

    /// <summary>Office-style colour names the code reads.</summary>
    public static class Office2007ColorTable
    {
        public static Color SelectedBackColor { get { return SystemColors.Highlight; } }
    }

    public enum SupportThemes { True, False }
}

namespace Infragistics.Win.AppStyling
{
    /// <summary>Application styling: the stand-in keeps the library name it was told and draws standard.</summary>
    public static class StyleManager
    {
        public static string LastLoaded { get; private set; }
        /// <summary>
        /// Loading here only remembers the name and reports whether the file exists. No style
        /// library is read and no control changes its look, unlike the library's StyleManager,
        /// which applies the loaded styles.
        /// </summary>
        public static bool Load(string fileName) { LastLoaded = fileName; return System.IO.File.Exists(fileName); }
        public static bool Load(System.IO.Stream stream) { LastLoaded = "(stream)"; return stream != null; }
        public static void Reset() { LastLoaded = null; }
        public static bool IsLoaded { get { return LastLoaded != null; } }
    }
}

namespace Infragistics.Shared
{
    /// <summary>An item that can be selected (grid rows, cells, columns).</summary>
    public interface ISelectableItem
    {
        bool Selected { get; set; }
        bool IsSelectable { get; }
    }

    /// <summary>Base of sub objects that carry a key and a tag.</summary>
    public abstract class KeyedSubObjectBase : SubObjectBase
    {
        public string Key { get; set; }
    }
    public abstract class SubObjectBase
    {
        public object Tag { get; set; }
        public event EventHandler SubObjectPropChanged;
        protected void NotifyPropChange() { SubObjectPropChanged?.Invoke(this, EventArgs.Empty); }
    }

    public class UltraLicenseAttribute : Attribute { public UltraLicenseAttribute(Type t) { } }
}
