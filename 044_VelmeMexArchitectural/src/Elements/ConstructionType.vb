Imports VelmeMex.DataTypes

Namespace Elements
    Public Class ConstructionType
        Implements DataTypes.ISerializable

        Private _guid As Guid = System.Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property
    End Class
End Namespace
