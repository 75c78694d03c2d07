Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Undo

Namespace UI
    ''' <summary>
    ''' Chooses which PV strings of the project a PV array on the plan belongs to. GetPvStrings
    ''' gives the strings ticked; GetChanges the list changes from the array's current strings
    ''' (empty when the choice is unchanged).
    ''' </summary>
    Public Class frmEditPVArrayStrings
        Inherits System.Windows.Forms.Form

        Private ReadOnly _PV As PVArray_Symbol
        Friend ReadOnly ListStrings As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}
        Private ReadOnly _Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        Public Sub New(project As ElectricalProject, pv As PVArray_Symbol)
            _PV = pv
            Name = "frmEditPVArrayStrings"
            Text = SimpleLocalization.L("PV strings of the array", "Φωτοβολταϊκές στοιχειοσειρές της συστοιχίας")
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(380, 420)
            _Buttons.Controls.AddRange({Cancel_Button, OK_Button})
            Controls.Add(ListStrings)
            Controls.Add(_Buttons)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            Dim current = CurrentStrings()
            For Each s As PVString In project.GetPVStrings
                ListStrings.Items.Add(s, current.Contains(s))
            Next
        End Sub

        Private Function CurrentStrings() As List(Of PVString)
            Return _PV.PVStrings.Select(Function(r) TryCast(r.Obj, PVString)).Where(Function(s) s IsNot Nothing).ToList()
        End Function

        ''' <summary>The strings ticked, in the project's order.</summary>
        Public Function GetPvStrings() As List(Of PVString)
            Return ListStrings.CheckedItems.Cast(Of PVString).ToList()
        End Function

        ''' <summary>
        ''' The strings taken off the array and those added to it, as list changes on its string
        ''' references; none when the ticked strings are the array's strings.
        ''' </summary>
        Public Function GetChanges() As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Dim chosen = GetPvStrings()
            For Each r In _PV.PVStrings
                If Not chosen.Contains(TryCast(r.Obj, PVString)) Then changes.Add(UndoableChange.RemoveFromList(r, _PV.PVStrings))
            Next
            Dim current = CurrentStrings()
            For Each s In chosen
                If Not current.Contains(s) Then changes.Add(UndoableChange.AddToList(New ObjectReference With {.Obj = s}, _PV.PVStrings))
            Next
            Return changes
        End Function
    End Class
End Namespace
