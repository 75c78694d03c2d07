' Builds the heating editor's project tree and sends property-grid button clicks to
' element-specific tools. ReloadTree calls itself: with no node it clears the tree and adds two
' roots, the active floor's architectural model and the hydraulic network, then descends into
' each; with a node it chooses what to add from that node's Tag or Name. FillTreeNode copies a
' generic data-structure tree into TreeView nodes the same way, one level per call.
' PropertyGridButtonClicked chooses a tool by the type of the first selected object and runs the
' generic line type and bu handlers only when that tool returned no undoable changes.
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Math.LinearAlgebra
Imports VelmeMex.Math.Constants
Imports VelmeMex.Heating.Tools
Imports VelmeMex.Heating.Calculations
Imports VelmeMex.Physics
Imports VelmeMex.Units
Imports VelmeMex.Drawings.ArchDrawings
Imports VelmeMex.Piping
Imports VelmeMex.Projects
Imports VelmeMex.Climatisation.Calculations
Imports VelmeMex.Reports.Heating
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Namespace Tools

    Partial Public Class HeatingExtraTools
        Implements IEditingTools

#Region "Fields"

#End Region

#Region "ProjectTree"
        ''' <summary>
        ''' Rebuilds the whole tree: ReloadTree without a node takes the full-rebuild branch.
        ''' </summary>
        Public Sub UpdateProjectTree() Implements IEditingTools.UpdateProjectTree
            ReloadTree()
        End Sub
        ''' <summary>
        ''' Each call fills the children of one node and recurses into every child it adds, so a
        ''' single call with no node rebuilds the complete hierarchy.
        ''' </summary>
        Private Sub ReloadTree(Optional myNode As TreeNode = Nothing, Optional Connections As Dictionary(Of VelmeMex.Architectural.Elements.Element, VelmeMex.Architectural.Elements.Element) = Nothing)
            If myNode Is Nothing Then
                ' Paired with EndUpdate below so the tree does not redraw on every node added;
                ' recursive calls always pass a node, so this pair runs once per full rebuild.
                ProjectTree.BeginUpdate()

                ' The image list is created only on the first rebuild. Its keys are the image keys
                ' used by the Nodes.Add calls below and returned by GetElementIcon; FillTreeNode
                ' can add further keys later.
                If ProjectTree.ImageList Is Nothing Then
                    Dim imgList As New ImageList
                    With imgList
                        .ColorDepth = ColorDepth.Depth32Bit
                        .Images.Add("Level", Imaging.GetImage("Common\layers16.png"))
                        .Images.Add("Room", Imaging.GetImage("Common\room_16x16.png"))
                        .Images.Add("Folder", Imaging.GetImage("Common\folder_16.png"))
                        .Images.Add("RoomUnHeated", Imaging.GetImage("Heating\room_unheated_16x16.png"))
                        .Images.Add("Flat", Imaging.GetImage("Heating\space_heated_16.png"))
                        .Images.Add("FlatUnHeated", Imaging.GetImage("Heating\space_unheated_16.png"))

                        .Images.Add("Radiator", Imaging.GetImage("Common\radiator.png"))
                        .Images.Add("FCU", Imaging.GetImage("Common\fancoilunit.png"))
                        .Images.Add("DHW", Imaging.GetImage("common\boiler.png"))
                        .Images.Add("HeatGenerator", Imaging.GetImage("heating\heatpump_16.png"))
                        .Images.Add("UCircuit", Imaging.GetImage("Heating\floorheating_16.png"))
                        .Images.Add("MainManifold", Imaging.GetImage("common\collector_boiler_room_16.png"))
                        .Images.Add("Manifold", Imaging.GetImage("Heating\collector_16.png"))
                        .Images.Add("PipeT", Imaging.GetImage("Heating\pipe_t_16.png"))
                    End With
                    ProjectTree.ImageList = imgList
                    ProjectTree.ContextMenuStrip = _CMenuProjectTree
                End If

                ProjectTree.Nodes.Clear()

                ' The node key is the floor's guid and its Tag is the Floor object, which sends
                ' the recursive call into the Floor case.
                Dim ArchitecturalNode = ProjectTree.Nodes.Add(_project.Building.ActiveFloor.guid.ToString, _project.Building.ActiveFloor.NameAndElevation & ", " & _Strings.LocalizedString("Architectural_Model"), "Level", "Level")
                ArchitecturalNode.Tag = _project.Building.ActiveFloor
                ReloadTree(ArchitecturalNode)

                ' This root is recognised by its Name "HeatingNetwork" in the last case below; its
                ' Tag is a string, so none of the type-based cases match it.
                Dim HydraulicNode = ProjectTree.Nodes.Add("HeatingNetwork", _Strings.LocalizedString("Hydraulics_Network"), "Level", "Level")
                HydraulicNode.Tag = "HeatingNetwork"
                ReloadTree(HydraulicNode)

                ' Expanded only after the recursive calls have added every child, so the whole
                ' hierarchy is shown open.
                ArchitecturalNode.ExpandAll()
                HydraulicNode.ExpandAll()

                ProjectTree.EndUpdate()
            Else
                ' The cases are tested in order and the first true one wins. The unheated-spaces
                ' node has no Tag, so only its name test can match it.
                Select Case True
                    Case TypeOf myNode.Tag Is Floor
                        Dim Floor As Floor = myNode.Tag
                        ' Every flat of the building is added under the floor; the Flat case then
                        ' keeps only the rooms on this floor, so a flat may appear with no rooms.
                        For Each Flat In _project.Building.Flats
                            Dim FlatNode = myNode.Nodes.Add(Flat.guid.ToString, Flat.Name, "Flat", "Flat")
                            FlatNode.Tag = Flat
                            ReloadTree(FlatNode)
                        Next
                        ' This group node gets no Tag and is identified later only by its Name,
                        ' compared in lower case.
                        Dim UnHeatedNode = myNode.Nodes.Add("UnheatedSpaces", _Strings.LocalizedString("Tree_UnHeatedSpaces"), "FlatUnHeated", "FlatUnHeated")
                        ReloadTree(UnHeatedNode)
                    Case TypeOf myNode.Tag Is VelmeMex.Heating.Elements.Flat
                        ' The parent's Tag is a Floor because flat nodes are only added under the
                        ' floor node.
                        Dim Floor As Floor = myNode.Parent.Tag
                        Dim Flat As VelmeMex.Heating.Elements.Flat = myNode.Tag
                        ' Rooms are listed in order of their Name.
                        For Each Room In TSystem.ComponentModel.ExtensionMethods.ToExtendedList(Flat.GetRooms.ToList).Sort("Name")
                            If Room.Floor Is Floor Then
                                ' The heating record for the room supplies QN; a room with no
                                ' record is left out of the tree, together with its emitters.
                                Dim NET = _project.GetRoom(Room)
                                If NET Is Nothing Then
                                    Continue For
                                End If
                                ' With area 12.5 and QN 1234.4 the text reads "Name, Af=12.50<area
                                ' unit>, QN=1,234<power unit>". Digit grouping and the decimal
                                ' mark follow the current culture.
                                Dim RoomNodeText As String = String.Format("{0}, Af={1:N2}{2}, QN={3:N0}{4}", Room.Name, Room.Area, UnitArea, NET.QN, UnitP)
                                Dim roomNode = myNode.Nodes.Add(Room.Guid.ToString, RoomNodeText, "Room", "Room")
                                roomNode.Tag = Room
                                ReloadTree(roomNode)
                            End If
                        Next
                    Case myNode.Name.ToLowerInvariant = "unheatedspaces"
                        ' The parent of the unheated group is the floor node, as added in the
                        ' Floor case.
                        Dim Floor As Floor = myNode.Parent.Tag
                        ' Every unheated room on the floor is listed here whatever flat it belongs
                        ' to, and without the heating-record check used for heated rooms.
                        For Each UnheatedRoom In Floor.GetAllRooms()
                            If Not UnheatedRoom.IsHeated Then
                                Dim RoomNodeText As String = String.Format("{0}, Af={1:N2}{2}", UnheatedRoom.Name, UnheatedRoom.Area, UnitArea)
                                Dim roomNode = myNode.Nodes.Add(UnheatedRoom.Guid.ToString, RoomNodeText, "RoomUnHeated", "RoomUnHeated")
                                roomNode.Tag = UnheatedRoom
                                ReloadTree(roomNode)
                            End If
                        Next
                    ' Reached by both heated and unheated room nodes, so an unheated room also
                    ' shows any emitters and circuits it has.
                    Case TypeOf myNode.Tag Is VelmeMex.Architectural.Elements.Room
                        Dim Room As VelmeMex.Architectural.Elements.Room = myNode.Tag
                        Dim NET = _project.GetRoom(Room)
                        Dim radiators = GetRoomRadiators(Room)
                        Dim fancoilUnits = GetRoomFCUs(Room)
                        ' Sums the share of room load claimed by the radiators and fan coil units;
                        ' underfloor circuits are not part of this check.
                        Dim sumofQN As Double = 0
                        For Each Emitter In radiators
                            sumofQN += Emitter.ROOM_QN_PERCENT
                        Next

                        For Each Emitter In fancoilUnits
                            sumofQN += Emitter.ROOM_QN_PERCENT
                        Next
                        For Each rad In radiators
                            Dim Thita_v As Double = Project.HeatingSettings.Thita_V_RAD
                            ' The null-conditional operator leaves the model field empty when a
                            ' radiator has no model.
                            Dim nodeText As String = String.Format("{0}, {1:N2}% , {2}, Qcat={3:N0}{4}", rad.Name, rad.ROOM_QN_PERCENT, rad.Model?.ToString, rad.Pn, UnitP)
                            Dim radNode = myNode.Nodes.Add(rad.Guid.ToString, nodeText, "Radiator", "Radiator")
                            radNode.Tag = rad
                            ' The shares must total 99 to 101 inclusive. For example, 60% and 45%
                            ' give 105, so every radiator and fan coil node of the room is shown
                            ' red on yellow, while 60% and 40% pass.
                            If sumofQN > 101 Or sumofQN < 99 Then
                                radNode.BackColor = Color.Yellow
                                radNode.ForeColor = System.Drawing.Color.Red
                            End If
                        Next
                        For Each fcu In fancoilUnits
                            ' Shows the model's minimum and maximum heating output from its
                            ' QHmin_50_45 and QHmax_50_45 values.
                            Dim nodeText As String = String.Format("{0}, {1}, Q={2:N0}-{3:N0}{4}", fcu.Name, fcu.Model, fcu.Model.QHmin_50_45, fcu.Model.QHmax_50_45, UnitP)
                            Dim fcuNode = myNode.Nodes.Add(fcu.Guid.ToString, nodeText, "FCU", "FCU")
                            fcuNode.Tag = fcu
                            If sumofQN > 101 Or sumofQN < 99 Then
                                fcuNode.BackColor = Color.Yellow
                                fcuNode.ForeColor = System.Drawing.Color.Red
                            End If
                        Next

                        ' Circuits show their area and Q_OT and get no out-of-range highlight.
                        Dim ufh = GetRoomUFCircuits(Room)
                        For Each o In ufh
                            Dim circuitNodeText As String = String.Format("{0}, Ab={1:N2}{2}, Qot= {3:N0}{4}", o.Name, o.Area, UnitArea, o.Q_OT, UnitP)
                            Dim UFHNode = myNode.Nodes.Add(o.Guid.ToString, circuitNodeText, "UCircuit", "UCircuit")
                            UFHNode.Tag = o
                        Next


                    ' The hydronic tree is built first and then written into the tree under this
                    ' node.
                    Case myNode.Name = "HeatingNetwork"
                        _project.HydronicTree.Construct(False)
                        _project.HydronicTree.LoadTreeView(ProjectTree, myNode)

                End Select

            End If

        End Sub

        ''' <summary>
        ''' Returns the routes that start at the given element. The match is on guid text, not on
        ''' reference, so a different object with the same guid also matches.
        ''' </summary>
        Private Function GetPipeRoutes(origin As PipeRoute) As List(Of PipeRoute)
            Dim ListOfpipeRoutes As New List(Of PipeRoute)
            For Each pipeRoute As PipeRoute In _project.PipeRoutes
                If pipeRoute.FromElement IsNot Nothing AndAlso pipeRoute.FromElement.Guid.ToString = origin.guid.ToString Then
                    ListOfpipeRoutes.Add(pipeRoute)
                End If
            Next
            Return ListOfpipeRoutes
        End Function
        ''' <summary>
        ''' Returns the first route whose start is this exact generator object, or Nothing if none
        ''' starts there.
        ''' </summary>
        Private Function GetPipeRoute(hg As HeatGenerator) As PipeRoute
            For Each tPipeRoute As PipeRoute In _project.PipeRoutes
                If Not tPipeRoute.FromElement Is Nothing AndAlso tPipeRoute.FromElement Is hg Then
                    Return tPipeRoute
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Maps an element to an image-list key from the list built in ReloadTree; an empty string
        ''' means the node gets no image. The first matching type wins, which matters if one of
        ''' these types derives from another.
        ''' </summary>
        Private Function GetElementIcon(e As Object) As String
            Select Case True
                Case TypeOf e Is UnderfloorCircuit
                    Return "UCircuit"
                Case TypeOf e Is Radiator
                    Return "Radiator"
                Case TypeOf e Is FanCoilUnit
                    Return "FCU"
                Case TypeOf e Is VelmeMex.Piping.Elements.Manifold
                    Return "Manifold"
                Case TypeOf e Is VelmeMex.Piping.Elements.PipeFitting
                    Return "PipeT"
                Case TypeOf e Is ConnectionPipe
                    Return ""
                Case TypeOf e Is HeatGenerator
                    Return "HeatGenerator"
                Case TypeOf e Is VelmeMex.Piping.Elements.Pump
                    Return ""
                Case Else
                    Return ""
            End Select
        End Function

        Private Function GetUnderfloorCircuits(m As VelmeMex.Piping.Elements.Manifold) As List(Of UnderfloorCircuit)
            Dim ufhs As New List(Of UnderfloorCircuit)
            Dim ufh As New UnderfloorCircuit
            Return ufhs
        End Function
        ''' <summary>
        ''' Collects manifolds joined to the generator at either end of a route. A manifold joined
        ''' by several routes is added once for each route.
        ''' </summary>
        Private Function GetManifolds(Hg As HeatGenerator) As List(Of VelmeMex.Piping.Elements.Manifold)
            Dim mans As New List(Of VelmeMex.Piping.Elements.Manifold)
            For Each PipeRoute As PipeRoute In _project.PipeRoutes
                If PipeRoute.FromElement Is Hg Then
                    If TypeOf PipeRoute.ToElement Is VelmeMex.Piping.Elements.Manifold Then
                        mans.Add(PipeRoute.ToElement)
                    End If
                End If
                If PipeRoute.ToElement Is Hg Then
                    If TypeOf PipeRoute.FromElement Is VelmeMex.Piping.Elements.Manifold Then
                        mans.Add(PipeRoute.FromElement)
                    End If

                End If
            Next
            Return mans
        End Function
        ''' <summary>
        ''' Gathers the emitters of every route that starts or ends at the manifold. An emitter
        ''' carried by more than one such route appears more than once.
        ''' </summary>
        Private Function GetHeatEmitters(m As VelmeMex.Piping.Elements.Manifold) As List(Of HeatEmitter)
            Dim ems As New List(Of HeatEmitter)
            For Each PipeRoute As PipeRoute In _project.PipeRoutes
                If PipeRoute.ToElement Is m OrElse PipeRoute.FromElement Is m Then
                    ems.AddRange(PipeRoute.HeatEmitters)
                End If
            Next
            Return ems
        End Function

        ''' <summary>
        ''' Copies one data-structure node and all its descendants under the given tree node. Images
        ''' are added to the TreeView's list on demand, keyed by the node's icon name.
        ''' </summary>
        Public Shared Sub FillTreeNode(Of T)(treeParentNode As TreeNode, node As DataStructures.Tree(Of T).Node)
            If treeParentNode.TreeView IsNot Nothing AndAlso treeParentNode.TreeView.ImageList IsNot Nothing Then
                With treeParentNode.TreeView.ImageList
                    ' The image is only added when it is not in the list yet and the image loader
                    ' returns one; otherwise the node shows no image for that key.
                    If Not .Images.ContainsKey(node.Icon) Then
                        Dim img As Image = Imaging.GetImage(node.Icon)
                        If img IsNot Nothing Then
                            .Images.Add(node.Icon, Imaging.GetImage(node.Icon))
                        End If
                    End If
                End With
            End If
            Dim newNode = treeParentNode.Nodes.Add(node.Name, node.Text, node.Icon, node.Icon)
            ' Nodes flagged with an error get the same red-on-yellow look as emitters with a bad
            ' load share, and the message as a tooltip.
            If node.HasError Then
                newNode.ForeColor = Color.Red
                newNode.BackColor = Color.Yellow
                newNode.ToolTipText = node.ErrorMsg
            End If
            ' The Tag keeps the underlying item so a clicked node can be traced back to its
            ' element.
            newNode.Tag = node.Item
            For Each childNode As DataStructures.Tree(Of T).Node In node.Nodes
                FillTreeNode(Of T)(newNode, childNode)
            Next
        End Sub

#End Region

#Region "PropertyGridButtonClicked"
        ''' <summary>
        ''' Returns the undoable changes made by the handler; an empty list means nothing changed.
        ''' In the list-building cases every selected object must be of the first object's type,
        ''' because each For Each casts every element.
        ''' </summary>
        Public Function PropertyGridButtonClicked(pg As WindowsForms.XPropertyGrid, propertyPath As String, propertyFullPath As String, selection As IEnumerable(Of Object)) As List(Of Undo.UndoableChange) Implements IEditingTools.PropertyGridButtonClicked
            Dim ucs As New List(Of Undo.UndoableChange)

            ' Every later step reads selection(0), so an empty selection returns at once.
            If selection.Count = 0 Then
                Return ucs
            End If

            Select Case True
                Case TypeOf selection(0) Is ConnectionPipe
                    ' The pipe tool is looked up by the name "LoopPipeTool" and cast to PipeTool.
                    Dim pt = CType(GetAppSpecificTool("LoopPipeTool"), PipeTool)
                    ucs.AddRange(pt.PropertyGridButtonClicked(pg, propertyPath, CType(selection(0), ConnectionPipe), _project))
                Case TypeOf selection(0) Is Room
                    ' The room tool works on the architectural room held by the selected room.
                    ucs.AddRange(RoomTool.PropertyGridButtonClicked(pg, propertyPath, DirectCast(selection(0), Room).ArchRoom))
                Case TypeOf selection(0) Is VelmeMex.Piping.Elements.PipeFitting
                    ucs.AddRange(VelmeMex.Piping.Tools.PipeTool.PropertyGridButtonClicked(pg, propertyPath, selection(0)))
                Case TypeOf selection(0) Is HeatEmitter
                    ' The selection is copied into a typed list so that the emitter tool can edit
                    ' all selected emitters together.
                    Dim list As New List(Of HeatEmitter)
                    For Each em As HeatEmitter In selection
                        list.Add(em)
                    Next
                    Dim emt As New HeatEmitterTool(_project)
                    ucs.AddRange(emt.PropertyGridButtonClicked(pg, propertyPath, propertyFullPath, list, _project, VDControl3D))

                Case TypeOf selection(0) Is HeatGenerator
                    Dim hgt As New HeatGeneratorTool(_project)
                    ucs.AddRange(hgt.PropertyGridButtonClicked(pg, propertyPath, selection(0), VDControl3D))

                Case TypeOf selection(0) Is VelmeMex.Piping.Elements.Manifold
                    Dim mt As New ManifoldTool()
                    ucs.AddRange(mt.PropertyGridButtonClicked(pg, propertyPath, selection(0), _project, VDControl3D))
                Case TypeOf selection(0) Is VelmeMex.Piping.Elements.Pump
                    ucs.AddRange(VelmeMex.Piping.Tools.PumpTool.PropertyGridButtonClicked(pg, propertyPath, selection(0), _project))
                Case TypeOf selection(0) Is BufferTank
                    Dim bt As New BufferTankTool(_project)
                    ucs.AddRange(bt.PropertyGridButtonClicked(pg, propertyPath, selection(0), VDControl3D))
                Case TypeOf selection(0) Is AirDiffuser
                    ' As with emitters, all selected diffusers are passed on as one typed list.
                    Dim list As New List(Of AirDiffuser)
                    For Each em As AirDiffuser In selection
                        list.Add(em)
                    Next

                    Dim emt As New AirDiffuserTool(_project)
                    ucs.AddRange(emt.PropertyGridButtonClicked(pg, propertyPath, propertyFullPath, list, _project, VDControl3D))

                Case TypeOf selection(0) Is DXAirConditioner
                    Dim list As New List(Of DXAirConditioner)
                    For Each dxu As DXAirConditioner In selection
                        list.Add(dxu)
                    Next
                    Dim dxuT As New DXAirConditionerTool(_project)
                    ucs.AddRange(dxuT.PropertyGridButtonClicked(pg, propertyPath, selection(0), VDControl3D))

            End Select

            ' The generic handlers run only when no type-specific tool recorded a change, so they
            ' also serve types that no case above matched.
            If ucs.Count = 0 Then
                Select Case propertyPath.ToLowerInvariant
                    ' Reads the current line type through the property path, starting from the
                    ' document's first line type if that name is not found. A change is recorded
                    ' only when the chosen name differs ignoring case, so picking "DASHED" over
                    ' "Dashed" records nothing.
                    Case "linetype"
                        Dim dlgs As New VectorDraw.Professional.Dialogs.VdrawDialogs(VDControl.BaseControl.ActiveDocument, VDControl)
                        Dim oldLineTpe As String = VelmeMex.Reflection.PropertiesUtil.GetPropertyValue(propertyPath, selection(0), False).ToString
                        Dim ls = VDControl.BaseControl.ActiveDocument.LineTypes.FindName(oldLineTpe)
                        If ls Is Nothing Then
                            ls = VDControl.BaseControl.ActiveDocument.LineTypes(0)
                        End If
                        ls = dlgs.GetLineTypeDlg(ls, False)
                        If ls.Name.ToLowerInvariant <> oldLineTpe.ToLowerInvariant Then
                            For Each object1 In selection
                                ' One undoable change is added per selected object, each holding
                                ' the new and the old name.
                                ucs.Add(New Undo.UndoableChange(object1, propertyPath, ls.Name, oldLineTpe))
                            Next
                            pg.SetPropertyValue(propertyPath, ls.Name)
                        End If

                    ' Only a single selection is handled; with several objects selected nothing
                    ' happens.
                    Case "bu"
                        If selection.Count = 1 Then
                            Dim tDtl As VelmeMex.Libraries.DataTableLibrary = DirectCast(TOTEE.Libraries.UValues.UValues(_project.Units), VelmeMex.Libraries.DataTableLibrary)

                            Dim dt As DataTable = tDtl.Table("LibBuFactors_EN12831_TableD4").DataTable
                            ' The Greek interface shows the Name column; any other language shows
                            ' Name_English. The bu column is shown in both cases.
                            Dim columns As String() = If(Application.Current.Language.ToLowerInvariant = "greek", {"Name", "bu"}, {"Name_English", "bu"})
                            Dim frmsel As New frmSelectFromGrid(_Strings.LocalizedString("Msg_TemperatureReductionFactorBu"), dt, columns,
                                                           {"bu"}, _Translations, "", {600, 100})
                            If frmsel.ShowDialog = DialogResult.OK Then
                                ' The change is recorded on the room that GetRoom returns for the
                                ' selected object, with its old Bu value for undo.
                                Dim room = _project.GetRoom(selection(0))
                                ucs.Add(New Undo.UndoableChange(room, "Bu", frmsel.SelectedValue, room.Bu))
                                pg.SetPropertyValue(propertyPath, frmsel.SelectedValue)
                            End If

                        End If
                End Select
            End If
            Return ucs
        End Function
        ''' <summary>
        ''' Opens the volume dialog for the architectural room behind the selected room. Cancelling
        ''' returns an empty list; OK returns a single change that sets Volume to the dialog's
        ''' chosen value.
        ''' </summary>
        Private Function EditRoomVolume(room As Room) As IEnumerable(Of Undo.UndoableChange)
            Dim frm As New Architectural.UI.frmEditRoomVolume(room.ArchRoom)

            If frm.ShowDialog <> DialogResult.OK Then
                Return New List(Of Undo.UndoableChange)
            End If

            Dim list As Undo.UndoableChange() = {New Undo.UndoableChange(room, "Volume", frm.SelectedVolume)}
            Return list
        End Function

#End Region

    End Class
End Namespace
