' Keeps the list of voltage categories as a shared-type object library, available process-wide
' through the lazily built SharedLib. The constructor opens the library file when it exists and
' otherwise fills the list in memory with two default entries. LowVoltage and MediumVoltage read
' the first and second list entries by position, so their meaning depends on the order of the
' loaded or built list.
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel
Imports System.IO

Namespace Libraries

Public Class VoltageCategories
    Inherits ObjectLibrary

    Private _VoltageCategories As New TList(Of CategoryMultilingual)

    Public Sub New()
        MyBase.New(LibraryType.SharedLibrary)

        Dim filename As String = "voltage_categories.lib"
        ' The file sits in the folder ObjectLibrary gives for the shared library type.
        Me.Filename = Path.Combine(Me.LibraryFolder(Me.Type), filename)

        Me._VoltageCategories.Clear()

        ' Without its file the library starts from the built-in low and medium voltage categories.
        If File.Exists(Me.Filename) Then Call Open(Me) Else CreateLibrary()
    End Sub

    Public ReadOnly Property VoltageCategories As ExtendedList(Of CategoryMultilingual)
        Get
            Return Me._VoltageCategories
        End Get
    End Property

    Public ReadOnly Property LowVoltage As CategoryMultilingual
        Get
            ' Positional, not by ID. With the built-in list, index 0 is the entry with ID 1, and
            ' index 1 is the entry with ID 2.
            Return Me._VoltageCategories(0)
        End Get
    End Property

    Public ReadOnly Property MediumVoltage As CategoryMultilingual
        Get
            Return Me._VoltageCategories(1)
        End Get
    End Property

    Private Shared _SharedLib As VoltageCategories
    Public Shared ReadOnly Property SharedLib As VoltageCategories
        Get
            ' Created on first read and reused for the rest of the process.
            If _SharedLib Is Nothing Then _SharedLib = New VoltageCategories
            Return _SharedLib
        End Get
    End Property

    ''' <summary>
    ''' Returns the first category with that ID, or Nothing. With the built-in list, 2 gives "Medium
    ''' voltage".
    ''' </summary>
    Public Function Category(ID As Integer) As CategoryMultilingual
        For Each cat In Me.VoltageCategories
            If cat.ID = ID Then Return cat
        Next
        Return Nothing
    End Function

    Public Function Category(GUID As Guid) As CategoryMultilingual
        For Each cat In Me.VoltageCategories
            If cat.guid = GUID Then Return cat
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends to whatever the list already holds and does not save. Only the first entry is given
    ''' a fixed guid, so the second keeps whatever guid a new CategoryMultilingual has.
    ''' </summary>
    Public Sub CreateLibrary()
        Dim c As New CategoryMultilingual
        With c
            .ID = 1
            ' The GUID material categories take as their default voltage category.
            .guid = New Guid("a7d77c76-caf6-47aa-873a-6fa66356eeaf")
            .Name = "Low voltage"
            .Name_English = "Low voltage"
        End With
        Me._VoltageCategories.Add(c)

        c = New CategoryMultilingual
        With c
            .ID = 2
            .Name = "Medium voltage"
            .Name_English = "Medium voltage"
        End With
        Me._VoltageCategories.Add(c)
    End Sub

    ''' <summary>
    ''' No dependent libraries, so the two schema hooks below do nothing and report success.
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
End Class
End Namespace
