Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Infragistics.Win.UltraWinEditors

Namespace XControls.Tests
<TestClass()> Public Class TrackBar

    ''' <summary>
    ''' A row whose field is not set yet fails to show, but the slider must still write the
    ''' user's later moves back to the row.
    ''' </summary>
    <TestMethod()> Public Sub UnsetFieldDoesNotStopLaterEdits()
        Dim dt As New DataTable
        dt.Columns.Add("Level", GetType(Decimal))
        Dim row As DataRow = dt.NewRow
        dt.Rows.Add(row)

        Dim tb As New UltraTrackBar
        tb.Tag = "object=MyObj property=Level"
        Dim xTrack As New XTrackBar(tb)
        Try
            xTrack.Datasource = row
        Catch ex As InvalidCastException
        End Try

        tb.Value = 4
        Assert.AreEqual(CObj(4D), row("Level"))
    End Sub

    ''' <summary>
    ''' The slider follows the read-only state of its panel's control list.
    ''' </summary>
    <TestMethod()> Public Sub FollowsReadOnly()
        Dim panel As New System.Windows.Forms.Panel
        Dim tb As New UltraTrackBar
        tb.Tag = "object=MyObj property=Level"
        panel.Controls.Add(tb)

        Dim controls As New XControlList(panel, False)
        Assert.IsTrue(tb.Enabled)
        controls.ReadOnly_ = True
        Assert.IsFalse(tb.Enabled)
    End Sub

End Class
End Namespace
