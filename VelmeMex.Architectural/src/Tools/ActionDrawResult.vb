' Bundles what one step of an interactive drawing action produces: preview figures, tooltip text
' and a snapped point. Callers build it with a constructor or Empty, then chain WithFigures, Drawn
' or DrawnOn, and SetTooltipTo, because each of these returns the same instance. The Contains
' properties inspect the collected figures by label or text.
#Region "Imports directives"
Imports System.Runtime.CompilerServices
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
#End Region

Namespace Tools
Public Class ActionDrawResult
    Sub New()

    End Sub

    Sub New(Optional point As Elements.aPoint = Nothing, Optional figures As IEnumerable(Of vdFigure) = Nothing,
            Optional tooltipText As String = "")

        Me.Point = point
        ' A Nothing sequence keeps the empty list from the field initializer, so Figures is not
        ' Nothing after this constructor.
        If figures IsNot Nothing Then Me.Figures = New List(Of vdFigure)(figures)
        Me.TooltipText = tooltipText

    End Sub

    Sub New(point As Point,
            figures As IEnumerable(Of vdFigure),
            Optional tooltipText As String = "")

        Me.Point = point
        Me.Figures = New List(Of vdFigure)(figures)
        Me.TooltipText = tooltipText

    End Sub

    Sub New(figures As IEnumerable(Of vdFigure),
            Optional tooltipText As String = "",
            Optional snappedPoint As Point = Nothing)

        Me.Figures = New List(Of vdFigure)(figures)
        Me.TooltipText = tooltipText
        Me.Point = snappedPoint

    End Sub

    Sub New(tooltipText As String)
        Me.TooltipText = tooltipText
    End Sub

    ''' <summary>
    ''' Builds a new instance on every read, so calling WithFigures on one Empty result does not
    ''' change another.
    ''' </summary>
    Public Shared ReadOnly Property Empty As ActionDrawResult
        Get
            Return New ActionDrawResult()
        End Get
    End Property


    Public Figures As New List(Of vdFigure)
    Function WithFigures(figures As IEnumerable(Of vdFigure)) As ActionDrawResult
        Me.Figures.AddRange(figures)
        Return Me
    End Function

    Function DrawnOn(action As Object) As ActionDrawResult
        ' Throws InvalidCastException unless action is an ActionManager.
        Return Drawn(DirectCast(action, ActionManager))
    End Function
    Function Drawn(action As BaseAction) As ActionDrawResult
        ' Under unit tests nothing is rendered, but the instance is still returned so chained
        ' calls keep working.
        If UnitTestsUtil.InUnitTests Then Return Me
        For Each fig In Figures
            fig.Draw(action.Render)
        Next
        Return Me
    End Function

    Public TooltipText As String

    Public ReadOnly Property ContainsMarkX As Boolean
        Get
            ' A case-sensitive substring match on each figure's Label; with no figures the result
            ' is False.
            Return Figures.Any(Function(f) f.Label.Contains("X"))
        End Get
    End Property

    Public ReadOnly Property ContainsSnapToPointFigures As Boolean
        Get
            Return Figures.Any(Function(f) f.Label.Contains("Snap"))
        End Get
    End Property

    Public ReadOnly Property ContainsExclamationMark As Boolean
            Get
                Return Figures _
                    .OfType(Of vdText)().Any(Function(text) text.TextString = "!")
            End Get
        End Property

    Function SetTooltipTo(document As vdDocument) As ActionDrawResult
        ' A Nothing tooltip leaves the document's tooltip as it is, but the empty default from the
        ' constructors clears it.
        If TooltipText IsNot Nothing Then
            document.ToolTipText = TooltipText
        End If
        Return Me
    End Function


    Public TooltipDisplayProperties As vdToolTipDispProps

    Public Point As Point

End Class

End Namespace
