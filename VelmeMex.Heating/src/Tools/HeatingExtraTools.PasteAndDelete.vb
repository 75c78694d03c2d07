' Adapts the heating model to the shared editor's paste, delete and property-grid hooks.
' PrePasteActions runs before items are added: it records table swaps for foreign accessory
' tables, attaches each pasted item to _project, and then trims the paste list to the license
' limits. After the paste, PostPasteActions reattaches every building element and pipe route to
' _project, gives room-less emitters a room, and then refreshes the project tree. CanDeleteElement
' vetoes some deletions and writes the explanation into a ByRef string. InitiatePropertyGrid shows
' either the shared properties of a mixed selection or hands a uniform selection to the tool that
' matches its first element.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Tools.Copier
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Licensing
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Undo

Namespace Tools
Partial Public Class HeatingExtraTools
Implements IEditingTools

#Region "Multiplying"

#Region "private subs"

    ''' <summary>
    ''' Returns the undoable changes for the caller to keep and mutates itemsToPaste in place,
    ''' because items over the license limits are removed from it at the end.
    ''' </summary>
    Public Function PrePasteActions(itemsToPaste As IList(Of DataTypes.ISerializable)) As List(Of UndoableChange) Implements IEditingTools.PrePasteActions
        Dim itemChanges As New List(Of UndoableChange)

        'Check on tables of accessories
        Dim copiedRefs As New Dictionary(Of Object, CopiedReference)
        For Each item In itemsToPaste
            ' Dictionary.Add throws ArgumentException if two CopiedReference items share the same
            ' Reference.
            If TypeOf item Is CopiedReference Then copiedRefs.Add(DirectCast(item, CopiedReference).Reference, DirectCast(item, CopiedReference))
        Next
        For Each item In itemsToPaste
            Select Case True
                Case TypeOf item Is Room
                    'nothing to do for the moment
                Case TypeOf item Is IPipeConnectableWithAccessories
                    Dim pwa = DirectCast(item, IPipeConnectableWithAccessories)
                    For Each accList In pwa.ListsWithAccessories
                        For Each acc In accList
                            ' An accessory whose table is not among the project's PipeAccessories
                            ' came from another project. The swap to the project's matching table
                            ' is only recorded as an UndoableChange, with the new table before the
                            ' old one, and is not assigned to acc.Table here.
                            If Not _project.PipeAccessories.Contains(acc.Table) Then
                                'replace with the same table of the project
                                Dim similarAccTable = _project.GetSameAccessoryTable(acc.Table)
                                itemChanges.Add(New UndoableChange(acc, "Table", similarAccTable, acc.Table, Nothing, ""))
                            End If
                        Next
                    Next
            End Select

            ' Runs for every item, Rooms included, after the accessory check, so the table lookup
            ' sees the accessories before their Project is reset.
            InitializeProjectReferences(item)
        Next

        'check license restrictions
        CheckPrePasteRestrictions(itemsToPaste)

        Return itemChanges
    End Function

    ''' <summary>
    ''' Select Case True takes only the first matching type, so a type that matches several cases
    ''' gets only the first case's assignments. The accessory loop after it is independent and runs
    ''' for any IPipeConnectableWithAccessories. SetHeatingElementsProperties calls this for every
    ''' element, so each step must give the same result when repeated.
    ''' </summary>
    Private Sub InitializeProjectReferences(Item As Object)

        Select Case True
            Case TypeOf Item Is HeatGenerator
                DirectCast(Item, HeatGenerator).Project = _project
            Case TypeOf Item Is HeatEmitter
                DirectCast(Item, HeatEmitter).Project = _project
                Dim rad = TryCast(Item, Radiator)
                ' A Radiator also owns a kit accessory and a thermostatic head, and each needs its
                ' own Project link.
                If rad IsNot Nothing Then
                    rad.KitAccessory.Project = _project
                    rad.ThermostaticHead.Project = _project
                End If
            Case TypeOf Item Is Manifold
                DirectCast(Item, Manifold).Project = _project
            Case TypeOf Item Is PipeFitting
                DirectCast(Item, PipeFitting).Project = _project
            Case TypeOf Item Is Pump
                DirectCast(Item, Pump).Project = _project
            Case TypeOf Item Is UFHSlab
                DirectCast(Item, UFHSlab).Project = _project
            Case TypeOf Item Is UnderfloorCircuit
                Dim uf = DirectCast(Item, UnderfloorCircuit)
                uf.PipeRoute.Project = _project
                ' The Contains check keeps the circuit's route from being added twice when this
                ' runs once before and once after a paste.
                If Not _project.PipeRoutes.Contains(uf.PipeRoute) Then _project.PipeRoutes.Add(uf.PipeRoute)
        End Select


        ' TryCast returns Nothing for items without accessory lists, which skips this block.
        Dim pp = TryCast(Item, IPipeConnectableWithAccessories)
        If pp IsNot Nothing Then
            For Each mlist In pp.ListsWithAccessories
                For Each acc In mlist
                    acc.Project = _project
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Linear search that compares each construction type's guid as a string. It returns the first
    ''' match, or Nothing when none matches.
    ''' </summary>
    Private Function GetConstructionType(guid As String) As ConstructionType
        Dim CT As ConstructionType = Nothing
        For Each constructType In _project.Building.ConstructionTypes
            If constructType.guid.ToString = guid Then
                CT = constructType
                Exit For
            End If
        Next
        Return CT
    End Function

    ''' <summary>
    ''' Same search as GetConstructionType, run over the building's opening types.
    ''' </summary>
    Private Function GetOpeningType(guid As String) As OpeningType
        Dim OT As OpeningType = Nothing
        For Each opType In _project.Building.OpeningTypes
            If opType.guid.ToString = guid Then
                OT = opType
                Exit For
            End If
        Next
        Return OT
    End Function

    ''' <summary>
    ''' Counts the existing rooms and heat emitters, then admits pasted items in list order until a
    ''' limit is reached. Example: with maxRooms = 10, 9 existing rooms and 2 pasted rooms, the
    ''' first makes the count 10 and the second fails 11 &gt; 10, so it is dropped.
    ''' </summary>
    Private Sub CheckPrePasteRestrictions(itemsToPaste As IList(Of DataTypes.ISerializable))
        Dim removeItems As New List(Of DataTypes.ISerializable)
        Dim maxRooms As Integer = License.Instance.Restrictions.MaxRoomsPerProject
        Dim maxHeatEmitters As Integer = License.Instance.Restrictions.MaxHeatEmittersPerProject
        Dim roomCount As Integer = Building.Rooms.Count
        ' Only Radiator, FanCoilUnit and UnderfloorCircuit count toward the emitter limit,
        ' matching the types tested in the loop below.
        Dim heatEmitterCount As Integer = Building.CountElements(GetType(Radiator), GetType(FanCoilUnit), GetType(UnderfloorCircuit))

        For Each item In itemsToPaste
            Select Case True
                Case TypeOf item Is Room
                    If roomCount + 1 > maxRooms Then
                        removeItems.Add(item)
                        ' The room's ArchRoom is queued too, so a rejected room does not leave its
                        ' architectural outline behind. Remove has no effect if the ArchRoom is
                        ' not in the list.
                        removeItems.Add(DirectCast(item, Room).ArchRoom)
                    Else
                        ' The count rises only for admitted items, so one rejection does not block
                        ' later items of the other kind.
                        roomCount += 1
                    End If
                Case TypeOf item Is Radiator OrElse TypeOf item Is FanCoilUnit OrElse TypeOf item Is UnderfloorCircuit
                    If heatEmitterCount + 1 > maxHeatEmitters Then
                        removeItems.Add(item)
                    Else
                        heatEmitterCount += 1
                    End If
            End Select
        Next

        ' Items are collected first and removed afterwards because removing from the list during
        ' the For Each above would break its enumeration.
        If removeItems.Count > 0 Then
            Dim msg As String = _Strings("Msg_CouldNotPasteWithRestrictions", License.Instance.Edition)
            For Each itm In removeItems
                itemsToPaste.Remove(itm)
                ' Only Element items add a name line, so the message lists what was dropped but
                ' may leave some entries unnamed.
                If TypeOf itm Is Element Then msg &= ControlChars.CrLf & " - " & DirectCast(itm, Element).Name
            Next
            MsgBox(msg, MsgBoxStyle.Exclamation)
        End If

    End Sub


#End Region

    ''' <summary>
    ''' The room assignment runs before the tree refresh, so the tree is rebuilt from elements that
    ''' already have their rooms.
    ''' </summary>
    Public Sub PostPasteActions() Implements IEditingTools.PostPasteActions
        'for each radiator/cu type of element set the room.
        SetHeatingElementsProperties()
        UpdateProjectTree()
    End Sub

#Region "Pasting"

    ''' <summary>
    ''' Walks every building element, not only the pasted ones. An element that already has a room
    ''' keeps it, because the Set*Room helpers act only when Room is Nothing.
    ''' </summary>
    Private Sub SetHeatingElementsProperties()
        For Each item In _project.Building.Elements
            InitializeProjectReferences(item)

            If TypeOf item Is Radiator Then
                SetRadiatorRoom(item)
            ElseIf TypeOf item Is FanCoilUnit Then
                SetFCURoom(item)
            ElseIf TypeOf item Is UnderfloorCircuit Then
                SetUnderFloorRoom(item)
            End If
        Next
        ' Every pipe route in the project is reattached, including routes registered by
        ' InitializeProjectReferences.
        For Each pr In _project.PipeRoutes
            pr.Project = _project
        Next
    End Sub

    ''' <summary>
    ''' Picks the first room on the radiator's floor whose polyline includes the radiator's point.
    ''' If none contains it, Room stays Nothing.
    ''' </summary>
    Private Sub SetRadiatorRoom(rad As Radiator)
        If rad.Room Is Nothing Then
            For Each r In _project.Rooms(Nothing, Nothing)
                If r.ArchRoom.Floor Is rad.Floor AndAlso r.ArchRoom.Polyline.Includes(rad.Point) Then
                    rad.Room = r
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rule as SetRadiatorRoom, applied to the fan coil unit's point.
    ''' </summary>
    Private Sub SetFCURoom(fcu As FanCoilUnit)
        If fcu.Room Is Nothing Then
            For Each r In _project.Rooms(Nothing, Nothing)
                If r.ArchRoom.Floor Is fcu.Floor AndAlso r.ArchRoom.Polyline.Includes(fcu.Point) Then
                    fcu.Room = r
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' A circuit covers an area rather than a point, so the center of its perimeter polyline stands
    ''' in for its position.
    ''' </summary>
    Private Sub SetUnderFloorRoom(uf As UnderfloorCircuit)
        If uf.Room Is Nothing Then
            For Each r In _project.Rooms(Nothing, Nothing)
                If r.ArchRoom.Floor Is uf.Floor AndAlso r.ArchRoom.Polyline.Includes(uf.PerimeterPolyline.Center()) Then
                    uf.Room = r
                    Exit For
                End If
            Next
        End If
    End Sub

#End Region


#Region "Delete"

    ''' <summary>
    ''' Unlisted element types may always be deleted. A PipeFitting is always refused and adds no
    ''' text to reasons.
    ''' </summary>
    Public Function CanDeleteElement(element As Element, ByRef reasons As String) As Boolean Implements IEditingTools.CanDeleteElement
        Dim canDelete = True

        Select Case True
            Case TypeOf element Is Architectural.Elements.Room
                canDelete = CanDeleteRoom(DirectCast(element, Architectural.Elements.Room), reasons)
            Case TypeOf element Is PipeFitting
                canDelete = False
            Case TypeOf element Is Piping.Elements.ConnectionPipe
                canDelete = CanDeletePipeRoute(DirectCast(element, Piping.Elements.ConnectionPipe).PipeRoute, reasons)
        End Select

        Return canDelete
    End Function
    ''' <summary>
    ''' Only the room's own floor is scanned, and an emitter counts only if its Room is the heating
    ''' room paired with this architectural room.
    ''' </summary>
    Private Function CanDeleteRoom(archRoom As Architectural.Elements.Room, ByRef reasons As String) As Boolean
        Dim R = _project.GetRoom(archRoom)

        'check whether room has radiators, fcu's and UCircuits in space
        Dim radCount = 0, fcuCount = 0, ucCount = 0
        Dim flElms = archRoom.Floor.FloorElements
        For Each el In flElms
            If TypeOf el Is Radiator AndAlso DirectCast(el, Radiator).Room Is R Then
                radCount += 1
            ElseIf TypeOf el Is FanCoilUnit AndAlso DirectCast(el, FanCoilUnit).Room Is R Then
                fcuCount += 1
            ElseIf TypeOf el Is UnderfloorCircuit AndAlso DirectCast(el, UnderfloorCircuit).Room Is R Then
                ucCount += 1
            End If
        Next
        Dim canDelete = True
        If radCount > 0 Then
            canDelete = False
            ' Each emitter kind adds a "count name" line, for example "2 Radiators" followed by
            ' CrLf. The circuit line has no trailing break.
            reasons = reasons & radCount & " " & _Strings("Radiators") & ControlChars.CrLf
        End If
        If fcuCount > 0 Then
            canDelete = False
            reasons = reasons & fcuCount & " FCUs" & ControlChars.CrLf
        End If
        If ucCount > 0 Then
            canDelete = False
            reasons = reasons & ucCount & " " & _Strings("UCircuit")
        End If

        ' Wraps the accumulated list in the localized message together with the room name. Because
        ' it reassigns reasons, any text the caller passed in ends up inside the list.
        If canDelete = False Then reasons = _Strings("CannotDeleteElement", archRoom.Name, reasons)
        Return canDelete
    End Function

    ''' <summary>
    ''' Refuses only a riser-column segment whose two ends are both fittings and neither is a stop
    ''' end, that is, a segment in the middle of a column. The message overwrites reasons instead of
    ''' appending to it.
    ''' </summary>
    Private Function CanDeletePipeRoute(pr As Heating.Elements.PipeRoute, ByRef reasons As String) As Boolean
        Dim canDelete = True

        If pr.RiserColumn IsNot Nothing Then
            If TypeOf pr.FromElement Is PipeFitting AndAlso TypeOf pr.ToElement Is PipeFitting Then
                If DirectCast(pr.FromElement, PipeFitting).IsStopEnd = False AndAlso DirectCast(pr.ToElement, PipeFitting).IsStopEnd = False Then
                    canDelete = False
                    reasons = _Strings("CannotDeleteColumnSegment", pr.Name, pr.RiserColumn.Name)
                End If
            End If
        End If

        Return canDelete
    End Function
#End Region

#End Region

#Region "PropertyGrid"

    ''' <summary>
    ''' A mixed selection shows only the properties common to all elements. Each item is cast to
    ''' Element, so a non-Element in a mixed selection throws.
    ''' </summary>
    Public Sub InitiatePropertyGrid(pg As WindowsForms.XPropertyGrid, selection As List(Of Object)) Implements IEditingTools.InitiatePropertyGrid
        'get properties for each one of selected elements. If elements are not homogenous,
        'create the intersected property
        If TSystem.Collections.Utils.IsHomogeneous(selection) = False Then
            'Not Homogenous 
            Dim allProperties As New List(Of List(Of String))
            For Each Item In selection
                allProperties.Add(DirectCast(Item, Architectural.Elements.Element).CommonProperties)
            Next
            Dim properties As List(Of String) = TSystem.Collections.Utils.Intersect(allProperties)
            pg.Properties.Clear()
            pg.Initialize(properties, True, False)
            pg.Source = selection
            ' Exit Sub skips the per-type branch, which applies only to uniform selections.
            Exit Sub
        End If

        ' A uniform selection is dispatched on the type of its first element, and the branch order
        ' decides which tool is used.
        If TypeOf selection.Item(0) Is Room Then
            InitiateRoomPropertyGrid(pg, selection)
        ElseIf TypeOf selection.Item(0) Is HeatEmitter Then
            ' The tool name is a lookup key for GetAppSpecificTool. FCUTool and DHWBoilerTool
            ' replace the default when the emitter is of that type, and DirectCast throws if the
            ' tool returned is not a HeatEmitterTool.
            Dim radTool = "RadiatorTool"
            If TypeOf selection.Item(0) Is FanCoilUnit Then radTool = "FCUTool"
            If TypeOf selection.Item(0) Is DHWBoiler Then radTool = "DHWBoilerTool"
            Dim rt = DirectCast(GetAppSpecificTool(radTool), HeatEmitterTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            rt.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is UnderfloorCircuit Then
            Dim uc = DirectCast(GetAppSpecificTool("FloorHeatingTool"), FloorHeatingTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            uc.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is UFHSlab Then
            Dim uc = DirectCast(GetAppSpecificTool("UFHDryCreateSlab"), UFHDrySlabTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            uc.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is HeatGenerator Then
            Dim hgt = "HeatingBoilerTool"
            ' A heat pump is routed by its model's type, Monobloc or split. Any other generator
            ' keeps the boiler tool.
            If TypeOf selection.Item(0) Is HeatPump Then
                If DirectCast(selection.Item(0), HeatPump).ModelTable.HeatPumpType = HeatPumpTypes.Monobloc Then
                    hgt = "HeatPumpMonoTool"
                Else
                    hgt = "HeatPumpSplitTool"
                End If
            End If
            Dim ht = DirectCast(GetAppSpecificTool(hgt), HeatGeneratorTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            ht.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is Manifold Then
            Dim mt = DirectCast(GetAppSpecificTool("ManifoldTool"), ManifoldTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            mt.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is Pump Then
            Dim pt = DirectCast(GetAppSpecificTool("PumpTool"), PumpTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            pt.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is SymbolsLegend Then
            Dim sl = DirectCast(GetAppSpecificTool("SymbolsLegendTool"), SymbolsLegendTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            sl.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is Piping.Elements.ConnectionPipe OrElse TypeOf selection.Item(0) Is PipeFitting Then
            Dim lp = DirectCast(GetAppSpecificTool("LoopPipeTool"), PipeTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            lp.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is BufferTank Then
            Dim bt = DirectCast(GetAppSpecificTool("BufferTankTool"), BufferTankTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            bt.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is AirDiffuser Then
            Dim at = DirectCast(GetAppSpecificTool("AirDiffuserCeilingSupplyTool"), AirDiffuserTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            at.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is DXAirConditioner Then
            ' The outdoor and indoor unit subtypes override the split tool key.
            Dim air = "dxairconditionersplittool"
            If TypeOf selection.Item(0) Is DXAirConditionerOutDoorUnit Then air = "dxairconditioneroutdoortool"
            If TypeOf selection.Item(0) Is DXAirConditionerInDoorUnit Then air = "dxairconditionerindoortool"
            Dim hgt = DirectCast(GetAppSpecificTool(air), DXAirConditionerTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            hgt.InitializePropertyGrid(pg, items)

        ElseIf TypeOf selection.Item(0) Is HeatRecoveryVentilator Then
            Dim hrgt = DirectCast(GetAppSpecificTool("HeatRecoveryVentilatorTool"), HeatRecoveryVentilatorTool)
            Dim items As New List(Of Architectural.Elements.Element)
            For Each Item In selection
                items.Add(DirectCast(Item, Architectural.Elements.Element))
            Next
            ' If the first element matches no branch, the grid is left as it was.
            hrgt.InitializePropertyGrid(pg, items)
        End If

    End Sub



#End Region

End Class
End Namespace
