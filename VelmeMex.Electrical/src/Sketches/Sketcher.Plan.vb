Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Electrical.Elements
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches
    ''' <summary>
    ''' The plan (2D) sketches of the electrical elements on the architectural floor: symbols with
    ''' their tags, cable lines, the symbols legend, the electrical legend and the installer's
    ''' stamp. Built on the architectural sketcher, whose shared helpers (connection lines, pen
    ''' colours of selected elements) they use.
    ''' </summary>
    Partial Public Class Sketcher
        Inherits Architectural.Sketches.Sketcher2D

        Private ReadOnly _Document As vdDocument
        Private ReadOnly _LengthUnit As Integer

        ''' <param name="document">The drawing the figures are made for.</param>
        ''' <param name="lengthUnit">The building's length unit (0 for metres).</param>
        Public Sub New(document As vdDocument, lengthUnit As Integer)
            _Document = document
            _LengthUnit = lengthUnit
        End Sub

#Region " Helpers "
        Private Shared Function NewText(doc As vdDocument, s As String, at As gPoint, height As Double, color As Color) As vdText
            Dim t As New vdText(doc, s, at, height)
            t.PenColor.SystemColor = color
            Return t
        End Function

        Private Shared Function NewPolyline(doc As vdDocument, pts As IEnumerable(Of gPoint), color As Color, closed As Boolean) As vdPolyline
            Dim gp As New gPoints
            gp.AddRange(pts)
            Dim pl As New vdPolyline(doc, gp)
            If closed Then pl.Flag = VdConstPlineFlag.PlFlagCLOSE
            pl.PenColor.SystemColor = color
            Return pl
        End Function

        ''' <summary>The four corners of a rectangle turned by angle (rad) about a point.</summary>
        Private Shared Function Rectangle(at As gPoint, left As Double, right As Double, down As Double, up As Double, angle As Double) As List(Of gPoint)
            Dim result As New List(Of gPoint)
            For Each c In {New Double() {-left, -down}, New Double() {right, -down}, New Double() {right, up}, New Double() {-left, up}}
                result.Add(New gPoint(at.x + c(0) * System.Math.Cos(angle) - c(1) * System.Math.Sin(angle),
                                      at.y + c(0) * System.Math.Sin(angle) + c(1) * System.Math.Cos(angle), at.z))
            Next
            Return result
        End Function
#End Region

#Region " Symbols "
        ''' <summary>
        ''' A symbol as placed: the block of its library symbol inserted at its point with its
        ''' scale and rotation (the block's extents as an outline when the drawing has no such
        ''' block or the block is blank), and its tag when shown. A selected symbol takes the
        ''' selection colour. The symbol takes its box from the block as placed, and an anchor
        ''' point at the centre of each circle of the block (at its insertion point when the block
        ''' has none), as the PV symbols do.
        ''' </summary>
        Public Shared Function GetSymbolSketch(d As vdDocument, s As eSymbol, selected As Boolean, lengthUnit As Integer, sketchType As Sketcher2D.SketchType) As Sketch
            Dim color As Color = If(selected, Sketcher2D.GetProperPenColor2D(selected, sketchType), s.Color)
            Dim figs As New List(Of vdFigure)
            Dim at As gPoint = s.InsertionPoint.TogPoint
            Dim block As vdBlock = If(String.IsNullOrEmpty(s.BlockName), Nothing, d.Blocks.FindName(s.BlockName))
            If block Is Nothing AndAlso s.LibSymbol IsNot Nothing AndAlso IO.File.Exists(s.LibSymbol.BlockFullPath) Then
                block = d.Blocks.AddFromFile(s.LibSymbol.BlockFullPath, True)
            End If
            Dim anchors As New List(Of Geometry.Point)
            If block IsNot Nothing AndAlso block.Entities.Count > 0 Then
                Dim ins As New vdInsert(d)
                ins.Block = block
                ins.InsertionPoint = at
                ins.Xscale = s.Scale
                ins.Yscale = s.Scale
                ins.Rotation = s.RotationRad
                ins.PenColor.SystemColor = color
                figs.Add(ins)
                For Each c In ins.Explode().OfType(Of vdCircle)()
                    anchors.Add(New Geometry.Point(c.Center.x, c.Center.y, 0.0))
                Next
            Else
                Dim lx = 0.1, rx = 0.1, h = 0.2
                If s.LibSymbol IsNot Nothing Then
                    If s.LibSymbol.BlockLX > 0 Then lx = s.LibSymbol.BlockLX
                    If s.LibSymbol.BlockRX > 0 Then rx = s.LibSymbol.BlockRX
                    If s.LibSymbol.BlockY > 0 Then h = s.LibSymbol.BlockY
                End If
                figs.Add(NewPolyline(d, Rectangle(at, lx * s.Scale, rx * s.Scale, h / 2 * s.Scale, h / 2 * s.Scale, s.RotationRad), color, True))
            End If
            If anchors.Count = 0 Then anchors.Add(New Geometry.Point(at.x, at.y, 0.0))
            s.SetBlockGeometry(New Geometry.Box(figs(0).BoundingBox), anchors)
            If s.ShowTag AndAlso s.FinalTag.Trim <> "" Then
                figs.Add(NewText(d, s.FinalTag, s.TagPoint.TogPoint, s.TagHeight, color))
            End If
            Return New Sketch(s, figs, selected)
        End Function
#End Region

#Region " Cable lines "
        ''' <summary>
        ''' A cable line: its route in its colour (the selection colour when selected) and its tag
        ''' (cable form and length) when shown.
        ''' </summary>
        Public Shared Function GetCableLineSketch(d As vdDocument, l As Architectural.Elements.Element, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
            Dim cl = TryCast(l, CableLine)
            Dim figs As New List(Of vdFigure)
            If cl Is Nothing OrElse cl.Polyline Is Nothing Then Return New Sketch(l, figs, selected)
            Dim color As Color = If(selected, Sketcher2D.GetProperPenColor2D(selected, sketchType), cl.Color)
            Dim route = cl.Polyline.ToVdPolyline(d, color, 0, Geometry.Polyline.ClosedFlagArgument.Open, Nothing, False)
            figs.Add(route)
            If cl.TagVisible AndAlso Not String.IsNullOrWhiteSpace(cl.Tag) AndAlso cl.TagPoint IsNot Nothing Then
                figs.Add(NewText(d, cl.Tag, cl.TagPoint.TogPoint, If(cl.TagTextHeight > 0, cl.TagTextHeight, 0.1), color))
            End If
            Return New Sketch(l, figs, selected)
        End Function
#End Region

#Region " Boards "
        ''' <summary>
        ''' Draws the busbars of a board, with the circuits on them, as a single-line diagram in
        ''' the sketcher's drawing (which is cleared first).
        ''' </summary>
        Public Sub SketchPinakas(p As Pinakas)
            If p Is Nothing OrElse p.MainBusbar Is Nothing Then Return
            Dim sl As New Singleline(New VelmeMex.Drawings.Document(_Document), New Settings, Singleline.FormatModes.SplitInForms)
            sl.DrawBusbar(p.MainBusbar, True)
        End Sub
#End Region

#Region " Legends and stamp "
        ''' <summary>
        ''' The electrical legend of a floor: its title and, one row each, the symbols on the
        ''' floor, under the legend's top-left corner. None while the floor's Show legend is off,
        ''' as the floor's stamp follows its Show stamp. The legend targets the symbols, as
        ''' GetLegendsToResketch (ElectricalTools) reads its TargetNodes.
        ''' </summary>
        Public Shared Function Get_ElectricalLegendSketch(d As vdDocument, fl As Architectural.Elements.FloorLegend, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
            If Not fl.TargetNodes.Contains(GetType(eSymbol)) Then fl.TargetNodes.Add(GetType(eSymbol))
            If Not fl.Floor.LegendVisible Then Return Nothing
            Dim color As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
            Dim figs As New List(Of vdFigure)
            Dim h As Double = 0.15 * If(fl.Scale > 0, fl.Scale, 1)
            Dim p As gPoint = fl.TopLeft.TogPoint
            figs.Add(NewText(d, If(String.IsNullOrWhiteSpace(fl.Title), Applications.SimpleLocalization.L("Electrical legend", "Υπόμνημα ηλεκτρολογικών"), fl.Title), p, h * 1.3, color))
            Dim row As Integer = 1
            For Each t In fl.TargetNodes
                For Each o In fl.GetLegendableObjects(t)
                    figs.Add(NewText(d, o.ToString, New gPoint(p.x, p.y - row * h * 1.6, p.z), h, color))
                    row += 1
                Next
            Next
            Return New Sketch(fl, figs, selected)
        End Function

        ''' <summary>
        ''' The installer's stamp on a floor: a frame holding the installer's name, speciality and
        ''' licence number, under the stamp's top-left corner.
        ''' </summary>
        Public Shared Function GetElectricianFloorStamp(d As vdDocument, electrician As Object, fs As Architectural.Elements.FloorStamp, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
            Dim color As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
            Dim figs As New List(Of vdFigure)
            Dim sc As Double = If(fs.Scale > 0, fs.Scale, 1)
            Dim h As Double = 0.15 * sc
            Dim p As gPoint = fs.TopLeft.TogPoint
            Dim lines As New List(Of String)
            If electrician IsNot Nothing Then
                lines.Add(CStr(CallByName(electrician, "Name", CallType.Get)))
                lines.Add(CStr(CallByName(electrician, "Eidikotita", CallType.Get)))
                lines.Add(CStr(CallByName(electrician, "License", CallType.Get)))
            End If
            For i = 0 To lines.Count - 1
                figs.Add(NewText(d, lines(i), New gPoint(p.x + h, p.y - (i + 1) * h * 1.6, p.z), h, color))
            Next
            Dim width As Double = System.Math.Max(3 * sc, lines.Select(Function(s) If(s, "").Length).DefaultIfEmpty(0).Max * h * 0.8 + 2 * h)
            Dim height As Double = (lines.Count + 1) * h * 1.6
            figs.Add(NewPolyline(d, {p, New gPoint(p.x + width, p.y, p.z), New gPoint(p.x + width, p.y - height, p.z), New gPoint(p.x, p.y - height, p.z)}, color, True))
            Return New Sketch(fs, figs, selected)
        End Function

        ''' <summary>The symbols legend as a sketch of the drawing; the legend takes the box it is drawn in.</summary>
        Public Function GetSketch2d(legend As SymbolsLegend, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
            Dim figs = GetSymbolsLegend2dFigures(legend)
            If selected Then
                Dim c = Sketcher2D.GetProperPenColor2D(selected, sketchType)
                figs.ForEach(Sub(f) f.PenColor.SystemColor = c)
            End If
            legend.SetBoundingBox(vdUtil.Figures.GetBoundingBox(figs))
            Return New Sketch(legend, figs, selected)
        End Function

        ''' <summary>
        ''' The symbols legend: one row per kind of symbol on the floor (its name), with the count
        ''' where the legend gives quantities, from the legend's top-left corner downwards. The
        ''' per-room legend lists them room by room under each room's name, the symbols in no room
        ''' last.
        ''' </summary>
        Public Function GetSymbolsLegend2dFigures(legend As SymbolsLegend) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)
            Dim sc As Double = If(legend.Scale > 0, legend.Scale, 1)
            Dim h As Double = 0.15 * sc
            Dim p As gPoint = legend.TopLeft.TogPoint
            figs.Add(NewText(_Document, If(String.IsNullOrWhiteSpace(legend.Title), Applications.SimpleLocalization.L("Symbols", "Σύμβολα"), legend.Title), p, h * 1.3, Color.Black))
            Dim showCount As Boolean = legend.Type <> SymbolsLegend.LegendType.DistinctSymbols
            Dim perRoom As Boolean = legend.Type = SymbolsLegend.LegendType.QuantitiesPerRoom
            Dim row As Integer = 1
            For Each room In legend.GetFloorSymbols().GroupBy(Function(s) If(perRoom, s.Room, Nothing)).OrderBy(Function(r) r.Key Is Nothing).ThenBy(Function(r) r.Key?.Name)
                If perRoom Then
                    figs.Add(NewText(_Document, If(room.Key?.Name, Applications.SimpleLocalization.L("No room", "Εκτός δωματίου")), New gPoint(p.x, p.y - row * h * 1.6, p.z), h, Color.Black))
                    row += 1
                End If
                For Each g In room.GroupBy(Function(s) s.SymbolName).OrderBy(Function(x) x.Key)
                    Dim text As String = If(showCount, $"{g.Key}  x{g.Count}", g.Key)
                    figs.Add(NewText(_Document, text, New gPoint(p.x + If(perRoom, h, 0), p.y - row * h * 1.6, p.z), h, Color.Black))
                    row += 1
                Next
            Next
            Return figs
        End Function
#End Region

    End Class
End Namespace
