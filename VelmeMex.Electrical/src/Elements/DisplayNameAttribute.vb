Namespace Elements

    ''' <summary>
    ''' The display name of a member in the property grid, also for the value fields the
    ''' elements declare their properties on (PVString, for example). It is the framework's
    ''' DisplayNameAttribute, so the property grid reads it as usual.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property Or AttributeTargets.Class Or AttributeTargets.Method Or AttributeTargets.Event)>
    Public Class DisplayNameAttribute
        Inherits System.ComponentModel.DisplayNameAttribute

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(displayName As String)
            MyBase.New(displayName)
        End Sub
    End Class

End Namespace
