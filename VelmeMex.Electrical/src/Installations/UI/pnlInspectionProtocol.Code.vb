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
            ' The active circuit's readings show under the circuits grid, which covers the tab that holds them.
            GridMeasurements.Dock = DockStyle.Bottom
            GridMeasurements.Height = 120
            GridMeasurements.Visible = False
            SplitContainer3.Panel1.Controls.Add(GridMeasurements)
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
            ' A board shows its circuits, its incomer first, over the protocol's tabs; any other
            ' node shows the tabs.
            If ActivePinakas Is Nothing Then
                GridCircuits.DataSource = Nothing
                tbcInspectionProtocol.BringToFront()
            Else
                GridCircuits.DataSource = ActivePinakas.AllCircuitsPlusIncomer
                GridCircuits.BringToFront()
            End If
            GridMeasurements.DataSource = Nothing
            GridMeasurements.Visible = ActivePinakas IsNot Nothing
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

        ''' <summary>
        ''' The columns the panel's strings name ("GridCircuits_" and the column's key) show under
        ''' that name, the circuit's other members are hidden; an unbound MeasurementFile column is
        ''' the button, captioned from the strings, that reads a circuit's readings from a file.
        ''' </summary>
        Private Sub GridCircuits_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridCircuits.InitializeLayout
            Dim strings As Dictionary(Of String, String) = Nothing
            _Controls.Translations.TryGetValue(Application.Current.Language.ToLowerInvariant, strings)
            If Not e.Layout.Bands(0).Columns.Exists("MeasurementFile") Then e.Layout.Bands(0).Columns.Add("MeasurementFile").Style = ColumnStyle.Button
            For Each col As UltraGridColumn In e.Layout.Bands(0).Columns
                Dim key = "GridCircuits_" & col.Key
                col.Hidden = strings Is Nothing OrElse Not strings.ContainsKey(key)
                If Not col.Hidden Then col.Header.Caption = strings(key)
            Next
            If Not e.Layout.Bands(0).Columns("MeasurementFile").Hidden Then e.Layout.Bands(0).Columns("MeasurementFile").DefaultCellValue = strings("MeasurementFileButton")
        End Sub

        ''' <summary>The cell button of a circuit reads its measurements from an instrument file.</summary>
        Private Sub GridCircuits_ClickCellButton(sender As Object, e As CellEventArgs) Handles GridCircuits.ClickCellButton
            Dim c = TryCast(e.Cell.Row.ListObject, Circuit)
            If c Is Nothing Then Return
            GridCircuits.ActiveRow = e.Cell.Row
            LoadMeasurementFile(c)
        End Sub

        Private Sub GridMeasurements_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridMeasurements.InitializeLayout
            e.Layout.Override.HeaderClickAction = HeaderClickAction.Select
            For Each col As UltraGridColumn In e.Layout.Bands(0).Columns
                If col.Key = "guid" Then col.Hidden = True
                If col.DataType Is GetType(Double) Then col.Format = "N2"
            Next
        End Sub

        ''' <summary>
        ''' A reading typed into the measurements grid is one undoable change of the circuit's
        ''' measurement (the grid writes the value itself); undo and redo show the measurement again.
        ''' </summary>
        Private Sub GridMeasurements_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles GridMeasurements.AfterCellUpdate
            Dim cmd As New Command(New UndoableChange(e.Cell.Row.ListObject, e.Cell.Column.Key, e.Cell.Value, e.Cell.OriginalValue), "", Sub(o) GridCircuits_AfterRowActivate(GridCircuits, EventArgs.Empty)) With {.Executed = True}
            RaiseEvent DataChanged(cmd, Me)
        End Sub
#End Region

#Region " Measurements "
        Private Sub ButtonLoad_Click(sender As Object, e As EventArgs) Handles ButtonLoad.Click
            LoadMeasurementFile(Nothing)
        End Sub

        ''' <summary>
        ''' Reads an instrument's measurement file and keeps it with the protocol, and puts its
        ''' readings into the circuits, as one undoable change: a group whose extra fields name a
        ''' board's circuit ("DB1.3", or "DB1" and "3") goes to that circuit, the others to the
        ''' circuit the file was loaded for (Nothing: none).
        ''' </summary>
        Private Sub LoadMeasurementFile(forCircuit As Circuit)
            Dim frm As New Instruments.UI.frmInstrumentMeasurement(Application.Current.Folders.MyDocumentsFolder, "")
            If frm.ShowDialog = DialogResult.OK AndAlso frm.Measurement IsNot Nothing Then
                Dim changes As New List(Of UndoableChange) From {UndoableChange.AddToList(frm.Measurement, _Project.InspectionProtocol.MeasurementFiles)}
                changes.AddRange(ReadingChanges(frm.Measurement, forCircuit))
                Dim cmd As New Command(changes, "MeasurementFile")
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                GridCircuits.Rows.Refresh(RefreshRow.FireInitializeRow)
                GridCircuits_AfterRowActivate(GridCircuits, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' The changes that put a file's readings into the measurements of the circuits its groups
        ''' are for: insulation R into Riso (the first reading of a circuit with, a second without),
        ''' loop impedance Z into Zs (Ik when the file gives no Z: the protocol takes one of the
        ''' two), line impedance Z into ZLine, an RCD's trip current (I, Id) and touch voltage (Ut,
        ''' Uc) into Imess and Vmess. Zero readings are left out.
        ''' </summary>
        Friend Function ReadingChanges(file As Instruments.MeasurementFile, forCircuit As Circuit) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Dim risoTaken As New HashSet(Of Circuit)
            For Each g As Instruments.MeasurementGroup In file.MeasurementGroups()
                Dim c As Circuit = If(NamedCircuit(g), forCircuit)
                If c Is Nothing Then Continue For
                Dim take = Sub(prop As String, value As Double)
                               If value <> 0 Then changes.Add(New UndoableChange(c.Measurement, prop, value))
                           End Sub
                Select Case g.GroupType
                    Case Measurement.Types.Riso
                        take(If(risoTaken.Add(c), "RisoWith", "RisoWithout"), Reading(g, "R"))
                    Case Measurement.Types.ZLoop
                        Dim z As Double = Reading(g, "Z")
                        If z <> 0 Then take("Zs", z) Else take("Ik", Reading(g, "Ik"))
                    Case Measurement.Types.ZLINE
                        take("ZLine", Reading(g, "Z"))
                    Case Measurement.Types.RCD_all, Measurement.Types.RCD_trip_current, Measurement.Types.RCD_trip_time, Measurement.Types.RCD_Uc, Measurement.Types.RCD_AUTO
                        take("RCDImess", Reading(g, "I", "Id"))
                        take("RCDVmess", Reading(g, "Ut", "Uc"))
                End Select
            Next
            Return changes
        End Function

        ''' <summary>The first non-zero reading of a group under one of the symbols, or 0.</summary>
        Private Shared Function Reading(g As Instruments.MeasurementGroup, ParamArray symbols As String()) As Double
            Return g.Measurements.Where(Function(r) symbols.Contains(r.Symbol) AndAlso r.Value <> 0).Select(Function(r) r.Value).FirstOrDefault()
        End Function

        ''' <summary>The circuit of the project a group's extra fields name, or Nothing.</summary>
        Private Function NamedCircuit(g As Instruments.MeasurementGroup) As Circuit
            Dim aux = {g.Aux1, g.Aux2, g.Aux3, g.Aux4}.Where(Function(a) Not String.IsNullOrWhiteSpace(a)).Select(Function(a) a.Trim).ToList
            If aux.Count = 0 Then Return Nothing
            For Each board As Pinakas In _Project.PPCNode.GetSubPinakesRecursive()
                For Each c As Circuit In board.AllCircuitsPlusIncomer
                    Dim no As String = c.SingleLineNoFinal
                    If aux.Contains($"{board.ShortName}.{no}") OrElse (aux.Contains(board.ShortName) AndAlso aux.Contains(no)) Then Return c
                Next
            Next
            Return Nothing
        End Function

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
                Dim cmd As New Command(New UndoableChange(_Project.InspectionProtocol, propertyName, CStr(lst.SelectedItem), oldValue), propertyName, Sub(o) _Controls.Update(""))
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
