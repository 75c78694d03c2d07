Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Libraries

Namespace Tests

    Partial Public Class ElectricalJobs

        ''' <summary>Installations -> YDKE tables: Export to the materials and the personnel library, done twice, adds the project's rows once (the second export finds them there).</summary>
        <TestMethod()> Public Sub YDKETablesExportedTwiceAreAddedOnce()
            Dim project As New ElectricalProject("Job YDKE", ElectricalStandard.IEC60364, "")
            Dim name = "Cable tray " & Guid.NewGuid.ToString("N")
            project.YDKE.Materials.Add(New Installations.YDKE_Material With {.Name = name})
            project.YDKE.Personnel.Add(New Installations.YDKE_Employee With {.Name = name})
            Using pnl As New Installations.UI.pnlInstallationsYDKETables(project), f As New Form, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                f.Controls.Add(pnl) : f.Show()
                ' Answers the message boxes with OK.
                AddHandler timer.Tick, Sub()
                                           Dim box = System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(m) m.GetType.Name = "MessageBoxForm")
                                           If box IsNot Nothing Then box.AcceptButton.PerformClick()
                                       End Sub
                timer.Start()
                For i = 1 To 2
                    pnl.Action("ExportToMaterialsLibrary")
                    pnl.Action("ExportToPersonnelLibrary")
                Next
            End Using
            Assert.AreEqual(1, New YDKEMaterials().Materials.Where(Function(m) m.Name = name).Count)
            Assert.AreEqual(1, New YDKEPersonnel().Personnel.Where(Function(p) p.Name = name).Count)
        End Sub

        ''' <summary>The symbol exporter: Verify after Export finds the symbol set's symbols in the exported library.</summary>
        <TestMethod()> Public Sub ExportedSymbolLibraryPassesVerify()
            Dim exporter As New SymbolExporter
            exporter.Export()
            exporter.Verify()
        End Sub

    End Class

End Namespace
