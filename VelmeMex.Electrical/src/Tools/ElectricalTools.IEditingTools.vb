' Handles editing for electrical and PV elements and hands each request to a per-type helper:
' SymbolTool, CableLineTool, PV_StringTool, EquipmentTool, or the legend and stamp methods here.
' Most methods return lists of UndoableChange that the caller applies, rather than editing
' elements directly. Action lowercases the command, raises SetActiveTool or runs a PV string
' operation, and then passes the command on to solarTools. The one exception is
' "getdefaultsnapper", which returns early. Copying and resetting clear an element's links to its
' room, panel, circuit, inverter or PV strings.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Samples
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.BasicTypes
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdObjects

Namespace Tools
    Partial Public Class ElectricalTools
        Implements IEditingTools

        '------------------
        ' IEditingTools
        '------------------
        Public Function Action(cmd As String, arg As Object) As Object Implements IEditingTools.Action
            ' Every case label must be lowercase to match. A Nothing cmd throws here before any
            ' handling.
            Select Case cmd.ToLowerInvariant
                Case "cableaddvertexbtn" : RaiseEvent SetActiveTool("CableLineTool", CableLineTool.Mode.AddVertex)
                Case "cabledeletevertexbtn" : RaiseEvent SetActiveTool("CableLineTool", CableLineTool.Mode.DeleteVertex)
                Case "movepvpanel" : RaiseEvent SetActiveTool("PV_StringTool", PV_StringTool.ToolMode.MovePanel)
                Case "deletepvpanel" : RaiseEvent SetActiveTool("PV_StringTool", PV_StringTool.ToolMode.DeletePanel)
                ' The label is lowercased at run time so it matches the lowercased cmd.
                Case "PVMonthlyOutput".ToLowerInvariant
                    ' Only the first selected PVStringFloorPlan is used. If none is selected, the
                    ' command does nothing here but still reaches solarTools below.
                    Dim StringPlan = Building.ActiveFloor.Selection.OfType(Of PVStringFloorPlan)().FirstOrDefault
                    If StringPlan IsNot Nothing Then PV_StringTool.ShowOutput(StringPlan)
                Case "PVStringReport".ToLowerInvariant
                    Dim StringPlan = Building.ActiveFloor.Selection.OfType(Of PVStringFloorPlan)().FirstOrDefault
                    ' The produced report is not opened while running under unit tests.
                    If StringPlan IsNot Nothing Then PV_StringTool.ProduceReport(StringPlan, _project, openAfterProduction:=Not Velmemex.tsystem.UnitTestsUtil.InUnitTests)
                ' This branch returns in both paths, so solarTools never sees this command.
                Case "getdefaultsnapper"
                    Dim [doc] As VectorDraw.Professional.vdObjects.vdDocument = TryCast(arg, VectorDraw.Professional.vdObjects.vdDocument)
                    If doc Is Nothing Then
                        Return Nothing
                    End If
                    ' The snapper is built on the given document and chained to snap to the floor
                    ' plan and to wall, slab and column edges. It is returned to the caller as the
                    ' command result.
                    Return New PointSnapper(Building, doc, PointSnapper.Options.Standard).TrySnapToFloorPlan().TrySnapToWalls(PointSnapper.ArchitectualElementSnapOptions.SnapToEdges, Nothing).TrySnapToSlabs(PointSnapper.ArchitectualElementSnapOptions.SnapToEdges, Nothing).TrySnapToColumns(PointSnapper.ArchitectualElementSnapOptions.SnapToEdges, Nothing)
            End Select
            ' Every command other than getdefaultsnapper reaches solarTools, including those
            ' already handled above.
            solarTools.Action(cmd)
            Return Nothing
        End Function

        ''' <summary>
        ''' The type checks run in order and the first match wins, so a subtype of an earlier type
        ''' takes the earlier branch. Unsupported types get Nothing, not an empty list.
        ''' </summary>
        Public Function GetMoveChanges(l As Architectural.Elements.Element, FromPoint As aPoint, ToPoint As aPoint) As List(Of UndoableChange) Implements IEditingTools.GetMoveChanges
            If TypeOf l Is eSymbol Then
                Return SymbolTool.GetMoveChanges(FromPoint, ToPoint, CType(l, eSymbol))
            ElseIf TypeOf l Is CableLine Then
                ' Converts the pixel proximity threshold into drawing units using the active
                ' layout's pixel size. For example, 8 px × 0.05 units/px gives a vertex-snap
                ' tolerance of 0.4 units.
                Dim SnapOnCableVertexToleranceInUnits As Double = Building.DefaultValues.PointProximityThresholdPixels * VDControl.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
                Return CableLineTool.GetMoveChanges(FromPoint, ToPoint, CType(l, CableLine), Building.SnapSettings.SnapToObjects, Building.GetRooms(Building.ActiveFloor), pixelOff:=SnapOnCableVertexToleranceInUnits)
            ElseIf TypeOf l Is PVStringFloorPlan Then
                Return PV_StringTool.GetMoveChanges(FromPoint, ToPoint, CType(l, PVStringFloorPlan))
            ElseIf TypeOf l Is Inverter_Symbol Then
                Return EquipmentTool.GetMoveChanges(FromPoint, ToPoint, CType(l, Inverter_Symbol))
            ElseIf TypeOf l Is Battery_Symbol Then
                Return EquipmentTool.GetMoveChanges(FromPoint, ToPoint, CType(l, Battery_Symbol))
            ElseIf TypeOf l Is PVArray_Symbol Then
                Return EquipmentTool.GetMoveChanges(FromPoint, ToPoint, CType(l, PVArray_Symbol))
            ElseIf TypeOf l Is Architectural.Elements.FloorLegend Then
                Return Me.GetMoveFloorLegendChanges(FromPoint, ToPoint, CType(l, Architectural.Elements.FloorLegend))
            ElseIf TypeOf l Is Architectural.Elements.FloorStamp Then
                Return Me.GetMoveFloorStampChanges(FromPoint, ToPoint, CType(l, Architectural.Elements.FloorStamp))
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Only eSymbol produces changes. Every other element gets an empty list.
        ''' </summary>
        Public Function GetChanges(Toolset As Toolset, ToolKey As String, e As ToolStateChangedEventArgs, l As Architectural.Elements.Element) As List(Of UndoableChange) Implements IEditingTools.GetChanges
            If TypeOf l Is eSymbol Then
                ' A tool key ending in "pinakas" is assumed to carry ComboboxChangedEventArgs; any
                ' other args type makes the CType below throw.
                If ToolKey.ToLowerInvariant.EndsWith("pinakas") Then
                    Dim SelectedItem As Object = CType(e, ComboboxChangedEventArgs).SelectedItem
                    Dim sym = CType(l, eSymbol)
                    ' Any selection that is not a Pinakas, such as a placeholder item, clears the
                    ' panel.
                    If TypeOf SelectedItem Is Pinakas Then
                        ' The panel is assigned on the symbol directly, before the undoable
                        ' changes are built at the end of this branch.
                        sym.Pinakas = CType(SelectedItem, Pinakas)
                    Else
                        sym.Pinakas = Nothing
                    End If
                    Dim itool As Architectural.Tools.ITool = Nothing
                    ' The GetTool handler fills itool by reference. The result is then cast to
                    ' SymbolTool, so an unset or different tool fails here.
                    RaiseEvent GetTool(SymbolTool.ToolName(sym), itool)
                    Dim stool = CType(itool, SymbolTool)
                    ' Refreshes the visible toolset for the symbol now that its panel has changed.
                    RaiseEvent UpdateVisualizedToolset(stool.SelectedSymbolToolset(CType(l, eSymbol)), False)
                End If
                Return SymbolTool.GetSymbolToolChanges(Toolset, ToolKey, e, CType(l, eSymbol))
            End If

            Return New List(Of UndoableChange)
        End Function
        ''' <summary>
        ''' Dragging the top-right grip scales the legend about its bounding-box centre at a fixed
        ''' aspect ratio; any other drag moves it. Example: a 20×10 box at Scale 2 (unscaled 10×5)
        ''' centred on (0,0), cursor at (15,4). ScaleX = 30/10 = 3 and ScaleY = 8/5 = 1.6, so
        ''' NewScale is 1.6, the box becomes 16×8, and TopLeft becomes (-8,4).
        ''' </summary>
        Public Function GetMoveFloorLegendChanges(FromPoint As aPoint, CurrentPoint As aPoint, FloorLegend As Architectural.Elements.FloorLegend) As List(Of UndoableChange)
            Dim l As New List(Of UndoableChange)

            If FromPoint.IsGrip AndAlso FromPoint.Type = aPoint.PointType.LS_TopRight Then
                'scaling
                Dim CurrentWidth As Double = FloorLegend.BoundingBox.Width / FloorLegend.Scale
                Dim CurrentHeight As Double = FloorLegend.BoundingBox.Height / FloorLegend.Scale
                Dim newBoxWidth = Math.Abs(FloorLegend.BoundingBox.Center.X - CurrentPoint.X) * 2
                Dim ScaleX As Double = newBoxWidth / CurrentWidth
                Dim newBoxHeight = Math.Abs(FloorLegend.BoundingBox.Center.Y - CurrentPoint.Y) * 2
                Dim ScaleY As Double = newBoxHeight / CurrentHeight
                ' Taking the smaller factor keeps the aspect ratio and keeps the box within the
                ' cursor's distance on both axes.
                Dim NewScale As Double = Math.Min(ScaleX, ScaleY)

                newBoxWidth = CurrentWidth * NewScale
                newBoxHeight = CurrentHeight * NewScale
                ' The new top-left is half the width left of the centre and half the height above
                ' it. This treats larger Y as up.
                Dim newTopLeft As New Point(FloorLegend.BoundingBox.Center)
                newTopLeft.Displace(New Line(New Point, New Point(-newBoxWidth / 2, 0)))
                newTopLeft.Displace(New Line(New Point, New Point(0, newBoxHeight / 2)))

                ' Both old values are read before anything changes, so undoing restores the
                ' position and the scale together.
                l.Add(New UndoableChange(dataObject:=FloorLegend, propertyname:=NameOf(FloorLegend.TopLeft), newvalue:=newTopLeft, oldvalue:=FloorLegend.TopLeft))
                l.Add(New UndoableChange(dataObject:=FloorLegend, propertyname:=NameOf(FloorLegend.Scale), newvalue:=NewScale, oldvalue:=FloorLegend.Scale))
            Else
                ' For a plain drag, TopLeft shifts by the vector from FromPoint to CurrentPoint. A
                ' new Point is built so the current TopLeft can serve as oldvalue.
                Dim nValue As New Point(FloorLegend.TopLeft)
                nValue.Displace(New Line(FromPoint, CurrentPoint))
                l.Add(New UndoableChange(dataObject:=FloorLegend, propertyname:=NameOf(FloorLegend.TopLeft), newvalue:=nValue, oldvalue:=FloorLegend.TopLeft))
            End If

            Return l
        End Function
        ''' <summary>
        ''' Uses the same grip-scaling and drag arithmetic as GetMoveFloorLegendChanges, applied to
        ''' a FloorStamp.
        ''' </summary>
        Public Function GetMoveFloorStampChanges(FromPoint As aPoint, CurrentPoint As aPoint, FloorStamp As Architectural.Elements.FloorStamp) As List(Of UndoableChange)
            Dim l As New List(Of UndoableChange)

            If FromPoint.IsGrip AndAlso FromPoint.Type = aPoint.PointType.LS_TopRight Then
                'scaling
                Dim CurrentWidth As Double = FloorStamp.BoundingBox.Width / FloorStamp.Scale
                Dim CurrentHeight As Double = FloorStamp.BoundingBox.Height / FloorStamp.Scale
                Dim newBoxWidth = Math.Abs(FloorStamp.BoundingBox.Center.X - CurrentPoint.X) * 2
                Dim ScaleX As Double = newBoxWidth / CurrentWidth
                Dim newBoxHeight = Math.Abs(FloorStamp.BoundingBox.Center.Y - CurrentPoint.Y) * 2
                Dim ScaleY As Double = newBoxHeight / CurrentHeight
                Dim NewScale As Double = Math.Min(ScaleX, ScaleY)

                newBoxWidth = CurrentWidth * NewScale
                newBoxHeight = CurrentHeight * NewScale
                Dim newTopLeft As New Point(FloorStamp.BoundingBox.Center)
                newTopLeft.Displace(New Line(New Point, New Point(-newBoxWidth / 2, 0)))
                newTopLeft.Displace(New Line(New Point, New Point(0, newBoxHeight / 2)))

                l.Add(New UndoableChange(dataObject:=FloorStamp, propertyname:=NameOf(FloorStamp.TopLeft), newvalue:=newTopLeft, oldvalue:=FloorStamp.TopLeft))
                l.Add(New UndoableChange(dataObject:=FloorStamp, propertyname:=NameOf(FloorStamp.Scale), newvalue:=NewScale, oldvalue:=FloorStamp.Scale))
            Else
                Dim nValue As New Point(FloorStamp.TopLeft)
                nValue.Displace(New Line(FromPoint, CurrentPoint))
                l.Add(New UndoableChange(dataObject:=FloorStamp, propertyname:=NameOf(FloorStamp.TopLeft), newvalue:=nValue, oldvalue:=FloorStamp.TopLeft))
            End If

            Return l
        End Function

        ''' <summary>
        ''' Both type branches are empty, so every element gets an empty tooltip.
        ''' </summary>
        Public Function GetTooltip(Element As Architectural.Elements.Element) As String Implements IEditingTools.GetTooltip
            If TypeOf Element Is eSymbol Then
            ElseIf TypeOf Element Is CableLine Then
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Each supported element is copied through CopyUtil and returned as a one-item list.
        ''' Unsupported types, and PV equipment in the trial edition, return an empty list, leaving
        ''' nothing to paste.
        ''' </summary>
        Public Function GetCopy(e As Architectural.Elements.Element) As IList(Of DataTypes.ISerializable) Implements IEditingTools.GetCopy
            If TypeOf e Is eSymbol Then
                Dim newCopy = CopyUtil.GetCopy(Of Architectural.Elements.Element)(e)
                Dim C = CType(newCopy, eSymbol)
                ' The copy's tag point is reset to a default Point, and its room, panel and
                ' circuit links are dropped.
                C.TagPoint = New Point()
                C.Room = Nothing
                C.Pinakas = Nothing
                C.Circuit = Nothing
                Dim l = New List(Of DataTypes.ISerializable)
                l.Add(C)
                Return l
            ElseIf TypeOf e Is CableLine Then
                Dim newCopy = CopyUtil.GetCopy(Of Architectural.Elements.Element)(e)
                Dim C = CType(newCopy, CableLine)
                C.Circuit = Nothing
                C.Pinakas = Nothing
                Dim l = New List(Of DataTypes.ISerializable)
                l.Add(C)
                Return l
                '====================================
                ' PV Inverter
                '====================================
            ElseIf TypeOf e Is Inverter_Symbol Then
                ' The edition name is compared in lowercase. A trial licence returns an empty
                ' list, so the inverter symbol is not copied.
                If Licensing.License.Instance.Edition.ToLowerInvariant = "trial" Then
                    Return New List(Of DataTypes.ISerializable)
                End If
                Dim newCopy = CopyUtil.GetCopy(Of Architectural.Elements.Element)(e)
                Dim C = CType(newCopy, Inverter_Symbol)
                C.Inverter = Nothing
                Dim l = New List(Of DataTypes.ISerializable)
                l.Add(C)
                Return l
                '====================================
                ' PV Array
                '====================================
            ElseIf TypeOf e Is PVArray_Symbol Then
                If Licensing.License.Instance.Edition.ToLowerInvariant = "trial" Then
                    Return New List(Of DataTypes.ISerializable)
                End If
                Dim newCopy = CType(CopyUtil.GetCopy(Of Architectural.Elements.Element)(e), PVArray_Symbol)
                ' The copied array starts with no PV strings.
                newCopy.ClearPVStrings()
                Dim l = New List(Of DataTypes.ISerializable)
                l.Add(newCopy)
                Return l
                '====================================
                ' PV StringFloorPlan
                '====================================
            ElseIf TypeOf e Is PVStringFloorPlan Then
                ' A string floor plan is copied without clearing anything.
                Dim newCopy = CType(CopyUtil.GetCopy(Of Architectural.Elements.Element)(e), PVStringFloorPlan)
                Dim l = New List(Of DataTypes.ISerializable)
                l.Add(newCopy)
                Return l
            End If
            Return New List(Of DataTypes.ISerializable)
        End Function

        ''' <summary>
        ''' Clears the same room, panel and circuit links that GetCopy clears, but on the element
        ''' itself. Only eSymbol and CableLine are affected. Setting the local to Nothing affects
        ''' only the local variable.
        ''' </summary>
        Public Sub ResetElement(e As Architectural.Elements.Element) Implements IEditingTools.ResetElement
            If TypeOf e Is eSymbol Then
                Dim S As eSymbol = CType(e, eSymbol)
                S.Room = Nothing
                S.Pinakas = Nothing
                S.Circuit = Nothing
                S = Nothing
            ElseIf TypeOf e Is CableLine Then
                Dim C As CableLine = CType(e, CableLine)
                C.Circuit = Nothing
                C.Pinakas = Nothing
                C = Nothing
            End If
        End Sub

        ''' <summary>
        ''' No generic commands are handled; Nothing is always returned.
        ''' </summary>
        Public Function GenericCommand(cmd As String, arg As Object) As Object Implements IEditingTools.GenericCommand
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds undoable changes for the property-grid edits this class recognises, matching the
        ''' name case-insensitively. Any other property name returns an empty list.
        ''' </summary>
        Public Function GetPropertyChanges(propGrid As XPropertyGrid, obj As Architectural.Elements.Element, propertyName As String, NewValue As Object) As List(Of UndoableChange) Implements IEditingTools.GetPropertyChanges
            Dim l As New List(Of UndoableChange)

            Select Case propertyName.ToLowerInvariant
                Case "pinakas"
                    Dim NewPinakas As Pinakas = Nothing
                    ' NewValue must be a Pinakas or Nothing; any other type makes CType throw.
                    If NewValue IsNot Nothing Then NewPinakas = CType(NewValue, Pinakas)

                    Dim pde As Pinakas = Nothing
                    Dim currcir As Circuit = Nothing
                    If TypeOf obj Is eSymbol Then
                        Dim sym = CType(obj, eSymbol)
                        pde = sym.Pinakas
                        currcir = sym.Circuit
                    ElseIf TypeOf obj Is CableLine Then
                        Dim cabl = CType(obj, CableLine)
                        pde = cabl.Pinakas
                        currcir = cabl.Circuit
                    End If
                    ' Changing the panel also records the circuit being set to Nothing in the same
                    ' batch, so one undo restores both. Elements other than symbols and cables
                    ' record Nothing as both old values.
                    l.Add(New UndoableChange(dataObject:=obj, propertyname:=propertyName, newvalue:=NewValue, oldvalue:=pde))
                    l.Add(New UndoableChange(dataObject:=obj, propertyName:="Circuit", newvalue:=Nothing, oldvalue:=currcir))

                    'change circuit properties
                    If propGrid.Properties.ContainsKey("Circuit") Then
                        ' The Circuit combo is rebuilt from the new panel: "-" first, then the
                        ' panel's incomer as the localized feeder entry, then one entry per
                        ' circuit labelled "SingleLineNo-LoadName", e.g. "3-Lighting". With no
                        ' panel, only "-" remains.
                        Dim p As PropData = propGrid.Properties("Circuit")

                        p.ComboBoxItems.Clear()
                        p.ComboBoxItems.Add(New XComboItem("-", Nothing))
                        If NewValue IsNot Nothing Then
                            p.ComboBoxItems.Add(New XComboItem(_Strings.LocalizedString("ZFeederCable"), NewPinakas.IncomerCircuit))
                            For Each cir In NewPinakas.AllCircuits
                                p.ComboBoxItems.Add(New XComboItem(cir.SingleLineNo & "-" & cir.Load.Name, cir))
                            Next
                        End If
                        ' The grid's circuit value is cleared to match the recorded change to
                        ' Nothing, then the grid reloads that combo.
                        p.UnboundValue = Nothing
                        p = Nothing
                        propGrid.UpdateComboItems("Circuit")
                    End If
                Case "circuit"
                    Dim currcir As Circuit = Nothing
                    If TypeOf obj Is eSymbol Then
                        Dim sym = CType(obj, eSymbol)
                        currcir = sym.Circuit
                    ElseIf TypeOf obj Is CableLine Then
                        Dim cabl = CType(obj, CableLine)
                        currcir = cabl.Circuit
                    End If
                    ' Old values come only from symbols and cables; any other element records
                    ' Nothing as the old circuit.
                    l.Add(New UndoableChange(dataObject:=obj, propertyname:=propertyName, newvalue:=NewValue, oldvalue:=currcir))
                    Exit Select
                Case "inverter"
                    Dim i As Inverter = Nothing
                    ' Only an Inverter_Symbol supplies an old inverter; otherwise the change
                    ' records Nothing as its old value.
                    If TypeOf obj Is Inverter_Symbol Then i = CType(obj, Inverter_Symbol).Inverter
                    l.Add(New UndoableChange(dataObject:=obj, propertyname:=propertyName, newvalue:=NewValue, oldvalue:=i))
                Case "battery"
                    Dim i As Battery = Nothing
                    ' Only a Battery_Symbol supplies an old battery value.
                    If TypeOf obj Is Battery_Symbol Then i = CType(obj, Battery_Symbol).Battery
                    l.Add(New UndoableChange(dataObject:=obj, propertyname:=propertyName, newvalue:=NewValue, oldvalue:=i))
            End Select
            Return l
        End Function

        ''' <summary>
        ''' The tool key is ignored; only the event args reach solarTools.
        ''' </summary>
        Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements IEditingTools.UpdateMyToolset
            solarTools.UpdateMyToolset(e)
        End Sub

        ''' <summary>
        ''' No extra tools are updated for any tool key.
        ''' </summary>
        Public Sub UpdateExtraTools(toolKey As String, toolset As Toolset, selectedElement As Boolean) Implements IEditingTools.UpdateExtraTools
        End Sub

    End Class

End Namespace
