Imports System.Globalization

''' <summary>
''' Type converter of the objects a model table refers to (its category and its manufacturer):
''' the property grid shows the referred object by its name, and "-" when there is none, the same
''' marker ModelTable keeps for no category or manufacturer.
''' </summary>
Public Class ModelTableRefConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If destinationType Is GetType(String) Then Return True
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
        If destinationType Is GetType(String) Then
            If value Is Nothing Then Return "-"
            ' Category and Manufacturer both have a Name; anything else shows by its ToString.
            Dim nameProperty = value.GetType.GetProperty("Name", GetType(String))
            If nameProperty IsNot Nothing Then Return CStr(nameProperty.GetValue(value, Nothing))
            Return value.ToString
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
