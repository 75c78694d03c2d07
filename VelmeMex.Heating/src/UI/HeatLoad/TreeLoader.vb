' Builds a heat-load tree for a heating project: a building node with a settings child, one node
' per flat, under each flat a node for every floor holding heated rooms of that flat, then the
' room nodes, and finally a node listing the unheated rooms. Each node's Tag holds what it stands
' for (building, settings, flat, flat–floor tuple, architectural room or a string marker).
' GetNodeNameAndHeatLoad turns a tag into display text by resolving it to heating rooms, summing
' their PhiHL and appending the total with the power unit. UpdatePhiHL reuses it to rewrite every
' tagged node, so it relies on the tags that Load sets.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Physics
Imports VelmeMex.WindowsForms
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel

Namespace UI.HeatLoad

    Public Class TreeLoader

        ''' <summary>
        ''' Source of the rooms, building, settings and units read by every method below.
        ''' </summary>
        Private project As HeatingProject

        Public Sub New(project As HeatingProject)
            Me.project = project
        End Sub

        Public Sub Load(tree As System.Windows.Forms.TreeView)
            ' The ImageKey values given to nodes must be keys of ImagesKeyFilePairs.
            tree.ImageList = Treeview.GetImageList(ImagesKeyFilePairs)

            Dim buildingNode As TreeNode = GetBuildingNode(tree)
            ' The unheated-spaces node becomes the building's last child, after all flats.
            buildingNode.Nodes.Add(GetUnheatedSpacesNode)
            ' Expanding runs after every node is added, so the whole tree opens.
            tree.ExpandAll()

            Treeview.SetTreeViewTheme(tree)
        End Sub

        Private Function GetBuildingNode(tree As System.Windows.Forms.TreeView) As TreeNode
            Dim buildingNode As TreeNode = tree.AddNode("Building", GetNodeNameAndHeatLoad(project.Building), ImageKey:="Building", Tag:=project.Building)
            ' Unlike the other nodes, its first text carries no heat load; UpdatePhiHL later
            ' rewrites it from its tag like any tagged node.
            buildingNode.AddNode("Settings", SimpleLocalization.L("Settings", "Ρυθμίσεις"), ImageKey:="Settings", Tag:=project.HeatingSettings)
            project.Building.Flats.ToList.ForEach(Sub(flat As Flat)
                                                      AddFlatNode(buildingNode, flat)
                                                  End Sub)
            Return buildingNode
        End Function

        Private Function AddFlatNode(buildingNode As TreeNode, flat As Flat) As TreeNode
            Dim allRooms = project.Rooms
            ' Only heated rooms go under flats; unheated ones appear only under the separate
            ' unheated-spaces node.
            Dim allRoomsHeated As List(Of Room) = allRooms.Where(Function(r) r.ArchRoom.IsHeated).ToList

            ' Node names are guids: the flat guid here, "flatguid-floorguid" for floor nodes and
            ' the room guid for room nodes.
            Dim flatNode As TreeNode = buildingNode.AddNode(name:=$"{flat.guid}", Text:=GetNodeNameAndHeatLoad(flat), ImageKey:="Flat", tag:=flat)
            ' Loops over every floor of the building, so floors follow the building's order; a
            ' floor gets a node only if this flat has heated rooms on it.
            For Each f As Floor In project.Building.Floors
                Dim floor = f
                Dim roomsFlatFloor As ExtendedList(Of Room) = allRoomsHeated.Where(Function(r) r.ArchRoom.Flat Is flat AndAlso r.ArchRoom.Floor Is floor).ToList.ToExtendedList.Sort("Name")
                If roomsFlatFloor.Any Then
                    ' The tuple stands for one flat on one floor: its text is the floor name, and
                    ' its rooms must match both, so a flat spread over two floors yields two tuple
                    ' nodes.
                    Dim key As Tuple(Of Flat, Floor) = Tuple.Create(flat, floor)
                    Dim floorNode As TreeNode = flatNode.AddNode(name:=$"{flat.guid}-{floor.guid}", Text:=GetNodeNameAndHeatLoad(key), ImageKey:="Floor", tag:=key)

                    For Each room As Room In roomsFlatFloor
                        ' The tag is the architectural room, not the heating room;
                        ' GetNodeNameAndHeatLoad maps it back through project.GetRoom.
                        Dim roomNode As TreeNode = floorNode.AddNode(name:=$"{room.guid}", Text:=GetNodeNameAndHeatLoad(room), ImageKey:="Room", tag:=room.ArchRoom)
                        ' Green marks rooms whose load is set manually; all others are black.
                        If room.QNMode = CentralHeating.RoomCalculationMode.Manually Then
                            roomNode.ForeColor = Color.Green
                        Else
                            roomNode.ForeColor = Color.Black
                        End If
                    Next
                End If
            Next
            Return flatNode
        End Function

        Public Sub UpdatePhiHL(tree As System.Windows.Forms.TreeView)
            Dim allNodes As IEnumerable(Of TreeNode) = tree.FlattenNodes
            Dim nodes = allNodes.Where(Function(node) node.Tag IsNot Nothing)
            For Each node As TreeNode In nodes
                ' Untagged nodes keep their text; the "UnheatedSpaces" marker and unheated rooms
                ' get text without a heat-load value.
                node.Text = GetNodeNameAndHeatLoad(node.Tag)
            Next
        End Sub

        Public Function GetNodeNameAndHeatLoad(item As Object) As String
            ' Room nodes are tagged with the architectural room; the texts are those of its heating room.
            If TypeOf item Is VelmeMex.Architectural.Elements.Room Then item = project.GetRoom(CType(item, VelmeMex.Architectural.Elements.Room))
            Dim rooms As IEnumerable(Of Room) = GetRoomsOf(item)
            Dim powerU As String = Units.GetUnitDescription(project.Units.Unit_Power, False)
            ' Sums over the rooms of the item; an item with no rooms gives 0.
            Dim phi As Double = rooms.Sum(Function(r) r.PhiHL)
            Dim text As String = GetItemText(item)
            If MustShowPhi(item) Then
                ' The label follows the chosen standard: "ΦHL" for EN12831, otherwise "QN"; for
                ' example a flat with rooms of 1200.4 and 800.7 gives "…, ΦHL=2,001" plus the
                ' unit, with the separator set by the current culture.
                Dim phiName As String = If(project.HeatingSettings.HeatLossStandard = CentralHeating.HeatLoadCalculationStandard.EN12831, "ΦHL", "QN")
                Return $"{text}, {phiName}={phi:N0} {powerU}"
            Else
                Return text
            End If
        End Function

        Private Function GetItemText(item As Object) As String
            If TypeOf item Is Building Then
                Return SimpleLocalization.L("Building", "Κτήριο")

            ElseIf TypeOf item Is CentralHeating Then
                Return SimpleLocalization.L("Settings", "Ρυθμίσεις")

            ElseIf TypeOf item Is Floor Then
                Return CType(item, Floor).Name

            ElseIf TypeOf item Is Flat Then
                Return CType(item, Flat).Name

            ElseIf TypeOf item Is Tuple(Of Flat, Floor) Then
                Dim flatFloor = CType(item, Tuple(Of Flat, Floor))
                Return flatFloor.Item2.Name

            ElseIf TypeOf item Is Room Then
                Dim room As Room = CType(item, Room)
                ' Unheated rooms show their Bu factor to one decimal instead of name, area and
                ' envelope.
                If room.ArchRoom.IsHeated Then
                    Return room.NamePlusAreaPlusEnvelope
                Else
                    Return $"{room.ArchRoom.Name} (bu={room.Bu:N1})"
                End If

            ElseIf TypeOf item Is String Then
                Dim str As String = item.ToString
                ' Only the "UnheatedSpaces" marker has a text; any other string is empty.
                If str = "UnheatedSpaces" Then Return SimpleLocalization.L("Unheated spaces", "Μη θερμαινόμενοι χώροι")
                Return String.Empty
            End If
            ' Types not handled above get empty text.
            Return String.Empty
        End Function

        ''' <summary>
        ''' True for building, settings, flats, floors, tuples and any unhandled type; False only
        ''' for unheated rooms and string markers.
        ''' </summary>
        Public Function MustShowPhi(item As Object) As Boolean
            If TypeOf item Is Room Then
                Dim room As Room = CType(item, Room)
                Return room.ArchRoom.IsHeated

            ElseIf TypeOf item Is String Then
                Return False
            End If
            Return True
        End Function

        Private Function GetRoomsOf(item As Object) As IEnumerable(Of Room)
            ' Both the building and the settings node total all heated rooms of the project.
            If TypeOf item Is Building OrElse TypeOf item Is CentralHeating Then
                Return project.Rooms.Where(Function(r) r.ArchRoom.IsHeated)

            ElseIf TypeOf item Is Flat Then
                Return project.Rooms.Where(Function(r) r.ArchRoom.IsHeated AndAlso r.ArchRoom.Flat Is item)

            ElseIf TypeOf item Is Floor Then
                ' A Floor matches every room on that floor, heated or not.
                Return project.Rooms.Where(Function(r) r.ArchRoom.Floor Is item)

            ElseIf TypeOf item Is Tuple(Of Flat, Floor) Then
                Dim flatFloor = CType(item, Tuple(Of Flat, Floor))
                Return project.Rooms.Where(Function(r) r.ArchRoom.IsHeated AndAlso r.ArchRoom.Flat Is flatFloor.Item1 AndAlso r.ArchRoom.Floor Is flatFloor.Item2)

            ElseIf TypeOf item Is Room Then
                ' A one-element array, so the sum is the room's own PhiHL.
                Return New Room() {TryCast(item, Room)}
            Else
                ' An empty list makes the sum 0.
                Return New List(Of Room)
            End If
        End Function

        ''' <summary>
        ''' Builds a new dictionary on each read, mapping image keys to relative image file paths.
        ''' </summary>
        Private ReadOnly Property ImagesKeyFilePairs() As Dictionary(Of String, String)
            Get
                Return New Dictionary(Of String, String) From {
                    {"Building", "Common\folder_16.png"},
                    {"Flat", "Heating\space_heated_16.png"},
                    {"FlatUnHeated", "Heating\space_unheated_16.png"},
                    {"Floor", "Heating\level_heated_16.png"},
                    {"FloorUnHeated", "Heating\level_unheated_16.png"},
                    {"Room", "Common\room_16x16.png"},
                    {"RoomUnHeated", "Heating\room_unheated_16x16.png"},
                    {"People", "Common\people.png"},
                    {"Light", "Common\light_bulb_16x16.png"},
                    {"Finishing", "Common\Finishing.png"},
                    {"Ventilation", "Common\ahu.png"},
                    {"Infiltration", "Common\vent.png"},
                    {"Print", "Common\print_16.png"},
                    {"Settings", "Common\settings_16.png"}
                }
            End Get
        End Property

        Private Function GetUnheatedSpacesNode() As TreeNode
            ' The "UnheatedSpaces" tag is the marker GetItemText and MustShowPhi test for.
            Dim node As TreeNode = Treeview.GetTreeNode(name:="Unheated", Text:=SimpleLocalization.L("Unheated spaces", "Μη θερμαινόμενοι χώροι"), ImageKey:="FlatUnHeated", tag:="UnheatedSpaces")
            ' Reads the architectural building's rooms rather than project.Rooms, keeping those
            ' not heated.
            Dim unHeatedSpaces As List(Of VelmeMex.Architectural.Elements.Room) = project.Building.Rooms.Where(Function(r) Not r.IsHeated).ToList


            node.Nodes.AddRange(unHeatedSpaces.Select(Function(u)
                                                          Dim room = project.GetRoom(u)
                                                          ' Uses the same "name (bu=…)" format as GetItemText,
                                                          ' so UpdatePhiHL rewrites these nodes to an
                                                          ' unchanged text.
                                                          Return Treeview.GetTreeNode(name:=$"{u.Guid}", Text:=$"{u.Name} (bu={room.Bu:N1})", ImageKey:="RoomUnHeated", tag:=u)
                                                      End Function).ToArray)

            Return node

        End Function

    End Class


End Namespace
