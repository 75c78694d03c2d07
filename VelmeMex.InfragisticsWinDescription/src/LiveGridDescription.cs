using System;
using System.Linq;

namespace Infragistics.Win.Description
{
    using Infragistics.Portable.Runtime;

    /// <summary>
    /// Settings object for one live grid. Each setter with a body stores the value and then calls
    /// MarkDirty with the property's own name, so the base class gets a record of which settings
    /// were assigned. The properties marked NativeProperty with automatic get and set make no such
    /// call.
    /// </summary>
    [DontHide]
    [DontObfuscate]
    public class LiveGridDescription : Description
    {

        /// <summary>
        /// Every backing field starts at its type default: null for references, 0 for numbers and
        /// false for flags. Within this class a default value looks the same as a setting that was
        /// never assigned, so only the MarkDirty record tells them apart.
        /// </summary>
        private ColumnDescription[] _columns = null;
        private string _width = null;
        private string _height = null;
        private string _background = null;
	
        /// <summary>
        /// The array is kept by reference. Changing an element of it after assignment leaves the
        /// record untouched. Assign a new array, or the same one again, so that "Columns" is
        /// marked.
        /// </summary>
        public ColumnDescription[] Columns
        {
            get { return _columns; }
            // No comparison with the old value is made. Assigning the value the property already
            // holds still marks it, so a repeated assignment still counts as a change.
            set
            {
                _columns = value;
                // The string passed here must match the property name exactly. Rename the property
                // and this literal has to change with it, or the change is recorded under the old
                // name.
                MarkDirty("Columns");
            }
        }

	
        public string Width
        {
            get { return _width; }
            set
            {
                _width = value;
                MarkDirty("Width");
            }
        }

	
        public string Height
        {
            get { return _height; }
            set
            {
                _height = value;
                MarkDirty("Height");
            }
        }

	
        public string Background
        {
            get { return _background; }
            set
            {
                _background = value;
                MarkDirty("Background");
            }
        }


	
	/// <summary>
	/// The control type desciption.
	/// </summary>
	public virtual string Type
	{
		// The value is fixed and has no setter, so it never passes through MarkDirty. A subclass
		// can override it to report another control type.
		get
		{	
			// This literal identifies the described control. Every instance returns the same value
			// unless an override replaces it.
			return "LiveGrid";     
		}
	}

	

        /// <summary>
        /// All state comes from the field initializers, so a new instance has no setting marked
        /// until a setter runs.
        /// </summary>
        public LiveGridDescription()
        {
        }

        /// <summary>
        /// Every field from here down backs exactly one property below and is read or written only
        /// through it. The handler-reference fields drop the "Ref" suffix that their properties and
        /// MarkDirty names carry.
        /// </summary>
        private string _columnResizingMode = null;
        private string _columnMovingMode = null;
        private SectionHeaderDescription _sectionHeader = null;
        private SummaryRowRootDescription _summaryRowRoot = null;
        private SummaryRowSectionDescription _summaryRowSection = null;
        private RowSeparatorDescription _rowSeparator = null;
        private HeaderSeparatorDescription _headerSeparator = null;
        private ColumnResizingSeparatorDescription _columnResizingSeparator = null;
        private ColumnMovingSeparatorDescription _columnMovingSeparator = null;
        private PinnedAreaSeparatorDescription _pinnedAreaSeparator = null;
        /// <summary>
        /// Stored by reference, like Columns. The summary below lets the array hold a null entry
        /// when the source paths are not known.
        /// </summary>
        private string[] _dataSourceDesiredProperties = null;
        /// <summary>
        /// A default of 0 is stored as it is. No range check is made here or in any other numeric
        /// setter, so negative or zero sizes pass straight through.
        /// </summary>
        private int _rowHeight = 0;
        /// <summary>
        /// This is the only width setting held as a double; the separator widths below are ints. A
        /// fractional value such as 12.5 is kept exactly here but could not be assigned to an int
        /// setting without an explicit cast.
        /// </summary>
        private double _defaultColumnMinWidth = 0;
        private int _headerHeight = 0;
        private string _dataSourceRef = null;
        private string _headerClickAction = null;
        private bool _autoGenerateColumns = false;
        /// <summary>
        /// Kept separately from RowHeight, and no relation between the two is enforced in this
        /// class.
        /// </summary>
        private int _rowSeparatorHeight = 0;
        private bool _isPlaceholderRenderingEnabled = false;
        private string _columnAddingAnimationMode = null;
        private string _columnPropertyUpdatingAnimationMode = null;
        private string _cellDataLoadedAnimationMode = null;
        private string _rowSelectionAnimationMode = null;
        private string _cellSelectionAnimationMode = null;
        private GridAnimationSettingsDescription _animationSettings = null;
        private string _columnResizingAnimationMode = null;
        private string _columnShowingAnimationMode = null;
        private string _columnMovingAnimationMode = null;
        private string _columnHidingAnimationMode = null;
        private string _columnExchangingAnimationMode = null;
        private string _selectionMode = null;
        private string _activationMode = null;
        private string _selectionBehavior = null;
        private bool _isFilterUIEnabled = false;
        private bool _isGroupRowSticky = false;
        private bool _isHeaderSeparatorVisible = false;
        private string _cellSelectedBackground = null;
        private string _sectionHeaderSelectedBackground = null;
        private string _summaryRootBackground = null;
        private string _summarySectionBackground = null;
        /// <summary>
        /// The opacity is not clamped, so any double is kept as given, including values outside 0
        /// to 1, NaN and infinities. The default of 0 cannot be told apart from an explicit 0
        /// except through the MarkDirty record.
        /// </summary>
        private double _pinnedRowOpacity = 0;
        private string _stickyRowBackground = null;
        private string _pinnedRowBackground = null;
        private string _lastStickyRowBackground = null;
        private GridCellPositionDescription _activeCell = null;
        private string _cellBackground = null;
        private string _cellTextColor = null;
        private string _headerSortIndicatorColor = null;
        private string _headerSortIndicatorStyle = null;
        private string _sectionHeaderBackground = null;
        private string _sectionHeaderTextColor = null;
        private string _summaryRootTextColor = null;
        private string _summarySectionTextColor = null;
        private string _summaryRootNameTextColor = null;
        private string _summarySectionNameTextColor = null;
        private string _summaryRootSelectedBackground = null;
        private string _summarySectionSelectedBackground = null;
        private int _pinnedAreaSeparatorWidth = 0;
        private int _headerSeparatorWidth = 0;
        private string _headerSeparatorBackground = null;
        private string _headerBackground = null;
        private string _headerTextColor = null;
        private string _rowSeparatorBackground = null;
        private string _rowSeparatorStickyRowBackground = null;
        private string _rowSeparatorLastStickyRowBackground = null;
        private string _rowSeparatorPinnedRowBackground = null;
        private int _columnResizingSeparatorWidth = 0;
        private int _columnMovingSeparatorWidth = 0;
        private string _columnResizingSeparatorBackground = null;
        private string _columnMovingSeparatorBackground = null;
        private bool _shiftSectionContent = false;
        private string _summaryScope = null;
        private bool _isGroupCollapsable = false;
        private string _groupHeaderDisplayMode = null;
        private bool _isGroupExpandedDefault = false;
        private string _groupSummaryDisplayMode = null;
        /// <summary>
        /// Both key arrays are stored by reference and are not copied. Setting PrimaryKey does not
        /// change ActualPrimaryKey here, because each one is marked only by its own setter.
        /// </summary>
        private string[] _primaryKey = null;
        /// <summary>
        /// The summary describes a derived value. In this class it is a plain stored field, filled
        /// only by assignment, and nothing here computes it from PrimaryKey or from the data
        /// source.
        /// </summary>
        private string[] _actualPrimaryKey = null;
        private bool _reactsToSortChanges = false;
        private bool _reactsToGroupChanges = false;
        private bool _reactsToFilterChanges = false;
        /// <summary>
        /// From here to the end of the fields, each string holds a reference to a named event
        /// handler, not a delegate. Null means no reference has been assigned.
        /// </summary>
        private string _filterExpressionsChanging = null;
        private string _filterExpressionsChanged = null;
        private string _cellPreviewPointerDown = null;
        private string _cellPreviewPointerUp = null;
        private string _cellPointerDown = null;
        private string _cellPointerUp = null;
        private string _cellClicked = null;
        private string _sortDescriptionsChanged = null;
        private string _groupDescriptionsChanged = null;
        private string _columnHiddenChanged = null;
        private string _columnsAutoGenerated = null;
        private string _selectedItemsChanged = null;
        private string _selectedKeysChanged = null;
        private string _selectedCellsChanged = null;
        private string _activeCellChanged = null;
        private string _selectedCellRangesChanged = null;

	/// <summary>
	/// Gets or sets the resizing mode. 
	/// </summary>
	[ClientName("columnResizingMode")]
	public string ColumnResizingMode {
	// Mode strings are stored as given, with no check against a fixed set of values. A mistyped
	// value is marked like any other.
	get
	{
		return this._columnResizingMode;
	}
	set
	{
		this._columnResizingMode = value;
		MarkDirty("ColumnResizingMode");
	}
	}

	/// <summary>
	/// Gets or sets the moving mode. 
	/// </summary>
	[ClientName("columnMovingMode")]
	public string ColumnMovingMode {
	get
	{
		return this._columnMovingMode;
	}
	set
	{
		this._columnMovingMode = value;
		MarkDirty("ColumnMovingMode");
	}
	}
	/// <summary>
	/// Gets or sets the sectionHeader description. 
	/// </summary>
	[ClientName("sectionHeader")]
	public SectionHeaderDescription SectionHeader {
	get
	{
		return this._sectionHeader;
	}
	set
	{
		this._sectionHeader = value;
		MarkDirty("SectionHeader");
	}
	}

	/// <summary>
	/// Gets or sets the summaryRowRoot description. 
	/// </summary>
	[ClientName("summaryRowRoot")]
	public SummaryRowRootDescription SummaryRowRoot {
	get
	{
		return this._summaryRowRoot;
	}
	set
	{
		this._summaryRowRoot = value;
		MarkDirty("SummaryRowRoot");
	}
	}
	/// <summary>
	/// Gets or sets the summaryRowSection description. 
	/// </summary>
	[ClientName("summaryRowSection")]
	public SummaryRowSectionDescription SummaryRowSection {
	get
	{
		return this._summaryRowSection;
	}
	set
	{
		this._summaryRowSection = value;
		MarkDirty("SummaryRowSection");
	}
	}
	/// <summary>
	/// Gets or sets the rowSeparator description. 
	/// </summary>
	[ClientName("rowSeparator")]
	public RowSeparatorDescription RowSeparator {
	get
	{
		return this._rowSeparator;
	}
	set
	{
		this._rowSeparator = value;
		MarkDirty("RowSeparator");
	}
	}
	/// <summary>
	/// Gets or sets the headerSeparator description. 
	/// </summary>
	[ClientName("headerSeparator")]
	public HeaderSeparatorDescription HeaderSeparator {
	get
	{
		return this._headerSeparator;
	}
	set
	{
		this._headerSeparator = value;
		MarkDirty("HeaderSeparator");
	}
	}
	/// <summary>
	/// Gets or sets the columnResizingSeparator description. 
	/// </summary>
	[ClientName("columnResizingSeparator")]
	public ColumnResizingSeparatorDescription ColumnResizingSeparator {
	get
	{
		return this._columnResizingSeparator;
	}
	set
	{
		this._columnResizingSeparator = value;
		MarkDirty("ColumnResizingSeparator");
	}
	}

	/// <summary>
	/// Gets or sets the columnMovingSeparator description. 
	/// </summary>
	[ClientName("columnMovingSeparator")]
	public ColumnMovingSeparatorDescription ColumnMovingSeparator {
	get
	{
		return this._columnMovingSeparator;
	}
	set
	{
		this._columnMovingSeparator = value;
		MarkDirty("ColumnMovingSeparator");
	}
	}
	/// <summary>
	/// Gets or sets the pinnedAreaSeparator description. 
	/// </summary>
	[ClientName("pinnedAreaSeparator")]
	public PinnedAreaSeparatorDescription PinnedAreaSeparator {
	get
	{
		return this._pinnedAreaSeparator;
	}
	set
	{
		this._pinnedAreaSeparator = value;
		MarkDirty("PinnedAreaSeparator");
	}
	}

	/// <summary>
	/// Gets or sets the property paths that data source instance should have. Pass in an array with null, if source paths are not known or can be
	/// dynamic.
	/// 
	/// </summary>
	[ClientName("dataSourceDesiredProperties")]
	public string[] DataSourceDesiredProperties {
	// Returns the stored array itself, so a caller that edits it changes this object's state
	// without marking it.
	get
	{
		return this._dataSourceDesiredProperties;
	}
	set
	{
		this._dataSourceDesiredProperties = value;
		MarkDirty("DataSourceDesiredProperties");
	}
	}

	/// <summary>
	/// Gets or sets the height of rows, including separators in pixels.
	/// 
	/// </summary>
	[ClientName("rowHeight")]
	public int RowHeight {
	// Set independently of RowSeparatorHeight. The summary says this height includes separators,
	// but nothing here checks one value against the other.
	get
	{
		return this._rowHeight;
	}
	set
	{
		this._rowHeight = value;
		MarkDirty("RowHeight");
	}
	}



	/// <summary>
	/// Gets or sets the default value of the MinWidth of each column.
	/// 
	/// </summary>
	[ClientName("defaultColumnMinWidth")]
	public double DefaultColumnMinWidth {
	get
	{
		return this._defaultColumnMinWidth;
	}
	set
	{
		this._defaultColumnMinWidth = value;
		MarkDirty("DefaultColumnMinWidth");
	}
	}
	/// <summary>
	/// Gets or sets the height of the column headers
	/// 
	/// </summary>
	[ClientName("headerHeight")]
	public int HeaderHeight {
	get
	{
		return this._headerHeight;
	}
	set
	{
		this._headerHeight = value;
		MarkDirty("HeaderHeight");
	}
	}


	/// <summary>
	/// Gets or sets the LOB data source that the control will bound to.
	/// 
	/// </summary>
	[ClientName("dataSourceRef")]
	public string DataSourceRef {
	get
	{
		return this._dataSourceRef;
	}
	set
	{
		this._dataSourceRef = value;
		MarkDirty("DataSourceRef");
	}
	}
	/// <summary>
	/// Gets or sets the header clicking action.
	/// 
	/// </summary>
	[ClientName("headerClickAction")]
	public string HeaderClickAction {
	get
	{
		return this._headerClickAction;
	}
	set
	{
		this._headerClickAction = value;
		MarkDirty("HeaderClickAction");
	}
	}

	/// <summary>
	/// Gets or sets if columns should be autogenereated from the data source.
	/// 
	/// </summary>
	[ClientName("autoGenerateColumns")]
	public bool AutoGenerateColumns {
	get
	{
		return this._autoGenerateColumns;
	}
	set
	{
		// Stored and marked whether or not Columns is also set. This class does not reconcile the
		// two.
		this._autoGenerateColumns = value;
		MarkDirty("AutoGenerateColumns");
	}
	}

	/// <summary>
	/// Gets or sets the height rows' separators.
	/// 
	/// </summary>
	[ClientName("rowSeparatorHeight")]
	public int RowSeparatorHeight {
	get
	{
		return this._rowSeparatorHeight;
	}
	set
	{
		this._rowSeparatorHeight = value;
		MarkDirty("RowSeparatorHeight");
	}
	}


	/// <summary>
	/// Gets or sets if the grid should use its placeholder rendering stragety when possible.
	/// 
	/// </summary>
	[ClientName("isPlaceholderRenderingEnabled")]
	public bool IsPlaceholderRenderingEnabled {
	get
	{
		return this._isPlaceholderRenderingEnabled;
	}
	set
	{
		this._isPlaceholderRenderingEnabled = value;
		MarkDirty("IsPlaceholderRenderingEnabled");
	}
	}

	/// <summary>
	/// Gets or sets column adding animation mode.
	/// 
	/// </summary>
	[ClientName("columnAddingAnimationMode")]
	public string ColumnAddingAnimationMode {
	get
	{
		return this._columnAddingAnimationMode;
	}
	set
	{
		this._columnAddingAnimationMode = value;
		MarkDirty("ColumnAddingAnimationMode");
	}
	}


	/// <summary>
	/// Gets or sets column property change animation mode.
	/// 
	/// </summary>
	[ClientName("columnPropertyUpdatingAnimationMode")]
	public string ColumnPropertyUpdatingAnimationMode {
	get
	{
		return this._columnPropertyUpdatingAnimationMode;
	}
	set
	{
		this._columnPropertyUpdatingAnimationMode = value;
		MarkDirty("ColumnPropertyUpdatingAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets cell data loaded animation mode.
	/// 
	/// </summary>
	[ClientName("cellDataLoadedAnimationMode")]
	public string CellDataLoadedAnimationMode {
	get
	{
		return this._cellDataLoadedAnimationMode;
	}
	set
	{
		this._cellDataLoadedAnimationMode = value;
		MarkDirty("CellDataLoadedAnimationMode");
	}
	}



	/// <summary>
	/// Gets or sets row selecting animation mode.
	/// 
	/// </summary>
	[ClientName("rowSelectionAnimationMode")]
	public string RowSelectionAnimationMode {
	get
	{
		return this._rowSelectionAnimationMode;
	}
	set
	{
		this._rowSelectionAnimationMode = value;
		MarkDirty("RowSelectionAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets cell selecting animation mode.
	/// 
	/// </summary>
	[ClientName("cellSelectionAnimationMode")]
	public string CellSelectionAnimationMode {
	get
	{
		return this._cellSelectionAnimationMode;
	}
	set
	{
		this._cellSelectionAnimationMode = value;
		MarkDirty("CellSelectionAnimationMode");
	}
	}
	/// <summary>
	/// Gets or sets the animationSettings description. 
	/// </summary>
	[ClientName("animationSettings")]
	public GridAnimationSettingsDescription AnimationSettings {
	get
	{
		return this._animationSettings;
	}
	set
	{
		this._animationSettings = value;
		MarkDirty("AnimationSettings");
	}
	}

	/// <summary>
	/// Gets or sets column resizing animation mode.
	/// 
	/// </summary>
	[ClientName("columnResizingAnimationMode")]
	public string ColumnResizingAnimationMode {
	get
	{
		return this._columnResizingAnimationMode;
	}
	set
	{
		this._columnResizingAnimationMode = value;
		MarkDirty("ColumnResizingAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets column show animation mode.
	/// 
	/// </summary>
	[ClientName("columnShowingAnimationMode")]
	public string ColumnShowingAnimationMode {
	get
	{
		return this._columnShowingAnimationMode;
	}
	set
	{
		this._columnShowingAnimationMode = value;
		MarkDirty("ColumnShowingAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets column moving animation mode.
	/// 
	/// </summary>
	[ClientName("columnMovingAnimationMode")]
	public string ColumnMovingAnimationMode {
	get
	{
		return this._columnMovingAnimationMode;
	}
	set
	{
		this._columnMovingAnimationMode = value;
		MarkDirty("ColumnMovingAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets column hide animation mode.
	/// 
	/// </summary>
	[ClientName("columnHidingAnimationMode")]
	public string ColumnHidingAnimationMode {
	get
	{
		return this._columnHidingAnimationMode;
	}
	set
	{
		this._columnHidingAnimationMode = value;
		MarkDirty("ColumnHidingAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets column exchanging animation mode.
	/// 
	/// </summary>
	[ClientName("columnExchangingAnimationMode")]
	public string ColumnExchangingAnimationMode {
	get
	{
		return this._columnExchangingAnimationMode;
	}
	set
	{
		this._columnExchangingAnimationMode = value;
		MarkDirty("ColumnExchangingAnimationMode");
	}
	}

	/// <summary>
	/// Gets or sets the selection mode.
	/// 
	/// </summary>
	[ClientName("selectionMode")]
	public string SelectionMode {
	get
	{
		return this._selectionMode;
	}
	set
	{
		this._selectionMode = value;
		MarkDirty("SelectionMode");
	}
	}

	/// <summary>
	/// Gets or sets the activation mode.
	/// 
	/// </summary>
	[ClientName("activationMode")]
	public string ActivationMode {
	get
	{
		return this._activationMode;
	}
	set
	{
		this._activationMode = value;
		MarkDirty("ActivationMode");
	}
	}
	/// <summary>
	/// Gets or sets the selection behavior, used when SelectionMode is set to "row" or "cell".
	/// 
	/// </summary>
	[ClientName("selectionBehavior")]
	public string SelectionBehavior {
	// The summary links this setting to SelectionMode values "row" and "cell". It is stored and
	// marked whatever SelectionMode holds.
	get
	{
		return this._selectionBehavior;
	}
	set
	{
		this._selectionBehavior = value;
		MarkDirty("SelectionBehavior");
	}
	}

	/// <summary>
	/// Gets or sets if UI for modifying filter expressions is enabled or not.
	/// 
	/// </summary>
	[ClientName("isFilterUIEnabled")]
	public bool IsFilterUIEnabled {
	get
	{
		return this._isFilterUIEnabled;
	}
	set
	{
		this._isFilterUIEnabled = value;
		MarkDirty("IsFilterUIEnabled");
	}
	}

	/// <summary>
	/// Gets or sets whether the group rows must be sticky (positioned at the top of groups after the scrolled row leaves the viewport and it's group).
	/// 
	/// </summary>
	[ClientName("isGroupRowSticky")]
	public bool IsGroupRowSticky {
	get
	{
		return this._isGroupRowSticky;
	}
	set
	{
		this._isGroupRowSticky = value;
		MarkDirty("IsGroupRowSticky");
	}
	}


	/// <summary>
	/// Gets or sets whether header separator is visible or not.
	/// 
	/// </summary>
	[ClientName("isHeaderSeparatorVisible")]
	public bool IsHeaderSeparatorVisible {
	get
	{
		return this._isHeaderSeparatorVisible;
	}
	set
	{
		this._isHeaderSeparatorVisible = value;
		MarkDirty("IsHeaderSeparatorVisible");
	}
	}

	/// <summary>
	/// Gets or sets cell background applied when the cell is selected.
	/// 
	/// </summary>
	[ClientName("cellSelectedBackground")]
	public string CellSelectedBackground {
	get
	{
		return this._cellSelectedBackground;
	}
	set
	{
		this._cellSelectedBackground = value;
		MarkDirty("CellSelectedBackground");
	}
	}

	/// <summary>
	/// Gets or sets section header background applied when the cell is selected.
	/// 
	/// </summary>
	[ClientName("sectionHeaderSelectedBackground")]
	public string SectionHeaderSelectedBackground {
	get
	{
		return this._sectionHeaderSelectedBackground;
	}
	set
	{
		this._sectionHeaderSelectedBackground = value;
		MarkDirty("SectionHeaderSelectedBackground");
	}
	}

	/// <summary>
	/// Gets or sets the Root SummaryRow background.
	/// 
	/// </summary>
	[ClientName("summaryRootBackground")]
	public string SummaryRootBackground {
	get
	{
		return this._summaryRootBackground;
	}
	set
	{
		this._summaryRootBackground = value;
		MarkDirty("SummaryRootBackground");
	}
	}

	/// <summary>
	/// Gets or sets the Section SummaryRow background.
	/// 
	/// </summary>
	[ClientName("summarySectionBackground")]
	public string SummarySectionBackground {
	get
	{
		return this._summarySectionBackground;
	}
	set
	{
		this._summarySectionBackground = value;
		MarkDirty("SummarySectionBackground");
	}
	}

	/// <summary>
	/// Gets or sets opacity of pinned rows in the top pinned area.
	/// 
	/// </summary>
	[ClientName("pinnedRowOpacity")]
	public double PinnedRowOpacity {
	get
	{
		return this._pinnedRowOpacity;
	}
	set
	{
		this._pinnedRowOpacity = value;
		MarkDirty("PinnedRowOpacity");
	}
	}

	/// <summary>
	/// Gets or sets the background for sticky row
	/// 
	/// </summary>
	[ClientName("stickyRowBackground")]
	public string StickyRowBackground {
	get
	{
		return this._stickyRowBackground;
	}
	set
	{
		this._stickyRowBackground = value;
		MarkDirty("StickyRowBackground");
	}
	}

	/// <summary>
	/// Gets or sets the background for pinned row
	/// 
	/// </summary>
	[ClientName("pinnedRowBackground")]
	public string PinnedRowBackground {
	get
	{
		return this._pinnedRowBackground;
	}
	set
	{
		this._pinnedRowBackground = value;
		MarkDirty("PinnedRowBackground");
	}
	}

	/// <summary>
	/// Gets or sets the background for last sticky row
	/// 
	/// </summary>
	[ClientName("lastStickyRowBackground")]
	public string LastStickyRowBackground {
	get
	{
		return this._lastStickyRowBackground;
	}
	set
	{
		this._lastStickyRowBackground = value;
		MarkDirty("LastStickyRowBackground");
	}
	}

	/// <summary>
	/// Gets or sets the default active cell.
	/// 
	/// </summary>
	[ClientName("activeCell")]
	public GridCellPositionDescription ActiveCell {
	get
	{
		return this._activeCell;
	}
	set
	{
		this._activeCell = value;
		MarkDirty("ActiveCell");
	}
	}

	/// <summary>
	/// Gets or sets cell background
	/// 
	/// </summary>
	[ClientName("cellBackground")]
	public string CellBackground {
	get
	{
		return this._cellBackground;
	}
	set
	{
		this._cellBackground = value;
		MarkDirty("CellBackground");
	}
	}

	/// <summary>
	/// Gets or sets cell text color.
	/// 
	/// </summary>
	[ClientName("cellTextColor")]
	public string CellTextColor {
	get
	{
		return this._cellTextColor;
	}
	set
	{
		this._cellTextColor = value;
		MarkDirty("CellTextColor");
	}
	}

	/// <summary>
	/// Gets or sets header sort indicator color
	/// 
	/// </summary>
	[ClientName("headerSortIndicatorColor")]
	public string HeaderSortIndicatorColor {
	get
	{
		return this._headerSortIndicatorColor;
	}
	set
	{
		this._headerSortIndicatorColor = value;
		MarkDirty("HeaderSortIndicatorColor");
	}
	}

	/// <summary>
	/// Gets or sets the header sort indicator style
	/// 
	/// </summary>
	[ClientName("headerSortIndicatorStyle")]
	public string HeaderSortIndicatorStyle {
	get
	{
		return this._headerSortIndicatorStyle;
	}
	set
	{
		this._headerSortIndicatorStyle = value;
		MarkDirty("HeaderSortIndicatorStyle");
	}
	}

	/// <summary>
	/// Gets or sets cell text font family
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellFontFamily")]
	public string CellFontFamily { get; set; }

	/// <summary>
	/// Gets or sets cell text font size
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellFontSize")]
	public double CellFontSize { get; set; }

	/// <summary>
	/// Gets or sets cell text font style
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellFontStyle")]
	public string CellFontStyle { get; set; }

	/// <summary>
	/// Gets or sets cell text font weight
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellFontWeight")]
	public string CellFontWeight { get; set; }


	/// <summary>
	/// Gets or sets section header background.
	/// 
	/// </summary>
	[ClientName("sectionHeaderBackground")]
	public string SectionHeaderBackground {
	get
	{
		return this._sectionHeaderBackground;
	}
	set
	{
		this._sectionHeaderBackground = value;
		MarkDirty("SectionHeaderBackground");
	}
	}

	/// <summary>
	/// Gets or sets section header text color
	/// 
	/// </summary>
	[ClientName("sectionHeaderTextColor")]
	public string SectionHeaderTextColor {
	get
	{
		return this._sectionHeaderTextColor;
	}
	set
	{
		this._sectionHeaderTextColor = value;
		MarkDirty("SectionHeaderTextColor");
	}
	}

	/// <summary>
	/// Gets or sets section header text font family
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("sectionHeaderFontFamily")]
	public string SectionHeaderFontFamily { get; set; }

	/// <summary>
	/// Gets or sets section header text font size
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("sectionHeaderFontSize")]
	public double SectionHeaderFontSize { get; set; }

	/// <summary>
	/// Gets or sets section header text font style
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("sectionHeaderFontStyle")]
	public string SectionHeaderFontStyle { get; set; }

	/// <summary>
	/// Gets or sets section header text font weight
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("sectionHeaderFontWeight")]
	public string SectionHeaderFontWeight { get; set; }

	/// <summary>
	/// Gets or sets the Root SummaryRow text color.
	/// 
	/// </summary>
	[ClientName("summaryRootTextColor")]
	public string SummaryRootTextColor {
	get
	{
		return this._summaryRootTextColor;
	}
	set
	{
		this._summaryRootTextColor = value;
		MarkDirty("SummaryRootTextColor");
	}
	}

	/// <summary>
	/// Gets or sets the Section SummaryRow text color.
	/// 
	/// </summary>
	[ClientName("summarySectionTextColor")]
	public string SummarySectionTextColor {
	get
	{
		return this._summarySectionTextColor;
	}
	set
	{
		this._summarySectionTextColor = value;
		MarkDirty("SummarySectionTextColor");
	}
	}

	/// <summary>
	/// Gets or sets the Root SummaryRow Name text color.
	/// 
	/// </summary>
	[ClientName("summaryRootNameTextColor")]
	public string SummaryRootNameTextColor {
	get
	{
		return this._summaryRootNameTextColor;
	}
	set
	{
		this._summaryRootNameTextColor = value;
		MarkDirty("SummaryRootNameTextColor");
	}
	}

	/// <summary>
	/// Gets or sets the Section SummaryRow Name text color.
	/// 
	/// </summary>
	[ClientName("summarySectionNameTextColor")]
	public string SummarySectionNameTextColor {
	get
	{
		return this._summarySectionNameTextColor;
	}
	set
	{
		this._summarySectionNameTextColor = value;
		MarkDirty("SummarySectionNameTextColor");
	}
	}

	/// <summary>
	/// Gets or sets the Root SummaryRow background applied when a summary row is selected.
	/// 
	/// </summary>
	[ClientName("summaryRootSelectedBackground")]
	public string SummaryRootSelectedBackground {
	get
	{
		return this._summaryRootSelectedBackground;
	}
	set
	{
		this._summaryRootSelectedBackground = value;
		MarkDirty("SummaryRootSelectedBackground");
	}
	}

	/// <summary>
	/// Gets or sets the Section SummaryRow background applied when a summary row is selected.
	/// 
	/// </summary>
	[ClientName("summarySectionSelectedBackground")]
	public string SummarySectionSelectedBackground {
	get
	{
		return this._summarySectionSelectedBackground;
	}
	set
	{
		this._summarySectionSelectedBackground = value;
		MarkDirty("SummarySectionSelectedBackground");
	}
	}

	/// <summary>
	/// Gets or sets the Root SummaryRow text font family
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summaryFontFamily")]
	public string SummaryFontFamily { get; set; }

	/// <summary>
	/// Gets or sets the Root SummaryRow text font size
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summaryFontSize")]
	public double SummaryFontSize { get; set; }

	/// <summary>
	/// Gets or sets the Root SummaryRow text font style
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summaryFontStyle")]
	public string SummaryFontStyle { get; set; }

	/// <summary>
	/// Gets or sets the Root SummaryRow text font weight
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summaryFontWeight")]
	public string SummaryFontWeight { get; set; }

	/// <summary>
	/// Gets or sets the Section SummaryRow text font family
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summarySectionFontFamily")]
	public string SummarySectionFontFamily { get; set; }

	/// <summary>
	/// Gets or sets the Section SummaryRow text font size
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summarySectionFontSize")]
	public double SummarySectionFontSize { get; set; }

	/// <summary>
	/// Gets or sets the Section SummaryRow text font style
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summarySectionFontStyle")]
	public string SummarySectionFontStyle { get; set; }

	/// <summary>
	/// Gets or sets the Section SummaryRow text font weight
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("summarySectionFontWeight")]
	public string SummarySectionFontWeight { get; set; }

	/// <summary>
	/// Gets or sets the pinnedAreaSeparatorWidth.
	/// 
	/// </summary>
	[ClientName("pinnedAreaSeparatorWidth")]
	public int PinnedAreaSeparatorWidth {
	get
	{
		return this._pinnedAreaSeparatorWidth;
	}
	set
	{
		this._pinnedAreaSeparatorWidth = value;
		MarkDirty("PinnedAreaSeparatorWidth");
	}
	}

	/// <summary>
	/// Gets or sets the header separator width
	/// 
	/// </summary>
	[ClientName("headerSeparatorWidth")]
	public int HeaderSeparatorWidth {
	get
	{
		return this._headerSeparatorWidth;
	}
	set
	{
		// The separator widths are ints with no range checks. A zero width is stored and marked
		// like any other value.
		this._headerSeparatorWidth = value;
		MarkDirty("HeaderSeparatorWidth");
	}
	}

	/// <summary>
	/// Gets or sets header separator background.
	/// 
	/// </summary>
	[ClientName("headerSeparatorBackground")]
	public string HeaderSeparatorBackground {
	get
	{
		return this._headerSeparatorBackground;
	}
	set
	{
		this._headerSeparatorBackground = value;
		MarkDirty("HeaderSeparatorBackground");
	}
	}

	/// <summary>
	/// Gets or sets the background for the column header cell.
	/// 
	/// </summary>
	[ClientName("headerBackground")]
	public string HeaderBackground {
	get
	{
		return this._headerBackground;
	}
	set
	{
		this._headerBackground = value;
		MarkDirty("HeaderBackground");
	}
	}

	/// <summary>
	/// Gets or sets the column header text color
	/// 
	/// </summary>
	[ClientName("headerTextColor")]
	public string HeaderTextColor {
	get
	{
		return this._headerTextColor;
	}
	set
	{
		this._headerTextColor = value;
		MarkDirty("HeaderTextColor");
	}
	}

	/// <summary>
	/// Gets or sets the column header text font family
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("headerFontFamily")]
	public string HeaderFontFamily { get; set; }

	/// <summary>
	/// Gets or sets the column header text font size
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("headerFontSize")]
	public double HeaderFontSize { get; set; }

	/// <summary>
	/// Gets or sets the column header text font style
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("headerFontStyle")]
	public string HeaderFontStyle { get; set; }

	/// <summary>
	/// Gets or sets the column header text font weight
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("headerFontWeight")]
	public string HeaderFontWeight { get; set; }

	/// <summary>
	/// Gets or sets the rowSeparatorBackground.
	/// 
	/// </summary>
	[ClientName("rowSeparatorBackground")]
	public string RowSeparatorBackground {
	get
	{
		return this._rowSeparatorBackground;
	}
	set
	{
		this._rowSeparatorBackground = value;
		MarkDirty("RowSeparatorBackground");
	}
	}

	/// <summary>
	/// Gets or sets the background color of row separator that is rendered above the sticky rows (or pinned rows, if IsGroupRowSticky setting is false).
	/// 
	/// </summary>
	[ClientName("rowSeparatorStickyRowBackground")]
	public string RowSeparatorStickyRowBackground {
	// The meaning of this colour depends on IsGroupRowSticky, according to the summary. The two
	// settings are stored and marked independently.
	get
	{
		return this._rowSeparatorStickyRowBackground;
	}
	set
	{
		this._rowSeparatorStickyRowBackground = value;
		MarkDirty("RowSeparatorStickyRowBackground");
	}
	}

	/// <summary>
	/// Gets or sets the background color of rows separator that is rendered under the last sticky row (or last pinned row, if IsGroupRowSticky setting is false).
	/// 
	/// </summary>
	[ClientName("rowSeparatorLastStickyRowBackground")]
	public string RowSeparatorLastStickyRowBackground {
	// Like the setting above, its meaning depends on IsGroupRowSticky, but no dependency is
	// tracked here.
	get
	{
		return this._rowSeparatorLastStickyRowBackground;
	}
	set
	{
		this._rowSeparatorLastStickyRowBackground = value;
		MarkDirty("RowSeparatorLastStickyRowBackground");
	}
	}

	/// <summary>
	/// Gets or sets the background color of rows separator that is rendered under the pinned rows in the general (or top) pinned area.
	/// 
	/// </summary>
	[ClientName("rowSeparatorPinnedRowBackground")]
	public string RowSeparatorPinnedRowBackground {
	get
	{
		return this._rowSeparatorPinnedRowBackground;
	}
	set
	{
		this._rowSeparatorPinnedRowBackground = value;
		MarkDirty("RowSeparatorPinnedRowBackground");
	}
	}

	/// <summary>
	/// Gets or sets width of the columns resizing axis.
	/// 
	/// </summary>
	[ClientName("columnResizingSeparatorWidth")]
	public int ColumnResizingSeparatorWidth {
	get
	{
		return this._columnResizingSeparatorWidth;
	}
	set
	{
		this._columnResizingSeparatorWidth = value;
		MarkDirty("ColumnResizingSeparatorWidth");
	}
	}

	/// <summary>
	/// Gets or sets width of the column move indicator.
	/// 
	/// </summary>
	[ClientName("columnMovingSeparatorWidth")]
	public int ColumnMovingSeparatorWidth {
	get
	{
		return this._columnMovingSeparatorWidth;
	}
	set
	{
		this._columnMovingSeparatorWidth = value;
		MarkDirty("ColumnMovingSeparatorWidth");
	}
	}

	/// <summary>
	/// Gets or sets the columnResizingSeparatorBackground.
	/// 
	/// </summary>
	[ClientName("columnResizingSeparatorBackground")]
	public string ColumnResizingSeparatorBackground {
	get
	{
		return this._columnResizingSeparatorBackground;
	}
	set
	{
		this._columnResizingSeparatorBackground = value;
		MarkDirty("ColumnResizingSeparatorBackground");
	}
	}

	/// <summary>
	/// Gets or sets the columnMovingSeparatorBackground.
	/// 
	/// </summary>
	[ClientName("columnMovingSeparatorBackground")]
	public string ColumnMovingSeparatorBackground {
	get
	{
		return this._columnMovingSeparatorBackground;
	}
	set
	{
		this._columnMovingSeparatorBackground = value;
		MarkDirty("ColumnMovingSeparatorBackground");
	}
	}

	/// <summary>
	/// Gets or sets value that indicates whether the section content should be shifted during horizontal scrolling.
	/// 
	/// </summary>
	[ClientName("shiftSectionContent")]
	public bool ShiftSectionContent {
	get
	{
		return this._shiftSectionContent;
	}
	set
	{
		this._shiftSectionContent = value;
		MarkDirty("ShiftSectionContent");
	}
	}

	/// <summary>
	/// Gets or sets string value that indicates, whether section or root summaries should be used in the control ('Root', 'Section', 'Both', 'None').
	/// 
	/// </summary>
	[ClientName("summaryScope")]
	public string SummaryScope {
	// The summary lists 'Root', 'Section', 'Both' and 'None'. The setter accepts any string,
	// including null and values outside that list.
	get
	{
		return this._summaryScope;
	}
	set
	{
		this._summaryScope = value;
		MarkDirty("SummaryScope");
	}
	}

	/// <summary>
	/// Gets or sets flag indicating whether the groups can be collapsed/expanded.
	/// 
	/// </summary>
	[ClientName("isGroupCollapsable")]
	public bool IsGroupCollapsable {
	get
	{
		return this._isGroupCollapsable;
	}
	set
	{
		this._isGroupCollapsable = value;
		MarkDirty("IsGroupCollapsable");
	}
	}

	/// <summary>
	/// Gets or sets the display mode of group header rows.
	/// 
	/// </summary>
	[ClientName("groupHeaderDisplayMode")]
	public string GroupHeaderDisplayMode {
	get
	{
		return this._groupHeaderDisplayMode;
	}
	set
	{
		this._groupHeaderDisplayMode = value;
		MarkDirty("GroupHeaderDisplayMode");
	}
	}

	/// <summary>
	/// Gets or sets the flag indicating whether newly created groups must be expanded or collapsed by default.
	/// 
	/// </summary>
	[ClientName("isGroupExpandedDefault")]
	public bool IsGroupExpandedDefault {
	get
	{
		return this._isGroupExpandedDefault;
	}
	set
	{
		this._isGroupExpandedDefault = value;
		// A flag for groups created later, as the summary says. The setter changes nothing for
		// groups that already exist, since this class holds no groups.
		MarkDirty("IsGroupExpandedDefault");
	}
	}

	/// <summary>
	/// Gets or sets whether summaries must appear in groups.
	/// 
	/// </summary>
	[ClientName("groupSummaryDisplayMode")]
	public string GroupSummaryDisplayMode {
	get
	{
		return this._groupSummaryDisplayMode;
	}
	set
	{
		this._groupSummaryDisplayMode = value;
		MarkDirty("GroupSummaryDisplayMode");
	}
	}


	/// <summary>
	/// Gets or sets array of primaryKey field names.
	/// 
	/// </summary>
	[ClientName("primaryKey")]
	public string[] PrimaryKey {
	// A caller that reads this array and changes its elements alters the setting without marking
	// it. To record the change, assign the array again.
	get
	{
		return this._primaryKey;
	}
	set
	{
		this._primaryKey = value;
		MarkDirty("PrimaryKey");
	}
	}

	/// <summary>
	/// Gets or sets the array of names of the columns that constitute a primary key
	/// to use internally (in selectedKeys).
	/// If the primaryKey option is not specified, returns
	/// an array of keys of objects in dataSource or, if it
	/// is null as well, simply [key].
	/// const primaryKey = ["Company","Order"];
	/// 
	/// </summary>
	[ClientName("actualPrimaryKey")]
	public string[] ActualPrimaryKey {
	// Reads only what was last assigned. A null result means nothing was assigned; this getter
	// does not fall back to PrimaryKey.
	get
	{
		return this._actualPrimaryKey;
	}
	set
	{
		this._actualPrimaryKey = value;
		MarkDirty("ActualPrimaryKey");
	}
	}

	/// <summary>
	/// Gets or sets if grid reacts to external sort changes and updates its view.
	/// 
	/// </summary>
	[ClientName("reactsToSortChanges")]
	public bool ReactsToSortChanges {
	get
	{
		return this._reactsToSortChanges;
	}
	set
	{
		this._reactsToSortChanges = value;
		MarkDirty("ReactsToSortChanges");
	}
	}

	/// <summary>
	/// Gets or sets if grid reacts to external group changes and updates its view.
	/// 
	/// </summary>
	[ClientName("reactsToGroupChanges")]
	public bool ReactsToGroupChanges {
	get
	{
		return this._reactsToGroupChanges;
	}
	set
	{
		this._reactsToGroupChanges = value;
		MarkDirty("ReactsToGroupChanges");
	}
	}

	/// <summary>
	/// Gets or sets if grid reacts to external filter changes and updates its view.
	/// 
	/// </summary>
	[ClientName("reactsToFilterChanges")]
	public bool ReactsToFilterChanges {
	get
	{
		return this._reactsToFilterChanges;
	}
	set
	{
		this._reactsToFilterChanges = value;
		MarkDirty("ReactsToFilterChanges");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which is raised before changing the filter criteria.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("filterExpressionsChangingRef")]
	public string FilterExpressionsChangingRef {
	// The backing field is _filterExpressionsChanging, without "Ref". The name passed to MarkDirty
	// below keeps the property name, including "Ref".
	get
	{
		return this._filterExpressionsChanging;
	}
	set
	{
		this._filterExpressionsChanging = value;
		// Unlike the NativeProperty font settings, this NativeProperty setting does call
		// MarkDirty. The attribute alone therefore does not decide whether a change is recorded.
		MarkDirty("FilterExpressionsChangingRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which is raised when the filter criteria were already changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("filterExpressionsChangedRef")]
	public string FilterExpressionsChangedRef {
	get
	{
		return this._filterExpressionsChanged;
	}
	set
	{
		this._filterExpressionsChanged = value;
		MarkDirty("FilterExpressionsChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when cell is pointer down in the preview phase.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellPreviewPointerDownRef")]
	public string CellPreviewPointerDownRef {
	get
	{
		return this._cellPreviewPointerDown;
	}
	set
	{
		this._cellPreviewPointerDown = value;
		MarkDirty("CellPreviewPointerDownRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when cell is pointer up in the preview phase.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellPreviewPointerUpRef")]
	public string CellPreviewPointerUpRef {
	get
	{
		return this._cellPreviewPointerUp;
	}
	set
	{
		this._cellPreviewPointerUp = value;
		MarkDirty("CellPreviewPointerUpRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when cell is pointer down.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellPointerDownRef")]
	public string CellPointerDownRef {
	get
	{
		return this._cellPointerDown;
	}
	set
	{
		this._cellPointerDown = value;
		MarkDirty("CellPointerDownRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when cell is pointer up.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellPointerUpRef")]
	public string CellPointerUpRef {
	get
	{
		return this._cellPointerUp;
	}
	set
	{
		this._cellPointerUp = value;
		MarkDirty("CellPointerUpRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the cell is clicked.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("cellClickedRef")]
	public string CellClickedRef {
	get
	{
		return this._cellClicked;
	}
	set
	{
		this._cellClicked = value;
		MarkDirty("CellClickedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the sort descriptions have been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("sortDescriptionsChangedRef")]
	public string SortDescriptionsChangedRef {
	get
	{
		return this._sortDescriptionsChanged;
	}
	set
	{
		this._sortDescriptionsChanged = value;
		MarkDirty("SortDescriptionsChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the group descriptions have been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("groupDescriptionsChangedRef")]
	public string GroupDescriptionsChangedRef {
	get
	{
		return this._groupDescriptionsChanged;
	}
	set
	{
		this._groupDescriptionsChanged = value;
		MarkDirty("GroupDescriptionsChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the hidden property has been changed for a column.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("columnHiddenChangedRef")]
	public string ColumnHiddenChangedRef {
	get
	{
		return this._columnHiddenChanged;
	}
	set
	{
		this._columnHiddenChanged = value;
		MarkDirty("ColumnHiddenChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when columns were auto-generated.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("columnsAutoGeneratedRef")]
	public string ColumnsAutoGeneratedRef {
	get
	{
		return this._columnsAutoGenerated;
	}
	set
	{
		this._columnsAutoGenerated = value;
		MarkDirty("ColumnsAutoGeneratedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the selected items have been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("selectedItemsChangedRef")]
	public string SelectedItemsChangedRef {
	get
	{
		return this._selectedItemsChanged;
	}
	set
	{
		this._selectedItemsChanged = value;
		MarkDirty("SelectedItemsChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the selected keys have been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("selectedKeysChangedRef")]
	public string SelectedKeysChangedRef {
	get
	{
		return this._selectedKeysChanged;
	}
	set
	{
		this._selectedKeysChanged = value;
		MarkDirty("SelectedKeysChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the selected cells have been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("selectedCellsChangedRef")]
	public string SelectedCellsChangedRef {
	get
	{
		return this._selectedCellsChanged;
	}
	set
	{
		this._selectedCellsChanged = value;
		MarkDirty("SelectedCellsChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the active cell has been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("activeCellChangedRef")]
	public string ActiveCellChangedRef {
	get
	{
		return this._activeCellChanged;
	}
	set
	{
		this._activeCellChanged = value;
		MarkDirty("ActiveCellChangedRef");
	}
	}

	/// <summary>
	/// Gets or sets reference to the event handler, which will be called when the selected cell ranges have been changed.
	/// 
	/// </summary>
	[NativeProperty]
	[ClientName("selectedCellRangesChangedRef")]
	public string SelectedCellRangesChangedRef {
	get
	{
		return this._selectedCellRangesChanged;
	}
	set
	{
		this._selectedCellRangesChanged = value;
		MarkDirty("SelectedCellRangesChangedRef");
	}
	}
    }
}
