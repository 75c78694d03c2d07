''' <summary>
''' Names a view that shows a model table property: a grid or property group (e.g.
''' "GridGroupModels", "PropertyGridPropertyGroupModels") or the property's own column. A property
''' shown in several views carries one attribute per view. The optional arguments say whether the
''' column is visible, whether it is read-only, its column category and the resource key of its
''' caption.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=True)>
Public Class SchemaInfoAttribute
    Inherits Attribute

    Public Sub New(key As String, Optional visible As Boolean = True, Optional [readOnly] As Boolean = False, Optional category As String = "", Optional captionKey As String = "")
        Me.Key = key
        Me.Visible = visible
        Me.ReadOnly = [readOnly]
        Me.Category = category
        Me.CaptionKey = captionKey
    End Sub

    Public ReadOnly Property Key As String
    Public ReadOnly Property Visible As Boolean
    Public ReadOnly Property [ReadOnly] As Boolean
    Public ReadOnly Property Category As String
    Public ReadOnly Property CaptionKey As String

    ''' <summary>
    ''' The views a property of a type is shown in, from its SchemaInfo attributes.
    ''' </summary>
    Public Shared Function GetKeys(type As Type, propertyName As String) As List(Of String)
        Dim p = type.GetProperty(propertyName)
        If p Is Nothing Then Return New List(Of String)
        Return p.GetCustomAttributes(GetType(SchemaInfoAttribute), True).Cast(Of SchemaInfoAttribute).Select(Function(a) a.Key).ToList
    End Function
End Class
