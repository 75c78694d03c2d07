Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements

Namespace Tests

    Partial Public Class ElectricalJobs

        ''' <summary>
        ''' Setting a board's breaking capacity (pnlDistribution's SetPinakasIcn) starts each device
        ''' kind at the smallest standard value not below the board's Ik nor the project settings'
        ''' minimum for that kind.
        ''' </summary>
        <TestMethod()> Public Sub BreakingCapacityStartsAtTheSettingsMinimum()
            Dim project As New ElectricalProject("Job Icn", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            project.ElectricalSettings.MCB_Icn_min = 10
            project.ElectricalSettings.MCCB_Icu_min = 36
            Assert.IsTrue(board.Ik < 10, $"Ik {board.Ik}")
            Using frm As New UI.frmSetPinakasIcn(board, project.ElectricalSettings)
                Assert.AreEqual(10.0, frm.I_cn)
                Assert.AreEqual(36.0, frm.I_cu)
            End Using
        End Sub

        ''' <summary>
        ''' Where no matching device reaches the asked Icu, the MCCB alternative (SelectIcuAlternative)
        ''' is the highest-rated match, as SelectIcnAlternative gives for Icn.
        ''' </summary>
        <TestMethod()> Public Sub IcuAlternativeBelowTheAskedIcuIsTheHighestMatch()
            Dim m10 As New Libraries.Material With {.I_cu = 10}
            Dim m25 As New Libraries.Material With {.I_cu = 25}
            Dim materials As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Libraries.Material) From {m25, m10}
            Assert.AreSame(m25, m10.SelectIcuAlternative(materials, 30))
        End Sub
    End Class
End Namespace
