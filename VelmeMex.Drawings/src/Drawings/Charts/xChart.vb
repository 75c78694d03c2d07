' Holds the parts of a chart, namely optional axes, a list of elements and an optional legend, and
' assembles their drawn figures into one figures group. Each part draws itself into its own group,
' which is then attached as a sub-group in the order axes, elements, legend, with the title added
' last. BoundingBox and AllFigures read the figures left by the last draw, so Draw must run before
' they return anything meaningful.
Imports VelmeMex.Geometry
Imports VectorDraw.Professional

Namespace Drawings.Charts
    Public Class xChart

#Region "FIELDS"

        Protected _fGroup As FiguresGroup
        Protected _Elements As List(Of Element)
        Protected _Axes As Axes
        Protected _Legend As Legend

        Protected _Title As String
        Protected _TitleHeight As Double = 5
        Protected _Document As Drawings.Document
#End Region


#Region "PROPERTIES"

        Public ReadOnly Property FiguresGroup As FiguresGroup
            Get
                Return _fGroup
            End Get
        End Property


        Public ReadOnly Property Elements As List(Of Element)
            Get
                Return _Elements
            End Get
        End Property

        Public Property Axes As Axes
            Get
                Return _Axes
            End Get
            Set(value As Axes)
                _Axes = value
            End Set
        End Property

        Public Property Legend As Legend
            Get
                Return _Legend
            End Get
            Set(value As Legend)
                _Legend = value
            End Set
        End Property

#End Region


#Region "CONSTRUCTOR"


        Public Sub New()
            _fGroup = New FiguresGroup(Me)
            _Elements = New List(Of Element)
        End Sub

#End Region

#Region "INSTANCE METHODS"

        Public Overridable Sub Draw(ByVal Document As Drawings.Document, Optional ByVal InsertionPoint As Point = Nothing)

            _Document = Document
            ' Clearing before redrawing keeps repeated calls from piling up old sub-groups.
            FiguresGroup.ClearFigures()

            If _Axes IsNot Nothing Then
                _Axes.Draw(Document)
                FiguresGroup.AddSubGroup(_Axes.FiguresGroup)
            End If

            ' Elements are drawn in list order, so later elements' figures follow earlier ones in
            ' the group.
            For Each E In _Elements
                E.Draw(Document)
                FiguresGroup.AddSubGroup(E.FiguresGroup)
            Next

            If _Legend IsNot Nothing Then
                _Legend.Draw(Document)
                FiguresGroup.AddSubGroup(_Legend.FiguresGroup)
            End If
            ' A Nothing title compares equal to an empty string in Visual Basic, so it is skipped
            ' as well. The title must come last because its position depends on the bounding box
            ' of everything drawn before it.
            If _Title <> "" Then
                Dim BB As VectorDraw.Geometry.Box = FiguresGroup.GetBoundingBox
                ' The title is centred horizontally on that box and raised one title height above
                ' its top. Example: a box spanning x 0 to 100 with top 50 and the default height 5
                ' puts the title point at (50, 55).
                Dim P1 As Point = New Point(BB.MidPoint.x, BB.Top + _TitleHeight)
                Dim Txt As vdFigures.vdText = Document.CreateText(True, _Title, P1.TogPoint, _TitleHeight, 0, Constants.PenColors.ByLayer, CType(6, VectorDraw.Professional.Constants.VdConstHorJust), CType(8, VectorDraw.Professional.Constants.VdConstVerJust))
                FiguresGroup.AddFigure(Txt)
            End If
        End Sub


        Public ReadOnly Property BoundingBox As Box
            Get
                Return New Box(FiguresGroup.GetBoundingBox)
            End Get
        End Property

        Public ReadOnly Property AllFigures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Get
                Dim R As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
                ' Figures are gathered from the legend, axes and elements only. The title text
                ' lives directly in the chart's own group, so it is not included.
                If _Legend IsNot Nothing Then R.AddRange(_Legend.FiguresGroup(True))
                If _Axes IsNot Nothing Then R.AddRange(_Axes.FiguresGroup(True))
                For Each E In _Elements
                    R.AddRange(E.FiguresGroup(True))
                Next
                Return R
            End Get
        End Property

#End Region

#Region "EVENT HANDLERS"
        Public Overridable Sub ActionDraw(sender As Object, ByVal [action] As Object, isHideMode As Boolean, ByRef cancel As Boolean)

        End Sub

#End Region

    End Class
End Namespace
