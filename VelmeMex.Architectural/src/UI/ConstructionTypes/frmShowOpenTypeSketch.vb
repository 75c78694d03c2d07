Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches

Namespace UI.ConstructionTypes
''' <summary>
''' Shows the sketch of an opening's type (frame, glazing and the U-value in the caption), as
''' frmShowConTypeSketch shows a construction type. Read only: OK closes it.
''' </summary>
Public Class frmShowOpenTypeSketch
    Inherits Form

    Private ReadOnly _Opening As Opening
    Private ReadOnly _units As Units
    Private ReadOnly _Picture As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White}
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}

    Public Sub New(op As Opening, units As Units)
        _Opening = op
        _units = units
        Me.Text = If(op?.OpeningType Is Nothing, "", String.Format("{0}, U: {1:N3} W/m²K", op.OpeningType.Description, op.OpeningType.U))
        Me.ClientSize = New Size(520, 560)
        Me.StartPosition = FormStartPosition.CenterScreen
        Dim bottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 32, .Padding = New Padding(4)}
        bottom.Controls.Add(btnOK)
        Me.Controls.Add(_Picture)
        Me.Controls.Add(bottom)
        Me.AcceptButton = btnOK
        If op?.OpeningType IsNot Nothing Then
            _Picture.Image = ConstructionTypeSketcher.GetOpeningTypeThumbnail(op.OpeningType, 500, 500)
        End If
    End Sub
End Class
End Namespace
