Imports System.Globalization

Namespace UI
    ''' <summary>
    ''' Type converter of the images of a model table in the property grid: an image shows as its
    ''' size in pixels, no image as "(none)"; the path of an image file typed in loads that image.
    ''' </summary>
    Public Class PropertyGridBitmapConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            If sourceType Is GetType(String) Then Return True
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then
                Dim path = DirectCast(value, String).Trim
                If path = "" OrElse path = "(none)" Then Return Nothing
                If IO.File.Exists(path) Then Return Imaging.Utils.GetImage(path)
                Return Nothing
            End If
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        Public Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) Then
                Dim img = TryCast(value, Drawing.Image)
                If img Is Nothing Then Return "(none)"
                Return $"{img.Width} x {img.Height}"
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class
End Namespace
