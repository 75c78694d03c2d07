' Holds the axes, data elements and legend of one chart and assembles their figures into one
' FiguresGroup. Draw must run before BoundingBox or AllFigures return anything useful, since they
' read the groups that drawing fills. Draw does the axes first, then each element in list order,
' then the legend. It places the title last, above everything already in the group.
Imports VelmeMex.Geometry

Namespace Drawings.Charts

   ''' <summary>
   ''' Subclasses must set _Legend, since Draw and AllFigures use it without a check. _Axes is
   ''' checked in both.
   ''' </summary>
   Public MustInherit Class Chart

      Protected _fGroup As FiguresGroup = New FiguresGroup(Me)
      Protected _Elements As New List(Of Element)
      Protected _Axes As Axes
      Protected _Legend As Legend
      Protected _Title As String
      Protected _TitleHeight As Double = 5.0 ' mm
      Protected _Document As Document

      Public ReadOnly Property FiguresGroup() As FiguresGroup
         Get
            Return _fGroup
         End Get
      End Property

      Public ReadOnly Property Elements() As List(Of Element)
         Get
            Return _Elements
         End Get
      End Property

      Public Overridable ReadOnly Property Axes() As Axes
         Get
            Return _Axes
         End Get
      End Property

      Public ReadOnly Property Legend() As Legend
         Get
            Return _Legend
         End Get
      End Property

      Public Property Title() As String
         Get
            Return _Title
         End Get
         Set(ByVal value As String)
            _Title = value
         End Set
      End Property

      ''' <summary>
      ''' Each part draws into its own group, which is then added as a subgroup, so clearing the
      ''' chart's group first avoids duplicates on redraw. Draw adds no legend subgroup itself.
      ''' </summary>
      Public Overridable Sub Draw(Document As Document, Optional InsertionPoint As Point = Nothing)
         _Document = Document
         Me.FiguresGroup.ClearFigures(True)
         If _Axes IsNot Nothing Then
            _Axes.Draw(Document)
            Me.FiguresGroup.AddSubGroup(_Axes.FiguresGroup)
         End If

         For Each elem As Element In _Elements
            elem.Draw(Document)
            Me.FiguresGroup.AddSubGroup(elem.FiguresGroup)
         Next

         _Legend.Draw(Document)

         ' Print title if must.
         If _Title <> "" Then
            ' The title is top-justified at _TitleHeight above the current box top, so the text
            ' fills the band just above the drawing, centred horizontally.
            Dim bx As VectorDraw.Geometry.Box = Me.FiguresGroup.GetBoundingBox(True)
            Dim pt3 As Point = New Point(bx.MidPoint.x, bx.Top + _TitleHeight)
            Dim txt As VectorDraw.Professional.vdFigures.vdText = Document.CreateText(True, _Title, pt3.TogPoint(), _TitleHeight, 0.0, Constants.PenColors.ByLayer,
                                 Constants.HorJustify.Middle, Constants.VerJustify.Top, "0", 0.0)
            Me.FiguresGroup.AddFigure(txt)
         End If
      End Sub

      Public ReadOnly Property BoundingBox() As Box
         Get
            Dim bx As VectorDraw.Geometry.Box = Me.FiguresGroup.GetBoundingBox(True)
            Return New Box(bx)
         End Get
      End Property

      ''' <summary>
      ''' Collects legend, axes and element figures in that order. The title text is only in the
      ''' chart's own group, so it is not included.
      ''' </summary>
      Public ReadOnly Property AllFigures() As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
         Get
            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Figures.AddRange(_Legend.FiguresGroup.FigureObjects)
            If _Axes IsNot Nothing Then Figures.AddRange(_Axes.FiguresGroup.FigureObjects)
            For Each elem As Element In _Elements
               Figures.AddRange(elem.FiguresGroup.FigureObjects)
            Next
            Return Figures
         End Get
      End Property

      ''' <summary>
      ''' Empty hook with an event-handler signature; subclasses can override it.
      ''' </summary>
      Public Overridable Sub ActionDraw(sender As Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef cancel As Boolean)
      End Sub


   End Class


End Namespace
