' Supplies the electrical editor's toolsets, tools and property-grid setup for whatever drawing
' elements are selected. Most lookups raise the GetTool event with a tool name, and the handler
' returns the tool through its ByRef argument. CreateTool is the factory that turns such a name
' into a new tool. The constructor warns about symbols whose library entry is gone and relays the
' solar tools' events as this class's own. Shared helpers build a title-block attribute dictionary
' and find the panel and circuit shared by a mixed selection, which the property grid uses to
' preset its combo boxes.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Localization
Imports VelmeMex.Math.Util
Imports VelmeMex.Models
Imports vdControls
Imports vdFramedControl
Imports VectorDraw
Imports VectorDraw.Actions
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.Collections.Utils
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VectorDraw.Geometry
Imports VelmeMex.Licensing
Imports VelmeMex.Graphs.Functions
Imports VelmeMex.Applications
Imports VelmeMex.FileSystem
Imports VelmeMex.StringFunctions
Imports VelmeMex.Architectural.Model
Imports VelmeMex.Electrical.Elements

Namespace Tools
Partial Public Class ElectricalTools
    Implements IEditingTools

    'reference to access environment variables/functions
    Private _dcUtil As New VectorDraw.Professional.Components.vdDocumentComponent

    ''' <summary>
    ''' Built once per instance from the 3D modeler licence flag, a list of tool names and a list of
    ''' view names; the last two arguments are fixed.
    ''' </summary>
    Private _ToolProperties As New ToolProperties(LicensingUtils.Has3DModelerModule, {"ZoneTool", "ColumnTool", "BeamTool", "ThermalBridgeTool", "OverhangTool", "FinTool", "ObstacleTool"}, {"PredefinedViewArch", "PredefinedViewRoomSurfaces", "PredefinedViewRoomColorSurfaces", "GroupRoomsView", "ArchBeams", "ArchColumns", "ArchSlabs", "ArchRoofs", "ArchThermalBridges", "ArchObstacles", "ArchOverhangs"}, False, True)
    ''' <summary>
    ''' Filled elsewhere and only read by ActionDraw, which draws a moved copy of each figure on
    ''' every redraw.
    ''' </summary>
    Private _ActionFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

    ''' <summary>
    ''' Draws the library symbol held in _ActionFigures at the cursor while its insertion point is
    ''' being picked. The figures are moved to the cursor and only drawn, never added to the document.
    ''' </summary>
    Private Sub ActionDraw(ByVal sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean)
        ' Any other kind of action leaves the preview undrawn.
        If Not TypeOf action Is VectorDraw.Professional.Actions.ActionManager Then Exit Sub
        Dim ActionManager As VectorDraw.Actions.BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
        Dim pt As VectorDraw.Geometry.gPoint = ActionManager.OrthoPoint
        Dim m As New VectorDraw.Geometry.Matrix
        m.TranslateMatrix(pt.x, pt.y, pt.z)
        For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In _ActionFigures
            ' Moving a clone leaves the stored figure at its base position, so each redraw
            ' translates from there instead of adding offsets from earlier moves.
            Dim moved As VectorDraw.Professional.vdPrimaries.vdFigure = f.CloneFigure()
            moved.Transformby(m)
            moved.Draw(ActionManager.Render)
        Next
    End Sub

    ''' <summary>
    ''' Builds the placeholder-to-text map for drawing forms: localized labels first, then project,
    ''' designer, electrician and owner details, and, on request, sheet data for one floor. Keys are
    ''' added with Dictionary.Add, so a key returned twice, for example by the modification history,
    ''' throws ArgumentException.
    ''' </summary>
    Public Shared Function FormAttributeValues(Project As ElectricalProject, Optional Floor As Floor = Nothing, Optional AddBasicAttributes As Boolean = False) As Dictionary(Of String, String)
        ' Static, so the form strings are loaded on the first call, in the language current at
        ' that moment, and reused by every later call.
        Static formStrings As LocalizedStrings = Nothing
        If formStrings Is Nothing Then formStrings = New LocalizedStrings($"Drawings\Forms_{Application.Current.Language}")
        Dim attributes As New Dictionary(Of String, String)
        ' Each label key maps to its localized text, which a form shows beside the matching value
        ' placeholder.
        For Each key As String In New List(Of String) From {"LABEL_CLIENT", "LABEL_CREATED", "LABEL_DESIGNER", "LABEL_MODIFIED", "LABEL_OFFICE", "LABEL_PROJECT_NAME", "LABEL_TITLE", "LABEL_SCALE", "LABEL_SHEET", "LABEL_DRAWING_NO", "MOD_DATE", "MOD_DESCRIPTION", "MOD_USER", "MOD_VERSION"}
            attributes.Add(key, formStrings.LocalizedString(key))
        Next
        ' Version.ToString(3) keeps only the first three version components.
        attributes.Add("LABEL_APPLICATION", $"{Application.Current.Label} {Application.Current.Version.ToString(3)}")
        attributes.Add("PROJECT_NAME", Project.Name)
        attributes.Add("DESIGNER", Project.ReportSettings.Designer)
        attributes.Add("OFFICE", Project.ReportSettings.Office)
        attributes.Add("CLIENT", Project.ReportSettings.Client)
        attributes.Add("FORMLOGO", Project.ReportSettings.LogoBase64)
        attributes.Add("ELECTRICIAN_NAME", Project.Electrician.Name)
        attributes.Add("LICENSE", Project.Electrician.License)
        attributes.Add("PPC_NO", Project.YDE.PPCNo)
        attributes.Add("OWNER_NAME", Project.YDE.OwnerName)
        attributes.Add("USER_NAME", Project.YDE.UserName)
        attributes.Add("CITY", Project.YDE.Municipality)
        ' Street and apartment number are joined with one space, so empty parts still leave that
        ' space.
        attributes.Add("ADDRESS", Project.YDE.Street & " " & Project.YDE.ApartmentNumber)
        ' Floor is read only here; the created date, modified date and history entries come from
        ' the project and its active floor, not from Floor.
        If AddBasicAttributes Then
            attributes.Add("TITLE", Floor.Name)
            ' The null-conditional call stores Nothing when the project has no reports date.
            attributes.Add("CREATED", Project.GetReportsDate()?.ToShortDateString)
            attributes.Add("MODIFIED", Project.Building.ActiveFloor.ModificationHistory.Modified.ToShortDateString)
            attributes.Add("SHEET", "1/1")
            attributes.Add("DRAWING_NO", "-")
            ' Each modification-history entry becomes its own attribute, after the fixed keys
            ' above.
            For Each kv As KeyValuePair(Of String, String) In Project.Building.ActiveFloor.ModificationHistory.ToDictionary()
                attributes.Add(kv.Key, kv.Value)
            Next
        End If
        Return attributes
    End Function

    ''' <summary>
    ''' Wires the tools to one electrical project and forwards the solar tools' events so listeners
    ''' attach only to this class.
    ''' </summary>
    Public Sub New(p As ElectricalProject)
        _project = p
        ' _Strings has to be loaded before CheckSymbols, whose warning message is read from it.
        _Strings = New LocalizedStrings($"Electrical\ExtraTools_{Application.Current.Language}")
        CheckSymbols()
        solarTools = New SolarTools(p)

        ' Each forwarder re-raises the SolarTools event with the same arguments.
        AddHandler solarTools.UpdateVisualizedToolset, Sub(element, deleteExisting) RaiseEvent UpdateVisualizedToolset(element, deleteExisting)

        AddHandler solarTools.Resketch, Sub(elements) RaiseEvent ResketchElements(elements)

        AddHandler solarTools.UndoableCommand, Sub(c) RaiseEvent UndoableCommand(c)

    End Sub

    ''' <summary>
    ''' Warns once with the number of distinct library ids that placed symbols point to but that
    ''' resolve to no library symbol. For example, three symbols sharing one missing id plus one
    ''' with another missing id report 2.
    ''' </summary>
    Private Sub CheckSymbols()
        Dim missingSymbols As New List(Of String)
        For Each symbol As eSymbol In _project.Building.GetElements(GetType(eSymbol), Nothing)
            ' Checking Contains keeps each missing id counted once, however many symbols use it.
            If symbol.LibSymbol Is Nothing AndAlso Not missingSymbols.Contains(symbol.LibGuid) Then
                missingSymbols.Add(symbol.LibGuid)
            End If
        Next
        If missingSymbols.Count > 0 Then
            MsgBox(_Strings.LocalizedString("Msg_SymbolsMissing", missingSymbols.Count.ToString), MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Returns the ribbon toolset for the selected element by asking the GetTool handler for the
    ''' matching tool. A missing element or an unknown type gets an empty toolset.
    ''' </summary>
    Public Function Toolset(Optional Element As Element = Nothing) As WindowsForms.Toolsets.Toolset Implements IEditingTools.Toolset

        ' Cases are tested top to bottom, so an element that matches an earlier TypeOf never
        ' reaches a later case.
        Select Case True
            Case TypeOf Element Is eSymbol
                Dim symbol As eSymbol = DirectCast(Element, eSymbol)
                ' A symbol's tool name is derived from its library symbol, so a symbol without one
                ' cannot be mapped to a tool.
                If symbol.LibSymbol IsNot Nothing Then
                    Dim symbolName As String = SymbolTool.ToolName(symbol)
                    Dim symTool As Architectural.Tools.ITool = Nothing
                    RaiseEvent GetTool(symbolName, symTool)
                    Return DirectCast(symTool, SymbolTool).SelectedSymbolToolset(symbol)
                Else
                    ' The orphaned symbol gets a bare toolset holding only an empty Model tab.
                    Dim T As New WindowsForms.Toolsets.Toolset("SymbolEditor")
                    Dim TModel As New WindowsForms.Toolsets.RibbonTab("TabModel", "Model", "", True)
                    T.Ribbon.Tabs.Add(TModel)
                    Return T
                End If
            Case TypeOf Element Is CableLine
                Dim T As Architectural.Tools.ITool = Nothing
                RaiseEvent GetTool("CableLineTool", T)
                Return DirectCast(T, CableLineTool).SelectedCableLineToolset(DirectCast(Element, CableLine))
            Case TypeOf Element Is PVStringFloorPlan
                Dim T As Architectural.Tools.ITool = Nothing
                RaiseEvent GetTool("PV_StringTool", T)
                Return DirectCast(T, PV_StringTool).SelectedPvStringToolset()
            Case TypeOf Element Is Inverter_Symbol
                Dim T As Architectural.Tools.ITool = Nothing
                RaiseEvent GetTool("PV_InverterTool", T)
                Return T.Toolset
            Case TypeOf Element Is Battery_Symbol
                Dim T As Architectural.Tools.ITool = Nothing
                RaiseEvent GetTool("PV_BatteryTool", T)
                Return T.Toolset
            Case TypeOf Element Is PVArray_Symbol
                Dim T As Architectural.Tools.ITool = Nothing
                RaiseEvent GetTool("PV_ArrayTool", T)
                Return T.Toolset
            Case TypeOf Element Is SymbolsLegend
                Dim T As Architectural.Tools.ITool = Nothing
                RaiseEvent GetTool("symbolslegendtool", T)
                T.Toolset.Validate()
                Return T.Toolset
            Case Else
                Return New WindowsForms.Toolsets.Toolset()
        End Select

    End Function

    ''' <summary>
    ''' Maps a tool name to a new tool instance, trying the fixed names first and then the symbol
    ''' tools of the listed infrastructure owners. Returns Nothing for any other name.
    ''' </summary>
    Public Function CreateTool(Toolname As String) As Architectural.Tools.ITool Implements IEditingTools.CreateTool
        ' The entries are lambdas, so only the tool that is chosen gets constructed. Keys are
        ' lower case to match the lowered lookup.
        Dim dict As New Dictionary(Of String, Func(Of Architectural.Tools.ITool)) From {
            {"cablelinetool", Function() New CableLineTool(_VDControl, _project, _StatusLabel)},
            {"pv_stringtool", Function() New PV_StringTool(_VDControl, _project, _StatusLabel)},
            {"pv_batterytool", Function() New SymbolTool(_VDControl, _project, _StatusLabel, Toolname)},
            {"pv_invertertool", Function() New SymbolTool(_VDControl, _project, _StatusLabel, Toolname)},
            {"pv_arraytool", Function() New SymbolTool(_VDControl, _project, _StatusLabel, Toolname)},
            {"pv_blockstool", Function() New PVBlocksTool(_VDControl, _project.Building, _StatusLabel, Me)},
            {"solarpathtool", Function() New SolarPathTool(_VDControl, _project.Building, _StatusLabel, Application.Current.Language)},
            {"symbolslegendtooldistinctsymbols", Function() New SymbolsLegendTool(_VDControl, _project.Building, _StatusLabel, SymbolsLegend.LegendType.DistinctSymbols)},
            {"symbolslegendtoolquantities", Function() New SymbolsLegendTool(_VDControl, _project.Building, _StatusLabel, SymbolsLegend.LegendType.Quantities)},
            {"symbolslegendtoolquantitiesperroom", Function() New SymbolsLegendTool(_VDControl, _project.Building, _StatusLabel, SymbolsLegend.LegendType.QuantitiesPerRoom)},
            {"symbolslegendtool", Function() New SymbolsLegendTool(_VDControl, _project.Building, _StatusLabel, SymbolsLegend.LegendType.DistinctSymbols)}
        }
        ' Lowering the name makes the fixed lookup case-insensitive, so "CableLineTool" finds
        ' "cablelinetool".
        If dict.ContainsKey(Toolname.ToLowerInvariant) Then
            Return dict(Toolname.ToLowerInvariant).Invoke
        End If

        ' Collects every tool key offered by the Power, NetMetering, Communications and EIBA
        ' groups of ExtraEditor2DTools.
        Dim symbols = ExtraEditor2DTools.Where(Function(t) {"Power", "NetMetering", "Communications", "EIBA"}.Any(Function(item) t.InfraOwner = item)).SelectMany(Function(t) t.Tools).Select(Function(t1) t1.Key).ToList

        ' List.Contains compares strings by exact case here, unlike the fixed lookup above. A
        ' match gets a SymbolTool under the name as given.
        If symbols.Contains(Toolname) Then
            Return New SymbolTool(_VDControl, _project, _StatusLabel, Toolname)
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Returns whatever tool the GetTool handler supplies, or Nothing when no handler sets it.
    ''' </summary>
    Private Function GetAppSpecificTool(Toolname As String) As Architectural.Tools.ITool
        Dim Tool As Architectural.Tools.ITool = Nothing
        RaiseEvent GetTool(Toolname, Tool)
        Return Tool
    End Function

    ''' <summary>
    ''' Returns the one panel that every symbol and cable line in the selection is wired to,
    ''' comparing panels by reference. For example, two symbols on panel P and a room give P with
    ''' the flag True. P and Q, or any unwired symbol, give Nothing with the flag False.
    ''' </summary>
    Public Shared Function GetCommonPinakas(selection As List(Of Element), ByRef CommonPinakasFound As Boolean) As Pinakas

        Dim CommonPinakas As Pinakas = Nothing
        CommonPinakasFound = False
        For Each e As Element In selection
            Dim CurrentPinakas As Pinakas = Nothing
            Select Case True
                Case TypeOf e Is eSymbol
                    CurrentPinakas = CType(e, eSymbol).Pinakas
                Case TypeOf e Is CableLine
                    CurrentPinakas = CType(e, CableLine).Pinakas
                Case Else
                    Continue For
            End Select
            ' The first symbol or cable in the selection sets the reference panel. Elements of
            ' other types are skipped and never set it.
            If CommonPinakas Is Nothing Then
                CommonPinakas = CurrentPinakas
            End If
            If CurrentPinakas Is Nothing OrElse CurrentPinakas IsNot CommonPinakas Then
                Return Nothing
            End If
        Next
        ' Reached also when the selection holds no symbols or cables, giving Nothing with the flag
        ' True.
        CommonPinakasFound = True
        Return CommonPinakas
    End Function

    ''' <summary>
    ''' Same rule as GetCommonPinakas, applied to circuits: a selection with no symbols or cables
    ''' gives Nothing with the flag True.
    ''' </summary>
    Public Shared Function GetCommonCircuit(selection As List(Of Element), ByRef CommonCircuitFound As Boolean) As Circuit

        Dim CommonCircuit As Circuit = Nothing
        CommonCircuitFound = False
        For Each e As Element In selection
            Dim CurrentCircuit As Circuit = Nothing
            Select Case True
                Case TypeOf e Is eSymbol
                    CurrentCircuit = CType(e, eSymbol).Circuit
                Case TypeOf e Is CableLine
                    CurrentCircuit = CType(e, CableLine).Circuit
                Case Else
                    Continue For
            End Select
            ' The first symbol or cable alone sets the reference circuit, and circuits are compared by
            ' reference, the same as in GetCommonPinakas.
            If CommonCircuit Is Nothing Then
                CommonCircuit = CurrentCircuit
            End If
            If CurrentCircuit Is Nothing OrElse CurrentCircuit IsNot CommonCircuit Then
                Return Nothing
            End If
        Next
        CommonCircuitFound = True
        Return CommonCircuit
    End Function

    ''' <summary>
    ''' Fills the grid for the selection. A single element, or elements of one type, are passed to
    ''' that type's tool. A mixed selection gets only the properties all elements share, with combo
    ''' boxes for room, panel and circuit.
    ''' </summary>
    Public Sub InitiatePropertyGrid(pg As WindowsForms.XPropertyGrid, Selection As List(Of Object)) Implements IEditingTools.InitiatePropertyGrid
        Dim AllSelectionsTheSameType As Boolean = True
        Dim CommonProperties As New List(Of String)

        Dim Elements As New List(Of Element)
        For Each element In Selection
            Dim e As Element = DirectCast(element, Element)
            ' Every element is compared with the first, so one differing type makes the selection
            ' mixed.
            AllSelectionsTheSameType = AllSelectionsTheSameType AndAlso Selection(0).GetType Is element.GetType
            ' The first element seeds the shared list; intersecting it with itself then changes
            ' nothing. For example, {Room, Pinakas, Circuit} followed by {Room, Circuit} leaves
            ' {Room, Circuit}.
            If e Is Selection(0) Then
                CommonProperties = e.CommonProperties
            End If
            CommonProperties = Intersect(e.CommonProperties, CommonProperties)
            Elements.Add(e)
        Next

        ' The tool is picked from the first element's type, which stands for the whole selection
        ' here.
        If Selection.Count = 1 OrElse AllSelectionsTheSameType Then
            Dim Tool As Architectural.Tools.ITool = Nothing
            If TypeOf (Selection(0)) Is eSymbol Then
                Dim newSelectedSymbol As eSymbol = DirectCast(Selection(0), eSymbol)
                Dim SymbolName As String = SymbolTool.ToolName(newSelectedSymbol)
                RaiseEvent GetTool(SymbolName, Tool)
            ElseIf TypeOf (Selection(0)) Is CableLine Then
                RaiseEvent GetTool("CableLineTool", Tool)
            ElseIf TypeOf (Selection(0)) Is PVStringFloorPlan Then
                RaiseEvent GetTool("PV_StringTool", Tool)
            ElseIf TypeOf (Selection(0)) Is Inverter_Symbol Then
                RaiseEvent GetTool("PV_InverterTool", Tool)
            ElseIf TypeOf (Selection(0)) Is Battery_Symbol Then
                RaiseEvent GetTool("PV_BatteryTool", Tool)
            ElseIf TypeOf (Selection(0)) Is PVArray_Symbol Then
                RaiseEvent GetTool("PV_ArrayTool", Tool)
            ElseIf TypeOf (Selection(0)) Is SymbolsLegend Then
                RaiseEvent GetTool("symbolslegendtool", Tool)
            End If

            Tool.InitializePropertyGrid(pg, Elements)
        Else
            ' Passing Nothing for the ByRef flag discards it. A Nothing result, shared or not,
            ' presets the combo to "-".
            Dim CommonPinakas As Pinakas = GetCommonPinakas(Elements, Nothing)
            Dim CommonCircuit As Circuit = GetCommonCircuit(Elements, Nothing)

            For Each Item In Selection
                For Each cp In CommonProperties
                    pg.Properties.Add(New WindowsForms.PropertiesGrid.PropData(cp))
                    Select Case cp.ToLowerInvariant
                        Case "room"
                            pg.Properties("Room").Category = "Cat_Geometry"
                            pg.Properties("Room").EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                            pg.Properties("Room").ComboBoxItems.Clear()
                            pg.Properties("Room").ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("None"), Nothing))
                            ' Rooms are listed from the floor of the first selected element only.
                            For Each r As Room In _project.Building.GetRooms(DirectCast(Selection(0), Element).Floor)
                                pg.Properties("Room").ComboBoxItems.Add(New WindowsForms.XComboItem(r.ToString, r))
                            Next
                        Case "pinakas"
                            pg.Properties("Pinakas").Category = "Cat_Electrical"
                            pg.Properties("Pinakas").EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                            pg.Properties("Pinakas").ComboBoxItems.Clear()
                            pg.Properties("Pinakas").ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
                            ' Every sub-panel under the project's PPC node is offered, each shown
                            ' by its short name.
                            For Each p As Pinakas In _project.PPCNode.GetSubPinakesRecursive
                                pg.Properties("Pinakas").ComboBoxItems.Add(New WindowsForms.XComboItem(p.ShortName, p))
                            Next
                            ' Presets the shared panel, or Nothing when the elements differ, so a
                            ' mixed selection shows the "-" entry.
                            pg.Properties("Pinakas").UnboundValue = CommonPinakas
                            pg.Properties("Pinakas").ValueType = GetType(Pinakas)

                        Case "circuit"
                            pg.Properties("Circuit").Category = "Cat_Electrical"
                            pg.Properties("Circuit").EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                            pg.Properties("Circuit").ComboBoxItems.Clear()
                            pg.Properties("Circuit").ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
                            ' Circuits are offered only when all elements share one panel, since
                            ' circuits belong to a panel.
                            If CommonPinakas IsNot Nothing Then
                                pg.Properties("Circuit").ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("ZFeederCable"), CommonPinakas.IncomerCircuit))
                                For Each c As Circuit In CommonPinakas.AllCircuits
                                    ' Each entry shows the single-line number and load name. For
                                    ' example, circuit 3 feeding load "Lights" reads "3-Lights".
                                    pg.Properties("Circuit").ComboBoxItems.Add(New WindowsForms.XComboItem(c.SingleLineNo & "-" & c.Load.Name, c))
                                Next
                            End If
                            pg.Properties("Circuit").UnboundValue = CommonCircuit
                            pg.Properties("Circuit").ValueType = GetType(Circuit)
                    End Select
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Electrical elements need no wrapper object, so the element itself is returned and
    ''' undoChanges is left untouched.
    ''' </summary>
    Public Function GetAugmentedObject(l As Element, Optional ByRef undoChanges As List(Of UndoableChange) = Nothing) As Object Implements IEditingTools.GetAugmentedObject
        Return l
    End Function

    ''' <summary>
    ''' Returns Nothing for every input, since GetAugmentedObject never creates a wrapper to map
    ''' back from.
    ''' </summary>
    Public Function GetBaseObjectFromAugmentedObject(b As Object) As Element Implements IEditingTools.GetBaseObjectFromAugmentedObject
        Return Nothing
    End Function


End Class
End Namespace
