Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools

Namespace UI
''' <summary>
''' Asks for the base point and the target point of a move of the selection. Either point can be
''' typed or picked on the plan ("Pick"), in which case the form asks the tool for a point through
''' pointRequested and receives it in PointPicked. Each change previews the moved selection; OK
''' hands the parameters to receive. The form is shown modeless, beside the plan.
''' </summary>
Public Class frmGetDisplacementParameters
    Inherits Form
    Implements IPointInputAcceptor

    Private ReadOnly _language As String
    Private ReadOnly _Selection As List(Of Element)
    Private ReadOnly _Preview As Action(Of List(Of Element), DisplacementParameters)
    Private ReadOnly _Receive As Action(Of DisplacementParameters)
    Private ReadOnly _PointRequested As Action(Of String, IPointInputAcceptor)

    Private ReadOnly nmFromX As New NumericUpDown, nmFromY As New NumericUpDown
    Private ReadOnly nmToX As New NumericUpDown, nmToY As New NumericUpDown
    Private WithEvents btnPickFrom As New Button With {.Text = "Pick"}
    Private WithEvents btnPickTo As New Button With {.Text = "Pick"}
    Private WithEvents btnOK As New Button With {.Text = "OK"}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel"}

    Public Sub New(language As String, selection As List(Of Element),
                   preview As Action(Of List(Of Element), DisplacementParameters),
                   receive As Action(Of DisplacementParameters),
                   pointRequested As Action(Of String, IPointInputAcceptor))
        _language = language
        _Selection = selection
        _Preview = preview
        _Receive = receive
        _PointRequested = pointRequested
        Me.Text = SimpleLocalization.L("Move", "Μετακίνηση")
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(360, 130)
        Me.TopMost = True

        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 4, .RowCount = 3, .Padding = New Padding(6)}
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("From", "Από"), .AutoSize = True}, 0, 0)
        layout.Controls.Add(nmFromX, 1, 0) : layout.Controls.Add(nmFromY, 2, 0) : layout.Controls.Add(btnPickFrom, 3, 0)
        layout.Controls.Add(New Label With {.Text = SimpleLocalization.L("To", "Προς"), .AutoSize = True}, 0, 1)
        layout.Controls.Add(nmToX, 1, 1) : layout.Controls.Add(nmToY, 2, 1) : layout.Controls.Add(btnPickTo, 3, 1)
        layout.Controls.Add(btnOK, 2, 2) : layout.Controls.Add(btnCancel, 3, 2)
        Me.Controls.Add(layout)
        For Each nm In {nmFromX, nmFromY, nmToX, nmToY}
            nm.DecimalPlaces = 3 : nm.Minimum = -1000000 : nm.Maximum = 1000000 : nm.Increment = 0.1D : nm.Width = 80
            AddHandler nm.ValueChanged, Sub() PreviewParameters()
        Next
        ' The base point starts at the centre of the selection.
        If selection IsNot Nothing AndAlso selection.Any Then
            Dim c = New Geometry.Box(selection.Select(Function(e) e.BoundingBox)).Center
            nmFromX.Value = CDec(c.X) : nmFromY.Value = CDec(c.Y)
            nmToX.Value = CDec(c.X) : nmToY.Value = CDec(c.Y)
        End If
    End Sub

    ''' <summary>
    ''' The move from the From point to the To point.
    ''' </summary>
    Public ReadOnly Property Parameters As DisplacementParameters
        Get
            Return New DisplacementParameters With {
                .FromPoint = New Geometry.Point(CDbl(nmFromX.Value), CDbl(nmFromY.Value)),
                .ToPoint = New Geometry.Point(CDbl(nmToX.Value), CDbl(nmToY.Value))}
        End Get
    End Property

    Private Sub PreviewParameters()
        _Preview?.Invoke(_Selection, Parameters)
    End Sub

    Private Sub btnPickFrom_Click(sender As Object, e As EventArgs) Handles btnPickFrom.Click
        _PointRequested?.Invoke("From", Me)
    End Sub

    Private Sub btnPickTo_Click(sender As Object, e As EventArgs) Handles btnPickTo.Click
        _PointRequested?.Invoke("To", Me)
    End Sub

    ''' <summary>
    ''' The point picked on the plan goes to the field that asked for it; the tool then stops
    ''' waiting for a point.
    ''' </summary>
    Public Sub PointPicked(point As Geometry.Point, Optional pointType As String = "") Implements IPointInputAcceptor.PointPicked
        If point IsNot Nothing Then
            If pointType = "From" Then
                nmFromX.Value = CDec(point.X) : nmFromY.Value = CDec(point.Y)
            Else
                nmToX.Value = CDec(point.X) : nmToY.Value = CDec(point.Y)
            End If
        End If
        _PointRequested?.Invoke("", Nothing)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        _PointRequested?.Invoke("", Nothing)
        _Receive?.Invoke(Parameters)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        _PointRequested?.Invoke("", Nothing)
        _Preview?.Invoke(Nothing, Nothing)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
