' Builds and refreshes the WinForms tree for a cooling-load project: a building root with
' settings, schedules, shading and, when licensed, a psychrometric chart node, then one node per
' flat with zone sub-nodes and floor nodes holding name-sorted air-conditioned rooms, each with
' load sub-nodes, plus a branch for non-air-conditioned rooms. Each node carries its identity in
' two places: a Name built from a guid plus a suffix, and a Tag holding the domain object.
' GetNodeType classifies a node from those two, and GetNodeText turns the type into a localized
' label, often with live room figures. UpdateCoolingLoad re-runs GetNodeText over tagged nodes so
' labels follow changed values.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Licensing
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.WindowsForms

Namespace UI.CoolingLoad
Public Class TreeLoader
    ''' <summary>
    ''' Set once by the constructor and read by every node builder, by UnitAir and by the room
    ''' filters.
    ''' </summary>
    Private project As HeatingProject

    Public Sub New(project As HeatingProject)
        Me.project = project
    End Sub

    ''' <summary>
    ''' The image list is assigned first, keyed by the same strings passed as image keys further
    ''' down. The non-air-conditioned branch is appended under the building node, not at the tree
    ''' root. The theme is applied after all nodes exist.
    ''' </summary>
    Public Sub Load(tree As System.Windows.Forms.TreeView)
        tree.ImageList = WindowsForms.Treeview.GetImageList(ImagesKeyFilePairs)
        Dim buildingNode = GetBuildingNode(tree)
        buildingNode.Nodes.Add(GetNonAirConditionedSpacesNode)
        tree.ExpandAll()
        WindowsForms.Treeview.SetTreeViewTheme(tree)
    End Sub

    ''' <summary>
    ''' Re-read from the licensing helper on every access, so it is evaluated once in
    ''' GetBuildingNode and again for each flat.
    ''' </summary>
    Private ReadOnly Property HasPsychrometricChartModule As Boolean
        Get

            Return Licensing.Utils.HasPsychrometricChartModule
        End Get
    End Property

    Private Function GetBuildingNode(tree As System.Windows.Forms.TreeView) As TreeNode
        ' The Name is "Building", which matches none of GetNodeType's substrings, so the node is
        ' classified by its Tag (project.Building). The same applies to the Settings, Schedules
        ' and Shadings nodes below.
        Dim buildingNode = AddTreeNode(tree, NodeType.Building.ToString, "Climatisation", project.Building)
        AddTreeNode(buildingNode, NodeType.Settings.ToString, "Settings", project.CoolingSettings)
        AddTreeNode(buildingNode, NodeType.Schedules.ToString, "Schedules", project.Schedules)
        AddTreeNode(buildingNode, NodeType.Shadings.ToString, "Shading", project.LocalShadings)
        If HasPsychrometricChartModule Then
            ' With a Nothing Tag, GetNodeType can only identify this node by its Name
            ' "PsychrometricChart". UpdateCoolingLoad skips untagged nodes, so this label is set
            ' only here.
            AddTreeNode(buildingNode, NodeType.PsychrometricChart.ToString, "PsychrometricChart", Nothing)
        End If
        ' Every flat gets a node, even one without air-conditioned rooms; only the floor level
        ' below is skipped when it would be empty.
        project.Building.Flats.ToList.ForEach(Sub(f) AddFlatNode(buildingNode, f))
        Return buildingNode
    End Function

    Private Function AddFlatNode(buildingNode As TreeNode, flat As Flat) As TreeNode
        Dim rooms = project.Rooms
        ' Filters all project rooms again on each call, so the cost grows with flats × rooms.
        Dim acRooms = rooms.Where(Function(r) r.ArchRoom.IsAirConditioned).ToList
        Dim flatACRooms = acRooms.Where(Function(r) r.ArchRoom.Flat Is flat)
        ' The bare flat guid matches no Name rule, so GetNodeType falls through to the Flat Tag
        ' check. The zone nodes below share the same Flat Tag and are told apart only by their
        ' "#..." suffixes.
        Dim flatNode = AddTreeNode(buildingNode, $"{flat.guid}", "Flat", flat)
        'Zone Peaks Node
        Dim peaksNode = AddTreeNode(flatNode, $"{flat.guid}#Peaks", "Peaks", flat)
        'Zone Loads Profile Node
        Dim chartsNode = AddTreeNode(flatNode, $"{flat.guid}#Diagrams", "Charts", flat)
        'Room 24h Heat Gains - Cooling Loads Node
        Dim heatCoolNode = AddTreeNode(flatNode, $"{flat.guid}#HeatGainsAndCoolingLoads", "HeatCool", flat)
        'Zone Summary Zone Node
        Dim summaryNode = AddTreeNode(flatNode, $"{flat.guid}#ZoneSummary", "Climatisation", flat)
        'Zone Psychrometry Node
        If HasPsychrometricChartModule Then
            Dim psychrometryNode = AddTreeNode(flatNode, $"{flat.guid}#ZonePsychrometry", "ZonePsychrometry", flat)
        End If
        ' Floors are visited in project order, and a floor node is created only when this flat has
        ' at least one air-conditioned room on it.
        For Each floor In project.Building.Floors
            'Adding Floor Nodes in Flat Node
            Dim floorRooms = acRooms.Where(Function(r) r.ArchRoom.Flat Is flat AndAlso r.ArchRoom.Floor Is floor)
            If (floorRooms.Any) Then
                ' The Name joins the flat and floor guids so the same floor under two flats gets
                ' distinct names. The Tag is a (flat, floor) tuple, which GetNodeText reads
                ' through Item2 for the label.
                Dim floorNode = AddTreeNode(flatNode, $"{flat.guid}-{floor.guid}", "Floor", Tuple.Create(flat, floor))
                ' Rooms under a floor are ordered by their "Name" property, ascending, through the
                ' extended-list sort.
                For Each fr In floorRooms.ToList.ToExtendedList.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
                    Dim roomNode = GetRoomNode(fr)
                    floorNode.Nodes.Add(roomNode)
                Next
            End If
        Next
        Return flatNode
    End Function

    ''' <summary>
    ''' The node is created with empty text, then labelled from itself, because GetNodeType needs
    ''' the Name and Tag already set on it.
    ''' </summary>
    Private Function AddTreeNode(parentNode As TreeNode, name As String, imageKey As String, tag As Object) As TreeNode
        Dim result = parentNode.AddNode(name, String.Empty, imageKey, tag)
        result.Text = GetNodeText(result)
        Return result
    End Function

    ''' <summary>
    ''' Same as the overload above, but adds at the tree's root level; only the building node uses
    ''' it.
    ''' </summary>
    Private Function AddTreeNode(treeView As System.Windows.Forms.TreeView, name As String, imageKey As String, tag As Object) As TreeNode
        Dim result = treeView.AddNode(name, String.Empty, imageKey, tag)
        result.Text = GetNodeText(result)
        Return result
    End Function

    Public ReadOnly Property UnitAir As String
        Get
            ' Recomputed on each access from the project's air-flow unit; it is appended to the
            ' ventilation and infiltration labels.
            Return Units.GetUnitDescription(project.Units.Unit_AirFlowRate)
        End Get
    End Property


    ''' <summary>
    ''' The room node is built detached and attached by the caller. Its Name is the bare room guid,
    ''' so it is classified through its Room Tag.
    ''' </summary>
    Private Function GetRoomNode(room As Room) As TreeNode
        Dim result As New TreeNode(room.Name)
        result.Name = room.guid.ToString
        result.ImageKey = "Room"
        result.SelectedImageKey = "Room"
        result.Tag = room
        result.Text = GetNodeText(result)
        ' A room shows green when either its sensible or its latent mode is Manually. The colour
        ' is set only here, so UpdateCoolingLoad does not change it.
        If room.RSHMode = CentralHeating.RoomCalculationMode.Manually Or room.RLHMode = CentralHeating.RoomCalculationMode.Manually Then
            result.ForeColor = Color.Green
        Else
            result.ForeColor = Color.Black
        End If
        'External Loads Node
        AddTreeNode(result, $"{room.guid}#N_ExternalLoads", "Finishing", room)
        'People Node
        AddTreeNode(result, $"{room.guid}#N_People", "People", room)
        'Lighting Node
        AddTreeNode(result, $"{room.guid}#N_Lighting", "Light", room)
        'Miscellaneous Node
        AddTreeNode(result, $"{room.guid}#N_Miscellaneous", "Print", room)
        'Ventilation Node
        AddTreeNode(result, $"{room.guid}#N_Ventilation", "Ventilation", room)
        'Infiltration Node
        AddTreeNode(result, $"{room.guid}#N_Infiltration", "Infiltration", room)
        'Room 24h Heat Gains - Cooling Loads Node
        AddTreeNode(result, $"{room.guid}#N_HeatGainsAndCoolingLoads", "HeatCool", room)
        Return result
    End Function

    Public Sub UpdateCoolingLoad(tree As System.Windows.Forms.TreeView)
        ' Only nodes with a Tag are relabelled, so untagged nodes keep the text they were given at
        ' creation.
        For Each treeNode In tree.FlattenNodes.Where(Function(node) node.Tag IsNot Nothing)
            treeNode.Text = GetNodeText(treeNode)
        Next
    End Sub

    ''' <summary>
    ''' Name tests run before Tag tests because sub-nodes share their parent's Tag. For example,
    ''' "{guid}#N_People" tagged with a Room would otherwise be classified as AirConditionedRoom.
    ''' Order among the Name tests also matters: "NonAirConditionedSpaces" is tested before
    ''' "NonAirConditionedRoom", and "PsychrometricChart" comes first.
    ''' </summary>
    Public Shared Function GetNodeType(node As TreeNode) As NodeType
        Dim nt As NodeType = NodeType.Undefined
        If node.Name.Contains("PsychrometricChart") Then
            Return NodeType.PsychrometricChart
        ElseIf node.Name.Contains("ZonePsychrometry") Then
            Return NodeType.ZonePsychrometry
        ElseIf node.Name.Contains("ExternalLoads") Then
            Return NodeType.RoomExternalLoads
        ElseIf node.Name.Contains("People") Then
            Return NodeType.RoomPeople
        ElseIf node.Name.Contains("Lighting") Then
            Return NodeType.RoomLighting
        ElseIf node.Name.Contains("Ventilation") Then
            Return NodeType.RoomVentilation
        ElseIf node.Name.Contains("Infiltration") Then
            Return NodeType.RoomInfiltration
        ElseIf node.Name.Contains("Miscellaneous") Then
            Return NodeType.RoomMiscellaneous
        ElseIf node.Name.Contains("NonAirConditionedSpaces") Then
            Return NodeType.NonAirConditionedSpaces
        ElseIf node.Name.Contains("NonAirConditionedRoom") Then
            Return NodeType.NonAirConditionedRoom
        ElseIf node.Name.Contains("ZonesSummary") Then
            Return NodeType.ZoneSummary
        ElseIf node.Name.Contains("#Peaks") Then
            Return NodeType.ZonePeaks
        ElseIf node.Name.Contains("#Diagrams") Then
            Return NodeType.ZoneProfiles
        ElseIf node.Name.Contains("HeatGainsAndCoolingLoads") Then
            Return NodeType.HeatGainsAndCoolingLoads
        ElseIf node.Name.Contains("#ZoneSummary") Then
            Return NodeType.ZoneSummary
        ElseIf node.Tag Is Nothing Then
            Return NodeType.Undefined
        ElseIf TypeOf (node.Tag) Is CoolingSettings Then
            Return NodeType.Settings
        ElseIf TypeOf (node.Tag) Is Architectural.Elements.Building Then
            Return NodeType.Building
        ElseIf TypeOf (node.Tag) Is IList(Of Schedule) Then
            Return NodeType.Schedules
        ElseIf TypeOf (node.Tag) Is IList(Of LocalShading) Then
            Return NodeType.Shadings
        ElseIf TypeOf (node.Tag) Is Architectural.Elements.Flat Then
            Return NodeType.Flat
        ElseIf TypeOf (node.Tag) Is Architectural.Elements.Floor Then
            Return NodeType.Floor
        ElseIf TypeOf (node.Tag) Is Tuple(Of Architectural.Elements.Flat, Architectural.Elements.Floor) Then
            Return NodeType.Floor
        ElseIf TypeOf (node.Tag) Is Room Then
            ' A Room Tag without a suffix is split by the architectural room's air-conditioning
            ' flag.
            Return If(CType(node.Tag, Room).ArchRoom.IsAirConditioned, NodeType.AirConditionedRoom, NodeType.NonAirConditionedRoom)
        Else
            Return NodeType.Undefined
        End If
    End Function

    Public Function GetNodeText(treeNode As TreeNode) As String

        ' Classification is delegated to GetNodeType, so a label always follows the same Name/Tag
        ' rules as the type checks.
        Dim nt As NodeType = GetNodeType(treeNode)
        If nt = NodeType.Building Then
            Return SimpleLocalization.L("Climatisation", "Κλιματισμός")
        ElseIf nt = NodeType.PsychrometricChart Then
            Return SimpleLocalization.L("Psychrometric chart settings", "Ρυθμίσεις ψυχρομετρικού χάρτη")
        ElseIf nt = NodeType.Settings Then
            Return SimpleLocalization.L("Project settings", "Ρυθμίσεις έργου")
        ElseIf nt = NodeType.Schedules Then
            Return SimpleLocalization.L("Project schedules", "Χρονοπρογράμματα έργου")
        ElseIf nt = NodeType.Shadings Then
            Return SimpleLocalization.L("Project local shadings", "Τοπικά σκίαστρα έργου")
        ElseIf nt = NodeType.Flat Then
            ' The label is the flat's Name and its SystemNo, separated by a comma, both read from
            ' the same Tag through two casts.
            Return $"{CType(treeNode.Tag, Architectural.Elements.Flat).Name}, {CType(treeNode.Tag, Heating.Elements.Flat).SystemNo}"
        ElseIf nt = NodeType.ZonePeaks Then
            Return SimpleLocalization.L("Zone load peaks", "Κορυφές φορτίων ζώνης")
        ElseIf nt = NodeType.ZoneProfiles Then
            Return SimpleLocalization.L("Zone load profiles", "Διαγράμματα φορτίων ζώνης")
        ElseIf nt = NodeType.ZonePsychrometry Then
            Return SimpleLocalization.L("Zone psychrometry", "Ψυχρομετρία ζώνης")
        ElseIf nt = NodeType.Floor Then
            Return CType(treeNode.Tag, Tuple(Of Architectural.Elements.Flat, Architectural.Elements.Floor)).Item2.Name
        ElseIf nt = NodeType.AirConditionedRoom Then
            Return CType(treeNode.Tag, Room).NamePlusAreaAndRSH
        ElseIf nt = NodeType.NonAirConditionedRoom Then
            Return CType(treeNode.Tag, Room).ArchRoom.Name
        ElseIf nt = NodeType.NonAirConditionedSpaces Then
            Return SimpleLocalization.L("Non air-conditioned spaces", "Μη κλιματιζόμενοι χώροι")
        ElseIf nt = NodeType.ZoneSummary Then
            Return SimpleLocalization.L("Zone rooms Summary", "Συγκεντρωτικά δωματίων ζώνης")
        Else
            ' Heat-gain nodes exist at both room and zone level with the same Name suffix. The Tag
            ' type picks the wording, and any other Tag falls through to the room block below.
            If nt = NodeType.HeatGainsAndCoolingLoads Then
                If TypeOf (treeNode.Tag) Is Room Then
                    Return SimpleLocalization.L("Room 24hours H.Gains-C.Loads", "Θ.Κέρδη-Ψ.Φορτία 24ώρου δωματίου")
                ElseIf TypeOf (treeNode.Tag) Is Architectural.Elements.Flat Then
                    Return SimpleLocalization.L("Zone 24hours H.Gains-C.Loads", "Θ.Κέρδη-Ψ.Φορτία 24ώρου zώνης")
                End If
            End If

            ' From here the Tag is treated as a Room, and it is read only in the branches that
            ' format room figures.
            Dim room As Room = treeNode.Tag

            ' Rebuilt on each call, with the same entries as RoomNodeNames.
            Dim names As Dictionary(Of NodeType, String) = New Dictionary(Of NodeType, String) From {
                {NodeType.RoomExternalLoads, SimpleLocalization.L("Room External loads", "Εξωτερικά φορτία δωματίου")},
                {NodeType.RoomPeople, SimpleLocalization.L("Room People", "Άνθρωποι δωματίου")},
                {NodeType.RoomLighting, SimpleLocalization.L("Room Lighting", "Φωτισμός δωματίου")},
                {NodeType.RoomMiscellaneous, SimpleLocalization.L("Room Miscellaneous", "Συμπληρωματικά δωματίου")},
                {NodeType.RoomVentilation, SimpleLocalization.L("Room Ventilation", "Ηθελημένος αερισμός δωματίου")},
                {NodeType.RoomInfiltration, SimpleLocalization.L("Room Infiltration", "Αθέλητος αερισμός δωματίου")}}

            If nt = NodeType.RoomExternalLoads Then
                ' N2 formatting gives two decimals; an Envelope of 12.345 shows as "ΣAk=12.35 m²",
                ' with separators taken from the current culture.
                Return $"{names(NodeType.RoomExternalLoads)}, ΣAk={room.Envelope:N2} m²"
            ElseIf nt = NodeType.RoomPeople Then
                Return $"{names(NodeType.RoomPeople)}, A={room.NoOfPersons} {SimpleLocalization.L("persons", "άτομα")}"
            ElseIf nt = NodeType.RoomLighting Then
                ' N0 rounds to whole watts; a LightingSum of 150.6 shows as "P=151 W".
                Return $"{names(NodeType.RoomLighting)}, P={room.LightingSum:N0} W"
            ElseIf nt = NodeType.RoomMiscellaneous Then
                Return $"{names(NodeType.RoomMiscellaneous)}, S={room.MiscSensibleSum:N0} W, L={room.MiscLatentSum:N0} W"
            ElseIf nt = NodeType.RoomVentilation Then
                ' N1 gives one decimal followed by the project's air-flow unit description from
                ' UnitAir.
                Return $"{names(NodeType.RoomVentilation)}, OA={room.VentilationSum:N1} {UnitAir}"
            ElseIf nt = NodeType.RoomInfiltration Then
                Return $"{names(NodeType.RoomInfiltration)}, OAinf={room.InfiltrationSum:N1} {UnitAir}"
            Else
                ' Reached by types without a label, such as Undefined.
                Return String.Empty
            End If
        End If

    End Function

    ''' <summary>
    ''' A Room qualifies only when air-conditioned, and a String never does. Any other value,
    ''' including Nothing (which fails both TypeOf tests), returns True.
    ''' </summary>
    Public Function MustShowCoolingLoad(item As Object) As Boolean
        If TypeOf (item) Is Room Then
            Return CType(item, Room).ArchRoom.IsAirConditioned
        ElseIf TypeOf (item) Is String Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A new dictionary is built on each access. Its keys must match the image keys passed when
    ''' adding nodes, and several keys share one image file.
    ''' </summary>
    Private ReadOnly Property ImagesKeyFilePairs As Dictionary(Of String, String)
        Get
            Return New Dictionary(Of String, String) From {
                {"Building", "Common\folder_16.png"},
                {"Climatisation", "Common\klimacad_16x16.png"},
                {"PsychrometricChart", "Common\ahu.png"},
                {"ZonePsychrometry", "Common\ahu.png"},
                {"Flat", "Heating\space_heated_16.png"},
                {"FlatUnHeated", "Heating\space_unheated_16.png"},
                {"FlatNonAirConditioned", "Heating\space_unheated_16.png"},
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
                {"Cooling", "Cooling\cool_16.png"},
                {"Settings", "Common\settings_16.png"},
                {"Schedules", "Common\clock_16x16.png"},
                {"Shading", "Common\shade_16.png"},
                {"Peaks", "Common\chart16.png"},
                {"Calculation", "Common\calc_16x16.png"},
                {"Charts", "Common\chart16x16.png"},
                {"HeatCool", "Heating\snowflake-and-sun-16.png"}
            }
        End Get
    End Property

    ''' <summary>
    ''' Lookup set for IsBuildingNode; it includes Building itself as well as its fixed children.
    ''' </summary>
    Private Shared buildingNodeTypes() As NodeType = New NodeType() {
                    NodeType.Building,
                    NodeType.Settings,
                    NodeType.Shadings,
                    NodeType.Schedules,
                    NodeType.PsychrometricChart
                }

    ''' <summary>
    ''' Lookup set for IsFlatSubNode; ZoneSummary and HeatGainsAndCoolingLoads are not in it.
    ''' </summary>
    Private Shared flatSubNodeTypes() As NodeType = New NodeType() {
                    NodeType.ZoneProfiles,
                    NodeType.ZonePeaks,
                    NodeType.ZonePsychrometry
                }

    ''' <summary>
    ''' Lookup set for IsRoomSubNode, covering the six load sub-nodes but not the room-level
    ''' heat-gain node.
    ''' </summary>
    Private Shared roomSubNodeTypes() As NodeType = New NodeType() {
                    NodeType.RoomExternalLoads,
                    NodeType.RoomPeople,
                    NodeType.RoomLighting,
                    NodeType.RoomMiscellaneous,
                    NodeType.RoomInfiltration,
                    NodeType.RoomVentilation
                }

    ''' <summary>
    ''' Several members become node Names through ToString in GetBuildingNode, so renaming one
    ''' changes those Names. For PsychrometricChart this would also change what GetNodeType's
    ''' substring test matches.
    ''' </summary>
    Public Enum NodeType
        Building
        Settings
        AirConditionedRoom
        NonAirConditionedRoom
        Schedules
        Shadings
        Undefined
        Flat
        ZonePeaks
        ZoneProfiles
        Floor
        RoomExternalLoads
        RoomPeople
        RoomLighting
        RoomMiscellaneous
        RoomVentilation
        RoomInfiltration
        NonAirConditionedSpaces
        ZoneSummary
        HeatGainsAndCoolingLoads
        PsychrometricChart
        ZonePsychrometry
    End Enum

    ''' <summary>
    ''' Shared counterpart of the dictionary in GetNodeText, built on each access so its labels come
    ''' from SimpleLocalization.L at call time.
    ''' </summary>
    Public Shared ReadOnly Property RoomNodeNames As Dictionary(Of NodeType, String)
        Get
            Return New Dictionary(Of NodeType, String) From {
                {NodeType.RoomExternalLoads, SimpleLocalization.L("Room External loads", "Εξωτερικά φορτία δωματίου")},
                {NodeType.RoomPeople, SimpleLocalization.L("Room People", "Άνθρωποι δωματίου")},
                {NodeType.RoomLighting, SimpleLocalization.L("Room Lighting", "Φωτισμός δωματίου")},
                {NodeType.RoomMiscellaneous, SimpleLocalization.L("Room Miscellaneous", "Συμπληρωματικά δωματίου")},
                {NodeType.RoomVentilation, SimpleLocalization.L("Room Ventilation", "Ηθελημένος αερισμός δωματίου")},
                {NodeType.RoomInfiltration, SimpleLocalization.L("Room Infiltration", "Αθέλητος αερισμός δωματίου")}}
        End Get
    End Property

    ''' <summary>
    ''' The label is set at creation rather than through GetNodeText.
    ''' </summary>
    Private Function GetNonAirConditionedSpacesNode() As TreeNode
        Dim result = WindowsForms.Treeview.GetTreeNode("NonAirConditionedSpaces", SimpleLocalization.L("Non air conditioned spaces", "Μη κλιματιζόμενοι χώροι"), "FlatNonAirConditioned", "NonAirConditioned")
        Dim rooms = project.Rooms
        ' Non-air-conditioned rooms are taken in project order, unsorted and not grouped by flat
        ' or floor.
        Dim naRooms = rooms.Where(Function(r) r.ArchRoom.IsAirConditioned = False).ToList
        ' The Name uses ArchRoom.Guid plus the "#NonAirConditionedRoom" suffix, which GetNodeType
        ' matches by Name before any Tag check. The text is the architectural room name, the same
        ' text GetNodeText produces for this type.
        result.Nodes.AddRange(naRooms.Select(Function(u) WindowsForms.Treeview.GetTreeNode($"{u.ArchRoom.Guid}#NonAirConditionedRoom", $"{u.ArchRoom.Name}", "RoomUnHeated", u)).ToArray)
        Return result
    End Function

    ''' <summary>
    ''' Classifies the node with GetNodeType, then checks membership in buildingNodeTypes; the two
    ''' sibling helpers below follow the same pattern with their own sets.
    ''' </summary>
    Public Shared Function IsBuildingNode(treeNode As TreeNode) As Boolean
        Dim nt As NodeType = GetNodeType(treeNode)
        Return buildingNodeTypes.Contains(nt)
    End Function

    Public Shared Function IsFlatSubNode(treeNode As TreeNode) As Boolean
        Dim nt As NodeType = GetNodeType(treeNode)
        Return flatSubNodeTypes.Contains(nt)
    End Function

    Public Shared Function IsRoomSubNode(treeNode As TreeNode) As Boolean
        Dim nt As NodeType = GetNodeType(treeNode)
        Return roomSubNodeTypes.Contains(nt)
    End Function

End Class
End Namespace
