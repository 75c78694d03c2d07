Imports VelmeMex.Applications
Imports VelmeMex.Undo

Namespace UI
    ''' <summary>
    ''' A small dialog that edits chosen properties of one object in a property grid (the motor
    ''' data of a load, for example). The edits are applied at once; OK keeps them and returns
    ''' them as one undoable command (Changes), Cancel puts every old value back.
    ''' </summary>
    Public Class frmObjectProperties
        Inherits System.Windows.Forms.Form

        Private ReadOnly _Target As Object
        Private ReadOnly _Changes As New List(Of UndoableChange)
        Friend ReadOnly Grid As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False, .PropertySort = PropertySort.NoSort}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}
        Private ReadOnly _Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        Public Sub New(title As String, target As Object, ParamArray propertyNames As String())
            _Target = target
            Name = "frmObjectProperties"
            Text = title
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(460, 420)
            _Buttons.Controls.AddRange({Cancel_Button, OK_Button})
            Controls.Add(Grid)
            Controls.Add(_Buttons)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            Grid.SelectedObject = New pnlSettingsView.PropertySubset(target, propertyNames)
            AddHandler Grid.PropertyValueChanged, AddressOf Grid_PropertyValueChanged
        End Sub

        ''' <summary>The edits made, as one command (already applied to the object).</summary>
        Public ReadOnly Property Changes As Command
            Get
                Return New Command(New List(Of UndoableChange)(_Changes), Text)
            End Get
        End Property

        Private Sub Grid_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs)
            If e.ChangedItem?.PropertyDescriptor Is Nothing Then Return
            Dim name = e.ChangedItem.PropertyDescriptor.Name
            _Changes.Add(New UndoableChange(_Target, name, e.ChangedItem.Value, e.OldValue, Nothing, name))
        End Sub

        Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
            ' The values were set while editing; they are put back, last edit first.
            For i As Integer = _Changes.Count - 1 To 0 Step -1
                CallByName(_Target, _Changes(i).PropertyName, CallType.Let, _Changes(i).OldValue)
            Next
            _Changes.Clear()
        End Sub
    End Class
End Namespace
