' Builds and refreshes WinForms TreeView displays of an electrical project's distribution network.
' LoadPanelTree clears the tree and installs a freshly built image list from
' GetPanelsTreeImageList. It then adds a normal-power root holding the project's PPC node, fills
' it by hierarchy, floor or name through AddDistributionNode, and appends root groups for MV
' generators, generators, UPSs and photovoltaics. AddDistributionNode and AddBusBar call each
' other to expand the active panel into busbars and circuits and to hang downstream panels beneath
' them; LoadBusBarsTree reuses AddBusBar to show a single panel. Node keys combine a type prefix
' with a guid, icons are keys from GetPanelNodeImageIndex, and each node's Tag holds its model
' object, which selection restore and RefreshPanelTreeNames rely on.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Imaging.Utils

Public Class Forms

    ''' <summary>
    ''' Picks how LoadPanelTree arranges distribution nodes under the PPC node. Numbering starts at
    ''' 1, so a value of 0 matches no case there and leaves only the root and PPC node.
    ''' </summary>
    Public Enum PanelViews As Integer
        Hierachical = 1
        PerLevel
        Alphabetical
    End Enum

    ''' <summary>
    ''' Chooses the circuit label in AddBusBar: the load's name, or a protective-device summary such
    ''' as "ABC C16A" when the circuit has overcurrent material.
    ''' </summary>
    Public Enum CircuitNodesNameTypes As Integer
        LoadName = 0
        ProtectiveDeviceName
    End Enum

    ''' <summary>
    ''' Rebuilds MyTree from scratch. NodeTagToSelect is the model object to select afterwards; when
    ''' it is Nothing, the tag of the node selected before the rebuild is reused. Only a Pinakas
    ''' obtained this way becomes the active panel whose busbars and circuits are expanded. The
    ''' flags switch busbar, circuit and description display and choose which power-source groups
    ''' are appended.
    ''' </summary>
    Public Shared Sub LoadPanelTree(ByVal MyTree As System.Windows.Forms.TreeView, ByVal project As ElectricalProject, ByVal TreeType As PanelViews, ByVal NodeTagToSelect As Object,
                                     Optional ByVal AddCheckBox As Boolean = False,
                                     Optional ByVal ShowBusbars As Boolean = True,
                                     Optional ByVal ShowCircuits As Boolean = True,
                                     Optional ByVal HangPinakesUnderCircuits As Boolean = True,
                                     Optional ByVal AddAlternativePower As Boolean = True,
                                     Optional ByVal AddNodeDescriptionData As Boolean = True,
                                     Optional ByVal AddDCPanels As Boolean = False)

        ' Localized labels come from a per-language resource named after the current application
        ' language.
        Dim Strings As New VelmeMex.Localization.LocalizedStrings(String.Format("Electrical\Forms_{0}", VelmeMex.Applications.Application.Current.Language))
        Dim myImageList As System.Windows.Forms.ImageList = Forms.GetPanelsTreeImageList()
        Dim floors As IList(Of VelmeMex.Architectural.Elements.Floor) = project.Building.Floors


        ' BeginUpdate is paired with EndUpdate at the end, so the clear and the many adds repaint
        ' only once.
        MyTree.BeginUpdate()
        MyTree.CheckBoxes = AddCheckBox

        ' The previous selection must be read before Nodes.Clear below, which discards it.
        If NodeTagToSelect Is Nothing AndAlso MyTree.SelectedNode IsNot Nothing Then
            NodeTagToSelect = MyTree.SelectedNode.Tag
        End If
        Dim ActivePinakas As VelmeMex.Electrical.Elements.Pinakas = Nothing
        ' The test is for the exact type. An object of a type derived from Pinakas does not become
        ' the active panel, so it gets a panel node but no busbars.
        If Not NodeTagToSelect Is Nothing AndAlso NodeTagToSelect.GetType Is GetType(VelmeMex.Electrical.Elements.Pinakas) Then
            ActivePinakas = NodeTagToSelect
        End If

        'Populate the Tree
        MyTree.Nodes.Clear()
        ' The new list is assigned before the old one is disposed, so the tree never points at a
        ' disposed list. GetPanelsTreeImageList builds a new list on every call, so each reload
        ' frees the previous one.
        Dim oldImageList As System.Windows.Forms.ImageList = MyTree.ImageList
        MyTree.ImageList = myImageList
        If oldImageList IsNot Nothing AndAlso oldImageList IsNot myImageList Then oldImageList.Dispose()

        ' The top root is tagged with the Normal_Loads criticality, and the PPC node beneath it
        ' with the project's PPC node object. Selection falls back to this PPC node.
        Dim ppcNodesRootNode As TreeNode = MyTree.Nodes.Add("ROOT", Strings.LocalizedString("NormalPower"), "PPCNode", "PPCNode")
        ppcNodesRootNode.Tag = LoadCriticality.LoadCriticalities.Normal_Loads
        Dim theNode As TreeNode = ppcNodesRootNode.Nodes.Add("PPC", project.PPCNode.ShortName, "PPCNode", "PPCNode")
        theNode.Tag = project.PPCNode

        Select Case TreeType
            ' The hierarchical view passes Recursive True, so each direct sub-node of the PPC node
            ' brings its whole sub-tree with it.
            Case PanelViews.Hierachical
                For Each distributionNode As DistributionNode In project.PPCNode.SubNodes
                    AddDistributionNode(project, MyTree, theNode, distributionNode, ActivePinakas, True, ShowBusbars, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
                Next

            ' The per-level view flattens all sub-nodes and passes Recursive False. Each
            ' distribution node therefore appears once, directly under its floor group, with its
            ' children not nested. Nodes without a floor go into the "L:-1" group, which is added
            ' first and kept even when it is empty.
            Case PanelViews.PerLevel
                Dim ppcNodesWOutFloor As TreeNode = theNode.Nodes.Add("L:-1", Strings.LocalizedString("NoLevel"), "Level", "Level")

                Dim allSubNodes As IList(Of DistributionNode) = project.PPCNode.GetSubNodesRecursive
                ppcNodesWOutFloor.Tag = Nothing

                For Each distributionNode As DistributionNode In allSubNodes
                    If distributionNode.Floor Is Nothing Then
                        AddDistributionNode(project, MyTree, ppcNodesWOutFloor, distributionNode, ActivePinakas, False, ShowBusbars, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
                    End If
                Next

                For Each floor As VelmeMex.Architectural.Elements.Floor In floors
                    ' One group is added per floor, in the building's order. The full sub-node
                    ' list is scanned again for each floor, so the work grows with floors times
                    ' nodes. A node matches when Floor.Equals returns True for its floor.
                    Dim levelNode As TreeNode = theNode.Nodes.Add(String.Format("L:{0}", floor.guid), floor.Name, "Level", "Level")
                    levelNode.Tag = floor

                    For Each distributionNode As DistributionNode In allSubNodes
                        If floor.Equals(distributionNode.Floor) Then
                            AddDistributionNode(project, MyTree, levelNode, distributionNode, ActivePinakas, False, ShowBusbars, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
                        End If
                    Next

                Next

            ' The alphabetical view is also flat: the sorted list is added directly under the PPC
            ' node with Recursive False.
            Case PanelViews.Alphabetical
                For Each distributionNode As DistributionNode In project.PPCNode.GetSubNodesRecursiveAlphabeticallySorted
                    AddDistributionNode(project, MyTree, theNode, distributionNode, ActivePinakas, False, ShowBusbars, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
                Next

        End Select

        ' ExpandAll runs before the alternative-power groups are added, so those groups expand
        ' themselves in their own methods.
        MyTree.ExpandAll()

        'Alternative power
        If AddAlternativePower Then
            ' Each Add method adds nothing when its collection is empty. The call order here fixes
            ' the order of the groups that do appear.
            AddMVGenerators(project, MyTree, Strings)
            AddGenerators(project, MyTree, Strings)
            AddUPSs(project, MyTree, Strings)
            AddPhotoVoltaics(project, MyTree, Strings)
        End If
        ' The DC-only photovoltaic group is used only when the full groups are off. With both
        ' flags True, the photovoltaic group is added once, in full form.
        If (Not AddAlternativePower) AndAlso AddDCPanels Then
            AddPhotoVoltaics(project, MyTree, Strings, True)
        End If

        If NodeTagToSelect IsNot Nothing Then
            ' When no node carries the wanted tag, for example because the object has left the
            ' project, the PPC node is selected instead.
            Dim theTreeNode As TreeNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(NodeTagToSelect, MyTree.Nodes)
            If theTreeNode Is Nothing Then
                theTreeNode = theNode
            End If
            MyTree.SelectedNode = theTreeNode
        End If
        ' Labels are built from model data, so editing them in place is switched off.
        MyTree.LabelEdit = False
        MyTree.EndUpdate()

    End Sub


    ''' <summary>
    ''' Adds one node keyed "P:" plus the guid, labelled with the short name or with
    ''' NameWithDataAndCable, and tagged with the distribution node. The active panel, when
    ''' ShowBusbars is True, is expanded into its busbars instead of its sub-nodes. Any other node
    ''' recurses into SubNodes only when Recursive is True. In the hierarchical view the active
    ''' panel's downstream panels are therefore reached through AddBusBar, not through the loop
    ''' below.
    ''' </summary>
    Public Shared Sub AddDistributionNode(ByVal Project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal ParentTreeNode As System.Windows.Forms.TreeNode, ByVal DistributionNode As DistributionNode, ByVal ActivePinakas As Pinakas, ByVal Recursive As Boolean, ByVal ShowBusbars As Boolean, ByVal ShowCircuits As Boolean, ByVal HangPinakesUnderCircuits As Boolean, ByVal AddNodeDescriptionData As Boolean)
        Dim theImage As String = GetPanelNodeImageIndex(DistributionNode, Project)
        Dim name As String = DistributionNode.ShortName
        If AddNodeDescriptionData Then name = DistributionNode.NameWithDataAndCable
        Dim theNode As TreeNode = ParentTreeNode.Nodes.Add(String.Format("P:{0}", DistributionNode.guid), name, theImage, theImage)
        theNode.Tag = DistributionNode
        theNode.Expand()
        ' With ShowBusbars False, even the active panel takes the ElseIf branch and recurses like
        ' any other node when Recursive is True.
        If DistributionNode.Equals(ActivePinakas) AndAlso ShowBusbars Then
            AddBusBar(Project, MyTree, theNode, CType(DistributionNode, Pinakas).MainBusbar, ActivePinakas, Recursive, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
        ElseIf Recursive Then
            For Each subNode As DistributionNode In DistributionNode.SubNodes
                AddDistributionNode(Project, MyTree, theNode, subNode, ActivePinakas, Recursive, ShowBusbars, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds a busbar node, then the active panel's extra incomers if this is that panel's main
    ''' busbar, then one node per circuit and nested busbar in BusBarElements order. Recursive calls
    ''' pass the new busbar node as parent, so nested busbars appear inside it. ActivePinakas is
    ''' dereferenced at the incomer test, so callers pass a non-null panel.
    ''' </summary>
    Public Shared Sub AddBusBar(ByVal Project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal ParentTreeNode As System.Windows.Forms.TreeNode, ByVal BusBarToAdd As BusBar, ByVal ActivePinakas As Pinakas, ByVal Recursive As Boolean, ByVal ShowCircuits As Boolean, ByVal HangPinakesUnderCircuits As Boolean, ByVal AddNodeDescriptionData As Boolean, Optional ByVal CircuitNodesNameType As CircuitNodesNameTypes = CircuitNodesNameTypes.LoadName)
        Dim pinakasNode As TreeNode = ParentTreeNode
        Dim theImage As String
        Dim Name As String
        Dim IncomerName As String
        Dim Letters As String
        Dim theNode As TreeNode

        ' Only an exact BusBar is drawn as a main busbar; any derived type is a sub-busbar or a
        ' coupler. A coupler's parent is the enclosing busbar node, so adding it to the parent's
        ' parent places it beside that busbar under the panel node rather than inside it.
        Select Case True
            Case BusBarToAdd.GetType Is GetType(BusBar)
                theImage = "MainBusBar"
            Case Else
                If BusBarToAdd.IsCoupler Then
                    theImage = "Coupler"
                    pinakasNode = ParentTreeNode.Parent
                Else
                    theImage = "SubBusBar"
                End If
        End Select

        ' With overcurrent material, the label gains " - code letterInA". For example, a busbar
        ' "Main" with code "ABC", letter "C" and In 16 becomes "Main - ABC C16A"; with an empty
        ' letter it becomes "Main - ABC 16A".
        Name = BusBarToAdd.Name
        If BusBarToAdd.OvercurrentMaterial IsNot Nothing Then
            Letters = ""
            If Not BusBarToAdd.OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter = "" Then Letters = BusBarToAdd.OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter
            Name = Name & String.Format(" - {0} {1}{2}A", BusBarToAdd.OvercurrentMaterial.LibMaterial.Code, Letters, BusBarToAdd.In)
        End If

        theNode = pinakasNode.Nodes.Add(String.Format("B:{0}", BusBarToAdd.guid), Name, theImage, theImage)
        theNode.Tag = BusBarToAdd
        ' ActivePinakas must be set. Its extra incomer circuits are listed once, under its main
        ' busbar node only.
        If BusBarToAdd Is ActivePinakas.MainBusbar Then
            ' When a protective device exists, the incomer label replaces the load name entirely,
            ' for example "INCOMER ABC C16A".
            For Each ACircuit As Circuit In ActivePinakas.ExtraIncomerCircuits
                IncomerName = ACircuit.Load.Name
                If ACircuit.OvercurrentMaterial IsNot Nothing Then
                    Letters = ""
                    If Not ACircuit.OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter = "" Then Letters = ACircuit.OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter
                    IncomerName = String.Format("INCOMER {0} {1}{2}A", ACircuit.OvercurrentMaterial.LibMaterial.Code, Letters, ACircuit.In)
                End If
                Dim aNode As TreeNode = theNode.Nodes.Add(String.Format("C:{0}", ACircuit.guid), IncomerName, "Circuit", "Circuit")
                aNode.Tag = ACircuit
            Next
        End If
        For Each aBusbarElement As BusbarElement In BusBarToAdd.BusBarElements
            Select Case True
                ' Only the exact Circuit type is matched. With ShowCircuits False, circuit
                ' elements are skipped entirely, while nested busbars are still added by the next
                ' case.
                Case ShowCircuits AndAlso aBusbarElement.GetType Is GetType(Circuit)
                    Dim aCircuit As Circuit = aBusbarElement
                    Name = aCircuit.Load.Name

                    ' The ProtectiveDeviceName format applies only when the circuit has
                    ' overcurrent material; otherwise the load name stays.
                    If CircuitNodesNameType = CircuitNodesNameTypes.ProtectiveDeviceName AndAlso aCircuit.OvercurrentMaterial IsNot Nothing Then
                        Letters = ""
                        If Not aCircuit.OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter = "" Then Letters = aCircuit.OvercurrentMaterial.LibMaterial.CharacteristicsGroup.Letter
                        Name = String.Format("{0} {1}{2}A", aCircuit.OvercurrentMaterial.LibMaterial.Code, Letters, aCircuit.In)

                    End If

                    Dim aNode As TreeNode = theNode.Nodes.Add(String.Format("C:{0}", aCircuit.guid), Name, "Circuit", "Circuit")
                    aNode.Tag = aCircuit
                    ' A downstream panel fed by this circuit is hung under the circuit node only
                    ' in recursive mode. ShowBusbars is forced True, but that matters only if the
                    ' downstream node is itself the active panel; other panels recurse through
                    ' their SubNodes.
                    If HangPinakesUnderCircuits Then
                        If Recursive Then
                            If aCircuit.Load.SubNode IsNot Nothing Then
                                AddDistributionNode(Project, MyTree, aNode, aCircuit.Load.SubNode, ActivePinakas, Recursive, True, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
                            End If
                        End If
                    End If
                ' TypeOf matches BusBar and every derived type, so sub-busbars and couplers go
                ' through this recursive call, which keeps the caller's name type.
                Case TypeOf aBusbarElement Is BusBar
                    Dim aBusBar As BusBar = aBusbarElement
                    AddBusBar(Project, MyTree, theNode, aBusBar, ActivePinakas, Recursive, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData, CircuitNodesNameType)
            End Select
        Next

        ' When panels are not hung under circuits, the active panel's sub-nodes are added once,
        ' after its main busbar has been filled; the exact-type test stops nested busbars from
        ' repeating this. The walk climbs from the busbar node to the node tagged with the active
        ' panel, normally its direct parent, so the sub-nodes become siblings of the main busbar.
        If (Not HangPinakesUnderCircuits) AndAlso BusBarToAdd.GetType() Is GetType(BusBar) AndAlso Recursive Then
            While (theNode.Tag IsNot Nothing) AndAlso (Not theNode.Tag.Equals(ActivePinakas))
                theNode = theNode.Parent
            End While
            If Not theNode Is Nothing Then
                For Each subNode As DistributionNode In ActivePinakas.SubNodes
                    AddDistributionNode(Project, MyTree, theNode, subNode, ActivePinakas, Recursive, True, ShowCircuits, HangPinakesUnderCircuits, AddNodeDescriptionData)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a top-level emergency-power group tagged Essential_Loads, with one "G:" node per
    ''' generator. When there are no generators it adds nothing and returns Nothing. The group is
    ''' expanded and returned.
    ''' </summary>
    Public Shared Function AddGenerators(ByVal project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal Strings As VelmeMex.Localization.LocalizedStrings) As TreeNode
        If project.EmergencyPowerSources.Count = 0 Then Return Nothing
        Dim theNode As TreeNode = MyTree.Nodes.Add("Generators", Strings.LocalizedString("EmergencyPower"), "Generator", "Generator")
        theNode.Tag = LoadCriticality.LoadCriticalities.Essential_Loads
        For Each gen As Generator In project.EmergencyPowerSources
            Dim NodeItem As TreeNode = theNode.Nodes.Add(String.Format("G:{0}", gen.guid), gen.NameWithDataAndCable, "Generator", "Generator")
            NodeItem.Tag = gen
        Next
        theNode.Expand()
        Return theNode
    End Function

    ''' <summary>
    ''' Follows the same pattern for MV generators. This group is tagged Normal_Loads, the same
    ''' value as the main root, and its children share the "G:" key prefix with emergency
    ''' generators.
    ''' </summary>
    Public Shared Function AddMVGenerators(ByVal project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal Strings As VelmeMex.Localization.LocalizedStrings) As TreeNode
        If project.MVGenerators.Count = 0 Then Return Nothing
        Dim theNode As TreeNode = MyTree.Nodes.Add("MVGenerators", Strings.LocalizedString("MVGenerators"), "WindTurbine", "WindTurbine")
        theNode.Tag = LoadCriticality.LoadCriticalities.Normal_Loads
        For Each gen As MVGenerator In project.MVGenerators
            Dim NodeItem As TreeNode = theNode.Nodes.Add(String.Format("G:{0}", gen.guid), gen.NameWithDataAndCable, "WindTurbine", "WindTurbine")
            NodeItem.Tag = gen
        Next
        theNode.Expand()
        Return theNode
    End Function

    ''' <summary>
    ''' Follows the same pattern for UPS units, with the group tagged Critical_Loads and children
    ''' keyed "U:".
    ''' </summary>
    Public Shared Function AddUPSs(ByVal project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal Strings As VelmeMex.Localization.LocalizedStrings) As TreeNode
        If project.UninterruptedPowerSources.Count = 0 Then Return Nothing
        Dim theNode As TreeNode = MyTree.Nodes.Add("UPSs", Strings.LocalizedString("UPSPower"), "UPS", "UPS")
        theNode.Tag = LoadCriticality.LoadCriticalities.Critical_Loads
        For Each anUPS As UPS In project.UninterruptedPowerSources
            Dim NodeItem As TreeNode = theNode.Nodes.Add(String.Format("U:{0}", anUPS.guid), anUPS.NameWithDataAndCable, "UPS", "UPS")
            NodeItem.Tag = anUPS
        Next
        theNode.Expand()
        Return theNode
    End Function

    ''' <summary>
    ''' Adds a solar group tagged with the SolarPowerSources collection itself. Each inverter gets
    ''' its internal panel node, then one node per MPPT and per battery among its sub-nodes; other
    ''' sub-node types are skipped. With ShowOnlyDCPanels, MPPT nodes keep only their internal panel
    ''' and the strings are not listed.
    ''' </summary>
    Public Shared Function AddPhotoVoltaics(ByVal project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal Strings As VelmeMex.Localization.LocalizedStrings, Optional ByVal ShowOnlyDCPanels As Boolean = False) As TreeNode
        If project.SolarPowerSources.Count = 0 Then Return Nothing
        Dim theNode As TreeNode = MyTree.Nodes.Add("PVs", Strings.LocalizedString("SolarPower"), "SolarPower", "SolarPower")
        theNode.Tag = project.SolarPowerSources
        For Each anInverter As Inverter In project.SolarPowerSources
            Dim inverterNode As TreeNode = theNode.Nodes.Add(String.Format("INV:{0}", anInverter.guid), anInverter.NameWithDataAndCable, "Inverter", "Inverter")
            inverterNode.Tag = anInverter
            inverterNode.Expand()

            ' Inverter panel nodes and MPPT panel nodes both use the "PAN:" prefix with the
            ' owner's guid, so a panel key differs from its owner's key only in the prefix.
            Dim panelNode As TreeNode = inverterNode.Nodes.Add(String.Format("PAN:{0}", anInverter.guid), anInverter.InternalPinakas.NameWithData, "PanelYellow1", "PanelYellow1")
            panelNode.Tag = anInverter.InternalPinakas

            ' The flag starts True and is cleared by any string that is not part of a PV array. An
            ' inverter with no MPPTs, or any inverter when ShowOnlyDCPanels is True, therefore
            ' keeps the green icon.
            Dim InverterIsConnected As Boolean = True

            For Each DistributionNode As DistributionNode In anInverter.SubNodes
                If DistributionNode.GetType Is GetType(VelmeMex.Electrical.Elements.MPPT) Then
                    Dim MPPT As MPPT = CType(DistributionNode, MPPT)
                    Dim MPPTNode As TreeNode = inverterNode.Nodes.Add(String.Format("MPPT:{0}", MPPT.guid), MPPT.NameWithData, "PVBox", "PVBox")
                    MPPTNode.Tag = MPPT
                    MPPTNode.Collapse()

                    panelNode = MPPTNode.Nodes.Add(String.Format("PAN:{0}", MPPT.guid), MPPT.InternalPinakas.NameWithData, "PanelYellow1", "PanelYellow1")
                    panelNode.Tag = MPPT.InternalPinakas
                    If Not ShowOnlyDCPanels Then
                        Dim MPPTIsCompletelyConnected As Boolean = True

                        For Each subNode As DistributionNode In MPPT.SubNodes
                            ' MPPT sub-nodes are expected to be PVString; CType throws for any
                            ' other type.
                            Dim aPVString As PVString = CType(subNode, PVString)
                            Dim StringNode As TreeNode = MPPTNode.Nodes.Add(String.Format("PVS:{0}", aPVString.guid), aPVString.NameWithData, "PVString", "PVString")
                            StringNode.Tag = aPVString
                            ' Example: an MPPT with three strings, one of them not in a PV array,
                            ' shows two green strings and a plain MPPT icon, and its inverter
                            ' loses the green icon as well.
                            If aPVString.IsPartOfPVArray Then
                                StringNode.ImageKey = "PVString_green"
                                StringNode.SelectedImageKey = "PVString_green"
                            Else
                                MPPTIsCompletelyConnected = False
                                InverterIsConnected = False
                            End If

                        Next
                        If MPPTIsCompletelyConnected Then
                            MPPTNode.ImageKey = "PVBox_green"
                            MPPTNode.SelectedImageKey = "PVBox_green"
                        End If
                    End If

                ElseIf DistributionNode.GetType Is GetType(VelmeMex.Electrical.Elements.Battery) Then
                    Dim aBattery As Battery = CType(DistributionNode, Battery)
                    Dim BatteryNode As TreeNode = inverterNode.Nodes.Add(String.Format("BAT:{0}", aBattery.guid), aBattery.NameWithData, "Battery", "Battery")
                    BatteryNode.Tag = aBattery
                End If
            Next

            ' Here the inverter's icon is derived from its strings, not from the inverter's own
            ' IsPartOfPVArray that GetPanelNodeImageIndex uses.
            If InverterIsConnected Then
                inverterNode.ImageKey = "Inverter_green"
                inverterNode.SelectedImageKey = "Inverter_green"
            End If
        Next

        theNode.Expand()

        ' Only the inverter nodes, which are the group's direct children, are expanded here; MPPT
        ' nodes were collapsed when they were added.
        For Each aNode As TreeNode In theNode.Nodes
            aNode.Expand()
        Next

        Return theNode
    End Function

    ''' <summary>
    ''' Shows a single panel: a root node for ActivePinakas, then its main busbar with nested
    ''' busbars, incomers and circuits. Recursive False and HangPinakesUnderCircuits False mean no
    ''' downstream panels are added, and circuits default to protective-device labels. Selection is
    ''' restored as in LoadPanelTree.
    ''' </summary>
    Public Shared Sub LoadBusBarsTree(ByVal Project As ElectricalProject, ByVal MyTree As System.Windows.Forms.TreeView, ByVal ActivePinakas As Pinakas, Optional ByVal SelectedNodeTag As Object = Nothing, Optional ByVal AddNodeDescriptionData As Boolean = True, Optional ByVal CircuitNodesNameType As CircuitNodesNameTypes = CircuitNodesNameTypes.ProtectiveDeviceName)

        Dim myImageList As System.Windows.Forms.ImageList = Forms.GetPanelsTreeImageList()

        MyTree.BeginUpdate()

        If SelectedNodeTag Is Nothing AndAlso MyTree.SelectedNode IsNot Nothing Then
            SelectedNodeTag = MyTree.SelectedNode.Tag
        End If
        MyTree.Nodes.Clear()
        Dim oldImageList As System.Windows.Forms.ImageList = MyTree.ImageList
        MyTree.ImageList = myImageList
        If oldImageList IsNot Nothing AndAlso oldImageList IsNot myImageList Then oldImageList.Dispose()
        Dim image As String = GetPanelNodeImageIndex(ActivePinakas, Project)
        Dim pinakasNode As TreeNode = MyTree.Nodes.Add(String.Concat("P:", ActivePinakas.guid.ToString), ActivePinakas.ShortName, image, image)
        pinakasNode.Tag = ActivePinakas

        AddBusBar(Project, MyTree, pinakasNode, ActivePinakas.MainBusbar, ActivePinakas, False, True, False, AddNodeDescriptionData, CircuitNodesNameType)
        Dim theTreeNode As TreeNode = Nothing
        If SelectedNodeTag IsNot Nothing Then
            theTreeNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(SelectedNodeTag, MyTree.Nodes)
        End If
        If theTreeNode Is Nothing Then
            ' The fallback is the main busbar node, which is the first child AddBusBar adds under
            ' the panel node; couplers placed beside it are added later.
            theTreeNode = pinakasNode.Nodes(0)
        End If
        MyTree.SelectedNode = theTreeNode

        MyTree.ExpandAll()

        MyTree.LabelEdit = False
        MyTree.EndUpdate()

    End Sub

    ''' <summary>
    ''' Returns an ImageList key, not an index. The type tests are exact, so a type derived from one
    ''' listed here falls through to "PanelRed". A plain DistributionNode gets a source-group icon
    ''' when it is the same object as one of the project's source collections, and "PPCNode"
    ''' otherwise.
    ''' </summary>
    Public Shared Function GetPanelNodeImageIndex(ByVal Node As Electrical.Elements.DistributionNode, ByVal Project As ElectricalProject) As String
        Dim Prefix As String = ""
        Select Case True
            Case Node.GetType Is GetType(Pinakas)
                Dim ActivePinakas As Pinakas = Node
                ' "PanelRed" remains for voltage types other than the four handled below. Example:
                ' a three-phase low-voltage panel with warnings but no errors returns
                ' "Warning_PanelYellow3"; give it an extra incomer and it returns
                ' "Warning_PanelLowGen".
                Dim Sufix As String = "PanelRed"
                Select Case True
                    Case ActivePinakas.NodeVoltageType = NodeTypeID.LowVoltage Or ActivePinakas.NodeVoltageType = NodeTypeID.ACBox Or ActivePinakas.NodeVoltageType = NodeTypeID.DCBox

                        Sufix = If(ActivePinakas.Phases = 1, "PanelYellow1", "PanelYellow3")
                        ' Extra incomers override the phase-based choice only for low-voltage and
                        ' box panels.
                        If ActivePinakas.ExtraIncomerCircuits.Count > 0 Then
                            Sufix = "PanelLowGen"
                        End If
                    Case ActivePinakas.NodeVoltageType = NodeTypeID.MediumVoltage
                        Sufix = If(ActivePinakas.Phases = 1, "PanelRed1", "PanelRed3")
                End Select
                ' Errors take precedence over warnings. Every prefixed key built here has a
                ' matching entry in GetPanelsTreeImageList.
                If ActivePinakas.HasErrors Then
                    Prefix = "Caution_"
                ElseIf ActivePinakas.HasWarings Then
                    Prefix = "Warning_"
                End If
                Return Prefix & Sufix

            Case Node.GetType Is GetType(MVGenerator) : Return "WindTurbine"
            Case Node.GetType Is GetType(Generator) : Return "Generator"
            Case Node.GetType Is GetType(UPS) : Return "UPS"
            Case Node.GetType Is GetType(Transformer)
                Dim aTransf As Transformer = Node
                Return If(aTransf.IsLowVoltage, "Transformer", "TransformerRed")
            Case Node.GetType Is GetType(Inverter)
                Dim InverterNode As Inverter = Node
                Return If(InverterNode.IsPartOfPVArray, "Inverter_green", "Inverter")
            Case Node.GetType Is GetType(Battery)
                Return "Battery"
            Case Node.GetType Is GetType(MPPT)
                Dim MPPTNode As MPPT = Node
                Return If(MPPTNode.IsPartOfPVArray, "PVBox_green", "PVBox")
            Case Node.GetType Is GetType(PVString)
                Dim PVStrNode As PVString = Node
                Return If(PVStrNode.IsPartOfPVArray, "PVString_green", "PVString")
            Case Node.GetType Is GetType(DistributionNode)
                Select Case True
                    Case Node Is Project.EmergencyPowerSources
                        Return "Generator"
                    Case Node Is Project.UninterruptedPowerSources
                        Return "UPS"
                    Case Node Is Project.MVGenerators
                        Return "WindTurbine"
                    Case Else
                        Return "PPCNode"
                End Select
            Case Else
                Return "PanelRed"
        End Select
    End Function


    ''' <summary>
    ''' Builds a new ImageList on every call, keyed by the strings used as ImageKey and
    ''' SelectedImageKey throughout this class. The caller owns the list, and both tree loaders
    ''' dispose the tree's previous list when they replace it. The "1" and "3" variants share one
    ''' picture, and the "_green", "Caution_" (red) and "Warning_" (orange) variants add a
    ''' lower-right LED to a base picture.
    ''' </summary>
    Public Shared Function GetPanelsTreeImageList() As System.Windows.Forms.ImageList
        Dim myImageList As New System.Windows.Forms.ImageList
        With myImageList
            .Images.Add("PPCNode", VelmeMex.Imaging.Utils.GetImage("electrical\pylon_16.png"))

            .Images.Add("PanelRed", VelmeMex.Imaging.Utils.GetImage("electrical\panel_red.png"))
            .Images.Add("PanelRed1", VelmeMex.Imaging.Utils.GetImage("electrical\panel_red.png"))
            .Images.Add("PanelRed3", VelmeMex.Imaging.Utils.GetImage("electrical\panel_red.png"))
            .Images.Add("PanelYellow1", VelmeMex.Imaging.Utils.GetImage("electrical\panel_yellow.png"))
            .Images.Add("PanelYellow3", VelmeMex.Imaging.Utils.GetImage("electrical\panel_yellow.png"))
            .Images.Add("PanelLowGen", VelmeMex.Imaging.Utils.GetImage("electrical\panel_yellow_gen.png"))
            .Images.Add("TransformerRed", VelmeMex.Imaging.Utils.GetImage("Common\transformer_red.png"))
            .Images.Add("Transformer", VelmeMex.Imaging.Utils.GetImage("Common\transformer.png"))
            .Images.Add("Generator", VelmeMex.Imaging.Utils.GetImage("Common\generator.png"))
            .Images.Add("UPS", VelmeMex.Imaging.Utils.GetImage("Common\ups.png"))
            .Images.Add("WindTurbine", VelmeMex.Imaging.Utils.GetImage("Electrical\windturbine16.png"))
            .Images.Add("SolarPower", VelmeMex.Imaging.Utils.GetImage("Common\summer16x16.png"))
            .Images.Add("Inverter", VelmeMex.Imaging.Utils.GetImage("Electrical\Inverter16.png"))
            .Images.Add("Inverter_green", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\Inverter16.png", Color.Green, True, OverlayPosition.LowerRight))

            .Images.Add("PVBox", VelmeMex.Imaging.Utils.GetImage("Electrical\pv_box_16.png"))
            .Images.Add("PVBox_green", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\pv_box_16.png", Color.Green, True, OverlayPosition.LowerRight))


            .Images.Add("PVString", VelmeMex.Imaging.Utils.GetImage("Electrical\PV_String.png"))
            .Images.Add("PVString_red", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\PV_String.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("PVString_green", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\PV_String.png", Color.Green, True, OverlayPosition.LowerRight))
            .Images.Add("PVString_orange", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\PV_String.png", Color.Orange, True, OverlayPosition.LowerRight))

            .Images.Add("Battery", VelmeMex.Imaging.Utils.GetImage("common\battery_charge.png"))
            .Images.Add("House", VelmeMex.Imaging.Utils.GetImage("Common\house.png"))
            .Images.Add("Level", VelmeMex.Imaging.Utils.GetImage("Common\layers16.png"))
            .Images.Add("MainBusBar", VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Main_Dark.png"))
            .Images.Add("SubBusBar", VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Sub_Dark.png"))
            .Images.Add("Coupler", VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Coupler.png"))
            .Images.Add("Circuit", VelmeMex.Imaging.Utils.GetImage("Common\plug-fugue.png"))

            .Images.Add("Caution_PanelRed", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_red.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_PanelRed1", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_red.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_PanelRed3", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_red.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_PanelYellow1", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_yellow.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_PanelYellow3", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_yellow.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_PanelLowGen", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_yellow_gen.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_Transformer", VelmeMex.Imaging.Utils.GetImageWithLed("Common\transformer.png", Color.Red, True, OverlayPosition.LowerRight))
            .Images.Add("Caution_Generator", VelmeMex.Imaging.Utils.GetImageWithLed("Common\generator.png", Color.Red, True, OverlayPosition.LowerRight))

            .Images.Add("Warning_PanelRed", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_red.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_PanelRed1", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_red.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_PanelRed3", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_red.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_PanelYellow1", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_yellow.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_PanelYellow3", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_yellow.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_PanelLowGen", VelmeMex.Imaging.Utils.GetImageWithLed("electrical\panel_yellow_gen.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_Transformer", VelmeMex.Imaging.Utils.GetImageWithLed("Common\transformer.png", Color.Orange, True, OverlayPosition.LowerRight))
            .Images.Add("Warning_Generator", VelmeMex.Imaging.Utils.GetImageWithLed("Common\generator.png", Color.Orange, True, OverlayPosition.LowerRight))

        End With
        Return myImageList
    End Function

    ''' <summary>
    ''' Relabels an existing tree in place, without rebuilding it.
    ''' </summary>
    Public Shared Sub RefreshPanelTreeNames(ByRef MyTree As TreeView)
        RefreshPanelTreeNodeNames(MyTree.Nodes)
    End Sub

    ''' <summary>
    ''' Labels are always reset to NameWithDataAndCable, whatever style the tree was built with.
    ''' Nodes first labelled with ShortName or NameWithData therefore change text here if their tag
    ''' is a DistributionNode.
    ''' </summary>
    Private Shared Sub RefreshPanelTreeNodeNames(ByVal Nodes As TreeNodeCollection)
        For Each aNode As TreeNode In Nodes
            ' Nodes at every depth whose tag is a DistributionNode are renamed; other tags are
            ' skipped.
            Dim aDistributionNode As DistributionNode = TryCast(aNode.Tag, DistributionNode)
            If aDistributionNode IsNot Nothing Then aNode.Text = aDistributionNode.NameWithDataAndCable
            RefreshPanelTreeNodeNames(aNode.Nodes)
        Next
    End Sub

End Class
