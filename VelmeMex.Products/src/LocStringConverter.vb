Imports System.Globalization

''' <summary>
''' Type converter of the localized names of a model table in the property grid. A name is shown
''' as it is stored, an unset one as an empty text, and text typed in is stored without the spaces
''' around it.
''' </summary>
Public Class LocStringConverter
    Inherits StringConverter

    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
        If TypeOf value Is String Then Return DirectCast(value, String).Trim
        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
        If destinationType Is GetType(String) Then
            If value Is Nothing Then Return ""
            Return value.ToString
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
