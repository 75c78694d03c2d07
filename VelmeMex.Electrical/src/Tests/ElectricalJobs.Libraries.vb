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

        ''' <summary>Libraries -> Circuits: Add on a user feeder, with a material confirmed in the selection dialog, adds the material to the feeder.</summary>
        <TestMethod()> Public Sub CircuitsLibraryAddsTheChosenMaterial()
            Using pnl As New Libraries.UI.pnlLibCircuits, f As New Form, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                f.Controls.Add(pnl) : f.Show()
                Dim category = pnl.MyTree.Nodes(1).Nodes.Cast(Of TreeNode).SelectMany(Function(v) v.Nodes.Cast(Of TreeNode)).First.Tag
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(category, pnl.MyTree.Nodes)
                pnl.Action("addfeeder")
                Dim feeder = DirectCast(pnl.MyTree.SelectedNode.Tag, Feeder)
                Dim count = feeder.MaterialGUIDs.Count
                ' Picks the dialog's first material and answers OK.
                AddHandler timer.Tick, Sub()
                                           Dim dlg = System.Windows.Forms.Application.OpenForms.OfType(Of UI.frmLibSelectMaterial).FirstOrDefault(Function(d) d.Visible)
                                           If dlg Is Nothing Then Exit Sub
                                           dlg.MyTree.SelectedNode = dlg.MyTree.Nodes(0).Nodes(0)
                                           dlg.OK_Button.PerformClick()
                                       End Sub
                timer.Start()
                pnl.BtnAdd.PerformClick()
                Assert.AreEqual(count + 1, feeder.MaterialGUIDs.Count)
            End Using
        End Sub

        ''' <summary>Installations -> declaration: a declaration saved with Serialize loads back with DeSerialize field for field (the stamp tick, the justification, the supplier's area, the charge-station tick).</summary>
        <TestMethod()> Public Sub DeclarationLoadsBackWhatItSaved()
            Dim yde As New Installations.YDE With {.StampCheck = False, .TimePeriodJustification = "Yearly", .OwnerName = "Owner", .ParoxosPerioxh = "Area", .YpobolisDate = "01/02/2024", .CarsChargeStationExistsCheck = True, .ExtraOrdinaryInspectionReason = "Fire"}
            Dim stream As New IO.MemoryStream
            Dim writer As New XProjectXmlWriter(stream)
            yde.Serialize(writer) : writer.Close()
            Dim loaded As New Installations.YDE
            loaded.DeSerialize(New XProjectXmlReader(New IO.MemoryStream(stream.ToArray)))
            Assert.IsFalse(loaded.StampCheck)
            Assert.AreEqual("Yearly", loaded.TimePeriodJustification)
            Assert.AreEqual("Owner", loaded.OwnerName)
            Assert.AreEqual("Area", loaded.ParoxosPerioxh)
            Assert.AreEqual("01/02/2024", loaded.YpobolisDate)
            Assert.IsTrue(loaded.CarsChargeStationExistsCheck)
            Assert.AreEqual("Fire", loaded.ExtraOrdinaryInspectionReason)
        End Sub

        ''' <summary>Libraries -> Circuits: Export of a circuit whose category the new library lacks puts the category with the circuit in the exported file, and adds no category to the user library.</summary>
        <TestMethod()> Public Sub CircuitExportedInAnOwnCategoryGoesToTheExportedLibrary()
            Using pnl As New Libraries.UI.pnlLibCircuits
                Dim flags = System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance
                Dim user = CType(GetType(Libraries.UI.pnlLibCircuits).GetField("_libUserFeeders", flags).GetValue(pnl), Feeders)
                Dim count = user.FeederCategories.Count
                Dim category As New FeederCategory With {.ID = 9999, .Name = "Own"}
                Dim feeder As New Feeder With {.Name = "Pump " & Guid.NewGuid.ToString("N")}
                category.Feeders.Add(feeder)
                Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "Feeders_" & Guid.NewGuid.ToString("N") & ".lib")
                ' As Export does: the selected circuits into a new library, saved as the chosen file.
                Dim exported As New Feeders
                GetType(Libraries.UI.pnlLibCircuits).GetMethod("GetAddFeedersToLibActions", flags).Invoke(pnl, {New List(Of Feeder) From {feeder}, exported, file, True})
                exported.SaveAs(file)
                Assert.AreEqual(count, user.FeederCategories.Count)
                Dim read As New Feeders(VelmeMex.Libraries.LibraryType.UserDefined, file)
                Assert.AreEqual("Own", read.GetFeeders.Single(Function(f) f.Name = feeder.Name).Category.Name)
                IO.File.Delete(file)
            End Using
        End Sub

    End Class

End Namespace
