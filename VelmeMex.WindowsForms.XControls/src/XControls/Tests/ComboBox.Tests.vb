Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.WindowsForms.XControls

Namespace XControls.Tests
<TestClass()> Public Class ComboBox

    ''' <summary>
    ''' A combo bound to a nested enum property lists every value of that enum.
    ''' </summary>
    <TestMethod()> Public Sub NestedEnumPropertyFillsItems()

        Dim combo As New System.Windows.Forms.ComboBox
        combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        combo.Tag = "object=MyObj property=MyProperty.MyProperty"

        Dim obj As New ObjWithProperty(Of ObjWithProperty(Of DayOfWeek))(New ObjWithProperty(Of DayOfWeek)(DayOfWeek.Monday))

        Dim xCombo As New XComboBox(combo)
        xCombo.Datasource = obj
        Assert.AreEqual(7, combo.Items.Count)
    End Sub

    ''' <summary>
    ''' A value missing from a plain list fails to show, but the user's later pick must still be
    ''' written back.
    ''' </summary>
    <TestMethod()> Public Sub MissingValueDoesNotStopLaterEdits()
        Dim combo As New System.Windows.Forms.ComboBox
        combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        combo.Items.AddRange({"a", "b"})
        combo.Tag = "object=MyObj property=MyProperty"
        Dim obj As New ObjWithProperty(Of String)("c")

        Dim xCombo As New XComboBox(combo)
        Try
            xCombo.Datasource = obj
        Catch ex As Exception
        End Try

        combo.SelectedIndex = 1
        Assert.AreEqual("b", obj.MyProperty)
    End Sub

End Class
End Namespace
