' Builds and maintains the property grid used to edit heating elements, rooms above all, and
' routes grid edits to the right tool. InitiateRoomPropertyGrid picks the room properties to show,
' based on whether the cooling-loads module is licensed and whether one or several rooms are
' selected. It then sets up editors, combo items and edit permissions. GetPropertyChanges sends
' change requests to the tool for the element's runtime type. PropertyGridChangedData runs after
' an edit to keep room edit permissions and category visibility up to date, or hands off to
' per-type tools; PropertyGridListIndexChanged tracks the active list row and raises
' ResketchElements so the drawing is redrawn. The AllowEdit and visibility rules are written both
' at initialization and after a mode or flat change, so the two places must be changed together.
Imports VelmeMex.Units
Imports VelmeMex.Math
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Heating.Elements
Imports VelmeMex.WindowsForms

Namespace Tools
Partial Public Class HeatingExtraTools
    Implements IEditingTools

#Region "IEditingTools Interface"

#Region "Property Grid"

#Region "Initiate PropertyGrid"

    ''' <summary>
    ''' Precondition: selection holds at least one item and the first is a Room. The per-room rules
    ''' below read only currentRoom; the properties they touch are listed only for a single
    ''' selection, so with several rooms the first one does not decide any permission.
    ''' </summary>
    Private Sub InitiateRoomPropertyGrid(pg As WindowsForms.XPropertyGrid, selection As List(Of Object))
        Dim currentRoom As Room = selection(0)

        Dim pgProps = New List(Of String)
        ' The licensed single-selection list adds FlatSystemNo, PassThroughPipesHeatOutput,
        ' IsAirConditioned and the cooling-load block (QnCT through InfiltrationSum) to what the
        ' unlicensed list shows.
        If Licensing.Utils.HasCoolingLoadsModule Then
            If selection.Count = 1 Then
                pgProps.AddRange({"ArchRoom.Name", "ArchRoom.Flat", "FlatSystemNo", "ArchRoom.IsHeated", "ArchRoom.IsAirConditioned", "ArchRoom.Color", "ArchRoom.Transparency", "Area", "Height", "Volume", "QNMode", "QN", "UNDERFLOOR_Ld", "PassThroughPipesHeatOutput", "Emitters_Q", "UnderfloorPipesThermalOutputPerMeter", "ArchRoom.Thita_I", "n_min", "QnCT", "QnCS", "DBulb", "RHumidity", "WBulb", "RSHMode", "RSH", "RLHMode", "RLH", "OASHMode", "OASH", "OALHMode", "OALH", "VentilationSum", "InfiltrationSum", "ArchRoom.TextHeight", "ArchRoom.TextRotation", "ArchRoom.TextPoint", "Bu"})
            Else
                ' Multi-selection lists hold only settings that can be applied to every selected
                ' room at once: no name, computed loads or text point.
                pgProps.AddRange({"ArchRoom.Flat", "ArchRoom.IsHeated", "ArchRoom.Color", "ArchRoom.Transparency", "ArchRoom.TextHeight", "ArchRoom.TextRotation"})
            End If
        Else
            If selection.Count = 1 Then
                pgProps.AddRange({"ArchRoom.Name", "ArchRoom.Flat", "ArchRoom.IsHeated", "ArchRoom.Color", "ArchRoom.Transparency", "Area", "Height", "Volume", "QNMode", "QN", "UNDERFLOOR_Ld", "Emitters_Q", "UnderfloorPipesThermalOutputPerMeter", "ArchRoom.Thita_I", "n_min", "ArchRoom.TextHeight", "ArchRoom.TextRotation", "ArchRoom.TextPoint", "Bu"})
            Else
                pgProps.AddRange({"ArchRoom.Flat", "ArchRoom.IsHeated", "ArchRoom.IsAirConditioned", "ArchRoom.Color", "ArchRoom.Transparency", "ArchRoom.TextHeight", "ArchRoom.TextRotation"})
            End If
        End If

        ' The set of grid entries depends on which branch above ran, so the steps below check
        ' ContainsKey before touching any property that is not in all four lists.
        pg.Initialize(pgProps, True, True)

        ' Clear comes before Add so that re-initializing the grid does not duplicate the two mode
        ' choices, each mapped to a RoomCalculationMode value.
        If pg.Properties.ContainsKey("QNMode") Then
            With pg.Properties("QNMode")
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("FromRoomSurfaces"), CentralHeating.RoomCalculationMode.FromRoomSurfaces))
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("Manually"), CentralHeating.RoomCalculationMode.Manually))
            End With
        End If
        ' Height and Volume become free-text editors with a refresh button image.
        If pg.Properties.ContainsKey("Height") Then
            pg.Properties("Height").EditorType = PropertiesGrid.EditorTypes.Text
            pg.Properties("Height").AllowEdit = True
            pg.Properties("Height").ButtonImage = Imaging.Utils.GetImage("common\refresh_16.png")
        End If
        If pg.Properties.ContainsKey("Volume") Then
            pg.Properties("Volume").EditorType = PropertiesGrid.EditorTypes.Text
            pg.Properties("Volume").AllowEdit = True
            pg.Properties("Volume").ButtonImage = Imaging.Utils.GetImage("common\refresh_16.png")
        End If

        ' Editable when the room has no UFH circuits, or when at least one circuit's floor heating
        ' system has SetPipeHeatOutputPerformance = False. For example, with two circuits set True
        ' and False the field is editable; with both True it is read-only. The empty case is
        ' handled separately because Any with a predicate returns False on an empty sequence.
        If pg.Properties.ContainsKey("UnderfloorPipesThermalOutputPerMeter") Then
            If currentRoom.GetUFHCircuits.Any Then
                pg.Properties("UnderfloorPipesThermalOutputPerMeter").AllowEdit = currentRoom.GetUFHCircuits.Any(Function(u) u.FloorHeatingSystem.SetPipeHeatOutputPerformance = False)
            Else
                pg.Properties("UnderfloorPipesThermalOutputPerMeter").AllowEdit = True
            End If
        End If

        ' RSHMode and RLHMode (and OASHMode/OALHMode below) reuse the same two enum values. Only
        ' the label of the first choice differs: "FromRoomSurfaces" here, "FromRoomAirLoad" for
        ' the outdoor-air modes.
        If pg.Properties.ContainsKey("RSHMode") Then
            With pg.Properties("RSHMode")
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("FromRoomSurfaces"), CentralHeating.RoomCalculationMode.FromRoomSurfaces))
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("Manually"), CentralHeating.RoomCalculationMode.Manually))
            End With
        End If
        If pg.Properties.ContainsKey("RLHMode") Then
            With pg.Properties("RLHMode")
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("FromRoomSurfaces"), CentralHeating.RoomCalculationMode.FromRoomSurfaces))
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("Manually"), CentralHeating.RoomCalculationMode.Manually))
            End With
        End If
        If pg.Properties.ContainsKey("OASHMode") Then
            With pg.Properties("OASHMode")
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("FromRoomAirLoad"), CentralHeating.RoomCalculationMode.FromRoomSurfaces))
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("Manually"), CentralHeating.RoomCalculationMode.Manually))
            End With
        End If
        If pg.Properties.ContainsKey("OALHMode") Then
            With pg.Properties("OALHMode")
                .ComboBoxItems.Clear()
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("FromRoomAirLoad"), CentralHeating.RoomCalculationMode.FromRoomSurfaces))
                .ComboBoxItems.Add(New WindowsForms.XComboItem(_Strings.LocalizedString("Manually"), CentralHeating.RoomCalculationMode.Manually))
            End With
        End If

        ' Each load value is editable only while its mode is Manually; PropertyGridChangedData
        ' reapplies the same test when the matching mode changes.
        If pg.Properties.ContainsKey("RSH") Then
            pg.Properties("RSH").AllowEdit = currentRoom.RSHMode = CentralHeating.RoomCalculationMode.Manually
        End If
        If pg.Properties.ContainsKey("RLH") Then
            pg.Properties("RLH").AllowEdit = currentRoom.RLHMode = CentralHeating.RoomCalculationMode.Manually
        End If
        If pg.Properties.ContainsKey("OASH") Then
            pg.Properties("OASH").AllowEdit = currentRoom.OASHMode = CentralHeating.RoomCalculationMode.Manually
        End If
        If pg.Properties.ContainsKey("OALH") Then
            pg.Properties("OALH").AllowEdit = currentRoom.OALHMode = CentralHeating.RoomCalculationMode.Manually
        End If

        ' FlatSystemNo exists only in the licensed single-selection list; it is grouped under
        ' Cat_General next to Flat.
        If pg.Properties.ContainsKey("FlatSystemNo") Then
            With pg.Properties("FlatSystemNo")
                .Category = "Cat_General"
            End With
        End If

        ' Indexed without ContainsKey because ArchRoom.Flat is in all four lists. The "-" item
        ' maps to Nothing so the user can clear the flat; one item per flat in Building.Flats
        ' follows, in that collection's order.
        With pg.Properties("ArchRoom.Flat")
            .Category = "Cat_General"
            .EditorType = PropertiesGrid.EditorTypes.ComboBox
            .ComboBoxItems.Clear()
            .ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))
            For Each f In Building.Flats
                .ComboBoxItems.Add(New WindowsForms.XComboItem(f.Name, f))
            Next
        End With

        ' Name, TextPoint, Bu, Volume, QN and Height appear only in the single-selection lists, so
        ' this direct indexing depends on the Count = 1 check.
        If selection.Count = 1 Then
            With pg.Properties("ArchRoom.Name")
                .EditorType = PropertiesGrid.EditorTypes.ComboBox
                ' DropDown style allows typing any name while offering the room descriptions
                ' sorted ascending by Text.
                .ComboBoxStyle = System.Windows.Forms.ComboBoxStyle.DropDown
                For Each d In VelmeMex.Libraries.Descriptions.SharedLib().GetDescriptions(VelmeMex.Libraries.Descriptions.CategorySelectors.Rooms).GetItems(Nothing, "Text", System.ComponentModel.ListSortDirection.Ascending)
                    .ComboBoxItems.Add(New WindowsForms.XComboItem(d.Text, d.Text))
                Next
            End With

            With pg.Properties("ArchRoom.TextPoint")
                .EditorType = PropertiesGrid.EditorTypes.SubObject
                .Category = "Cat_Text"
                ' Expands the text insertion point into X and Y sub-fields under Cat_Text.
                .AddSubProperties({"X", "Y"}, True, False)
            End With
            pg.Properties("Bu").ButtonText = "..."
            ' The Bu button is visible only for unheated rooms; the flat-change branch of
            ' PropertyGridChangedData reapplies this rule.
            pg.Properties("Bu").Visible = Not CType(selection(0), Room).ArchRoom.IsHeated
            pg.Properties("Volume").AllowEdit = True
            ' QN and Height are mutually exclusive: in Manually mode QN is editable and Height is
            ' not, and the reverse holds otherwise.
            pg.Properties("QN").AllowEdit = currentRoom.QNMode = CentralHeating.RoomCalculationMode.Manually
            ' Height is editable only outside manual QNMode, as after a later QNMode change.
            pg.Properties("Height").AllowEdit = currentRoom.QNMode <> CentralHeating.RoomCalculationMode.Manually

            ' Categories hidden here are shown again by PropertyGridChangedData when a flat change
            ' makes the room heated or air-conditioned.
            If Not currentRoom.ArchRoom.IsHeated Then pg.HideCategory("Cat_Heating")
            If Not currentRoom.ArchRoom.IsAirConditioned Then pg.HideCategory("Cat_Cooling")

            ' Vertexes are added after Initialize as an object list with X, Y and Z columns.
            ' Moving between its rows fires PropertyGridListIndexChanged, which updates
            ' ArchRoom.ActiveVertex.
            pg.AddProperties({"ArchRoom.Polyline.Vertexes"}, True, False)
            With pg.Properties("ArchRoom.Polyline.Vertexes")
                .EditorType = PropertiesGrid.EditorTypes.ObjectList
                .Name = _Strings.LocalizedString("Room_PGrid_Vertexes")
                .Category = "Cat_Polyline"
                .AddSubProperties({"X", "Y", "Z"}, False, False)
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Select Case True tests the cases in order and takes the first that matches, so a type that
    ''' also matched an earlier case would be handled there. Pipes and pipe fittings go to a new
    ''' PipeTool instance; any other type yields an empty change list.
    ''' </summary>
    Public Function GetPropertyChanges(propGrid As WindowsForms.XPropertyGrid, obj As Element, propertyName As String, NewValue As Object) As System.Collections.Generic.List(Of Undo.UndoableChange) Implements IEditingTools.GetPropertyChanges
        Select Case True
            Case TypeOf obj Is AirDiffuser : Return AirDiffuserTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is BufferTank : Return BufferTankTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is DXAirConditioner : Return DXAirConditionerTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is HeatEmitter : Return HeatEmitterTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is HeatGenerator : Return HeatGeneratorTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is Piping.Elements.Manifold : Return Piping.Tools.ManifoldTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is Piping.Elements.Pump : Return Piping.Tools.PumpTool.GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case TypeOf obj Is ConnectionPipe OrElse TypeOf obj Is Piping.Elements.PipeFitting : Return New PipeTool().GetPropertyChanges(propGrid, obj, propertyName, NewValue)
            Case Else : Return New List(Of Undo.UndoableChange)
        End Select
    End Function

    ''' <summary>
    ''' BoundObject is either a single element or a list. A list is handled only when it holds
    ''' exactly one item; with two rooms selected, for example, changedObject stays Nothing and
    ''' nothing is done.
    ''' </summary>
    Public Sub PropertyGridChangedData(sender As WindowsForms.XControl, cmd As Undo.Command, propertyItem As WindowsForms.PropertiesGrid.PropData, BoundObject As Object) Implements IEditingTools.PropertyGridChangedData
        Dim changedObject = Nothing
        If TypeOf BoundObject Is IList(Of Object) Then
            If CType(BoundObject, IList(Of Object)).Count = 1 Then
                changedObject = CType(BoundObject, IList(Of Object))(0)
            End If
        Else
            changedObject = BoundObject
        End If
        If changedObject Is Nothing Then Return

        Select Case True
            Case TypeOf changedObject Is Room
                Dim r = CType(changedObject, Room)
                ' FullPath is lowercased, so the case labels must be written in lower case.
                Select Case propertyItem.FullPath.ToLowerInvariant()
                    ' After a flat change the room's IsHeated and IsAirConditioned flags are read
                    ' again, and Bu visibility plus the heating and cooling categories follow the
                    ' same rules as at initialization.
                    Case "archroom.flat"
                        If CType(sender, WindowsForms.XPropertyGrid).Properties.ContainsKey("Bu") Then
                            CType(sender, WindowsForms.XPropertyGrid).Properties("Bu").Visible = Not r.ArchRoom.IsHeated
                        End If

                        If CType(changedObject, Room).ArchRoom.IsHeated Then
                            CType(sender, WindowsForms.XPropertyGrid).ShowCategory("Cat_Heating")
                        Else
                            CType(sender, WindowsForms.XPropertyGrid).HideCategory("Cat_Heating")
                        End If
                        If CType(changedObject, Room).ArchRoom.IsAirConditioned Then
                            CType(sender, WindowsForms.XPropertyGrid).ShowCategory("Cat_Cooling")
                        Else
                            CType(sender, WindowsForms.XPropertyGrid).HideCategory("Cat_Cooling")
                        End If
                    ' Mirrors the initialization rule: switching to Manually unlocks QN and locks
                    ' Height; switching away does the reverse.
                    Case "qnmode"
                        CType(sender, WindowsForms.XPropertyGrid).Properties("QN").AllowEdit = r.QNMode = CentralHeating.RoomCalculationMode.Manually
                        CType(sender, WindowsForms.XPropertyGrid).Properties("Height").AllowEdit = r.QNMode <> CentralHeating.RoomCalculationMode.Manually
                    Case "rshmode"
                        CType(sender, WindowsForms.XPropertyGrid).Properties("RSH").AllowEdit = r.RSHMode = CentralHeating.RoomCalculationMode.Manually
                    Case "rlhmode"
                        CType(sender, WindowsForms.XPropertyGrid).Properties("RLH").AllowEdit = r.RLHMode = CentralHeating.RoomCalculationMode.Manually
                    Case "oashmode"
                        CType(sender, WindowsForms.XPropertyGrid).Properties("OASH").AllowEdit = r.OASHMode = CentralHeating.RoomCalculationMode.Manually
                    Case "oalhmode"
                        CType(sender, WindowsForms.XPropertyGrid).Properties("OALH").AllowEdit = r.OALHMode = CentralHeating.RoomCalculationMode.Manually

                    ' A manual load change affects the room's radiators and FCUs. They are added
                    ' to an ArchElementCommand's ExtraElementsToResketch when the command is of
                    ' that type, and are always passed to ResketchElements.
                    Case "qn", "rsh", "rlh"
                        Dim elementsToResketch As New List(Of Element)
                        For Each rad In r.GetRadiatorsAndFCUs()
                            elementsToResketch.Add(rad)
                        Next
                        If TypeOf cmd Is UndoCommands.ArchElementCommand Then
                            CType(cmd, UndoCommands.ArchElementCommand).ExtraElementsToResketch.AddRange(elementsToResketch)
                        End If
                        RaiseEvent ResketchElements(elementsToResketch)

                End Select
            ' Connection pipe edits are passed straight to PipeTool's shared handler.
            Case TypeOf changedObject Is ConnectionPipe
                Dim cp As ConnectionPipe = CType(changedObject, ConnectionPipe)
                Piping.Tools.PipeTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            ' For an edited pipe accessory, PipeTool receives the element selected in the grid's
            ' Source, not the accessory itself. The same single-item rule applies, and the handler
            ' returns when there is no such element.
            Case TypeOf changedObject Is Piping.Products.ElementAccessories.PipeAccessory
                Dim o = CType(sender, WindowsForms.XPropertyGrid).Source
                Dim el As Element = Nothing
                If TypeOf o Is IList(Of Object) Then
                    If CType(o, IList).Count = 1 Then
                        el = CType(o, IList)(0)
                    End If
                Else
                    el = o
                End If
                If el Is Nothing Then Return
                Piping.Tools.PipeTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, el)
            ' The remaining element types are delegated to their own tool's handler; a changed
            ' object of any unlisted type is ignored.
            Case TypeOf changedObject Is Piping.Elements.PipeFitting
                Piping.Tools.PipeTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is Piping.Elements.Pump
                Piping.Tools.PumpTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is Piping.Elements.Manifold
                Piping.Tools.ManifoldTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is HeatEmitter
                HeatEmitterTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is AirDiffuser
                AirDiffuserTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is DXAirConditioner
                DXAirConditionerTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is HeatGenerator
                HeatGeneratorTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is BufferTank
                BufferTankTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)
            Case TypeOf changedObject Is UnderfloorCircuit
                FloorHeatingTool.PropertyGrid_ChangedData(sender, cmd, propertyItem, changedObject)

        End Select
    End Sub

    ''' <summary>
    ''' Acts only when the grid's Source is a one-item list. For a Room, only a Vertex row updates
    ''' ActiveVertex and resketches the ArchRoom. For a ConnectionPipe, PipeTool handles the row
    ''' change and the pipe is resketched whatever the active row's type.
    ''' </summary>
    Public Sub PropertyGridListIndexChanged(sender As WindowsForms.XPropertyGrid, listprodata As WindowsForms.PropertiesGrid.PropData, ActiveObject As Object, ActiveIndex As Integer) Implements IEditingTools.PropertyGridListIndexChanged
        If TypeOf sender.Source Is IList(Of Object) AndAlso CType(sender.Source, IList(Of Object)).Count = 1 Then
            Dim selectedObj As Object = CType(sender.Source, IList(Of Object))(0)
            If TypeOf selectedObj Is Room Then
                Dim obj As Room = selectedObj
                If TypeOf ActiveObject Is Vertex Then
                    obj.ArchRoom.ActiveVertex = ActiveIndex
                    RaiseEvent ResketchElements(New List(Of Element) From {obj.ArchRoom})
                End If
            ElseIf TypeOf selectedObj Is ConnectionPipe Then
                Piping.Tools.PipeTool.PropertyGridListIndexChanged(selectedObj, sender, listprodata, ActiveObject, ActiveIndex)
                Dim obj As ConnectionPipe = selectedObj
                RaiseEvent ResketchElements(New List(Of Element) From {obj})
            End If
        End If
    End Sub

#End Region

#End Region

End Class
End Namespace
