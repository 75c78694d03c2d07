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

    ''' <summary>
    ''' A bound row's value outside the limits shows clamped, and a later edit reaches the row.
    ''' </summary>
    <TestMethod()> Public Sub RowValueOutOfMinMax()
        Dim num As New System.Windows.Forms.NumericUpDown With {.Minimum = 45, .Maximum = 55, .Tag = "object=MyObj property=MyProperty"}
        Dim table As New System.Data.DataTable("MyObj")
        table.Columns.Add("MyProperty", GetType(Decimal))
        Dim row = table.Rows.Add(100D)

        Dim xUpDown As New XNumericUpDown(num)
        xUpDown.Datasource = row
        Assert.AreEqual(55D, num.Value)

        num.Value = 50
        Assert.AreEqual(50D, row("MyProperty"))
    End Sub

    ''' <summary>
    ''' A bound row holding no value leaves the field as it is, and a later edit reaches the row.
    ''' </summary>
    <TestMethod()> Public Sub RowNullValue()
        Dim num As New System.Windows.Forms.NumericUpDown With {.Minimum = 45, .Maximum = 55, .Tag = "object=MyObj property=MyProperty"}
        Dim table As New System.Data.DataTable("MyObj")
        table.Columns.Add("MyProperty", GetType(Decimal))
        Dim row = table.Rows.Add(DBNull.Value)

        Dim xUpDown As New XNumericUpDown(num)
        xUpDown.Datasource = row
        Assert.AreEqual(45D, num.Value)

        num.Value = 50
        Assert.AreEqual(50D, row("MyProperty"))
    End Sub

End Class
End Namespace
