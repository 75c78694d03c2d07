' Provides one shared library of symbol folders, created on first use as a session library and
' stored as "symbols.lib" in that type's library folder. Building it with a type sets the
' filename, writes the file first when it is a global library with no file yet, and then opens it
' through ObjectLibrary.Open. The library declares no dependencies, so its dependency schema hooks
' do nothing and report success.
Imports VelmeMex.Libraries
Imports VelmeMex.DataTypes

Namespace Libraries
Public Class SymbolsLibrary
    Inherits ObjectLibrary


#Region " Symbols library "

    '*********************************************************************************
    '* Current instance
    '*********************************************************************************
    Private Shared _instance As SymbolsLibrary
    Public Shared ReadOnly Property Instance() As SymbolsLibrary
        Get
            ' The first read builds a session library through the typed constructor, so it is
            ' opened from its file; every later read returns that same object.
            If _instance Is Nothing Then
                _instance = New SymbolsLibrary(LibraryType.Session)
            End If
            Return _instance
        End Get
    End Property
    Private _Folders As TList(Of SymbolFolder)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Unlike the typed constructor, this sets no filename and opens nothing, so the library holds
    ''' only an empty folder list.
    ''' </summary>
    Public Sub New()
        MyBase.New(LibraryType.Session)
        _Folders = New TList(Of SymbolFolder)
    End Sub
    Public Sub New(type As LibraryType)
        MyBase.New(type)
        _Folders = New TList(Of SymbolFolder)
        Me.Filename = System.IO.Path.Combine(Me.LibraryFolder(Me.Type), "symbols.lib")
        ' A missing file is written by Save only for a global library; a session library with no
        ' file goes straight to Open.
        If Not System.IO.File.Exists(Me.Filename) Then
            If type = LibraryType.Global Then
                Me.Save()
            End If
        End If
        ObjectLibrary.Open(Me)
    End Sub


#End Region

#Region " Public Properties "

    Public ReadOnly Property Folders As TList(Of SymbolFolder)
        Get
            Return _Folders
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Together with the two hooks below, this declares no dependencies: no schema version is
    ''' saved, and the update leaves errors untouched and always returns True.
    ''' </summary>
    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function
End Class
End Namespace
