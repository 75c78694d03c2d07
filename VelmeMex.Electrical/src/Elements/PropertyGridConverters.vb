Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Globalization
Imports System.Windows.Forms.Design
Imports VelmeMex.Applications

Namespace Elements

    ''' <summary>
    ''' Shows a boolean in the property grid as "Yes"/"No" (in the program's language) and reads
    ''' either those words or True/False back.
    ''' </summary>
    Public Class YesNoBooleanConverter
        Inherits BooleanConverter

        Private Shared ReadOnly Property YesText As String
            Get
                Return SimpleLocalization.L("Yes", "Ναι")
            End Get
        End Property

        Private Shared ReadOnly Property NoText As String
            Get
                Return SimpleLocalization.L("No", "Όχι")
            End Get
        End Property

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is Boolean Then
                Return If(CBool(value), YesText, NoText)
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then
                Dim s = DirectCast(value, String).Trim
                If String.Equals(s, YesText, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(s, "Yes", StringComparison.OrdinalIgnoreCase) Then Return True
                If String.Equals(s, NoText, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(s, "No", StringComparison.OrdinalIgnoreCase) Then Return False
            End If
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        Public Overrides Function GetStandardValues(context As ITypeDescriptorContext) As StandardValuesCollection
            Return New StandardValuesCollection(New Boolean() {True, False})
        End Function
    End Class

    ''' <summary>
    ''' Shows a colour by its name where it has one (Red, SkyBlue) and otherwise as "R, G, B";
    ''' both forms are read back.
    ''' </summary>
    Public Class ColorEditorColorNameConverter
        Inherits ColorConverter

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is Color Then
                Dim c = DirectCast(value, Color)
                If c.IsNamedColor Then Return c.Name
                Dim known = [Enum].GetValues(GetType(KnownColor)).Cast(Of KnownColor).
                    Select(Function(k) Color.FromKnownColor(k)).
                    FirstOrDefault(Function(k) Not k.IsSystemColor AndAlso k.ToArgb = c.ToArgb)
                If Not known.IsEmpty Then Return known.Name
                Return String.Format(CultureInfo.InvariantCulture, "{0}, {1}, {2}", c.R, c.G, c.B)
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>
    ''' Shows a number with a unit range (a percentage such as transparency) as a plain number
    ''' without decimals, and reads any number back.
    ''' </summary>
    Public Class DoubleUConverter
        Inherits DoubleConverter

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso (TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Decimal) Then
                Return Convert.ToDouble(value).ToString("N0", If(culture, CultureInfo.CurrentCulture))
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>
    ''' Edits a number from 0 to 100 (a percentage such as transparency) with a slider dropped
    ''' down under the property grid row.
    ''' </summary>
    Public Class DoubleUEditor
        Inherits UITypeEditor

        Public Overrides Function GetEditStyle(context As ITypeDescriptorContext) As UITypeEditorEditStyle
            Return UITypeEditorEditStyle.DropDown
        End Function

        Public Overrides Function EditValue(context As ITypeDescriptorContext, provider As IServiceProvider, value As Object) As Object
            Dim svc = If(provider Is Nothing, Nothing, TryCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService))
            If svc Is Nothing Then Return value
            Dim current As Double = 0
            If value IsNot Nothing AndAlso IsNumeric(value) Then current = Convert.ToDouble(value)
            Dim bar As New TrackBar With {.Minimum = 0, .Maximum = 100, .TickFrequency = 10, .SmallChange = 1, .LargeChange = 10, .Width = 200}
            bar.Value = CInt(System.Math.Max(0, System.Math.Min(100, current)))
            svc.DropDownControl(bar)
            ' The value keeps its own type (Double, Single, Integer...).
            If value IsNot Nothing Then Return Convert.ChangeType(bar.Value, value.GetType, CultureInfo.InvariantCulture)
            Return CDbl(bar.Value)
        End Function
    End Class

End Namespace
