Imports VelmeMex.DataTypes

Namespace Libraries
''' <summary>
''' A folder of symbol drawings kept in the symbols library, by its name.
''' </summary>
Public Class SymbolFolder
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Private ReadOnly _Name As New TString("")

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property
End Class
End Namespace
