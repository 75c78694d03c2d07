' Builds a window with one opacity slider per element grouping and reports slider changes in
' batches. Each slider starts at the value opacityGetter returns for the grouping's key, and every
' move is queued in valueChanges. On each Timer1 tick the queue is reduced to the latest value per
' grouping, OpacityChanged is raised once for each, and the queue is emptied.
#Region "Imported Namespaces"

Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes.EntityConverter
Imports VectorDraw.Geometry
Imports VectorDraw.Serialize

#End Region

Namespace UI
Public Class frmTransparencySettings

    Public Event OpacityChanged(grouping As ElementGrouping, opacity As Int32)

    ''' <summary>
    ''' Holds every slider move, in order, since the last tick. A tick with an empty list raises
    ''' nothing.
    ''' </summary>
    Private valueChanges As New List(Of Tuple(Of ElementGrouping, Int32))
    Private elements As IEnumerable(Of Element)
    Private opacityGetter As Func(Of String, Int32)

    Public Sub New(groupings As IEnumerable(Of ElementGrouping), elements As IEnumerable(Of Element), opacityGetter As Func(Of String, Int32))

        InitializeComponent()
        Me.elements = elements
        Me.opacityGetter = opacityGetter
        AddControls(groupings)

    End Sub

    Private Sub AddControls(groupings As IEnumerable(Of ElementGrouping))
        Dim nodesPanels As Panel() = groupings.Select(Function(g) GetDomainPanel(g)) _
            .ToArray

        FlowLayoutPanel1.Controls.AddRange(nodesPanels)
    End Sub


    Private Function GetDomainPanel(grouping As ElementGrouping) As Panel

        Dim groupingLabel As Label
        Dim panel As New Panel() With
            {
                .Width = FlowLayoutPanel1.Width - 30,
                .Height = 50
            }

        groupingLabel = New Label With {.AutoSize = True, .Text = grouping.Name}
        panel.Controls.Add(groupingLabel)

        ' Value is set before the handler is attached, so the starting value is not queued. The
        ' getter must return 0 to 100, or TrackBar rejects it.
        Dim trackBar = New TrackBar With {.Minimum = 0, .Maximum = 100, .Value = opacityGetter(grouping.Key)}
        panel.Controls.Add(trackBar)
        trackBar.Left = 200
        trackBar.Width = panel.Width - trackBar.Left
        AddHandler trackBar.ValueChanged, Sub() valueChanges.Add(Tuple.Create(grouping, trackBar.Value))

        Return panel

    End Function

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.Click

        Close()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        DebouncedValueChanges.ForEach(Sub(v) RaiseEvent OpacityChanged(v.Item1, v.Item2))
        valueChanges.Clear

    End Sub

    Private Function DebouncedValueChanges() As List(Of Tuple(Of ElementGrouping, Int32))
        ' Keeps first-seen order and the last value for each grouping. For example, moves A=10,
        ' B=5, A=40 give A=40, then B=5.
        Dim debounced = valueChanges.GroupBy(Function(v) v.Item1).Select(Function(g) Tuple.Create(g.Key, g.Last.Item2)).ToList

        Return debounced

    End Function


End Class
End Namespace
