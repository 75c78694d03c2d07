' Holds the user's engineer records in engineers.lib in the user library folder, creating the file
' by saving while the engineer list is still empty, then loading it.
Imports System.IO
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel

Public Class Engineers
    Inherits ObjectLibrary


    Dim _Engineers As New TList(Of Engineer)

    Public ReadOnly Property Engineers As ExtendedList(Of Engineer)
        Get
            Return _Engineers
        End Get
    End Property
    Public Sub New()
        MyBase.New(LibraryType.User)

        Dim fn As String = "engineers.lib"
        MyClass.Filename = Path.Combine(MyClass.LibraryFolder(MyClass.Type), fn)
        If Not File.Exists(MyClass.Filename) Then
            ' Save runs before Open so Open has a file to read.
            Me.Save()
        End If

        Open(Me)
    End Sub
    Protected Overrides Function HasDependencies() As Boolean
        Return Nothing
    End Function
    Protected Overrides Sub SaveDependenciesSchemaVersion()
        Return
    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function
End Class
