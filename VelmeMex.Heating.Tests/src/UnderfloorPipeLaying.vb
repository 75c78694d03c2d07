' Draws an underfloor circuit from each possible input click point of one outline and gathers
' every result into a single drawing document saved as PDF. For each candidate point, a copy of
' the outline is shifted right so the runs sit side by side. The floor heating tool is then driven
' by clicks, and both the preview figures and the committed 2D sketch are cloned into the
' document. Undo removes the circuit before the next run.
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Tests
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures

<TestClass()>
Public Class UnderfloorPipeLaying

  <ClassInitialize()>
  Public Shared Sub Init(ByVal testContext As TestContext)
    TestBed.Initialize(testContext)
  End Sub

  <TestInitialize()>
  Public Sub TestInitialize()
    Abbreviations.ClearBuilding()
  End Sub

  <TestMethod(), Ignore("Νόμισα ότι βρήκα ένα λάθος αλλά τελικά σχεδιάζεται σωστά η σωλήνα")>
  Public Sub InputPointOnAllPossibleSides()
    Dim box As New Box(New Point(0, 0), New Point(3, 3))
    Dim polyline As Polyline = box.ToPolyline()
    TryAllPoints(polyline)
  End Sub

  Private Sub TryAllPoints(ByVal polyline As Polyline)
    Dim doc As New vdDocumentComponent
    doc.Document.Model.Entities.Add(polyline.ToVdPolyline(doc.Document))
    ' n starts at 1 so no copy lands on the original outline already in the document; for the 3 by
    ' 3 box the shift is 4, giving copies at X+4, X+8 and so on.
    For n = 1 To UnderfloorCircuit.GetAllPossibleInputClickPoints(polyline).Count
      Dim pline As Polyline = polyline.Copy()
      Dim shift As Double = (New Box(polyline)).Width + 1
      pline.Vertexes.ToList().ForEach(Sub(v)
                                        v.X += shift * n
                                      End Sub)
      ' Points are recomputed on the shifted copy, and n - 1 turns the 1-based counter into a list
      ' index.
      Dim Pt As Point = UnderfloorCircuit.GetAllPossibleInputClickPoints(pline)(n - 1)
      ClickFloorHeatingTool()
      Tests.Abbreviations.Click(pline.Points.ToArray())
      Tests.Abbreviations.Click(pline.Points.First())
      ' The figures drawn for Pt before the committing click at Pt are kept alongside the final
      ' sketch.
      Dim result = Tests.Abbreviations.TestActionDraw(Pt)
      Dim uhfCircuitFigures = result.Figures.Select(Function(f) DirectCast(f.Clone(doc.Document), vdPrimary)).Cast(Of vdFigure)().ToArray()
      doc.Document.Model.Entities.AddItems(uhfCircuitFigures)
      Tests.Abbreviations.Click(Pt)
      Dim uhf = bld.Elements.OfType(Of UnderfloorCircuit).Single()
      Dim sketch2d = pnl.Get2dSketchOf(uhf)
      Dim uhfSketchFigures = sketch2d.Figures.Select(Function(f) DirectCast(f.Clone(doc.Document), vdPrimary)).Cast(Of vdFigure)().ToArray()
      doc.Document.Model.Entities.AddItems(uhfSketchFigures)
      ' Undo removes the circuit, so Single on the next pass finds just the new one.
      PressUndoKey()
    Next
    doc.Document.SaveAs("c:\temp\underfloor.pdf")
  End Sub

End Class
