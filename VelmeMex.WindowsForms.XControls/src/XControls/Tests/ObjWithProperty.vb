Namespace XControls.Tests

    ''' <summary>
    ''' A test object with one property, MyProperty, that XControls bind to.
    ''' </summary>
    Public Class ObjWithProperty(Of T)

        Public Property MyProperty As T

        Public Sub New(value As T)
            MyProperty = value
        End Sub

    End Class

End Namespace
