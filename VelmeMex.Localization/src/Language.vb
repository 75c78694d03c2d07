''' <summary>
''' Wraps a language name with a private constructor, so Greek and English are the only ways to
''' obtain one, and each read returns a new instance. "Language.Greek Is Language.Greek" is
''' therefore False, and comparison must use = or &lt;&gt;, which compare names case-sensitively.
''' The Is method compares case-insensitively, and a Nothing operand throws.
''' </summary>
Public Class Language

    Public ReadOnly Name As String

    Private Sub New(name As String)
        Me.Name = name
    End Sub

    Public Shared ReadOnly Property Greek() As Language
        Get
            Return New Language("Greek")
        End Get
    End Property

    Public Function [Is](name As String) As Boolean
        Return Me.Name.ToLowerInvariant = name.ToLowerInvariant
    End Function

    Public Shared ReadOnly Property English() As Language
        Get
            Return New Language("English")
        End Get
    End Property

    Public Shared Operator =(l1 As Language, l2 As Language) As Boolean
        Return l1.Name = l2.Name
    End Operator

    Public Shared Operator <>(l1 As Language, l2 As Language) As Boolean
        Return l1.Name <> l2.Name
    End Operator

End Class
