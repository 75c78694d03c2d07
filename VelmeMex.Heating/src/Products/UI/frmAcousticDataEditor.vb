' Edits an air diffuser table's Lwa iso-acoustic curves and its models' pressure-drop points,
' applying each edit directly to the table passed in and redrawing a chart of it after every
' change. The constructor first takes an XML-cloned snapshot of the table, then builds the panels,
' wires their events and fills a tree whose leaf node names are the guid strings of curves or
' models. Selecting a node brings the matching panel to the front, and the panel's events come
' back to handlers that mutate the table and append an UndoableChange. GetUndoableCommand bundles
' those changes with property changes measured against the snapshot.
Imports VelmeMex.Physics.Water
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Undo
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports VelmeMex.DataStructures
Imports VelmeMex.Controls
Imports VelmeMex.Piping
Imports VelmeMex.Heating.Products.UI
Imports VelmeMex.Imaging
Imports VelmeMex.Serialization

Namespace Products.UI
Public Class frmAcousticDataEditor
    ''' <summary>
    ''' Snapshot of the table before any edit; only GetTablePropertyChanges reads it, as the source
    ''' of the old values.
    ''' </summary>
    Private _originalTable As AirDiffuserTable
    ''' <summary>
    ''' The caller's own table, edited in place, so changes already exist on it whether or not OK is
    ''' pressed.
    ''' </summary>
    Private _table As AirDiffuserTable
    Private _units As Units
    Private pnlAirdiffuserTableProperties As pnlAirdiffuserTableProperties
    Private pnlAirdiffuserIsoAcousticData As pnlAirdiffuserIsoAcousticData
    ''' <summary>
    ''' Accumulates changes in the order the edits happen.
    ''' </summary>
    Private _changes As List(Of UndoableChange)

    Public Enum AirDiffuserTreenodeType
        AcousticData
        PressureDrop
    End Enum

    Public Sub New(table As AirDiffuserTable, units As Units)
        ' Clone reads _units, so this must be set before the snapshot is taken.
        _units = units
        _changes = New List(Of UndoableChange)
        _originalTable = Clone(table)
        _table = table
        InitializeComponent()
        ' Panels must exist before AddHandlers attaches to their events.
        AddPanels()
        AddHandlers()
        ' Icons must be loaded before LoadTree uses the "Speaker" key; the second icon added,
        ' "Node", is image index 1 used by the leaf nodes.
        LoadIcons()
        LoadTree()

    End Sub

    Private sub AddPanels()
        pnlAirdiffuserIsoAcousticData = New pnlAirdiffuserIsoAcousticData(_units)
        pnlAirdiffuserTableProperties = New pnlAirdiffuserTableProperties(_table)

        pnlAirdiffuserIsoAcousticData.Dock = DockStyle.Fill
        pnlAirdiffuserTableProperties.Dock = DockStyle.Fill

        LeftSideSplitContainer.Panel2.Controls.Add(pnlAirdiffuserTableProperties)
        LeftSideSplitContainer.Panel2.Controls.Add(pnlAirdiffuserIsoAcousticData)
    End Sub
    
    Private sub AddHandlers()
        AddHandler pnlAirdiffuserTableProperties.NumericValueChanged, AddressOf DrawChart
        AddHandler pnlAirdiffuserIsoAcousticData.DbValueChanged, AddressOf DbValueChanged
        AddHandler pnlAirdiffuserIsoAcousticData.GridChanged, AddressOf IsoAcousticDataGridChanged
    End Sub

    Private Sub LoadIcons()
        ImageListNodeIcons.Images.Add("Speaker", Imaging.Utils.GetImage("Common\speaker_16.png"))
        ImageListNodeIcons.Images.Add("Node", Imaging.Utils.GetImage("Common\node_16.png"))
    End Sub

    Private Sub LoadTree()
        Tree.ImageList = ImageListNodeIcons
        ' The names "RootNode", "AcousticData" and "PressureDrop" are the keys that the selection,
        ' right-click and add-curve handlers test against.
        Dim root As TreeNode = Tree.Nodes.Add("RootNode", _table.Name)
        root.ImageKey = "Speaker"
        root.SelectedImageKey = "Speaker"
        Dim IsoAcousticDataNode As TreeNode = root.Nodes.Add("AcousticData", "Acoustic Data Lwa")
        Dim PressureDropNode As TreeNode = root.Nodes.Add("PressureDrop", "Pressure Drop")
        IsoAcousticDataNode.Nodes.AddRange(GetLwaTreeNodes())
        PressureDropNode.Nodes.AddRange(GetPressureDropTreeNodes())
        
        Tree.ExpandAll()
    End Sub  

    Private Function GetLwaTreeNodes() As TreeNode()
        Dim nodes As New List(Of TreeNode)

        ' Only Lwa curves get nodes; curves of other types stay in the graph but cannot be
        ' selected here.
        Dim acousticCurves As List(Of IsoAcousticCurve) _
            = _table.Graph.IsoAcousticCurves.Where(Function(c) c.Type = AcousticCurveTypes.Lwa).ToList() 

        acousticCurves.ForEach(Sub (c) nodes.Add(GetNewDbValueNode(c)))
        Return nodes.ToArray()
    End Function

    Private Function GetPressureDropTreeNodes() As TreeNode()
        Dim nodes As New List(Of TreeNode)
        GetTableModels().ForEach(Sub(m) nodes.Add(GetNewModelNode(m)))
        Return nodes.ToArray()
    End Function

    Private Function GetNewDbValueNode(c As IsoAcousticCurve) As TreeNode
        ' DbValueChanged reads the old value back from this text's first space-separated token, so
        ' the label must start with the plain integer.
        Dim node As New TreeNode(c.Db_Value.ToString() & " db(A)", 1, 1)
        ' The guid string links the node back to its curve; lookups compare c.guid.ToString() with
        ' node.Name.
        node.Name = c.guid.ToString()
        Return node
    End Function

    Private Function GetNewModelNode(model As AirDiffuserModel) As TreeNode
        Dim node As New TreeNode(model.STOMIO_L.ToString() & "X" & model.STOMIO_W.ToString(), 1, 1)
        node.Name = model.guid.ToString()
        Return node
    End Function

    Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree.AfterSelect
        ' Root and the two category nodes show the table properties panel; for the root, OrElse
        ' stops Parent, which is Nothing, from being read.
        If Tree.SelectedNode.Name = "RootNode" OrElse Tree.SelectedNode.Parent.Name = "RootNode" Then
            pnlAirdiffuserTableProperties.BringToFront()

        Else
            LoadPnlAirDiffuserIsoAcousticData(e)        
        End If
    End Sub

    Private Sub LoadPnlAirDiffuserIsoAcousticData(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If e.Node.Parent.Name = "AcousticData" Then
            ' Single throws unless exactly one curve has this guid.
            Dim curve As IsoAcousticCurve = _table.Graph.IsoAcousticCurves.Single(Function(c) c.guid.ToString() = e.Node.Name)
            pnlAirdiffuserIsoAcousticData.UpdatePanel(curve.CurvePLine.Vertexes.ToList(), AirDiffuserTreenodeType.AcousticData, GetIsoAcousticDataPanelTitle(e.Node))
        ElseIf e.Node.Parent.Name = "PressureDrop" Then
            Dim model As AirDiffuserModel = GetTableModels().FirstOrDefault(Function(m) m.guid.ToString() = e.Node.Name)
            ' Pressure-drop chart points are wrapped as vertices so the same grid panel can show
            ' both kinds of data.
            pnlAirdiffuserIsoAcousticData.UpdatePanel(model.GetChartPoints().Select(Function(p) New VelmeMex.Geometry.Vertex(p, 0)).ToList(),
                                                      AirDiffuserTreenodeType.PressureDrop,
                                                      GetIsoAcousticDataPanelTitle(e.Node))
        End If
        pnlAirdiffuserIsoAcousticData.BringToFront()
    End Sub

    Private Function GetIsoAcousticDataPanelTitle(node As TreeNode) As String
        ' For example a curve node gives "Acoustic Data Lwa, 35 db(A)".
        Return node.Parent.Text & ", " & node.Text
    End Function

    Private Function GetTableModels() As List(Of AirDiffuserModel)
        Dim models As New List(Of AirDiffuserModel)
        ' Returns a new list holding the same model objects, so callers can use List methods such
        ' as ForEach and Single.
        _table.Models.ToList().ForEach(Sub(m) models.Add(m))
        Return models
    End Function

    Private Sub AddIsoAcousticCurve_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        ' The new curve sits 5 above the highest existing value: curves at 30 and 35 give 40; with
        ' no curves the fallback 5 gives 10.
        Dim maxValue As Integer = If(_table.Graph.IsoAcousticCurves.Count > 0,
                                     _table.Graph.IsoAcousticCurves.Select(Function(c) c.Db_Value).Distinct().Max(),
                                     5)
        Dim DbValue As Integer = maxValue
        Dim curve As New IsoAcousticCurve()
        curve.Db_Value = DbValue + 5
        ' The change is recorded against the graph's curve list so undo can remove the curve
        ' again.
        _changes.Add(UndoableChange.AddToList(curve, _table.Graph.IsoAcousticCurves, Nothing, "", -1))
        _table.Graph.IsoAcousticCurves.Add(curve)
        Dim node As New TreeNode(DbValue+5 & " db(A)", 1, 1)
        node.Name = curve.guid.ToString()
        Tree.FlattenNodes.First(Function(n) n.Name = "AcousticData").Nodes.Add(node)
        ' Selecting the node raises AfterSelect, which loads the new curve into the data panel.
        Tree.SelectedNode = node
        DrawChart()
    End Sub

    Private Sub Tree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles Tree.NodeMouseClick
        ' The add-curve menu is enabled only for a right-click on the "Acoustic Data Lwa" category
        ' node.
        If e.Button = MouseButtons.Right And e.Node.Name = "AcousticData" Then
            ContextMenuTree.Enabled = True
        Else
            ContextMenuTree.Enabled = False
        End If
    End Sub

    Private Sub DbValueChanged(value As Integer)
        Dim curve As IsoAcousticCurve = _table.Graph.IsoAcousticCurves.Single(Function(c) c.guid.ToString() = Tree.SelectedNode.Name)
        ' For example "35 db(A)" gives 35; the curve's old value is taken from the label, not from
        ' the curve.
        Dim OldValue As Integer = Integer.Parse(Tree.SelectedNode.Text.Split().First())
        _changes.Add(New UndoableChange(curve, "Db_Value", value, OldValue, Nothing, ""))
        curve.Db_Value = value
        Tree.SelectedNode.Text = value.ToString() & " db(A)"
        ' Returns focus to the tree after the edit came from the panel.
        Tree.Select()
        pnlAirdiffuserIsoAcousticData.Title = GetIsoAcousticDataPanelTitle(Tree.SelectedNode)
        DrawChart()
    End Sub

    Private Sub IsoAcousticDataGridChanged(value As List(Of Vertex))
        ' The panel's Type, set by UpdatePanel on selection, decides whether the grid belongs to a
        ' curve or to a model.
        If pnlAirdiffuserIsoAcousticData.Type = AirDiffuserTreenodeType.AcousticData Then
            IsoAcousticCurveGridChanged(value)
        Else
            ModelGridChanged(value)
        End If
        DrawChart()
    End Sub

    Private Sub IsoAcousticCurveGridChanged(value As List(Of Vertex))
        Dim curve As IsoAcousticCurve = _table.Graph.IsoAcousticCurves.Single(Function(c) c.guid.ToString() = Tree.SelectedNode.Name)
        Dim p As New Polyline(value, False)
        ' The old polyline object is kept as the undo value and a new one is assigned, rather than
        ' editing it in place.
        _changes.Add(New UndoableChange(curve, "CurvePLine", p, curve.CurvePLine, Nothing, ""))
        curve.CurvePLine = (p)
    End Sub

    Private Sub ModelGridChanged(value As List(Of Vertex))
        Dim model As AirDiffuserModel = GetTableModels().Single(Function(m) m.guid.ToString() = Tree.SelectedNode.Name)
        ' Only the grid's first and last points are used: they replace the first two TechnicalData
        ' rows, and every row from the third onward is kept. Points (100,20), (200,30), (300,50)
        ' give rows Q=100 Dpt=20 and Q=300 Dpt=50.
        Dim firstRow As New VelmeMex.Heating.Products.Util.AirDiffuserTechnicalDataRow() With {.Q = value.First().X,
            .Dpt = value.First().Y}
        Dim lastRow As New VelmeMex.Heating.Products.Util.AirDiffuserTechnicalDataRow() With {.Q = value.Last().X,
            .Dpt = value.Last().Y}
        Dim newTechnicalData As New VelmeMex.DataTypes.TList(Of VelmeMex.Heating.Products.Util.AirDiffuserTechnicalDataRow)({firstRow, lastRow})
        newTechnicalData.AddRange(model.TechnicalData.Skip(2))
        ' A new list replaces the old one so undo can restore the old list object as it was.
        _changes.Add(New UndoableChange(model, "TechnicalData", newTechnicalData, model.TechnicalData, Nothing, ""))
        model.TechnicalData = newTechnicalData
    End Sub

    Public Function GetUndoableCommand() As Command
        ' Each call appends the six property changes to _changes again.
        _changes.AddRange(GetTablePropertyChanges())
        Return New Command(_changes, String.Format("IsoAcoustic Data Changed for Table {0}", _table.Name), Nothing, Nothing)
    End Function

    Private Function GetTablePropertyChanges() As List(Of UndoableChange)
        ' All six entries are recorded whether or not a value changed, with new values from the
        ' live table and old ones from the snapshot.
        Dim changes As List(Of UndoableChange) = {
            New UndoableChange(_table, "Qmin", _table.Graph.Qmin, _originalTable.Graph.Qmin, Nothing, ""),
            New UndoableChange(_table, "Qmax", _table.Graph.Qmax, _originalTable.Graph.Qmax, Nothing, ""),
            New UndoableChange(_table, "Dpmin", _table.Graph.Dpmin, _originalTable.Graph.Dpmin, Nothing, ""),
            New UndoableChange(_table, "Dpmax", _table.Graph.Dpmax, _originalTable.Graph.Dpmax, Nothing, ""),
            New UndoableChange(_table, "Height", _table.Graph.Height, _originalTable.Graph.Height, Nothing, ""),
            New UndoableChange(_table, "Width", _table.Graph.Width, _originalTable.Graph.Width, Nothing, "")
            }.ToList()
        Return changes
    End Function

    Private Function Clone(table As AirDiffuserTable) As AirDiffuserTable
        ' A serialize and deserialize round trip gives a deep copy; view units, Manufacturer and
        ' Category are then set on the copy explicitly.
        Dim serialized As String = Serialization.XMLSerializer.Serialize(table)
        Dim d As XMLDeserializer = New XMLDeserializer(Applications.Application.Current.GetAppSpecificTypeNameReplacements(), True)
        Dim newTable As AirDiffuserTable = d.Deserialize(serialized, Nothing)
        newTable.UpdateViewUnits(_units)
        newTable.Manufacturer = table.Manufacturer
        newTable.Category = table.Category
        Return newTable
    End Function

    Private Sub DrawChart()
        ' Calls before the drawing document exists do nothing; vdLoaded draws once it is created.
        If vd.ActiveDocument Is Nothing Then Return

        ' Every redraw clears all entities and rebuilds the whole chart from the current table.
        vd.ActiveDocument.Model.Entities.RemoveAll()
        Dim chart As AirDiffusersChart = New AirDiffusersChart(_table, _units)
        chart.Draw(New Document(vd.ActiveDocument), Nothing)

        vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.Redraw(True)
    End Sub

    Private Sub OKButton_Click(sender As Object, e As System.EventArgs) Handles OKButton.Click
        ' Only closes with OK; the edits were already applied to the table as they were made.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub vdLoaded() Handles vd.AfterNewDocument
        DrawChart()
    End Sub

End Class
End Namespace
