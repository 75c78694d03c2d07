' Dialog that shows a room's area, net floor height and volume, recomputes volume as area times
' height when either input changes, and hands the final volume to the caller through
' SelectedVolume once it closes with OK.
Imports VelmeMex.Applications

Namespace UI
Public Class frmEditRoomVolume
    Public Sub New(room As Elements.Room)
        InitializeComponent()
        Me.Text = room.Name
        nmArea.Value = room.Area
        nmHeight.Value = room.Floor.NetHeight
        ' Volume is set last because setting area and height fires their ValueChanged handlers,
        ' which overwrite volume, so the room's stored volume is what first appears.
        nmVolume.Value = room.Volume

        LabelFloorPlanArea.Text = SimpleLocalization.L("Area in floor plan", "Εμβαδό στην κάτοψη")
        LabelHeight.Text = SimpleLocalization.L("Height", "Ύψος")
        LabelVolume.Text = SimpleLocalization.L("Volume", "Όγκος")
    End Sub

    Private Sub nmArea_ValueChanged(sender As Object, e As EventArgs) Handles nmArea.ValueChanged
        ' For example, area 20 and height 3 give 60; the product must fit nmVolume's range, or
        ' setting Value throws.
        nmVolume.Value = nmArea.Value * nmHeight.Value
    End Sub

    Private Sub nmHeight_ValueChanged(sender As Object, e As EventArgs) Handles nmHeight.ValueChanged
        nmVolume.Value = nmArea.Value * nmHeight.Value
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property SelectedVolume As Double
        Get
            ' The control's Decimal value is widened to Double.
            Return nmVolume.Value
        End Get
    End Property

End Class
End Namespace
