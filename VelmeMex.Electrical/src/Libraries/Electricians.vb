' Keeps a user-defined library of electricians in an "electricians.lib" file inside the
' user-defined library folder, together with one default electrician. The constructor sets the
' file path first. It writes an empty library when no file exists yet and only then opens it
' through ObjectLibrary.Open, so opening always finds a file.
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units
Imports VelmeMex.Electrical.Installations
Imports Infragistics.Shared

Namespace Libraries
    Public Class Electricians : Inherits ObjectLibrary

#Region " DECLARATIONS "

        Private _Electricians As New TList(Of Electrician)
        ''' <summary>
        ''' The default is held through an ObjectReference rather than a direct field.
        ''' </summary>
        Private _DefaultElectrician As New ObjectReference

#End Region

#Region " CONSTRUCTOR AND DISPOSER "

        Public Sub New()
            MyBase.New(CType(LibraryType.UserDefined, LibraryType))
            ' Filename must be set before the existence check and Save below, which both rely on
            ' it.
            Me.Filename = System.IO.Path.Combine(MyBase.LibraryFolder(MyBase.Type), "electricians.lib")

            '' Create default library for this computer if it does not exist.
            If Not System.IO.File.Exists(Me.Filename) AndAlso MyBase.Type = LibraryType.UserDefined Then Me.Save()

            '' Open the library if it has not been opened yet.
            ObjectLibrary.Open(Me)
        End Sub

#End Region

#Region " PROPERTIES "

        Public ReadOnly Property Electricians() As ExtendedList(Of Electrician)
            Get
                ' Returns the live list, so callers' edits change the library contents directly.
                Return Me._Electricians
            End Get
        End Property

        Public Property DefaultElectrician() As Electrician
            Get
                Return DirectCast(Me._DefaultElectrician.Obj, Electrician)
            End Get
            Set(ByVal Value As Electrician)
                Me._DefaultElectrician.Obj = Value
            End Set
        End Property

#End Region

#Region "METHODS"


        ''' <summary>
        ''' With no dependencies reported, the schema hooks below have nothing to save and report
        ''' success.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function

        Protected Overrides Sub SaveDependenciesSchemaVersion()

        End Sub

        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function


#End Region
    End Class
End Namespace
