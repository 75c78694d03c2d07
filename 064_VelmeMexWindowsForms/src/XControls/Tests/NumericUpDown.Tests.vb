Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.WindowsForms.XControls

Namespace XControls.Tests
<TestClass()> Public Class NumericUpDown

    ''' <summary>
    ''' The bound field must clamp source values to its limits rather than show them.
    ''' </summary>
    <TestMethod()> Public Sub NumericUpDownValueOutOfMinMax()

        Dim num As New System.Windows.Forms.NumericUpDown
        num.Name = "TestNM"
        num.Minimum = 45
        num.Maximum = 55
        num.Tag = "object=MyObj property=MyProperty"
        Dim uNum = num

        Dim obj As New ObjWithProperty(Of Integer)(3)

        Dim xUpDown As New XNumericUpDown(uNum)
        xUpDown.Datasource = obj
        ' The source value 3 is below 45, so the field shows 45.
        Assert.AreEqual(uNum.Minimum, uNum.Value)

        ' 100 is above 55, so the field should show 55 after Update.
        obj.MyProperty = 100
        'NumericUpDown has a decimal or integer datatype. This is numeric
        xUpDown.Update()
        Assert.AreEqual(uNum.Maximum, uNum.Value)
    End Sub

End Class
End Namespace
