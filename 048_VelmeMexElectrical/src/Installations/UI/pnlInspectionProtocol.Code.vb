Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Installations.UI
    ''' <summary>
    ''' The inspection protocol of the installation: the checks and remarks of the protocol
    ''' (bound to the project's InspectionProtocol through the controls' tags), the distribution
    ''' tree with the circuits of the selected board and the measurements taken on each circuit,
    ''' read from the instruments' files. Remarks can be kept in, and taken from, the user's
    ''' library of standard texts.
    ''' </summary>
    Partial Public Class pnlInspectionProtocol
        Implements IHasToolSet, ISetsHistoryCheckPoints, IDataChanger, IRaisesGenericEvent

        Private components As System.ComponentModel.IContainer
        Private ReadOnly _Project As ElectricalProject
        Private WithEvents _Controls As XControlList
        Private _toolSet As Toolset

        Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

        Public Sub New(project As ElectricalProject)
            InitializeComponent()
            _Project = project
            _Controls = New XControlList(Me, String.Format("ElectricalInstallations\{0}", Me.Name), False)
            _Controls.Localize(Application.Current.Language)
            If _Project.InspectionProtocol Is Nothing Then _Project.InspectionProtocol = New Installations.InspectionProtocol
            _Controls.SetDatasource(_Project.InspectionProtocol, "InspectionProtocol")
            Forms.LoadPanelTree(MyTree, _Project, Forms.PanelViews.Hierachical, Nothing, True, False, False, False, False, False, False)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then components.Dispose()
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

#Region " Active objects "
        Private ReadOnly Property ActivePinakas As Pinakas
            Get
                Return If(MyTree.SelectedNode Is Nothing, Nothing, TryCast(MyTree.SelectedNode.Tag, Pinakas))
            End Get
        End Property

        Private ReadOnly Property ActiveCircuit As Circuit
            Get
                If GridCircuits.ActiveRow Is Nothing Then Return Nothing
                Return TryCast(GridCircuits.ActiveRow.ListObject, Circuit)
            End Get
        End Property
#End Region

#Region " Tree and grids "
        Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
            ' The circuits of the board, its incomer first; other nodes show none.
            If ActivePinakas Is Nothing Then
                GridCircuits.DataSource = Nothing
            Else
                GridCircuits.DataSource = ActivePinakas.AllCircuitsPlusIncomer
            End If
            GridMeasurements.DataSource = Nothing
            RaiseEvent SetHistoryCheckPoint()
        End Sub

        Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
            ' A right click selects the node first, so the menu acts on the node under the mouse.
            If e.Button = MouseButtons.Right Then MyTree.SelectedNode = e.Node
        End Sub

        Private Sub GridCircuits_AfterRowActivate(sender As Object, e As EventArgs) Handles GridCircuits.AfterRowActivate
            Dim c = ActiveCircuit
            GridMeasurements.DataSource = If(c Is Nothing, Nothing, New List(Of Measurement) From {c.Measurement})
        End Sub

        Private Sub GridCircuits_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridCircuits.InitializeRow
            Dim c = TryCast(e.Row.ListObject, Circuit)
            If c Is Nothing Then Return
            ' Circuits without cable are left out unless the protocol asks for them.
            e.Row.Hidden = c.Cable IsNot Nothing AndAlso c.Cable.Length = 0 AndAlso Not _Project.InspectionProtocol.ShowCablesWithZerolength
            ' A circuit whose loop impedance exceeds the calculated limit is marked.
            If c.Measurement IsNot Nothing AndAlso c.Cable IsNot Nothing AndAlso c.Measurement.Zs > 0 AndAlso c.Cable.Zs > 0 AndAlso c.Measurement.Zs > c.Cable.Zs Then
                e.Row.Appearance.BackColor = Color.MistyRose
            Else
                e.Row.Appearance.BackColor = Color.Empty
            End If
        End Sub

        ''' <summary>The cell button of a circuit reads its measurements from an instrument file.</summary>
        Private Sub GridCircuits_ClickCellButton(sender As Object, e As CellEventArgs) Handles GridCircuits.ClickCellButton
            If TryCast(e.Cell.Row.ListObject, Circuit) Is Nothing Then Return
            GridCircuits.ActiveRow = e.Cell.Row
            LoadMeasurementFile()
        End Sub

        Private Sub GridMeasurements_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridMeasurements.InitializeLayout
            e.Layout.Override.HeaderClickAction = HeaderClickAction.Select
            For Each col As UltraGridColumn In e.Layout.Bands(0).Columns
                If col.Key = "guid" Then col.Hidden = True
                If col.DataType Is GetType(Double) Then col.Format = "N2"
            Next
        End Sub
#End Region

#Region " Measurements "
        Private Sub ButtonLoad_Click(sender As Object, e As EventArgs) Handles ButtonLoad.Click
            LoadMeasurementFile()
        End Sub

        ''' <summary>
        ''' Reads an instrument's measurement file and keeps it with the protocol, as one undoable
        ''' change.
        ''' </summary>
        Private Sub LoadMeasurementFile()
            Dim frm As New Instruments.UI.frmInstrumentMeasurement(Application.Current.Folders.MyDocumentsFolder, "")
            If frm.ShowDialog = DialogResult.OK AndAlso frm.Measurement IsNot Nothing Then
                Dim cmd As New Command(UndoableChange.AddToList(frm.Measurement, _Project.InspectionProtocol.MeasurementFiles), "MeasurementFile")
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                GridCircuits.Rows.Refresh(RefreshRow.FireInitializeRow)
            End If
        End Sub

        ''' <summary>Forgets the measurement files of the protocol (undoable).</summary>
        Private Sub ButtonClear_Click(sender As Object, e As EventArgs) Handles ButtonClear.Click
            If _Project.InspectionProtocol.MeasurementFiles.Count = 0 Then Return
            Dim cmd As New Command(UndoableChange.ClearListChanges(_Project.InspectionProtocol.MeasurementFiles), "ClearMeasurements")
            cmd.Execute()
            RaiseEvent DataChanged(cmd, Me)
            GridCircuits.Rows.Refresh(RefreshRow.FireInitializeRow)
        End Sub
#End Region

#Region " Remarks library "
        ''' <summary>The file of standard texts kept for one kind of remark.</summary>
        Private Shared Function TextsFile(kind As String) As String
            Return IO.Path.Combine(Application.Current.Folders.GetAppDataFolder("InspectionTexts"), kind & ".txt")
        End Function

        ''' <summary>The texts kept for a kind of remark, one entry per block (entries end with a line "---").</summary>
        Private Shared Function LibraryTexts(kind As String) As List(Of String)
            Dim f = TextsFile(kind)
            If Not IO.File.Exists(f) Then Return New List(Of String)
            Return IO.File.ReadAllText(f).Split(New String() {vbCrLf & "---" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(t) t.Trim).Where(Function(t) t <> "").ToList
        End Function

        Private Sub TextToLibrary(kind As String, text As String)
            If String.IsNullOrWhiteSpace(text) Then Return
            If LibraryTexts(kind).Contains(text.Trim) Then Return
            Dim f = TextsFile(kind)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(f))
            IO.File.AppendAllText(f, text.Trim & vbCrLf & "---" & vbCrLf)
            MessageBox.Show(SimpleLocalization.L("The text was added to the library.", "Το κείμενο προστέθηκε στη βιβλιοθήκη."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        ''' <summary>Lets the user pick one of the kept texts and sets it on the protocol (undoable).</summary>
        Private Sub TextFromLibrary(kind As String, propertyName As String)
            Dim texts = LibraryTexts(kind)
            If texts.Count = 0 Then
                MessageBox.Show(SimpleLocalization.L("The library holds no texts of this kind.", "Η βιβλιοθήκη δεν έχει κείμενα αυτού του είδους."), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            Using frm As New Form With {.Text = SimpleLocalization.L("Standard texts", "Τυποποιημένα κείμενα"), .Size = New Size(520, 360), .StartPosition = FormStartPosition.CenterParent}
                Dim lst As New ListBox With {.Dock = DockStyle.Fill}
                lst.Items.AddRange(texts.Cast(Of Object).ToArray)
                Dim ok As New System.Windows.Forms.Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                frm.Controls.Add(lst)
                frm.Controls.Add(ok)
                frm.AcceptButton = ok
                lst.SelectedIndex = 0
                If frm.ShowDialog(Me) <> DialogResult.OK OrElse lst.SelectedItem Is Nothing Then Return
                Dim oldValue = CallByName(_Project.InspectionProtocol, propertyName, CallType.Get)
                Dim cmd As New Command(New UndoableChange(_Project.InspectionProtocol, propertyName, CStr(lst.SelectedItem), oldValue), propertyName)
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                _Controls.Update("")
            End Using
        End Sub

        Private Sub btnMesurments31FromLib_Click(sender As Object, e As EventArgs) Handles btnMesurments31FromLib.Click
            TextFromLibrary("Measurements31", "MeasurementRemarks31")
        End Sub

        Private Sub btnMesurments31ToLib_Click(sender As Object, e As EventArgs) Handles btnMesurments31ToLib.Click
            TextToLibrary("Measurements31", _Project.InspectionProtocol.MeasurementRemarks31)
        End Sub

        Private Sub btnMesurments35FromLib_Click(sender As Object, e As EventArgs) Handles btnMesurments35FromLib.Click
            TextFromLibrary("Measurements35", "MeasurementRemarks35")
        End Sub

        Private Sub btnMesurments35ToLib_Click(sender As Object, e As EventArgs) Handles btnMesurments35ToLib.Click
            TextToLibrary("Measurements35", _Project.InspectionProtocol.MeasurementRemarks35)
        End Sub

        Private Sub btnTestsFromLib_Click(sender As Object, e As EventArgs) Handles btnTestsFromLib.Click
            TextFromLibrary("Tests", "TestingCheckRemarks")
        End Sub

        Private Sub btnTestsToLib_Click(sender As Object, e As EventArgs) Handles btnTestsToLib.Click
            TextToLibrary("Tests", _Project.InspectionProtocol.TestingCheckRemarks)
        End Sub

        Private Sub btnVisualCheckFromLib_Click(sender As Object, e As EventArgs) Handles btnVisualCheckFromLib.Click
            TextFromLibrary("VisualCheck", "OpticalCheckRemarks")
        End Sub

        Private Sub btnVisualCheckToLib_Click(sender As Object, e As EventArgs) Handles btnVisualCheckToLib.Click
            TextToLibrary("VisualCheck", _Project.InspectionProtocol.OpticalCheckRemarks)
        End Sub
#End Region

#Region " Interfaces "
        Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
            RaiseEvent DataChanged(cmd, Me)
            GridCircuits.Rows.Refresh(RefreshRow.FireInitializeRow)
        End Sub

        Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
            Get
                If _toolSet Is Nothing Then
                    _toolSet = New Toolset
                    _toolSet.Ribbon.AddTabs(New RibbonTab("TabInspectionProtocol", ""))
                End If
                Return _toolSet
            End Get
        End Property

        Public Sub UpdateMyToolset(toolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
            ToolSet.UpdateToolState(toolKey, e)
            RaiseEvent UpdateVisualisedToolset(ToolSet, False)
        End Sub

        Public ReadOnly Property PanelTree As System.Windows.Forms.TreeView Implements ISetsHistoryCheckPoints.PanelTree
            Get
                Return MyTree
            End Get
        End Property

        Public ReadOnly Property PanelTree_SelectedNodeName As String Implements ISetsHistoryCheckPoints.PanelTree_SelectedNodeName
            Get
                Return If(MyTree.SelectedNode Is Nothing, "", MyTree.SelectedNode.Name)
            End Get
        End Property
#End Region

    End Class
End Namespace
