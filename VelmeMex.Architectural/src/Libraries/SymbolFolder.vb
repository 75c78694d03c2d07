Imports VelmeMex.DataTypes

Namespace Libraries
''' <summary>
''' A folder of symbol drawings kept in the symbols library, by its name.
''' </summary>
Public Class SymbolFolder
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Private ReadOnly _Name As New TString("")
    Private ReadOnly _Names As New TDictionary(Of String, String)
    Private ReadOnly _Subfolders As New TList(Of SymbolFolder)
    Private ReadOnly _Symbols As New TList(Of Symbol)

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

    ''' <summary> The folder's name in each language, by language name ("English", "Greek"). </summary>
    Public ReadOnly Property Names As TDictionary(Of String, String)
        Get
            Return _Names
        End Get
    End Property

    Public ReadOnly Property Subfolders As TList(Of SymbolFolder)
        Get
            Return _Subfolders
        End Get
    End Property

    Public ReadOnly Property Symbols As TList(Of Symbol)
        Get
            Return _Symbols
        End Get
    End Property
End Class
End Namespace
