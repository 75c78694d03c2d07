' Drives the interactive placement of thermal bridges on a building. A ribbon toolset holds the
' bridge's code, description, Psi, orientation and elevation options, and every read of Settings
' rebuilds a BuildSettings from the live control values. While the mouse moves, ActionDraw calls
' GetCurrentPoint. That method snaps a point through the PointGetter, offers it with the already
' clicked points to the Builder, and previews any resulting bridge. A left click then either
' commits that bridge through an undoable AddElementCommand or stores the point in clickedPoints.
' Toolset edits are written back into the building's ToolSettings and restart point collection.
' Shared helpers compute undoable move changes and drag previews for existing bridges.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Compression
Imports VelmeMex.Documents
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Architectural.UndoCommands
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.TSystem
Imports VelmeMex.Localization.WindowsForms
Imports VDrawBaseControl
Imports vdControls
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Tools.ThermalBridges
    ''' <summary>   
    ''' Represents an object responsible for the particular user interaction related
    ''' to adding (and later editing) thermal bridges 
    ''' </summary>
    Friend Class ThermalBridgeTool
        Implements ITool

        REM CTOR
        Public Sub New(vd As vdFramedControl, ByVal building As Elements.Building,
                       StatusLabel As System.Windows.Forms.Label, ByVal extraTools As IEditingTools)

            ' The building must be assigned first, because the lines below and InitializeToolset
            ' read its ToolSettings for the orientation, code, description and Psi.
            _Building = building
            _vd = vd
            ' Document is captured once here and replaced only by SetDocument. Activate and
            ' ActionDraw read _vd.BaseControl.ActiveDocument directly instead, so the two can
            ' differ if the active document changes without SetDocument being called.
            Document = vd.BaseControl.ActiveDocument

            _StatusLabel = StatusLabel
            ' The current application language is appended to the resource name, so each language
            ' loads its own string table for the status text, group caption and popup captions.
            _Strings = New LocalizedStrings("Architectural\ThermalBridgeTool_" + Applications.Application.Current.Language)
            ' Only the exact stored text "Vertical" selects Vertical; any other value, including
            ' an empty one, gives Horizontal. This must run before InitializeToolset, because
            ' GetHorizontalTools and GetVerticalTools use _orientation to decide which tools start
            ' visible.
            _orientation = If(_Building.ToolSettings.ThermalBridgeType = "Vertical", Orientation.Vertical, Orientation.Horizontal)
            Me.extraTools = extraTools

            ' The toolset is built before the context menu; both use _Strings, which is loaded
            ' above.
            InitializeToolset()
            InitializeContextMenu()

        End Sub

        ''' <summary>
        ''' The tool never changes the building directly. MouseUp raises a finished bridge here as
        ''' an AddElementCommand, and the host runs it and records it for undo.
        ''' </summary>
        Public Event UndoableCommand(c As Undo.Command) _
        Implements ITool.UndoableCommand
        ''' <summary>
        ''' Asks the host to refresh one ribbon element after the tool changed it: a single control,
        ''' a popup, the whole group, or the first tab. DeleteExisting is True only for the
        ''' floor-change refresh in Action.
        ''' </summary>
        Public Event UpdateVisualisedToolset(t As Object, DeleteExisting As Boolean) _
        Implements ITool.UpdateVisualisedToolset
        ''' <summary>
        ''' DeactivateTool raises this with Nothing, so no elements are reported as selected when
        ''' the tool ends.
        ''' </summary>
        Public Event Deactivate(selectedElements As List(Of Elements.Element)) Implements ITool.Deactivate

        ''' <summary>
        ''' Set to the "AddNewThermalBridge" text by Activate and Reset.
        ''' </summary>
        Private _StatusLabel As System.Windows.Forms.Label

        REM variables

        Dim Document As VectorDraw.Professional.vdObjects.vdDocument
        ''' <summary>
        ''' Drawing control that supplies the active document and receives cursor changes from both
        ''' SetCursor overloads.
        ''' </summary>
        Private _vd As vdFramedControl
        Private _Building As Elements.Building
        ''' <summary>
        ''' The initial value is overwritten in the constructor. Afterwards only the orientation
        ''' option buttons in UpdateMyToolset and SelectBridgeType change it.
        ''' </summary>
        Private _orientation As Orientation = Orientation.Vertical

        ''' <summary>
        ''' Created on the first SelectBridgeType call and reused afterwards, so the dialog keeps
        ''' its last selection between calls.
        ''' </summary>
        Private _frmSelectThermalBridge As UI.frmSelectLibThermalBridge
        Private _ContextMenu As ContextMenuStrip
        ''' <summary>
        ''' The only context menu item, "Finish"; clicking it deactivates the tool through
        ''' ArrowClick.
        ''' </summary>
        Private _CMArrow As ToolStripMenuItem
        ''' <summary>
        ''' True while the right-click menu is open. The next MouseUp only clears the flag and
        ''' returns, so the click that closes or uses the menu does not also place a point.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean

        REM properties

        Private _Toolset As Toolset
        ''' <summary>
        ''' Localized texts for the status label, group caption, orientation captions and context
        ''' menu.
        ''' </summary>
        Private _Strings As LocalizedStrings

        REM new variables
        ' new builder
        Private pointGetter As PointGetter
        ''' <summary>
        ''' pointGetter and builder are recreated on every Activate. GetCurrentPoint needs both, so
        ''' it may only run after Activate.
        ''' </summary>
        Private builder As Builder
        ''' <summary>
        ''' Points already confirmed for the bridge under construction, in click order. It is
        ''' cleared on Activate, on most toolset value changes, after a bridge is committed and when
        ''' a library bridge is chosen.
        ''' </summary>
        Private clickedPoints As List(Of Point) = New List(Of Point)
        ''' <summary>
        ''' Passed unchanged to each new Builder created in Activate.
        ''' </summary>
        Private extraTools As IEditingTools

        REM Methods

        ''' <summary>
        ''' Activates this tool: prepares the point getter and the builder of the thermal bridges.
        ''' </summary>
        Public Sub Activate(Optional Args As Object = Nothing) Implements ITool.Activate
            ' Leftover points from an earlier, unfinished bridge are discarded so they cannot
            ' combine with the first click of this session.
            clickedPoints.Clear()
            ' The PointGetter is bound to the control's current active document, not to the
            ' Document field; it keeps that document until the next Activate.
            pointGetter = New PointGetter(_Building, _vd.BaseControl.ActiveDocument)
            builder = New Builder(_Building, extraTools)
            Me._StatusLabel.Text = _Strings.LocalizedString("AddNewThermalBridge")
            SetCursor(CursorType.Arrow)
        End Sub

        ''' <summary>
        ''' Deactivates this tool.
        ''' <para>
        ''' At the end, a <see cref="ITool.Deactivate"/> event is fired.
        ''' </para>
        ''' </summary>
        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            ' Clearing the flag prevents a menu left open from swallowing the first MouseUp after
            ' the tool is used again.
            _ContextMenuIsVisible = False
            ' A full redraw removes any preview figures that ActionDraw left on screen.
            RedrawDocument()
            RaiseEvent Deactivate(Nothing)
        End Sub

        Private Sub RedrawDocument()
            Document.Redraw(True)
        End Sub

        ''' <summary>
        ''' Resets the cursor of <see cref="_vd"/> and the <see cref="_StatusLabel"/>'s text.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset
            ' Restores the same status text and cursor as Activate, but keeps clickedPoints and
            ' the existing point getter and builder.
            Me._StatusLabel.Text = _Strings.LocalizedString("AddNewThermalBridge")
            SetCursor(CursorType.Arrow)
        End Sub

        ''' <summary>
        ''' Always Nothing, so the host gets no menu from this property. The tool shows its own
        ''' _ContextMenu from MouseUp instead.
        ''' </summary>
        ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Evaluated on every access. While it is True, MouseUp ignores clicks and ActionDraw
        ''' returns an empty result, so view operations neither place points nor show a preview.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Util.IsInViewAction(Document)
            End Get
        End Property

        ReadOnly Property Name As String Implements ITool.Name
            Get
                Return "ThermalBridgeTool"
            End Get
        End Property

        ' @ Toolset Creation

        Private Sub InitializeToolset()
            ' Built once per tool instance. Controls are later found only by their string keys
            ' ("HorElevValue", "AutoLengthOn", "VerElevTop" and so on), so renaming a key here
            ' needs matching changes in every GetTool lookup. The "Hor" and "Ver" key prefixes
            ' also drive visibility in UpdateModeButton.
            _Toolset = New Toolset("ThermalBridgeEditor")
            Dim TabModel = New RibbonTab("TabModel", "Model", "", True)
            _Toolset.Ribbon.Tabs.Add(TabModel)

            Dim GroupThermalBridge = New RibbonGroup("GroupThermalBridge", _Strings.LocalizedString("AddNewThermalBridge"))
            TabModel.Groups.Add(GroupThermalBridge)

            ' Clicking this button reaches Action as the lowercased command "selectbridgetype",
            ' which opens the bridge library dialog; the same name is listed in CommandSet.
            GroupThermalBridge.AddTool("SelectBridgeType",
                                       SimpleLocalization.L("Select", "Επιλογή"),
                                       SimpleLocalization.L("Displays the dialog with the thermal bridges library to select",
                                                            "Εμφανίζει το παράθυρο με τη βιβλιοθήκη θερμογεφυρών για επιλογή"),
                                       Tool.ToolType.Button, "thermalbridges\thermal_bridge_16.png",
                                       "thermalbridges\thermal_bridge_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large, True)
            ' The orientation popup comes right after the library button. Its face is initialised
            ' from the stored bridge type and later kept in sync by UpdateModeButton.
            GroupThermalBridge.AddTool(GetTypePopupMenu())

            ' @ Kodikos
            GroupThermalBridge.Tools.Add(New WindowsForms.Toolsets.TextBox("ThermalBridgeCode",
                                                                           SimpleLocalization.L("Code", "Κωδικός"),
                                                                           _Building.ToolSettings.ThermalBridgeCode,
                                                                           "ThermalBridgeCode", 60, 60,
                                                                           HorizontalAlignment.Right, "", 500))
            ' @ Perigrafi
            GroupThermalBridge.Tools.Add(New WindowsForms.Toolsets.TextBox("ThermalBridgeName",
                                                                           SimpleLocalization.L("Description", "Περιγραφή"),
                                                                           _Building.ToolSettings.ThermalBridgeLibName,
                                                                           "ThermalBridgeName", 60, 100,
                                                                           HorizontalAlignment.Right, "", 500))
            ' @ Psi
            GroupThermalBridge.Tools.Add(New WindowsForms.Toolsets.NumericUpDown("ThermalBridgePsi",
                                                                                 "Ψ",
                                                                                 _Building.ToolSettings.ThermalBridgePsi,
                                                                                 0.1D, 100, -100, 80, HorizontalAlignment.Right,
                                                                                 2, "", ""))
            ' @ Horizontals
            GroupThermalBridge.Tools.AddRange(GetHorizontalTools)
            ' @ Verticals
            GroupThermalBridge.Tools.AddRange(GetVerticalTools)
        End Sub

        ''' <summary>
        ''' Builds the orientation switch from two option buttons that share the option group name
        ''' "WallMode". The popup's own caption, tooltip and picture are chosen with the same test
        ''' on the stored type, so at startup the popup looks like the option that starts checked.
        ''' </summary>
        Private Function GetTypePopupMenu() As VelmeMex.WindowsForms.Toolsets.PopupMenu

            ' "bridge_one" goes with Vertical and "bridge_two" with Horizontal, matching the
            ' option button icons below; for example, Vertical yields
            ' "architectural\bridge_one_32.png" as the large icon.
            Dim Picture As String = If(_Building.ToolSettings.ThermalBridgeType = "Vertical", "bridge_one", "bridge_two")
            Dim PopupCaption As String = If(_Building.ToolSettings.ThermalBridgeType = "Vertical",
                                            _Strings.LocalizedString("Vertical"),
                                            _Strings.LocalizedString("Horizontal"))
            Dim PopupTooltip As String = If(_Building.ToolSettings.ThermalBridgeType = "Vertical",
                                            _Strings.LocalizedString("AddVBridge"),
                                            _Strings.LocalizedString("AddHBridge"))

            Dim Popup As New PopupMenu("ThermalBridgeCreateMode",
                                       PopupCaption, PopupTooltip, $"architectural\{Picture}_16.png",
                                       $"architectural\{Picture}_32.png", WindowsForms.Toolsets.Tool.ToolSize.Large)
            ' @ One side tool for each type:

            'Select the vertical option button.

            Popup.Tools.Add(New WindowsForms.Toolsets.OptionButton("BridgeVertical", _Strings.LocalizedString("Vertical"), _Strings.LocalizedString("AddVBridge"),
                                                                   "architectural\bridge_one_16.png",
                                                                   "architectural\bridge_one_32.png", "WallMode",
                                                                   WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, _Building.ToolSettings.ThermalBridgeType = "Vertical"))

            ' Each option starts checked only on an exact match of the stored type, so a stored
            ' value that is neither string leaves both options unchecked, while the constructor
            ' has set _orientation to Horizontal.
            Popup.Tools.Add(New WindowsForms.Toolsets.OptionButton("BridgeHorizontal", _Strings.LocalizedString("Horizontal"), _Strings.LocalizedString("AddHBridge"),
                                                                   "architectural\bridge_two_16.png",
                                                                   "architectural\bridge_two_32.png", "WallMode",
                                                                   WindowsForms.Toolsets.Tool.ToolSize.Large, "", Nothing, _Building.ToolSettings.ThermalBridgeType = "Horizontal"))
            ' The popup is returned to InitializeToolset, which adds it to the group.
            Return Popup
        End Function

        ''' <summary>
        ''' Every tool returned here has a key starting with "Hor", including the auto-length popup
        ''' "HorThermalBridgeAutoLength". UpdateModeButton relies on that prefix to show these tools
        ''' only for horizontal bridges.
        ''' </summary>
        Private Function GetHorizontalTools() As WindowsForms.Toolsets.Tool()


            ' The three elevation options share the group "HorElevation". HorizontalElevation
            ' derives the placement from the checked option, and Bottom is the default.
            Dim HorElevTop = New WindowsForms.Toolsets.OptionButton("HorElevTop",
                                                                    "Πάνω",
                                                                    "Η θερμογέφυρα θα τοποθετηθεί στο πάνω μέρος του επιλεγμένου αρχιτεκτονικού στοιχείου",
                                                                    "Drawings\top_16.png", "", "HorElevation",
                                                                    WindowsForms.Toolsets.Tool.ToolSize.Small,
                                                                    "", Nothing, False)
            Dim HorElevOther = New WindowsForms.Toolsets.OptionButton("HorElevOther",
                                                                      "Άλλο",
                                                                      "Η θερμογέφυρα θα τοποθετηθεί στο δοσμένο υψόμετρο",
                                                                      "Drawings\middle_16.png",
                                                                      "", "HorElevation",
                                                                      WindowsForms.Toolsets.Tool.ToolSize.Small,
                                                                      "", Nothing, False)
            Dim HorElevBottom = New WindowsForms.Toolsets.OptionButton("HorElevBottom",
                                                                       "Κάτω",
                                                                       "Η θερμογέφυρα θα τοποθετηθεί στο κάτω μέρος του επιλεγμένου αρχιτεκτονικού στοιχείου",
                                                                       "Drawings\bottom_16.png", "", "HorElevation",
                                                                       WindowsForms.Toolsets.Tool.ToolSize.Small,
                                                                       "", Nothing, True)
            ' The label shares the "Hor" prefix, so it hides and shows together with the elevation
            ' value box.
            Dim HorElevLabel = New WindowsForms.Toolsets.Label("HorElevLabel",
                                                               "Υψόμετρο",
                                                               "Το υψόμετρο στο οποίο θα τοποθετηθεί η οριζόντια θερμογέφυρα",
                                                               "", "", WindowsForms.Toolsets.Tool.ToolSize.Small, "")
            ' Starts at 1.5 and disabled. UpdateMyToolset enables it only while the Other
            ' elevation option is selected, but HorizontalElevationValue reads it either way.
            Dim HorElevValue = New WindowsForms.Toolsets.NumericUpDown("HorElevValue",
                                                                       "Υψόμετρο οριζόντιας θερμογέφυρας",
                                                                       1.5D, 0.1D, 10, -10, 50, HorizontalAlignment.Right,
                                                                       2, "HorElev", "") With {.Enabled = False}
            ' The order fixes the ribbon layout: auto-length popup, the three elevation options,
            ' the label, then the value box.
            Dim Tools As List(Of WindowsForms.Toolsets.Tool) = New List(Of WindowsForms.Toolsets.Tool) From {GetAutoLengthPopupMenu(), HorElevTop, HorElevOther,
                                                                                              HorElevBottom, HorElevLabel, HorElevValue}
            ' The initial visibility follows the orientation chosen in the constructor. Later
            ' switches go through UpdateModeButton's key prefix test instead.
            Tools.ForEach(Sub(t) t.Visible = _orientation = Orientation.Horizontal)
            Return Tools.ToArray
        End Function

        ' @ Toolset Creation
        Private Function GetVerticalTools() As WindowsForms.Toolsets.Tool()

            ' Every vertical tool key starts with "Ver", so UpdateModeButton shows these tools
            ' only for vertical bridges.
            Dim VerElevLabelFrom = New WindowsForms.Toolsets.Label("VerElevLabelFrom", SimpleLocalization.L("from", "από"),
                                                                   "Το υψόμετρο του κάτω άκρου της θερμογέφυρας",
                                                                   "Drawings\bottom_16.png",
                                                                   "", WindowsForms.Toolsets.Tool.ToolSize.Small, "VerFrom")
            ' The from box defaults to 1 and the to box (below) to 2. Both start disabled because
            ' AutoHeightOn starts checked, and UpdateAutoHeightButton enables them only when auto
            ' height is switched off.
            Dim VerElevBottom = New WindowsForms.Toolsets.NumericUpDown("VerElevBottom", "Υψόμετρο άπό", 1, 0.1D, 10, -10, 50,
                                                                        HorizontalAlignment.Right,
                                                                        2, "VerFrom", "") With {.Enabled = False}

            Dim VerElevLabelTo = New WindowsForms.Toolsets.Label("VerElevLabelTo", SimpleLocalization.L("to", "έως"),
                                                                 "Το υψόμετρο του άνω άκρου της θερμογέφυρας",
                                                                 "Drawings\top_16.png",
                                                                 "", WindowsForms.Toolsets.Tool.ToolSize.Small, "VerTo")
            Dim VerElevTop = New WindowsForms.Toolsets.NumericUpDown("VerElevTop", "Υψόμετρο έως", 2, 0.1D, 10, -10, 50,
                                                                     HorizontalAlignment.Right, 2, "VerTo",
                                                                     "") With {.Enabled = False}
            ' The order places the auto-height popup first, then the "to" pair before the "from"
            ' pair.
            Dim Tools As List(Of WindowsForms.Toolsets.Tool) = New List(Of WindowsForms.Toolsets.Tool) _
                From {GetAutoHeightPopupMenu(), VerElevLabelTo, VerElevTop, VerElevLabelFrom, VerElevBottom}
            ' Visible only when the constructor chose Vertical; UpdateModeButton changes this
            ' later.
            Tools.ForEach(Sub(t) t.Visible = _orientation = Orientation.Vertical)
            Return Tools.ToArray
        End Function

        ''' <summary>
        ''' Gets the <see cref="WindowsForms.Toolsets.ToolType.Button"/> with the option to follow automatically the length of an architectural element
        ''' </summary>
        ''' <returns>
        ''' A new instance of the <see cref="WindowsForms.Toolsets.PopupMenu"/>
        ''' </returns>
        Private Function GetAutoLengthPopupMenu() As WindowsForms.Toolsets.PopupMenu
            ' The same caption and tooltip texts are repeated for the AutoLengthOn option, so the
            ' popup face looks unchanged when UpdateAutoLengthButton copies from that option.
            Dim caption As String = SimpleLocalization.L("Auto length", "Αυτόματο μήκος")

            Dim tooltip As String = SimpleLocalization.L("Selects the whole length of the architectural element as " &
                                                         "the length of the thermal bridge",
                                                         "Επιλέγει όλο το μήκος του αρχιτεκτονικού στοιχείου για το " &
                                                         "μήκος της θερμογέφυρας")

            ' The key starts with "Hor", so this popup is hidden with the other horizontal tools
            ' in vertical mode.
            Dim popup As New PopupMenu("HorThermalBridgeAutoLength",
                                       caption, tooltip,
                                       "architectural\thermal_bridge_auto_element_16.png",
                                       "architectural\thermal_bridge_auto_element_32.png",
                                       WindowsForms.Toolsets.Tool.ToolSize.Large)

            ' Checked by default, so horizontal bridges follow an element's whole length until
            ' "Points" is chosen. AutoLength reads this option's Checked state, and
            ' GetExpectedPointType then asks for a single horizontal point.
            popup.Tools.Add(New WindowsForms.Toolsets.OptionButton("AutoLengthOn",
                                                                   SimpleLocalization.L("Auto length", "Αυτόματο μήκος"),
                                                                   SimpleLocalization.L("Selects the whole length of the architectural element as " &
                                                                                        "the length of the thermal bridge",
                                                                                        "Επιλέγει όλο το μήκος του αρχιτεκτονικού στοιχείου για το " &
                                                                                        "μήκος της θερμογέφυρας"),
                                                                   "architectural\thermal_bridge_auto_element_16.png",
                                                                   "architectural\thermal_bridge_auto_element_32.png",
                                                                   "AutoLength", WindowsForms.Toolsets.Tool.ToolSize.Large,
                                                                   "", Nothing, True))

            ' Choosing this option makes GetExpectedPointType ask first for a
            ' FirstPointOfHorizontal and then for a SecondPointOfHorizontal, so a bridge needs two
            ' clicks.
            popup.Tools.Add(New WindowsForms.Toolsets.OptionButton("AutoLengthOff",
                                                                   SimpleLocalization.L("Points", "Σημεία"),
                                                                   SimpleLocalization.L("Creates a thermal bridge by clicking two points",
                                                                                        "Δημιουργία θερμογέφυρας με κλικ σε δύο σημεία"),
                                                                   "architectural\thermal_bridge_point_16.png",
                                                                   "architectural\thermal_bridge_point_32.png",
                                                                   "AutoLength", WindowsForms.Toolsets.Tool.ToolSize.Large,
                                                                   "", Nothing, False))

            ' Sets the popup's IsFirstInGroup flag; this popup opens the horizontal subset of the
            ' group.
            popup.IsFirstInGroup = True
            Return popup

        End Function

        ''' <summary>
        ''' Gets the <see cref="WindowsForms.Toolsets.ToolType.Button"/> with the option to follow automatically the height of an architectural element
        ''' </summary>
        ''' <returns>
        ''' A new instance of the <see cref="WindowsForms.Toolsets.PopupMenu"/>
        ''' </returns>
        Private Function GetAutoHeightPopupMenu() As WindowsForms.Toolsets.PopupMenu
            ' The caption and tooltip are reused for the AutoHeightOn option, so the popup face is
            ' unchanged when it is copied from that option.
            Dim caption As String = SimpleLocalization.L("Auto height", "Αυτόματο ύψος")

            Dim tooltip As String =
                    SimpleLocalization.L("Selects the whole height of the architectural element as " &
                                         "the height of the thermal bridge",
                                         "Επιλέγει όλο το ύψος του αρχιτεκτονικού στοιχείου για το " &
                                         "ύψος της θερμογέφυρας")

            ' The key starts with "Ver", so the popup follows the vertical visibility switch.
            Dim popup As New PopupMenu("VerThermalBridgeAutoHeight",
                                       caption, tooltip,
                                       "drawings\height_full_16.png",
                                       "drawings\height_full_32.png",
                                       WindowsForms.Toolsets.Tool.ToolSize.Large)

            ' Checked by default, which matches the from/to boxes starting disabled.
            popup.Tools.Add(New WindowsForms.Toolsets.OptionButton("AutoHeightOn",
                                                                   caption, tooltip,
                                                                   "drawings\height_full_16.png",
                                                                   "drawings\height_full_32.png",
                                                                   "AutoHeight", WindowsForms.Toolsets.Tool.ToolSize.Large,
                                                                   "", Nothing, True))

            ' With this option checked, AutoHeight is False, and the from/to values in Settings
            ' become editable through UpdateAutoHeightButton.
            popup.Tools.Add(New WindowsForms.Toolsets.OptionButton("AutoHeightOff",
                                                                   SimpleLocalization.L("From/to", "Από/έως"),
                                                                   SimpleLocalization.L("Creates a thermal bridge with the given from/to elevation",
                                                                                        "Δημιουργία μία θερμογέφυρα με τα δοσμένη υψόμετρα από/έως"),
                                                                   "drawings\height_from_to_16.png",
                                                                   "drawings\height_from_to_32.png",
                                                                   "AutoHeight", WindowsForms.Toolsets.Tool.ToolSize.Large,
                                                                   "", Nothing, False))

            Return popup
        End Function

        ''' <summary>
        ''' Exposes the toolset built in the constructor to the host through ITool.
        ''' </summary>
        Private ReadOnly Property Toolset As WindowsForms.Toolsets.Toolset Implements ITool.Toolset
            Get
                Return _Toolset
            End Get
        End Property

        ''' <summary>
        ''' Returns a separate toolset that holds only an empty Model tab.
        ''' </summary>
        Public Function SelectedThermalBridgeToolset(ThermalBridge As ThermalBridge) As Toolset

            ' This local _Toolset shadows the field, so the tool's own ribbon is not touched.
            Dim _Toolset = New Toolset("ThermalBridgeEditor")

            Dim TabModel = New RibbonTab("TabModel", "Model", "", True)

            _Toolset.Ribbon.Tabs.Add(TabModel)

            Return _Toolset

        End Function

        ''' <summary>
        ''' Updates the visualized <see cref="ToolStateChangedEventArgs.Toolset"/>
        ''' when the state of the active <see cref="ITool"/> changes.
        ''' </summary>
        Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) _
        Implements ITool.UpdateMyToolset

            ' @ Update my Toolset
            Toolset.UpdateToolState(toolkey, e)

            ' @ Take the value of the tool just updated.
            Dim value = Toolset.GetToolValue(toolkey, e)

            ' A change without a value returns before clickedPoints is cleared, so it keeps a
            ' half-built bridge.
            If value Is Nothing Then
                Exit Sub
            End If

            ' The Builder combines the stored points with settings read at each call. Restarting
            ' here keeps earlier clicks from being combined with a mode or value chosen later.
            clickedPoints.Clear()

            ' @ Take action?
            Select Case toolkey.ToLowerInvariant
                ' Keys are compared in lowercase; for example, the option "BridgeVertical" arrives
                ' here as "bridgevertical".
                Case "bridgevertical"
                    ' _orientation must be set before UpdateModeButton, which reads the field
                    ' rather than its argument to decide visibility.
                    _orientation = Orientation.Vertical
                    ' Persisting the type makes the next tool instance open in the same
                    ' orientation.
                    _Building.ToolSettings.ThermalBridgeType = "Vertical"
                    UpdateModeButton(_orientation)
                    ' The auto-length popup face is refreshed as well, because it becomes visible
                    ' when switching to horizontal.
                    UpdateAutoLengthButton()
                Case "bridgehorizontal"
                    _Building.ToolSettings.ThermalBridgeType = "Horizontal"
                    _orientation = Orientation.Horizontal
                    UpdateModeButton(_orientation)
                    UpdateAutoLengthButton()
                ' Either option refreshes the popup face and the enabled state of the from/to
                ' boxes.
                Case "autoheightoff", "autoheighton"
                    UpdateAutoHeightButton()
                ' Either option refreshes the popup face; the new mode takes effect through
                ' AutoLength the next time Settings is read.
                Case "autolengthoff", "autolengthon"
                    UpdateAutoLengthButton()
                ' Refreshes the vertical positioning popup from whichever of "VerPoints" or
                ' "VerFree" is checked.
                Case "verpoints", "verfree"
                    UpdateVerticalPositioningButton()
                ' The event args are cast to TextValueChangedEventArgs, so this text box must
                ' raise that type. The new text is persisted into ToolSettings for later sessions.
                Case "thermalbridgecode"
                    ' @ Kwdikos
                    _Building.ToolSettings.ThermalBridgeCode = CType(e, TextValueChangedEventArgs).Value
                Case "thermalbridgename"
                    ' @ Perigrafi
                    _Building.ToolSettings.ThermalBridgeLibName =
                        CType(e, TextValueChangedEventArgs).Value
                ' The numeric args carry the new Psi, which is persisted into ToolSettings.
                Case "thermalbridgepsi"
                    ' @ Psi
                    _Building.ToolSettings.ThermalBridgePsi = CType(e, NumericValueChangedEventArgs).Value
                ' Any elevation option change recomputes whether the value box is usable: only
                ' Other enables it. For example, checking Top leaves it disabled, and only that
                ' box is sent to the host for refresh.
                Case "horelevother", "horelevtop", "horelevbottom"
                    Dim Elevation = CType(_Toolset.GetTool("HorElevValue"), WindowsForms.Toolsets.NumericUpDown)
                    Elevation.Enabled = HorizontalElevation = HorizontalElevation.Other
                    RaiseEvent UpdateVisualisedToolset(Elevation, False)
            End Select
        End Sub

        ''' <summary>
        ''' Read whether or not the box is enabled, so Settings always carries a number, even when
        ''' Top or Bottom is selected.
        ''' </summary>
        Private ReadOnly Property HorizontalElevationValue As Double
            Get
                Return CType(_Toolset.GetTool("HorElevValue"), WindowsForms.Toolsets.NumericUpDown).Value
            End Get
        End Property


        ''' <summary>
        ''' Top is tested first, then Bottom; anything else counts as Other. So if neither Top nor
        ''' Bottom is checked, the result is Other even when HorElevOther itself is unchecked.
        ''' </summary>
        Private ReadOnly Property HorizontalElevation As HorizontalElevation
            Get
                Dim HorElevTop = CType(_Toolset.GetTool("HorElevTop"), OptionButton)
                If HorElevTop.Checked Then
                    Return HorizontalElevation.Top
                End If
                Dim HorElevBottom = CType(_Toolset.GetTool("HorElevBottom"), OptionButton)
                If HorElevBottom.Checked Then
                    Return HorizontalElevation.Bottom
                Else
                    Return HorizontalElevation.Other
                End If
            End Get
        End Property

        'VerElevBottom
        Private ReadOnly Property VerticalElevationBottom As Double
            Get
                ' Raw value of the "from" box, read whether or not auto height has disabled it;
                ' Settings passes it to the Builder.
                Dim VerElevBottom = CType(_Toolset.GetTool("VerElevBottom"), WindowsForms.Toolsets.NumericUpDown).Value
                Return VerElevBottom
            End Get
        End Property

        ' VerElevTop
        Private ReadOnly Property VerticalElevationTop As Double
            Get
                ' Raw value of the "to" box, with the same behaviour as the bottom value.
                Dim VerElevTop = CType(_Toolset.GetTool("VerElevTop"), WindowsForms.Toolsets.NumericUpDown).Value
                Return VerElevTop
            End Get
        End Property

        ''' <summary>
        ''' Updates the mode popup menu to show the given orientation (vertical or horizontal)
        ''' and shows only the tools of that orientation.
        ''' </summary>
        ''' <param name="type">The orientation of the thermal bridges to create.</param>
        Private Sub UpdateModeButton(type As Orientation)

            ' The option matching the given orientation supplies its icons, tooltip and caption,
            ' so the collapsed popup button shows the current mode.
            Dim popUp = CType(Toolset.GetTool("ThermalBridgeCreateMode"), PopupMenu)

            Dim ToolKey As String = If(type = Orientation.Horizontal,
                                       "bridgehorizontal", "bridgevertical")
            Dim sender = CType(Toolset.GetTool(ToolKey), OptionButton)

            popUp.IconLarge = sender.IconLarge
            popUp.IconSmall = sender.IconSmall
            popUp.Tooltip = sender.Tooltip
            popUp.Caption = sender.Caption

            ' Visibility uses the _orientation field, not the type parameter, so callers must set
            ' the field first. The prefix tests are independent, so keys with neither prefix, such
            ' as "ThermalBridgePsi", are left as they are.
            Dim MyGroup = _Toolset.GetGroup("GroupThermalBridge")

            For Each tool As WindowsForms.Toolsets.Tool In MyGroup.Tools
                If tool.Key.StartsWith("Ver") Then
                    tool.Visible = _orientation = Orientation.Vertical
                End If
                If tool.Key.StartsWith("Hor") Then
                    tool.Visible = _orientation = Orientation.Horizontal
                End If
            Next

            ' Sending the whole group lets the host apply every visibility change in one refresh.
            RaiseEvent UpdateVisualisedToolset(MyGroup, False)

        End Sub

        Private Sub UpdateAutoLengthButton()

            ' The face copies the AutoLengthOn or AutoLengthOff option, depending on which is
            ' checked. For example, with auto length off the popup takes the "Points" caption and
            ' the point icons.
            Dim popUp = CType(Toolset.GetTool("HorThermalBridgeAutoLength"), PopupMenu)

            Dim ToolKey As String = If(AutoLength,
                                       "On", "Off")
            Dim sender = CType(Toolset.GetTool("AutoLength" & ToolKey), OptionButton)

            popUp.IconLarge = sender.IconLarge
            popUp.IconSmall = sender.IconSmall
            popUp.Tooltip = sender.Tooltip
            popUp.Caption = sender.Caption

            RaiseEvent UpdateVisualisedToolset(popUp, False)

        End Sub

        Private Sub UpdateAutoHeightButton()

            ' The face is copied from AutoHeightOn or AutoHeightOff, the same way as the
            ' auto-length popup.
            Dim popUp = CType(Toolset.GetTool("VerThermalBridgeAutoHeight"), PopupMenu)

            Dim ToolKey As String = If(AutoHeight,
                                       "On", "Off")
            Dim sender = CType(Toolset.GetTool("AutoHeight" & ToolKey), OptionButton)

            popUp.IconLarge = sender.IconLarge
            popUp.IconSmall = sender.IconSmall
            popUp.Tooltip = sender.Tooltip
            popUp.Caption = sender.Caption

            RaiseEvent UpdateVisualisedToolset(popUp, False)

            ' The from/to boxes are enabled exactly when auto height is off, and each is sent to
            ' the host separately.
            Dim VertElevationFrom = CType(_Toolset.GetTool("VerElevBottom"), WindowsForms.Toolsets.NumericUpDown)
            VertElevationFrom.Enabled = Not AutoHeight
            RaiseEvent UpdateVisualisedToolset(VertElevationFrom, False)

            Dim VerElevationTo = CType(_Toolset.GetTool("VerElevTop"), WindowsForms.Toolsets.NumericUpDown)
            VerElevationTo.Enabled = Not AutoHeight
            RaiseEvent UpdateVisualisedToolset(VerElevationTo, False)

        End Sub

        Private Sub UpdateVerticalPositioningButton()

            ' The same copy-the-checked-option pattern as the other popup updates, keyed on
            ' "VerPositioningMode", "VerPoints" and "VerFree".
            Dim popUp = CType(Toolset.GetTool("VerPositioningMode"), PopupMenu)

            Dim ToolKey As String = If(VerticalPositioningPoints,
                                       "VerPoints", "VerFree")
            Dim sender = CType(Toolset.GetTool(ToolKey), OptionButton)

            popUp.IconLarge = sender.IconLarge
            popUp.IconSmall = sender.IconSmall
            popUp.Tooltip = sender.Tooltip
            popUp.Caption = sender.Caption

            RaiseEvent UpdateVisualisedToolset(popUp, False)

        End Sub

        Public Sub Action(cmd As String, arg As Object) Implements ITool.Action

            ' Commands are matched in lowercase; CommandSet lists the two this tool declares.
            Select Case cmd.ToLowerInvariant
                Case "selectbridgetype"
                    ' @ Shows the library of thermal bridges so that the user selects one.
                    SelectBridgeType()

                ' Undo and redo notifications are accepted and have no effect.
                Case "beforeundo", "beforeredo"
                    ' Do nothing at the moment
                Case "afterundo", "afterredo"
                    ' Do nothing at the moment
                Case "floorchanged"
                    ' After a floor change the first ribbon tab is sent with DeleteExisting True,
                    ' the only refresh in this file that sets it.
                    RaiseEvent UpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                Case "autobridges"

            End Select
        End Sub


        ' @ Getting the current vd of this tool

        Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown

            If e.Button = Windows.Forms.MouseButtons.Right Then
            End If
        End Sub

        Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

            ' This MouseUp belongs to the click that closed or used the context menu, so it is
            ' consumed without placing a point.
            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
                Exit Sub
            End If

            ' @ Right Click
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The flag is set before Show so that the next MouseUp is ignored.
                _ContextMenuIsVisible = True
                _ContextMenu.Show(Windows.Forms.Cursor.Position)
                Exit Sub
            End If

            ' Middle and extra buttons are ignored.
            If Not e.Button = Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If

            ' No point is placed during view operations.
            If ViewAction Then Exit Sub

            ' The point is evaluated again from the current mouse position and toolset values,
            ' just as the last preview was.
            Dim p = GetCurrentPoint()

            ' Invalid points are neither committed nor stored, so a click on nothing usable
            ' changes no state.
            If Not p.IsValid Then
                Exit Sub
            End If

            ' Builder.BuildBridge, called from GetCurrentPoint, decides from the stored points
            ' plus this one whether a bridge results. Only when it does is the bridge committed;
            ' otherwise the point is stored.
            If p.ResultingBridge IsNot Nothing Then
                ' GetNewElementName receives the localized name prefix before the bridge is added.
                p.ResultingBridge.Name = _Building.GetNewElementName(SimpleLocalization.L("TB-", "Θ-"))
                ' The bridge enters the building only through this command, so it goes through the
                ' host's undo mechanism.
                Dim cmd = New AddElementCommand(SimpleLocalization.L("Add thermal bridge",
                                                                     "Προσθήκη θερμογέφυρας"), _Building, New Elements.Element() {p.ResultingBridge})
                RaiseEvent UndoableCommand(cmd)
                ' Clearing lets the next click start a new bridge.
                clickedPoints.Clear()
            Else
                ' The point waits in clickedPoints for the click that completes the bridge.
                clickedPoints.Add(p)
            End If


        End Sub

        Private Function GetVerticalLine(point As VelmeMex.Geometry.Point, height As Double) _
        As VelmeMex.Geometry.Line
            ' Returns a Line whose start is a copy of the given point and whose end is a copy
            ' given extra Z through WithExtraZ(height).
            Return New Geometry.Line(point.Copy, point.Copy.WithExtraZ(height), "")
        End Function


        Public Function ActionDraw(sender As Object,
                                   action As Object,
                                   isHideMode As Boolean,
                                   ByRef cancel As Boolean) As ActionDrawResult _
        Implements ITool.ActionDraw

            ' During a view operation an empty result is returned, so no tooltip, cursor change or
            ' preview is produced.
            If ViewAction _
            Then Return New ActionDrawResult()
            ' The action must be a VectorDraw BaseAction, because the result is finished with
            ' Drawn(baseAction).
            Dim baseAction = CType(action, VectorDraw.Actions.BaseAction)
            ' GetCurrentPoint reads Settings twice and runs the Builder on every mouse move, so
            ' the preview always matches what a click would commit.
            Dim point = GetCurrentPoint()

            ' The point's tooltip is stored on the active document and also passed into the
            ' result.
            _vd.BaseControl.ActiveDocument.ToolTipText = point.Tooltip
            ' The cursor signals the current state, as decided in GetCursor.
            SetCursor(point)

            Dim figures = GetActionDrawFigures(point)

            ' The preview figures and tooltip are handed back to the host for drawing.
            Return New ActionDrawResult(figures, _vd.BaseControl.ActiveDocument.ToolTipText, Nothing).Drawn(baseAction)
        End Function


        ''' <summary>
        ''' This overload decides the cursor from the point's state; the CursorType overload sets a
        ''' fixed cursor.
        ''' </summary>
        Private Sub SetCursor(point As Point)
            Dim newCursor = GetCursor(point)

            _vd.SetCursor(newCursor)
        End Sub

        ''' <summary>
        ''' Checks run in order: no bridge gives Arrow, colliding bridges give FobidenSmall,
        ''' horizontal auto-length gives PointerLineIcon, and anything else gives Arrow. For
        ''' example, a vertical bridge without collisions shows Arrow.
        ''' </summary>
        Private Function GetCursor(point As Point) As CursorType
            If point.ResultingBridge Is Nothing _
            Then Return CursorType.Arrow

            ' Collisions only change the cursor here; MouseUp commits based on ResultingBridge
            ' alone.
            If point.CollidingBridges IsNot Nothing _
            AndAlso point.CollidingBridges.Any Then _
            Return CursorType.FobidenSmall

            If _orientation = Orientation.Horizontal AndAlso AutoLength Then _
            Return CursorType.PointerLineIcon

            Return CursorType.Arrow
        End Function

        ''' <summary>
        ''' A complete bridge is previewed as its ToLine in blue with LW_200 weight. Otherwise a
        ''' snap marker is drawn if the point is valid and has a snap line, and if neither holds the
        ''' array is empty.
        ''' </summary>
        Private Function GetActionDrawFigures(point As Point) As vdFigure()
            Dim figures As New List(Of vdFigure)

            If point.ResultingBridge IsNot Nothing Then
                figures.Add(
                        point.ResultingBridge.ToLine.ToVdline(Document, System.Drawing.Color.Blue, VdConstLineWeight.LW_200, Nothing, "", Nothing)
                        )
            ElseIf point.SnapLine IsNot Nothing _
            AndAlso point.IsValid Then
                figures.AddRange(ActionDrawFigures.GetSnapToPointFigures(Document, point.TogPoint, System.Drawing.Color.Blue))
            End If

            Return figures.ToArray
        End Function


        ''' <summary>
        ''' A new BuildSettings is built on every access from the live controls, so edits take
        ''' effect at once without going through UpdateMyToolset. GetCurrentPoint reads it once for
        ''' the PointGetter and once for the Builder.
        ''' </summary>
        Private ReadOnly Property Settings As BuildSettings
            Get
                Return New BuildSettings With {
                    .Code = ThermalBridgeCode,
                    .Psi = ThermalBridgePsi,
                    .Description = ThermalBridgeLibName,
                    .Orientation = _orientation,
                    .AutoLength = AutoLength,
                    .AutoHeight = AutoHeight,
                    .HorizontalElevation = HorizontalElevation,
                    .HorizontalElevationValue = HorizontalElevationValue,
                    .VerticalElevationBottom = VerticalElevationBottom,
                    .VerticalElevationTop = VerticalElevationTop
                }
            End Get
        End Property

        Private ReadOnly Property VerticalPositioningPoints As Boolean
            Get
                ' Reads the "VerPoints" option's Checked state.
                Return CType(_Toolset.GetTool("VerPoints"), OptionButton).Checked
            End Get
        End Property

        Private ReadOnly Property AutoLength As Boolean
            Get
                ' Reads the "AutoLengthOn" option's Checked state. GetExpectedPointType tests
                ' orientation first, but GetCursor and Settings use this value directly.
                Return CType(_Toolset.GetTool("AutoLengthOn"), OptionButton).Checked
            End Get
        End Property

        Private ReadOnly Property AutoHeight As Boolean
            Get
                ' Reads the "AutoHeightOn" option's Checked state; when it is True,
                ' UpdateAutoHeightButton disables the from/to boxes.
                Return CType(_Toolset.GetTool("AutoHeightOn"), OptionButton).Checked
            End Get
        End Property

        ''' <summary>
        ''' The candidate point is appended to a copy of the stored points, so clickedPoints is not
        ''' changed here; only MouseUp stores or clears points. The bridge the Builder returns is
        ''' attached to the point for both preview and commit.
        ''' </summary>
        Public Function GetCurrentPoint() As Point
            Dim expectedPointType = GetExpectedPointType()
            Dim currentPoint = pointGetter.GetPoint(Settings, expectedPointType)
            Dim bridge = builder.BuildBridge(clickedPoints.Concat({currentPoint}).ToArray,
                                             Settings)

            currentPoint.SetResultingBridge(bridge, _Building)
            Return currentPoint
        End Function

        ''' <summary>
        ''' Worked case: a horizontal orientation with auto length off and one stored point gives
        ''' SecondPointOfHorizontal, while the same mode with no stored points gives
        ''' FirstPointOfHorizontal.
        ''' </summary>
        Private Function GetExpectedPointType() As Point.PointType

            ' @ If the current orientation is vertical, then the expected type is SinglePointOfVertical
            If _orientation = Orientation.Vertical Then _
            Return Point.PointType.SinglePointOfVertical

            ' @ If the current orientation is horizontal and auto-length then the
            ' @ expected type is SinglePointOfHorizontal
            If AutoLength Then _
            Return Point.PointType.SinglePointOfHorizontal

            ' @ Case Of FirstPointOfHorizontal
            ' @ no clicked points yet
            If Not clickedPoints.Any Then _
            Return Point.PointType.FirstPointOfHorizontal

            ' @ Case SecondPointOfHorizontal
            ' @ the other case.
            Return Point.PointType.SecondPointOfHorizontal

        End Function

        ''' <summary>
        ''' Used by Activate and Reset to set a fixed cursor.
        ''' </summary>
        Private Sub SetCursor(Cursor As CursorType)
            _vd.SetCursor(Cursor)
        End Sub

        Public ReadOnly Property ThermalBridgeCode As String
            Get
                ' Reads the text box's current text on each access, as ThermalBridgeLibName does
                ' for the description.
                Dim ThermalBridgeCodeTextBox = CType(_Toolset.GetTool("ThermalBridgeCode"), WindowsForms.Toolsets.TextBox)
                Return ThermalBridgeCodeTextBox.Text
            End Get
        End Property

        Public ReadOnly Property ThermalBridgeLibName As String
            Get
                Dim thermalBridgePerigrafiTextBox = CType(_Toolset.GetTool("ThermalBridgeName"), WindowsForms.Toolsets.TextBox)
                Return thermalBridgePerigrafiTextBox.Text
            End Get
        End Property

        Public ReadOnly Property ThermalBridgePsi() As Decimal
            Get
                ' Reads the current Psi from the numeric box and returns it as Decimal.
                Dim thermalBridgePsiNumericUpDown = CType(_Toolset.GetTool("ThermalBridgePsi"), WindowsForms.Toolsets.NumericUpDown)
                Return thermalBridgePsiNumericUpDown.Value
            End Get
        End Property

        ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                ' A new list is returned on each access.
                Return New List(Of String) From {
                    "autobridges", "selectbridgetype"
                }
            End Get
        End Property

        ''' <summary>
        ''' Builds the undoable changes for dragging an existing bridge, choosing the vertical or
        ''' horizontal method by the bridge's IsVertical value.
        ''' </summary>
        Public Shared Function GetMoveChanges(fromPoint As aPoint, toPoint As aPoint,
                                              t As ThermalBridge) As List(Of UndoableChange)
            If t.IsVertical Then _
            Return GetMoveChangesVertical(fromPoint, toPoint, t)

            Return GetMoveChangesHorizontal(fromPoint, toPoint, t)
        End Function

        Private Shared Function GetMoveChangesVertical(fromPoint As aPoint, toPoint As aPoint,
                                              t As ThermalBridge) As List(Of UndoableChange)
            Dim l As List(Of UndoableChange) = New List(Of UndoableChange)

            ' Both endpoints are flattened to Z 0, and the resulting line is applied to both
            ' ToLine and FromLine through GeometryUtil.GetModifyLineChanges.
            Dim displacedLine As Geometry.Line = New Geometry.Line(fromPoint.WithZ(0),
                                                                   toPoint.WithZ(0), "")

            ' The changes for ToLine come first, followed by those for FromLine, in one combined
            ' list.
            Return GeometryUtil.GetModifyLineChanges(t.ToLine, displacedLine) _
                .Concat(GeometryUtil.GetModifyLineChanges(t.FromLine, displacedLine)) _
                .ToList
        End Function

        Private Shared Function GetMoveChangesHorizontal(fromPoint As aPoint, toPoint As aPoint,
                                              t As ThermalBridge) As List(Of UndoableChange)
            Dim l As List(Of UndoableChange) = New List(Of UndoableChange)
            ' Dragging the start of ToLine sets the FromPoint of both lines to toPoint projected
            ' onto each line, at ToLine's start elevation.
            If fromPoint.Type = aPoint.PointType.ThermalBridgeToLineFromPoint Then
                ' @ displace only the Start point of the To Line
                l.Add(New UndoableChange(t.ToLine, "FromPoint",
                                         toPoint.GetProjection(t.ToLine, True).WithZ(t.ToLine.FromPoint.Z), Nothing, ""))
                ' FromLine also takes its Z from ToLine, so both moved endpoints end up at
                ' ToLine's elevation.
                l.Add(New UndoableChange(t.FromLine, "FromPoint",
                                         toPoint.GetProjection(t.FromLine, True).WithZ(t.ToLine.FromPoint.Z), Nothing, ""))

            ElseIf fromPoint.Type = aPoint.PointType.ThermalBridgeToLineToPoint Then
                ' Dragging the end of ToLine sets the ToPoint of both lines to toPoint projected
                ' onto each line, at ToLine's end elevation.
                l.Add(New UndoableChange(t.ToLine, "ToPoint",
                                         toPoint.GetProjection(t.ToLine, True).WithZ(t.ToLine.ToPoint.Z), Nothing, ""))
                l.Add(New UndoableChange(t.FromLine, "ToPoint",
                                         toPoint.GetProjection(t.FromLine, True).WithZ(t.ToLine.ToPoint.Z), Nothing, ""))
            Else
                ' Any other grip passes the fromPoint-to-toPoint line to
                ' GeometryUtil.GetModifyLineChanges for both lines, adding FromLine's changes
                ' before ToLine's.
                l.AddRange(GeometryUtil.GetModifyLineChanges(t.FromLine, New Geometry.Line(fromPoint, toPoint, "")))
                l.AddRange(GeometryUtil.GetModifyLineChanges(t.ToLine, New Geometry.Line(fromPoint, toPoint, "")))
            End If

            Return l
        End Function

        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) _
        Implements ITool.ProcessKeyStroke
            ' Only a bare Escape deactivates the tool; for example, Shift+Escape does nothing.
            If Not lAlt And Not lCtrl And Not lShift _
            And KeyCode = Keys.Escape _
            Then DeactivateTool()
        End Sub


        Public Sub InitializePropertyGrid(proGrid As VelmeMex.WindowsForms.XPropertyGrid,
                                          bridges As List(Of Elements.Element)) _
        Implements ITool.InitializePropertyGrid

            ' Chooses which fields the property grid shows, depending on the size and kind of the
            ' selection. Every element is cast to ThermalBridge, so the list may contain only
            ' thermal bridges.
            Dim toAdd As List(Of String) = New List(Of String)
            ' A single bridge also shows Name and Length; an empty list falls into the else
            ' branch.
            If bridges.Count = 1 Then
                toAdd.AddRange({
                                   "Name",
                                   "Code",
                                   "LibName",
                                   "Psi",
                                   "Length"
                               }
                )
            Else ' 2 or more
                toAdd.AddRange({
                                   "Code",
                                   "LibName",
                                   "Psi"
                               })
            End If

            ' Bottom and Top are added only if every bridge is vertical, so a mixed selection gets
            ' neither these nor Elevation. An empty list passes both All tests, so it gets Bottom,
            ' Top and Elevation.
            If bridges.Cast(Of ThermalBridge)().All(Function(r) r.IsVertical) Then _
            toAdd.AddRange({
                            "Bottom", "Top"
                           })

            If bridges.Cast(Of ThermalBridge)().All(Function(r) Not r.IsVertical) Then _
            toAdd.Add("Elevation")

            ' The grid is initialised before any property is accessed by name below.
            proGrid.Initialize(toAdd, True, False)

            ' Length appears only for a single bridge, so it is made read-only only in that case.
            If bridges.Count = 1 Then _
            proGrid.Properties("Length").AllowEdit = False

            ' This repeats the all-horizontal test that added Elevation, so the property exists
            ' whenever its limits are set to between -10 and 10.
            If bridges.Cast(Of ThermalBridge)().All(Function(b) Not b.IsVertical) Then
                proGrid.Properties("Elevation").NumericMaxValue = 10
                proGrid.Properties("Elevation").NumericMinValue = -10
            End If


        End Sub

        Public Sub SelectBridgeType()
            ' The code box's current text is used to preselect the matching bridge in the dialog.
            Dim thermalBridgeCodeTextBox = CType(_Toolset.GetTool("ThermalBridgeCode"), WindowsForms.Toolsets.TextBox)

            If _frmSelectThermalBridge Is Nothing Then
                ' The dialog is created once and reused on later calls.
                _frmSelectThermalBridge = New UI.frmSelectLibThermalBridge()
            End If
            _frmSelectThermalBridge.SetSelectedBridge(thermalBridgeCodeTextBox.Text)

            ' In unit tests the dialog is not shown and the result counts as OK, so the code below
            ' uses whatever SelectedBridge the form holds.
            Dim diagRes =
                    If(UnitTestsUtil.InUnitTests, DialogResult.OK, _frmSelectThermalBridge.ShowDialog())
            ' Cancelling leaves the toolset, orientation and stored points unchanged.
            If diagRes <> DialogResult.OK _
            Then Exit Sub

            ' @ Put the code, the psi and the description of the selected bridge in the toolset.
            thermalBridgeCodeTextBox.Text = _frmSelectThermalBridge.SelectedBridge.Code
            ' Psi and description are taken from the selected library bridge, and each changed
            ' control is then refreshed in the host.
            Dim thermalBridgePsiNumericUpDown = CType(_Toolset.GetTool("ThermalBridgePsi"), WindowsForms.Toolsets.NumericUpDown)
            thermalBridgePsiNumericUpDown.Value = _frmSelectThermalBridge.SelectedBridge.Psi
            Dim thermalBridgePerigrafiTextBox = CType(_Toolset.GetTool("ThermalBridgeName"), WindowsForms.Toolsets.TextBox)
            thermalBridgePerigrafiTextBox.Text = _frmSelectThermalBridge.SelectedBridge.Name

            RaiseEvent UpdateVisualisedToolset(thermalBridgeCodeTextBox, False)
            RaiseEvent UpdateVisualisedToolset(thermalBridgePsiNumericUpDown, False)
            RaiseEvent UpdateVisualisedToolset(thermalBridgePerigrafiTextBox, False)

            ' @ - The orientation follows the type of the selected bridge
            _orientation = If(_frmSelectThermalBridge.SelectedBridge.Type = "Vertical",
                             Orientation.Vertical,
                             Orientation.Horizontal)
            ' The orientation follows the library bridge's Type, and only the exact text
            ' "Vertical" makes it vertical. It is persisted to ToolSettings the same way as the
            ' orientation option buttons do.
            _Building.ToolSettings.ThermalBridgeType = If(_orientation = Orientation.Vertical, "Vertical", "Horizontal")
            ' Both option buttons are set explicitly so that the checked option matches
            ' _orientation before UpdateModeButton copies its face.
            CType(_Toolset.GetTool("BridgeVertical"), OptionButton).Checked = _orientation = Orientation.Vertical
            CType(_Toolset.GetTool("BridgeHorizontal"), OptionButton).Checked = _orientation = Orientation.Horizontal
            ' Points clicked for the previous bridge type are discarded.
            clickedPoints.Clear()

            ' The elevation option is chosen from the selected bridge's category name.
            Dim HorElevBottom = CType(_Toolset.GetTool("HorElevBottom"), OptionButton)
            Dim HorElevTop = CType(_Toolset.GetTool("HorElevTop"), OptionButton)

            ' @ - Floor bridges go at the bottom, all others at the top.
            If {"δάπεδ", "δαπεδ", "δαπέδ"}.Any(Function(d) _
                                                    _frmSelectThermalBridge.SelectedBridge.Category.Name _
                                                    .ToLowerInvariant.Contains(d)) Then
                HorElevBottom.Checked = True
                HorElevTop.Checked = False
            Else
                HorElevBottom.Checked = False
                HorElevTop.Checked = True
            End If
            ' Both options are refreshed, because one of them has just been unchecked.
            RaiseEvent UpdateVisualisedToolset(HorElevBottom, False)
            RaiseEvent UpdateVisualisedToolset(HorElevTop, False)

            ' @ Update ModeButton visualization
            UpdateModeButton(_orientation)

        End Sub

        ' @ ContextMenu
        Private Sub ArrowClick(sender As Object, e As EventArgs)
            ' The "Finish" menu item ends the tool the same way Escape does.
            DeactivateTool()
        End Sub

        Private Sub InitializeContextMenu()

            ' The menu is shown by MouseUp on a right click.
            _ContextMenu = New ContextMenuStrip
            _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"),
                                             Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)
            ' The handler is attached once, at construction.
            AddHandler _CMArrow.Click, AddressOf ArrowClick
        End Sub


        Private Sub Cancel_Click(sender As Object, e As EventArgs)
            ' Resets only the status text and cursor, not the stored points.
            Reset()
        End Sub

        ''' <summary>
        ''' Nothing needs clearing here, because ActionDraw returns a new set of figures on every
        ''' call.
        ''' </summary>
        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
        End Sub

        ''' <summary>
        ''' Commands pass through without filtering.
        ''' </summary>
        Sub PrefilterCommand(cmd As Undo.Command) _
        Implements ITool.PrefilterCommand
        End Sub

        ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
            Get
                ' The host learns that this tool creates ThermalBridge elements.
                Return GetType(ThermalBridge)
            End Get
        End Property

        ''' <summary>
        ''' Builds the drag preview for an existing bridge, choosing the method by IsVertical as
        ''' GetMoveChanges does.
        ''' </summary>
        Public Shared Function GetMovePointPreview(
                vd As vdFramedControl,
                mouseDownPoint As aPoint,
                toPoint As aPoint,
                bridge As ThermalBridge
        ) As List(Of vdFigure)

            If bridge.IsVertical Then _
            Return GetMovePointPreviewVertical(vd, mouseDownPoint, toPoint, bridge)
            Return GetMovePointPreviewHorizontal(vd, mouseDownPoint, toPoint, bridge)
        End Function

        Private Shared Function GetMovePointPreviewHorizontal(
                vd As vdFramedControl,
                mouseDownPoint As aPoint,
                toPoint As aPoint,
                bridge As ThermalBridge
        ) As List(Of vdFigure)

            ' Only ToLine is displaced and drawn, in the same blue and LW_200 style as the
            ' creation preview.
            Dim displaced = bridge.ToLine.GetDisplaced(mouseDownPoint, toPoint)

            Return ({
                displaced.ToVdline(vd.BaseControl.ActiveDocument, System.Drawing.Color.Blue, VdConstLineWeight.LW_200, Nothing, "", Nothing)}) _
                .Cast(Of vdFigure).ToList
        End Function

        Private Shared Function GetMovePointPreviewVertical(
                vd As vdFramedControl,
                mouseDownPoint As aPoint,
                toPoint As aPoint,
                bridge As ThermalBridge
        ) As List(Of vdFigure)

            ' The vertical preview depends only on toPoint; mouseDownPoint does not affect it.
            Return Elements.ThermalBridge.GetVertical2dFigures(vd.BaseControl.ActiveDocument,
                                                               toPoint, False).ToList
        End Function

        Public Sub SetDocument(document As vdDocument) _
        Implements ITool.SetDocument
            ' The new document is used for redraws, ViewAction and preview figures, while
            ' pointGetter keeps its own document until the next Activate.
            Me.Document = document
        End Sub

        ''' <summary>
        ''' Leaving the drawing area changes no state.
        ''' </summary>
        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

        End Sub
    End Class

End Namespace
