Namespace Products

    ''' <summary>
    ''' Marks a property that file input/output leaves out: it is rebuilt from other data when
    ''' the object is read.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field, Inherited:=True, AllowMultiple:=False)>
    Public NotInheritable Class IOExcludeAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' Says how a copy of the owning object treats the property: its value is copied (a new
    ''' object) or the reference is shared.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field, Inherited:=True, AllowMultiple:=False)>
    Public NotInheritable Class DoCopyAttribute
        Inherits Attribute

        Public Enum CopyModes
            ByReference
            ByValue
        End Enum

        Public Sub New(mode As CopyModes)
            Me.Mode = mode
        End Sub

        Public ReadOnly Property Mode As CopyModes

    End Class

End Namespace
