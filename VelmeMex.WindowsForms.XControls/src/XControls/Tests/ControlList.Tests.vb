Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace XControls.Tests
<TestClass()> Public Class ControlList

    ''' <summary>
    ''' With no translation files, Localize takes the captions from the calling assembly's
    ''' embedded resources (XControlListTest_Greek.resx).
    ''' </summary>
    <TestMethod()> Public Sub LocalizeFromEmbeddedResources()
        Dim panel As New System.Windows.Forms.Panel
        Dim label As New System.Windows.Forms.Label With {.Name = "lblTitle", .Text = "Title"}
        panel.Controls.Add(label)

        Dim controls As New XControlList(panel, "XControlListTest", False)
        controls.Localize("greek")
        Assert.AreEqual("Τίτλος", label.Text)
    End Sub

End Class
End Namespace
