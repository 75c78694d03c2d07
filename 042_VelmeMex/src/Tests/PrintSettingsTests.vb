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

End Class
End Namespace
