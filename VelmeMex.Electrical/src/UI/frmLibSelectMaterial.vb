Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Models

Namespace UI
    ''' <summary>
    ''' Picks one switchgear material from the shared library: a tree of the material categories
    ''' of the chosen selection mode (and voltage categories, when given) with their materials.
    ''' The form is kept and reused by its owner; every ShowDialog fills the tree again and
    ''' preselects the current material. The choice is read from Material after OK.
    ''' </summary>
    Public Class frmLibSelectMaterial
        Inherits System.Windows.Forms.Form

        Friend WithEvents MyTree As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}
        Private ReadOnly _Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        ''' <summary>The material chosen, Nothing until one is.</summary>
        Public Property Material As Material

        Public Sub New()
            Name = "frmLibSelectMaterial"
            Text = SimpleLocalization.L("Select material", "Επιλογή υλικού")
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(520, 640)
            _Buttons.Controls.AddRange({Cancel_Button, OK_Button})
            Controls.Add(MyTree)
            Controls.Add(_Buttons)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
        End Sub

        ''' <summary>
        ''' Shows the categories of selectionMode, limited to voltageCategories when that is not
        ''' Nothing, and to materials of applicationField unless it is Undefined. includeDummy shows
        ''' the placeholder materials too; favoritesOnly limits the list to the library favourites
        ''' where the library keeps them. manufacturer names whose product numbers are shown.
        ''' </summary>
        Public Overloads Function ShowDialog(manufacturer As Material.Manufacturers, current As Material, applicationField As Material.ApplicationsField,
                                             includeDummy As Boolean, favoritesOnly As Boolean, voltageCategories As List(Of CategoryMultilingual),
                                             selectionMode As MaterialCategory.SelectionModes) As DialogResult
            Material = current
            Text = $"{SimpleLocalization.L("Select material", "Επιλογή υλικού")} - {manufacturer}"
            Dim library = SwitchgearMaterials.SharedLib
            MyTree.BeginUpdate()
            MyTree.Nodes.Clear()
            Dim selectNode As TreeNode = Nothing
            For Each cat As MaterialCategory In library.MaterialCategories
                If cat.SelectionMode <> selectionMode Then Continue For
                If voltageCategories IsNot Nothing AndAlso Not voltageCategories.Any(Function(v) v.Equals(cat.VoltageCategory)) Then Continue For
                Dim catNode As New TreeNode(cat.Name) With {.Tag = cat}
                For Each m As Material In cat.GetMaterials
                    If m.IsDummy AndAlso Not includeDummy Then Continue For
                    If applicationField <> Material.ApplicationsField.Undefined AndAlso m.ApplicationField <> applicationField Then Continue For
                    If favoritesOnly AndAlso library.Type <> VelmeMex.Libraries.LibraryType.VelmeMex AndAlso Not library.IsMaterialFavorite(m) Then Continue For
                    Dim n As New TreeNode(m.ToString) With {.Tag = m}
                    catNode.Nodes.Add(n)
                    If m Is current Then selectNode = n
                Next
                If catNode.Nodes.Count > 0 Then MyTree.Nodes.Add(catNode)
            Next
            MyTree.EndUpdate()
            If selectNode IsNot Nothing Then
                MyTree.SelectedNode = selectNode
                selectNode.EnsureVisible()
            End If
            UpdateOK()
            Return MyBase.ShowDialog()
        End Function

        Private Sub UpdateOK()
            OK_Button.Enabled = MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is Material
        End Sub

        Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
            UpdateOK()
        End Sub

        Private Sub MyTree_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseDoubleClick
            If TypeOf e.Node.Tag Is Material Then
                Material = e.Node.Tag
                DialogResult = DialogResult.OK
            End If
        End Sub

        Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
            Material = TryCast(MyTree.SelectedNode?.Tag, Material)
        End Sub
    End Class

    ''' <summary>
    ''' Picks a feeder (a ready set of switchgear materials) from the shared and the user's feeder
    ''' libraries: the feeders of the panel's voltage level whose category has the given type and
    ''' phases. The feeder passed in is preselected; the choice is read from Feeder after OK.
    ''' </summary>
    Public Class frmLibSelectFeeder
        Inherits System.Windows.Forms.Form

        Friend WithEvents ListFeeders As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}
        Private ReadOnly _Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        ''' <summary>The feeder chosen.</summary>
        Public Property Feeder As Feeder

        Public Sub New(voltage As NodeTypeID, phases As Integer, type As FeederCategory.Types, manufacturer As Material.Manufacturers, current As Feeder)
            Name = "frmLibSelectFeeder"
            Text = $"{SimpleLocalization.L("Select feeder", "Επιλογή αναχώρησης")} - {manufacturer}"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(480, 520)
            _Buttons.Controls.AddRange({Cancel_Button, OK_Button})
            Controls.Add(ListFeeders)
            Controls.Add(_Buttons)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button

            Feeder = current
            Dim voltageCategory = If(voltage = NodeTypeID.MediumVoltage, VoltageCategories.SharedLib.MediumVoltage, VoltageCategories.SharedLib.LowVoltage)
            ' The user's feeders, as last saved in the user library, are offered beside the shipped ones.
            For Each f As Feeder In Feeders.SharedLib.GetFeeders(voltageCategory).Concat(New Feeders(VelmeMex.Libraries.LibraryType.User).GetFeeders(voltageCategory))
                If f.Category IsNot Nothing AndAlso (f.Category.Type <> type OrElse f.Category.Phases <> phases) Then Continue For
                ListFeeders.Items.Add(f)
            Next
            ' A user feeder given from the caller's own copy of the user library stands for the one read here.
            If current IsNot Nothing AndAlso Not ListFeeders.Items.Contains(current) Then current = If(ListFeeders.Items.Cast(Of Feeder).FirstOrDefault(Function(f) f.guid = current.guid AndAlso f.Code = current.Code), current)
            ' A feeder given but filtered out is still offered, so the current choice stays visible.
            If current IsNot Nothing AndAlso Not ListFeeders.Items.Contains(current) Then ListFeeders.Items.Insert(0, current)
            If current IsNot Nothing Then ListFeeders.SelectedItem = current
            OK_Button.Enabled = ListFeeders.SelectedItem IsNot Nothing
        End Sub

        Private Sub ListFeeders_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListFeeders.SelectedIndexChanged
            OK_Button.Enabled = ListFeeders.SelectedItem IsNot Nothing
        End Sub

        Private Sub ListFeeders_DoubleClick(sender As Object, e As EventArgs) Handles ListFeeders.DoubleClick
            If ListFeeders.SelectedItem Is Nothing Then Return
            Feeder = ListFeeders.SelectedItem
            DialogResult = DialogResult.OK
        End Sub

        Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
            Feeder = ListFeeders.SelectedItem
        End Sub
    End Class

    ''' <summary>
    ''' Brings a board's circuits in line with the symbols placed for it on the floor plans: for
    ''' each circuit that symbols are tied to, the load's power becomes the sum of their powers
    ''' (symbols in W, loads in kW).
    ''' The list shows circuit, symbols, power now and power from the plans; checked rows are
    ''' applied, as one undoable command (GetUndoCommand) that the caller executes.
    ''' </summary>
    Public Class frmSyncronizePanel
        Inherits System.Windows.Forms.Form

        Private ReadOnly _Pinakas As Elements.Pinakas
        Private ReadOnly _Building As Architectural.Elements.Building
        Friend ReadOnly ListCircuits As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True, .GridLines = True}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}
        Private ReadOnly _Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        Public Sub New(pinakas As Elements.Pinakas, building As Architectural.Elements.Building)
            _Pinakas = pinakas
            _Building = building
            Name = "frmSyncronizePanel"
            Text = $"{SimpleLocalization.L("Synchronize circuits with the floor plans", "Συγχρονισμός κυκλωμάτων με τις κατόψεις")} - {pinakas.ShortName}"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(640, 480)
            ListCircuits.Columns.Add(SimpleLocalization.L("Circuit", "Κύκλωμα"), 220)
            ListCircuits.Columns.Add(SimpleLocalization.L("Symbols", "Σύμβολα"), 80)
            ListCircuits.Columns.Add(SimpleLocalization.L("Power (kW)", "Ισχύς (kW)"), 100)
            ListCircuits.Columns.Add(SimpleLocalization.L("From plans (kW)", "Από κατόψεις (kW)"), 120)
            _Buttons.Controls.AddRange({Cancel_Button, OK_Button})
            Controls.Add(ListCircuits)
            Controls.Add(_Buttons)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            FillList()
        End Sub

        ''' <summary>Symbols of the board grouped by circuit, in the board's circuit order.</summary>
        Private Function SymbolsPerCircuit() As Dictionary(Of Elements.Circuit, List(Of Elements.eSymbol))
            Dim res As New Dictionary(Of Elements.Circuit, List(Of Elements.eSymbol))
            If _Building Is Nothing Then Return res
            For Each s In _Building.Elements.OfType(Of Elements.eSymbol)
                If s.Pinakas IsNot _Pinakas OrElse s.Circuit Is Nothing Then Continue For
                If Not res.ContainsKey(s.Circuit) Then res.Add(s.Circuit, New List(Of Elements.eSymbol))
                res(s.Circuit).Add(s)
            Next
            Return res
        End Function

        Private Sub FillList()
            ListCircuits.Items.Clear()
            Dim perCircuit = SymbolsPerCircuit()
            For Each c As Elements.Circuit In _Pinakas.AllCircuits
                If Not perCircuit.ContainsKey(c) Then Continue For
                Dim planKW As Double = perCircuit(c).Sum(Function(s) s.Power) / 1000
                Dim item As New ListViewItem({c.ToString, perCircuit(c).Count.ToString, $"{c.Load.kW:N3}", $"{planKW:N3}"}) With {.Tag = c}
                ' Rows that differ are checked, so OK applies exactly the differences.
                item.Checked = System.Math.Abs(c.Load.kW - planKW) > 0.0005
                ListCircuits.Items.Add(item)
            Next
        End Sub

        ''' <summary>
        ''' One command setting the load power of every checked circuit to the sum from the plans.
        ''' The board is recalculated after it runs.
        ''' </summary>
        Public Function GetUndoCommand() As Tools.ElementCommand
            Dim perCircuit = SymbolsPerCircuit()
            Dim changes As New List(Of Undo.UndoableChange)
            For Each item As ListViewItem In ListCircuits.Items
                If Not item.Checked Then Continue For
                Dim c As Elements.Circuit = item.Tag
                Dim planKW As Double = perCircuit(c).Sum(Function(s) s.Power) / 1000
                changes.Add(New Undo.UndoableChange(c.Load, NameOf(c.Load.kW), planKW, c.Load.kW, Nothing, c.ToString))
            Next
            Return New Tools.ElementCommand(changes, Text, _Pinakas, _Pinakas, Nothing, CType(Nothing, List(Of VelmeMex.Electrical.Elements.BusbarElement)), Nothing, True)
        End Function
    End Class
End Namespace
