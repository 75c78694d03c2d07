Namespace Elements
''' <summary>
''' Base of the elements laid out along a line or polyline (pipes, cable lines): an element whose
''' [Function] names what it carries.
''' </summary>
Public MustInherit Class LinearElement
    Inherits Element

    Protected Sub New()
        MyBase.New()
    End Sub
End Class
End Namespace
