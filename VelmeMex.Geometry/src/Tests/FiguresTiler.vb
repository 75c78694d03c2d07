Imports VelmeMex.Math
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.dSettings
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports System.Runtime.CompilerServices
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ActionUtilities
Imports VelmeMex.DataTypes
Imports Orientation8Points = VelmeMex.Geometry.Orientation8Points

Namespace Tests
Public Class FiguresTiler

    Private ReadOnly figureGroups As New List(Of List(Of vdFigure))
    ''' <summary>
    ''' Nothing means no wrapping, because column = columns then never tests True and every group
    ''' stays in one row.
    ''' </summary>
    Private ReadOnly columns? As Integer
    Private column As Integer
    Private verticalDisplacementMatrix As New Matrix

    Public Sub New(Optional columns As Integer? = Nothing)
        Me.columns = columns
    End Sub

    Public Sub AddGroup(group As IEnumerable(Of vdFigure))
        group.ToList.ForEach(Sub(f) f.Transformby(Me.verticalDisplacementMatrix))
        If figureGroups.Any AndAlso column > 0 Then
            Dim lb = GetBoundingBox(figureGroups.Last)
            Dim horizontalDisplacementMatrix As New Matrix
            ' The shift is the previous group's right edge plus a 0.5 gap. For example, Left 2 and
            ' Width 3 give 5.5, so a group whose own left is 0 starts just past that gap.
            horizontalDisplacementMatrix.TranslateMatrix(lb.Left + lb.Width + 0.5, 0, 0)
            group.ToList.ForEach(Sub(f) f.Transformby(horizontalDisplacementMatrix))
        End If
        figureGroups.Add(group.ToList)
        column += 1
        If column = columns Then
            column = 0
            Dim br = GetBoundingBox(GetFigures)
            verticalDisplacementMatrix = New Matrix
            ' This replaces the matrix rather than composing with it: the next row moves down by
            ' the height of the combined box of every figure added so far.
            verticalDisplacementMatrix.TranslateMatrix(0, -br.Height, 0)
        End If
    End Sub

    Private Function GetBoundingBox(group As IEnumerable(Of vdFigure)) As Box
        Dim sel As New vdSelection
        For Each f In group
            sel.AddItem(f, True, vdSelection.AddItemCheck.Nochecking)
        Next
        Return New Box(sel.GetBoundingBox)
    End Function

    Public Function ToDocument() As vdDocument
        Dim doc1 As New vdDocumentComponent
        ' The figures are cloned into the new document, so later changes to the tiler's figures do
        ' not reach the returned document.
        Dim figures = figureGroups.SelectMany(Function(g) g).Cast(Of vdFigure).Select(Function(f) CType(f, vdPrimary).Clone(doc1.Document)).Cast(Of vdFigure).ToArray
        doc1.Document.Model.Entities.AddItems(figures)
        Return doc1.Document
    End Function

    Public Sub ViewPdf()
        Dim filename = System.IO.Path.GetTempFileName().Replace(".tmp", ".pdf")
        ToDocument().SaveAs(filename)
        Process.Start(filename)
    End Sub

    Public Function GetFigures() As IEnumerable(Of vdFigure)
        Return figureGroups.SelectMany(Function(g) g)
    End Function


End Class
End Namespace
