' Collects a rotation of the selected elements: an angle in degrees from -360 to 360 and a centre
' that is typed or picked on the plan. The caller supplies three callbacks. Preview gets the
' current parameters on every change. PointPicked-related pointRequested starts point picking with
' a key and this form, and stops it with an empty key and Nothing. Receive gets the final
' parameters on OK. The centre is seeded from the selection before the change handlers are
' attached, so opening the form shows no preview until a value is edited.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools

Namespace UI
''' <summary>
''' Asks for the angle (degrees, counter-clockwise) and the centre of a rotation of the selection.
''' The centre can be typed or picked on the plan ("Pick") through pointRequested/PointPicked.
''' Each change previews the rotated selection; OK hands the parameters to receive and Cancel
''' clears the preview. Shown modeless, beside the plan.
''' </summary>
Public Class frmGetRotationParameters
    Inherits Form
    Implements IPointInputAcceptor

    Private ReadOnly _language As String
    Private ReadOnly _Selection As List(Of Element)
    Private ReadOnly _Preview As Action(Of RotationParameters)
    Private ReadOnly _Receive As Action(Of RotationParameters)
    Private ReadOnly _PointRequested As Action(Of String, IPointInputAcceptor)

    ''' <summary>
    ''' Whole turns either way are the limit, and each arrow click moves the angle by five degrees.
    ''' </summary>
    Private ReadOnly nmAngle As New NumericUpDown With {.DecimalPlaces = 2, .Minimum = -360, .Maximum = 360, .Increment = 5, .Width = 80}
    Private ReadOnly nmCenterX As New NumericUpDown, nmCenterY As New NumericUpDown
    Private WithEvents btnPickCenter As New Button With {.Text = "Pick"}
    Private WithEvents btnOK As New Button With {.Text = "OK"}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel"}

    Public Sub New(language As String, selection As List(Of Element),
                   preview As Action(Of RotationParameters),
                   receive As Action(Of RotationParameters),
                   pointRequested As Action(Of String, IPointInputAcceptor))
        _language = language
        _Selection = selection
        _Preview = preview
        _Receive = receive
        _PointRequested = pointRequested
        Me.Text = SimpleLocalization.L("Rotate", "Περιστροφή")
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 130)
        Me.TopMost = True

        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 3, .Padding = New Padding(6)}
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Angle (°)", "Γωνία (°)"), .AutoSize = True}, 0, 0)
        layout.Controls.Add(nmAngle, 1, 0)
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("Centre", "Κέντρο"), .AutoSize = True}, 0, 1)
        layout.Controls.Add(nmCenterX, 1, 1) : layout.Controls.Add(nmCenterY, 2, 1) : layout.Controls.Add(btnPickCenter, 3, 1)
        layout.Controls.Add(btnOK, 2, 2) : layout.Controls.Add(btnCancel, 3, 2)
        Me.Controls.Add(layout)
        For Each nm In {nmCenterX, nmCenterY}
            ' Coordinates take three decimals within ±1,000,000, the same range the move form
            ' uses.
            nm.DecimalPlaces = 3 : nm.Minimum = -1000000 : nm.Maximum = 1000000 : nm.Increment = 0.1D : nm.Width = 80
        Next
        ' The centre starts at the centre of the selection.
        If selection IsNot Nothing AndAlso selection.Any Then
            ' The centre of the box built from all the selected elements' bounding boxes.
            Dim c = New Geometry.Box(selection.Select(Function(e) e.BoundingBox)).Center
            nmCenterX.Value = CDec(c.X) : nmCenterY.Value = CDec(c.Y)
        End If
        ' Attached only now, so seeding the centre above fires no preview; from here on every
        ' arrow click or typed value previews the rotation with freshly read Parameters.
        For Each nm In {nmAngle, nmCenterX, nmCenterY}
            AddHandler nm.ValueChanged, Sub() _Preview?.Invoke(Parameters)
        Next
    End Sub

    Public ReadOnly Property Parameters As RotationParameters
        Get
            ' Built anew on each read from the current field values; the angle stays the Decimal
            ' typed, the centre is converted to Double.
            Return New RotationParameters With {.Angle = nmAngle.Value, .Center = New Geometry.Point(CDbl(nmCenterX.Value), CDbl(nmCenterY.Value))}
        End Get
    End Property

    Private Sub btnPickCenter_Click(sender As Object, e As EventArgs) Handles btnPickCenter.Click
        ' Hands this form to the tool as the receiver of the picked point; the key "Center" is
        ' passed, but PointPicked does not read its pointType.
        _PointRequested?.Invoke("Center", Me)
    End Sub

    Public Sub PointPicked(point As Geometry.Point, Optional pointType As String = "") Implements IPointInputAcceptor.PointPicked
        ' A null point leaves the centre as it was; setting the fields fires their ValueChanged,
        ' so the preview follows the pick.
        If point IsNot Nothing Then
            nmCenterX.Value = CDec(point.X) : nmCenterY.Value = CDec(point.Y)
        End If
        ' An empty key with Nothing tells the tool to stop waiting for a point, whether or not one
        ' came.
        _PointRequested?.Invoke("", Nothing)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Any pending pick is ended and the preview cleared before receive gets the parameters.
        _PointRequested?.Invoke("", Nothing)
        _Preview?.Invoke(Nothing)
        _Receive?.Invoke(Parameters)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        _PointRequested?.Invoke("", Nothing)
        ' Cancel ends any pick and clears the preview; receive is never called on this path.
        _Preview?.Invoke(Nothing)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
