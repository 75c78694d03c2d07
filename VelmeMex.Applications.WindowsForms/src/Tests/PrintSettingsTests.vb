Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Applications.WindowsForms.Printing
Imports VelmeMex.Drawings.Printing

Namespace Printing.Tests

<TestClass>
Public Class PrintSettingsTests

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
        Dim app As New ErrorReporting.Tests.ErrorReportingTestApplication()
        VelmeMex.Applications.Application.SetInstance(app)
        app.Initialize()
    End Sub

    ''' <summary>
    ''' The print preview draws scaled copies of the plan: the plan's own symbols (block inserts) stay
    ''' where they are, so the editor keeps them and the next paper's fit starts from the plan.
    ''' </summary>
    <TestMethod>
    Public Sub PrintPreview_LeavesThePlanAsItWas()
        Dim doc = (New VectorDraw.Professional.Components.vdDocumentComponent).Document
        Dim symbol As New vdBlock(doc, "Symbol")
        symbol.Entities.AddItem(New vdLine(doc, New gPoint(0, 0, 0), New gPoint(0.5, 0.5, 0)))
        doc.Blocks.AddItem(symbol)
        doc.Model.Entities.AddItem(New vdLine(doc, New gPoint(0, 0, 0), New gPoint(20, 10, 0)))
        Dim insert As New vdInsert(doc) With {.Block = symbol, .InsertionPoint = New gPoint(10, 5, 0)}
        doc.Model.Entities.AddItem(insert)

        Using host As New Form, panel As New pnlEditPrintSettings(doc, New Settings With {.Scale = 0.01, .PaperWidth = 297, .PaperHeight = 210}, DUnit.Meter, formOption:=False, applyWaterMarksIfNeeded:=False)
            host.Controls.Add(panel)
            host.Show()
            Application.DoEvents()
        End Using

        Assert.AreEqual(10, insert.InsertionPoint.x, 0.000001)
        Assert.AreEqual(5, insert.InsertionPoint.y, 0.000001)
    End Sub

    ''' <summary>
    ''' A floor's underlay leaves its image definition among the plan's figures, with no layer of
    ''' its own, also after the underlay is removed: the preview still copies the plan.
    ''' </summary>
    <TestMethod>
    Public Sub PrintPreview_CopiesThePlanBesideAnUnderlaysImageDefinition()
        Dim doc = (New VectorDraw.Professional.Components.vdDocumentComponent).Document
        doc.Model.Entities.AddItem(New vdImageDef(doc, "FloorPlanImageDrawing"))
        doc.Model.Entities.AddItem(New vdLine(doc, New gPoint(0, 0, 0), New gPoint(20, 10, 0)))

        Using host As New Form, panel As New pnlEditPrintSettings(doc, New Settings With {.Scale = 0.01, .PaperWidth = 297, .PaperHeight = 210}, DUnit.Meter, formOption:=False, applyWaterMarksIfNeeded:=False)
            host.Controls.Add(panel)
            host.Show()
            Application.DoEvents()
            Assert.IsTrue(panel.FullDocument.Model.Entities.OfType(Of vdLine).Any(Function(l) l.Layer.Name = "Document"))
        End Using
    End Sub

    ''' <summary>
    ''' Auto fit of a sketch drawn in millimetres (the board dimensioning's unit): without a form the
    ''' net area is the paper less 5 mm, so on A4 landscape a sketch 100 x 50 mm fills its 287 mm width.
    ''' </summary>
    <TestMethod>
    Public Sub AutoFit_InMillimetres_FillsTheNetArea()
        Dim doc = (New VectorDraw.Professional.Components.vdDocumentComponent).Document
        doc.Model.Entities.AddItem(New vdLine(doc, New gPoint(0, 0, 0), New gPoint(100, 50, 0)))
        Dim settings As New Settings With {.Scale = 1, .PaperWidth = 297, .PaperHeight = 210}

        Using host As New Form, panel As New pnlEditPrintSettings(doc, settings, DUnit.Milimeter, formOption:=False, applyWaterMarksIfNeeded:=False)
            host.Controls.Add(panel)
            host.Show()
            Application.DoEvents()
            Dim autoFit = CType(panel.Controls.Find("CheckAutoFit", True)(0), CheckBox)
            autoFit.Checked = False
            autoFit.Checked = True
            Dim line = panel.FullDocument.Model.Entities.OfType(Of vdLine).Single(Function(l) l.Layer.Name = "Document")
            Assert.AreEqual(287, Math.Abs(line.EndPoint.x - line.StartPoint.x), 0.01)
        End Using
    End Sub

    ''' <summary>
    ''' The plan's PDF, written as the floor plan's PDF export writes it, is at the chosen scale: at
    ''' 1/50 on A3 a 10 m wall is 200 mm (566.93 pt) long on the page.
    ''' </summary>
    <TestMethod>
    Public Sub PlanPdf_IsAtTheChosenScale()
        Dim doc = (New VectorDraw.Professional.Components.vdDocumentComponent).Document
        doc.Model.Entities.AddItem(New vdLine(doc, New gPoint(0, 0, 0), New gPoint(10, 0, 0)))
        Dim settings As New Settings With {.Scale = 0.02, .PaperWidth = 420, .PaperHeight = 297}
        Dim pdfFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".pdf")

        Using host As New Form, panel As New pnlEditPrintSettings(doc, settings, DUnit.Meter, formOption:=False, applyWaterMarksIfNeeded:=False)
            host.Controls.Add(panel)
            host.Show()
            Application.DoEvents()
            Dim p = panel.FullDocument.ActiveLayOut.Printer
            p.PrinterName = pdfFile
            p.AdjustFrom(settings, False)
            Assert.IsTrue(p.PrintOut())
        End Using

        ' The lines ("x y m", "x y l") of the PDF's deflated streams.
        Dim bytes = File.ReadAllBytes(pdfFile)
        Dim latin1 = Text.Encoding.GetEncoding(28591)
        Dim lengths As New List(Of Double)
        For Each s As Match In Regex.Matches(latin1.GetString(bytes), "/FlateDecode[^>]*>>\s*stream\r?\n")
            Using r As New StreamReader(New DeflateStream(New MemoryStream(bytes, s.Index + s.Length + 2, bytes.Length - s.Index - s.Length - 2), CompressionMode.Decompress), latin1)
                For Each m As Match In Regex.Matches(r.ReadToEnd(), "([\d.]+) ([\d.]+) m\n([\d.]+) ([\d.]+) l")
                    lengths.Add(Math.Abs(Val(m.Groups(3).Value) - Val(m.Groups(1).Value)))
                Next
            End Using
        Next
        File.Delete(pdfFile)
        Assert.IsTrue(lengths.Any(Function(l) Math.Abs(l - 566.93) < 0.1), String.Join(" ", lengths))
    End Sub

End Class
End Namespace
