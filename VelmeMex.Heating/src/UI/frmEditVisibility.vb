' A dialog that shows a checkbox tree of a heating project's floors, rooms, riser columns,
' stand-alone pipe routes and architectural and heating elements, and writes the user's ticks back
' as each object's visibility flag. The constructor builds the tree with PopulateVisibilityTree
' and then derives each folder's tri-state check from its children. While the dialog is open,
' Tree_AfterCheck pushes a node's state down to all its descendants and recomputes its ancestors,
' using the shared _ChangeByCode flag to ignore the check events its own changes raise. Nothing
' reaches the model until OK runs UpdateVisibility; Cancel leaves every object unchanged.
Imports VelmeMex.Applications

Namespace UI
Public Class frmEditVisibility

  ''' <summary>
  ''' Re-entrancy guard: while True, Tree_AfterCheck returns at once, so check states set from code
  ''' do not start another cascade.
  ''' </summary>
  Private _ChangeByCode As Boolean = False
  Private project As HeatingProject
  Private building As Architectural.Elements.Building
  ''' <summary>
  ''' Localized captions for this dialog, loaded from a resource path that ends in the current
  ''' application language.
  ''' </summary>
  Private _Strings As Localization.LocalizedStrings

  Public Sub New(project As HeatingProject)

    InitializeComponent()
    ' Set before populating so that the CheckedState assignments made while the tree is built are
    ' not handled as user clicks.
    _ChangeByCode = True

    Me.project = project
    Me.building = project.Building

    _Strings = New Localization.LocalizedStrings("Architectural\frmEditVisibility_" & Application.Current.Language)

    Me.Text = _Strings.LocalizedString("Title")
    Me.PopulateVisibilityTree(Tree)

    ' Only top-level nodes are passed in; SetInitialCheckedState recurses through the rest itself.
    For Each n As Infragistics.Win.UltraWinTree.UltraTreeNode In Tree.Nodes
      SetInitialCheckedState(n)
    Next
    ' From here on, check changes come from the user and are handled by Tree_AfterCheck.
    _ChangeByCode = False
  End Sub

  Private Sub Tree_AfterCheck(sender As Object, e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles Tree.AfterCheck
    If _ChangeByCode Then Exit Sub
    _ChangeByCode = True

    ' A user click never leaves a node indeterminate; that state is only meant for parents with
    ' mixed children, so it is treated as unchecked.
    If e.TreeNode.CheckedState = CheckState.Indeterminate Then
      e.TreeNode.CheckedState = CheckState.Unchecked
    End If

    Dim n As Infragistics.Win.UltraWinTree.UltraTreeNode
    Dim l As New List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)

    ' Collects every node below the clicked one, at any depth, so the whole subtree takes the
    ' clicked node's state.
    GetDescendants(e.TreeNode, l)

    For Each n In l
      n.CheckedState = e.TreeNode.CheckedState
    Next

    ' Walks up the ancestors one level at a time, recomputing each from its now-updated children,
    ' so the change is reflected all the way to the root.
    n = e.TreeNode.Parent

    While n IsNot Nothing
      SetCheckedState(n)
      n = n.Parent
    End While
    _ChangeByCode = False
  End Sub

  Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
    ' The tree is copied into the model only on OK; closing by any other way leaves the objects'
    ' visibility flags as they were.
    UpdateVisibility()
    DialogResult = DialogResult.OK
    Close()
  End Sub

  Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
    DialogResult = DialogResult.Cancel
    Close()
  End Sub

  ''' <summary>
  ''' Post-order recursion: children are settled first, so a parent's state is computed from final
  ''' child states. Nodes with no children return at once and keep whatever state they were given
  ''' when the tree was built.
  ''' </summary>
  Private Sub SetInitialCheckedState(TreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode)
    If TreeNode.Nodes.Count = 0 Then
      Exit Sub
    End If

    For Each n As Infragistics.Win.UltraWinTree.UltraTreeNode In TreeNode.Nodes
      SetInitialCheckedState(n)
    Next

    SetCheckedState(TreeNode)
  End Sub

  ''' <summary>
  ''' Derives a parent's tri-state check from its direct children only. Indeterminate children count
  ''' as neither checked nor unchecked, so any indeterminate child makes the parent indeterminate.
  ''' Example: 3 children, 2 checked and 1 unchecked, gives CheckedCount 2 and UncheckedCount 1;
  ''' neither equals 3, so the parent becomes Indeterminate.
  ''' </summary>
  Private Sub SetCheckedState(n As Infragistics.Win.UltraWinTree.UltraTreeNode)
    Dim CheckedCount As Integer = 0
    Dim UncheckedCount As Integer = 0
    For Each n2 As Infragistics.Win.UltraWinTree.UltraTreeNode In n.Nodes
      If n2.CheckedState = CheckState.Checked Then
        CheckedCount += 1
      ElseIf n2.CheckedState = CheckState.Unchecked Then
        UncheckedCount += 1
      End If
    Next

    ' With no children both counts are 0 and equal Count, so the first branch wins and the node is
    ' set to Checked.
    If CheckedCount = n.Nodes.Count Then
      n.CheckedState = CheckState.Checked
    ElseIf UncheckedCount = n.Nodes.Count Then
      n.CheckedState = CheckState.Unchecked
    Else
      n.CheckedState = CheckState.Indeterminate
    End If
  End Sub

  Public Sub PopulateVisibilityTree(treeview As Infragistics.Win.UltraWinTree.UltraTree)

    treeview.BeginUpdate()

    ' The image list is built only on the first call, so a repeated call keeps the list it already
    ' has and only rebuilds the nodes.
    If treeview.ImageList Is Nothing Then
      Dim il As New ImageList
      With il
        .ColorDepth = ColorDepth.Depth32Bit
        .Images.Add("Level", Imaging.Utils.GetImage("Common\layers16.png"))
        .Images.Add("Room", Imaging.Utils.GetImage("Architectural\room_16.png"))
        .Images.Add("RoomUnHeated", Imaging.Utils.GetImage("Heating\room_unheated_16x16.png"))
        .Images.Add("Flat", Imaging.Utils.GetImage("Heating\space_heated_16.png"))
        .Images.Add("FlatUnHeated", Imaging.Utils.GetImage("Heating\space_unheated_16.png"))
        .Images.Add("RiserColumn", Imaging.Utils.GetImage("Heating\riser_columns_16.png"))
        .Images.Add("PipeRoute", Imaging.Utils.GetImage("Heating\connection_pipes_16.png"))
        .Images.Add("Radiator", Imaging.Utils.GetImage("Common\radiator.png"))
        .Images.Add("Manifold", Imaging.Utils.GetImage("heating\collector_16.png"))
        .Images.Add("FCU", Imaging.Utils.GetImage("Common\fancoilunit.png"))
        .Images.Add("DHWBoiler", Imaging.Utils.GetImage("common\boiler.png"))
        .Images.Add("HeatGenerator", Imaging.Utils.GetImage("heating\heatpump_16.png"))
        .Images.Add("ConnectionPipe", Imaging.Utils.GetImage("heating\pipe1_16.png"))
        .Images.Add("Pump", Imaging.Utils.GetImage("common\pump_white.png"))
        .Images.Add("HeatPump", Imaging.Utils.GetImage("heating\heatpump_16.png"))
        .Images.Add("CirculatorPump", Imaging.Utils.GetImage("common\pump_brown.png"))
        .Images.Add("WallhungBoiler", Imaging.Utils.GetImage("common\wall_hung_boiler_16.png"))
        .Images.Add("HeatingBoiler", Imaging.Utils.GetImage("heating\heatboiler_16.png"))
        .Images.Add("FloorHeatingCircuits", Imaging.Utils.GetImage("heating\floorheating_16.png"))

        .Images.Add("Wall", Imaging.Utils.GetImage("Architectural\wall_16.png"))
        .Images.Add("Window", Imaging.Utils.GetImage("Architectural\window_16.png"))
        .Images.Add("Door", Imaging.Utils.GetImage("Architectural\door_16.png"))
        .Images.Add("Slab", Imaging.Utils.GetImage("Architectural\slab_16.png"))
        .Images.Add("Roof", Imaging.Utils.GetImage("Architectural\roof_16.png"))

        .Images.Add("Folder", Imaging.Utils.GetImage("common\folder_16.png"))
        .Images.Add("Floor", Imaging.Utils.GetImage("common\floor_16.png"))
        .Images.Add("Exterior", Imaging.Utils.GetImage("architectural\blue_16.png"))
        .Images.Add("Heated", Imaging.Utils.GetImage("architectural\red_16.png"))
        .Images.Add("Unheated", Imaging.Utils.GetImage("architectural\green_16.png"))
        .Images.Add("HeatedDiff", Imaging.Utils.GetImage("architectural\magenta_16.png"))
        .Images.Add("Ground", Imaging.Utils.GetImage("architectural\brown_16.png"))
        .Images.Add("Other", Imaging.Utils.GetImage("architectural\gray_16.png"))
        .Images.Add("Horizontal", Imaging.Utils.GetImage("architectural\horizontal_surface_16.png"))
        .Images.Add("Vertical", Imaging.Utils.GetImage("architectural\vertical_surface_16.png"))
      End With

      treeview.ImageList = il
    End If

    ' Rebuilt from scratch on each call; the image list is kept.
    treeview.Nodes.Clear()

    Dim FoN As Infragistics.Win.UltraWinTree.UltraTreeNode
    Dim AEN As Infragistics.Win.UltraWinTree.UltraTreeNode
    Dim CN As Infragistics.Win.UltraWinTree.UltraTreeNode

    With treeview
      FoN = .Nodes.Add("Floors", _Strings.LocalizedString("Floors"))
      With FoN
        .LeftImages.Add("Folder")
      End With
      ' Floor nodes get a Tag but are given no check state here.
      For Each fo As Architectural.Elements.Floor In building.Floors
        Dim NewNode As New Infragistics.Win.UltraWinTree.UltraTreeNode(fo.guid.ToString, fo.Name)
        FoN.Nodes.Add(NewNode)
        NewNode.Tag = fo
        With NewNode
          .LeftImages.Add("Floor")
        End With
      Next
      FoN.Expanded = True

      AEN = New Infragistics.Win.UltraWinTree.UltraTreeNode("ArchElements", _Strings.LocalizedString("ArchitecturalElements"))
      .Nodes.Add(AEN)
      With AEN
        .LeftImages.Add("Folder")
      End With

      CN = New Infragistics.Win.UltraWinTree.UltraTreeNode("Rooms", _Strings.LocalizedString("Rooms"))
      With CN
        .LeftImages.Add("Folder")
      End With
      .Nodes.Add(CN)

      ' Room nodes are tagged with the room itself so UpdateVisibility can write the checkbox back
      ' to its Visible3D flag.
      For Each r As Architectural.Elements.Room In building.Rooms
        Dim NewNode As New Infragistics.Win.UltraWinTree.UltraTreeNode(r.Guid.ToString, r.Name)
        CN.Nodes.Add(NewNode)
        NewNode.Tag = r
        With NewNode
          .LeftImages.Add("Room")
          If r.Visible3D Then
            .CheckedState = CheckState.Checked
          Else
            .CheckedState = CheckState.Unchecked
          End If
        End With
      Next

      Dim SN As Infragistics.Win.UltraWinTree.UltraTreeNode
      ' The Surfaces folder sits under Rooms and gets no child nodes here.
      SN = New Infragistics.Win.UltraWinTree.UltraTreeNode("Surfaces", _Strings.LocalizedString("Surfaces"))
      CN.Nodes.Add(SN)
      With SN
        .LeftImages.Add("Folder")
      End With

      Dim RCTN As Infragistics.Win.UltraWinTree.UltraTreeNode
      RCTN = .Nodes.Add("RiserColumns", _Strings.LocalizedString("RiserColumns"))
      With RCTN
        .LeftImages.Add("Folder")
      End With

      For Each rc As Piping.Elements.RiserColumn In project.RiserColumns
        Dim NewNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        ' Label format is "Name, BottomFloor/TopFloor", using the names of the column's bottom and
        ' top floors.
        NewNode = RCTN.Nodes.Add(rc.guid.ToString, rc.Name & ", " & rc.BottomFloor.Name & "/" & rc.TopFloor.Name)
        With NewNode
          .LeftImages.Add("RiserColumn")
        End With
        NewNode.Tag = rc
        If rc.Visible3D Then
          NewNode.CheckedState = CheckState.Checked
        Else
          NewNode.CheckedState = CheckState.Unchecked
        End If
      Next

      Dim PRTN = .Nodes.Add("PipeRoutes", _Strings.LocalizedString("PipeRoutes"))
      With PRTN
        .LeftImages.Add("Folder")
      End With

      For Each pr As Piping.Elements.PipeRoute In project.PipeRoutes
        ' Only routes with no riser column are listed.
        If pr.RiserColumn Is Nothing Then
          With PRTN
            Dim NewNode = .Nodes.Add(pr.guid.ToString, pr.Name & ", " & pr.FromToText)
            With NewNode
              .LeftImages.Add("PipeRoute")
            End With
            NewNode.Tag = pr
            If pr.Visible3D Then
              NewNode.CheckedState = CheckState.Checked
            Else
              NewNode.CheckedState = CheckState.Unchecked
            End If
          End With
        End If
      Next

      Dim HETN As Infragistics.Win.UltraWinTree.UltraTreeNode
      HETN = .Nodes.Add("HeatingElements", _Strings.LocalizedString("HeatingElements"))
      With HETN
        .LeftImages.Add("Folder")
      End With

      ' Type names decide which folder an element goes into; elements whose runtime type name is
      ' in neither list are skipped.
      Dim ArchElementTypes() As String = {GetType(Architectural.Elements.Wall).Name,
                                          GetType(Architectural.Elements.Door).Name,
                                          GetType(Architectural.Elements.Window).Name,
                                          GetType(Architectural.Elements.Slab).Name,
                                          GetType(Architectural.Elements.Roof).Name}
      Dim HeatingElementTypes() As String = {GetType(Heating.Elements.Radiator).Name,
                                             GetType(Heating.Elements.FanCoilUnit).Name,
                                             GetType(Heating.Elements.DHWBoiler).Name,
                                             GetType(Heating.Elements.GasBoiler).Name,
                                             GetType(Heating.Elements.HeatPump).Name,
                                             GetType(Heating.Elements.HeatingBoiler).Name,
                                             GetType(Piping.Elements.Pump).Name,
                                             GetType(Piping.Elements.Manifold).Name,
                                             GetType(Heating.Elements.UnderfloorCircuit).Name,
                                             GetType(Heating.Elements.UFHSlab).Name}

      ' Elements are grouped by runtime type name. A type's folder is created the first time an
      ' element of that type appears, keyed by the type name and captioned by the localized string
      ' for the name plus "s"; for example, a Wall is captioned from the "Walls" key.
      For Each e As Architectural.Elements.Element In building.Elements
        Dim etname = e.GetType.Name
        Dim etin As Integer = Array.IndexOf(ArchElementTypes, etname)
        Dim etni As Integer = Array.IndexOf(HeatingElementTypes, etname)
        Dim ETN As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing

        If etin > -1 Then
          If AEN.Nodes.Exists(etname) Then
            ETN = AEN.Nodes(etname)
          Else
            ETN = AEN.Nodes.Add(etname, _Strings.LocalizedString(etname & "s"))
          End If
        ElseIf etni > -1 Then
          If HETN.Nodes.Exists(etname) Then
            ETN = HETN.Nodes(etname)
          Else
            ETN = HETN.Nodes.Add(etname, _Strings.LocalizedString(etname & "s"))
          End If
        End If

        ' Element types outside both lists get no node.
        If ETN Is Nothing Then
          Continue For
        End If

        ' A folder that already has its icon is not given a second one when later elements of the
        ' same type reuse it.
        If ETN.LeftImages.Count = 0 Then
          With ETN
            .LeftImages.Add("Folder")
          End With
        End If

        Dim ENN As Infragistics.Win.UltraWinTree.UltraTreeNode
        ' Label is "Name, FloorName", so every element reached here needs a floor.
        ENN = ETN.Nodes.Add(e.Guid.ToString, e.Name & ", " & e.Floor.Name)

        ENN.Tag = e
        ' Elements show and store their 2D visibility, while rooms, riser columns and pipe routes
        ' use their 3D flag.
        If e.Visible2D Then
          ENN.CheckedState = CheckState.Checked
        Else
          ENN.CheckedState = CheckState.Unchecked
        End If
      Next

    End With

    treeview.EndUpdate()

  End Sub

  ''' <summary>
  ''' Depth-first, pre-order walk that appends to the caller's list rather than returning a new one.
  ''' The starting node itself is not added.
  ''' </summary>
  Private Sub GetDescendants(Node As Infragistics.Win.UltraWinTree.UltraTreeNode,
                             Descendants As List(Of Infragistics.Win.UltraWinTree.UltraTreeNode))
    For Each n As Infragistics.Win.UltraWinTree.UltraTreeNode In Node.Nodes
      Descendants.Add(n)
      GetDescendants(n, Descendants)
    Next
  End Sub

  ''' <summary>
  ''' Copies every tagged node's check state to its object: only Checked gives True, so both
  ''' Unchecked and Indeterminate give False.
  ''' </summary>
  Public Sub UpdateVisibility()
    Dim Descendants As New List(Of Infragistics.Win.UltraWinTree.UltraTreeNode)

    ' Top-level nodes are not added to the list themselves, only everything beneath them.
    For Each n As Infragistics.Win.UltraWinTree.UltraTreeNode In Tree.Nodes
      GetDescendants(n, Descendants)
    Next

    For Each n As Infragistics.Win.UltraWinTree.UltraTreeNode In Descendants
      ' Untagged nodes, such as folders, have no object to update.
      If n.Tag Is Nothing Then
      ElseIf TypeOf n.Tag Is Piping.Elements.RiserColumn Then
        DirectCast(n.Tag, Piping.Elements.RiserColumn).Visible3D = n.CheckedState = CheckState.Checked
      ElseIf TypeOf n.Tag Is Piping.Elements.PipeRoute Then
        DirectCast(n.Tag, Piping.Elements.PipeRoute).Visible3D = n.CheckedState = CheckState.Checked
      ElseIf TypeOf n.Tag Is Architectural.Elements.Room Then
        DirectCast(n.Tag, Architectural.Elements.Room).Visible3D = n.CheckedState = CheckState.Checked
      ElseIf TypeOf n.Tag Is Architectural.Elements.Element Then
        DirectCast(n.Tag, Architectural.Elements.Element).Visible2D = n.CheckedState = CheckState.Checked
      End If
    Next

  End Sub

End Class
End Namespace
