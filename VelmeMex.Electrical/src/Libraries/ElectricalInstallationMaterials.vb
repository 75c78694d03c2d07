' Defines two user-level object libraries, one for materials and one for personnel, each with a
' favorites list. Both constructors follow the same order: pick the file in the user library
' folder, create it with Save if absent, empty the item list, then call Open on the instance.
' Neither library has dependencies, so the schema hooks inherited from ObjectLibrary do nothing
' and report success.
Imports System.IO
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
Public Class YDKEMaterials
    Inherits ObjectLibrary

#Region "Constructors"
    Private _Materials As New TList(Of YDKE_Material)
    Private _Favorites As New TList(Of Favorite(Of YDKE_Material))

    Public Sub New()
        MyBase.New(LibraryType.UserLibrary)

        ' The name is joined to the folder ObjectLibrary gives for the user library type.
        Dim filename As String = "YDKEMaterials.lib"
        Me.Filename = Path.Combine(Me.LibraryFolder(Me.Type), filename)
        ' Save runs before Open when the file is missing, so a file always exists by the time
        ' Open(Me) is called.
        If Not File.Exists(Me.Filename) Then Me.Save()

        Me._Materials.Clear()

        Call Open(Me)
    End Sub

    ''' <summary>
    ''' Exposes the backing TList through the ExtendedList type.
    ''' </summary>
    Public ReadOnly Property Materials As ExtendedList(Of YDKE_Material)
        Get
            Return Me._Materials
        End Get
    End Property

    Public ReadOnly Property Favorites As ExtendedList(Of Favorite(Of YDKE_Material))
        Get
            Return Me._Favorites
        End Get
    End Property

    ''' <summary>
    ''' Returning False, together with the empty save hook and the always-True update below, means
    ''' no other library is checked or migrated for this one.
    ''' </summary>
    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
        Return
    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

#End Region

End Class

Public Class YDKEPersonnel
    Inherits ObjectLibrary

#Region "Constructors"
    Private _Personnel As New TList(Of YDKE_Employee)
    Private _Favorites As New TList(Of Favorite(Of YDKE_Employee))

    Public Sub New()
        MyBase.New(LibraryType.UserLibrary)

        ' Same layout as the materials library, with the same order of steps in the constructor.
        Dim filename As String = "YDKEPersonnel.lib"
        Me.Filename = Path.Combine(Me.LibraryFolder(Me.Type), filename)
        ' Creates the file on first use, before Open is called.
        If Not File.Exists(Me.Filename) Then Me.Save()

        Me._Personnel.Clear()

        Call Open(Me)
    End Sub

    Public ReadOnly Property Personnel As ExtendedList(Of YDKE_Employee)
        Get
            Return Me._Personnel
        End Get
    End Property

    Public ReadOnly Property Favorites As ExtendedList(Of Favorite(Of YDKE_Employee))
        Get
            Return Me._Favorites
        End Get
    End Property

    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
        Return
    End Sub

    ''' <summary>
    ''' Reports success without touching errors.
    ''' </summary>
    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

#End Region

End Class
End Namespace
