''' <summary>
''' Marks a stored property that older files may lack; reading such a file leaves the property at its
''' default instead of failing.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field, AllowMultiple:=False)>
Public NotInheritable Class OptionalDataFieldAttribute
    Inherits Attribute
End Class

''' <summary>
''' The property-grid category (a localized Cat_ key) a property is shown under.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field, AllowMultiple:=False)>
Public NotInheritable Class PropertyInfoAttribute
    Inherits Attribute

    Public Property categorytag As String = ""
End Class

''' <summary>
''' The range a numeric property must stay in; editors refuse values outside it.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)>
Public NotInheritable Class ValueRangeAttribute
    Inherits Attribute

    Public ReadOnly Property Minimum As Double
    Public ReadOnly Property Maximum As Double

    Public Sub New(minimum As Double, maximum As Double)
        Me.Minimum = minimum
        Me.Maximum = maximum
    End Sub

    ''' <summary>
    ''' True when the value lies within the range, both ends included.
    ''' </summary>
    Public Function Contains(value As Double) As Boolean
        Return value >= Minimum AndAlso value <= Maximum
    End Function
End Class
