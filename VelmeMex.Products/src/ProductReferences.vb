' Offers two ways for an object to point at a product table and one of its models behind
' IProductReference. ProductReference reads and writes ObjectReference holders handed in by the
' owner. ProductReferenceUsingPropertyNames reaches the owner's properties by name through
' reflection on every access. In both, setting ProductTable also points ProductModel at the
' table's first model, or clears it when the table is Nothing or has no models.
Option Strict On
Public Class ProductReference
    Implements IProductReference
    Public ObjectWithReference As Object
    Private _TableReference As DataTypes.ObjectReference
    Private _ModelReference As DataTypes.ObjectReference

    Public Sub New(objectWithReference As Object, tableRefrence As DataTypes.ObjectReference, modelReference As DataTypes.ObjectReference)
        Me.ObjectWithReference = objectWithReference
        _TableReference = tableRefrence
        _ModelReference = modelReference
    End Sub
    Public Property ProductTable As ModelTable Implements IProductReference.ProductTable
        Get
            ' Without a table holder, the table is taken from the model's Table. The setter then
            ' changes nothing, not even the model.
            If _TableReference Is Nothing Then
                Return If(ProductModel Is Nothing, Nothing, ProductModel.Table)
            Else
                Return CType(_TableReference.Obj, ModelTable)
            End If
        End Get
        Set(value As ModelTable)
            If _TableReference IsNot Nothing Then
                _TableReference.Obj = value
                ' Selecting a table resets the model to its first one, so the model follows the
                ' table.
                If value Is Nothing OrElse value.Models.Count = 0 Then
                    Me.ProductModel = Nothing
                Else
                    Me.ProductModel = value.Models(0)
                End If
            End If
        End Set
    End Property

    Public Property ProductModel As Model Implements IProductReference.ProductModel
        Get
            If _ModelReference Is Nothing Then Return Nothing
            Return CType(_ModelReference.Obj, Model)
        End Get
        Set(value As Model)
            ' A write is dropped silently when no model holder was given.
            If _ModelReference IsNot Nothing Then
                _ModelReference.Obj = value
            End If
        End Set
    End Property
End Class


Public Class ProductReferenceUsingPropertyNames
    Implements IProductReference
    Public ObjectWithReference As Object
    Public TableProperty, ModelProperty As String

    Public Sub New(objectWithReference As Object, tableProperty As String, modelProperty As String)
        Me.ObjectWithReference = objectWithReference
        Me.TableProperty = tableProperty
        Me.ModelProperty = modelProperty
    End Sub

    Public Property ProductTable As ModelTable Implements IProductReference.ProductTable
        Get
            ' The property path is resolved again on every get and set. When it resolves to no
            ' property, the getter returns Nothing.
            Dim p = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(ObjectWithReference, TableProperty, Nothing)
            If p IsNot Nothing Then
                Return CType(p.GetValue(ObjectWithReference, Nothing), ModelTable)
            End If
            Return Nothing
        End Get
        Set(value As ModelTable)
            Dim p = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(ObjectWithReference, TableProperty, Nothing)
            If p IsNot Nothing AndAlso p.CanWrite Then
                ' Assigns only when the value fits the property's type, so a mismatched table is
                ' skipped rather than written.
                If value Is Nothing OrElse p.PropertyType.IsAssignableFrom(value.GetType) Then
                    p.SetValue(ObjectWithReference, value, Nothing)
                End If
            End If
            ' This reset runs whether or not the table write above took place.
            If value Is Nothing OrElse value.Models.Count = 0 Then
                Me.ProductModel = Nothing
            Else
                Me.ProductModel = value.Models(0)
            End If
        End Set
    End Property

    Public Property ProductModel As Model Implements IProductReference.ProductModel
        Get
            Dim p = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(ObjectWithReference, ModelProperty, Nothing)
            If p IsNot Nothing Then
                Return CType(p.GetValue(ObjectWithReference, Nothing), Model)
            End If
            Return Nothing
        End Get
        Set(value As Model)
            Dim p = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(ObjectWithReference, ModelProperty, Nothing)
            ' Uses the same checks as the table setter: a missing, read-only or mismatched
            ' property leaves the owner unchanged.
            If p IsNot Nothing AndAlso p.CanWrite Then
                If value Is Nothing OrElse p.PropertyType.IsAssignableFrom(value.GetType) Then
                    p.SetValue(ObjectWithReference, value, Nothing)
                End If
            End If
        End Set
    End Property
End Class
