Namespace Attributes
    ''' <summary>
    ''' Marks a product category with the domain of engineering it belongs to.
    ''' Manager.GetDomainCategories reads it to list the categories of a domain.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Class, AllowMultiple:=False)>
    Public Class DomainAttribute
        Inherits Attribute

        Private ReadOnly _Domain As Domain

        Public Sub New(domain As Domain)
            _Domain = domain
        End Sub

        Public ReadOnly Property Domain As Domain
            Get
                Return _Domain
            End Get
        End Property
    End Class
End Namespace
