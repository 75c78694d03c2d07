Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Architectural.Elements
Namespace Libraries
''' <summary>
''' Library of opening types (windows, doors, glazings) that the reference libraries keep, in the
''' file opening_types_&lt;Language&gt;.lib of the library folder of its type.
''' </summary>
Public Class OpeningTypes
    Inherits VelmeMex.Libraries.ObjectLibrary
    Implements ILibraryWithUnits

    'units to be used by the objects of the library
    Private _Units As New ObjectReference
    Private _OpeningTypes As New TList(Of OpeningType)

    Public ReadOnly Property OpeningTypes As TList(Of OpeningType)
        Get
            Return _OpeningTypes
        End Get
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Opens the library file of this type when it exists; otherwise the library starts empty and
    ''' Save writes the file.
    ''' </summary>
    Public Sub New(ByVal type As LibraryType, ByVal units As Units)
        MyBase.New(type)
        Dim fileName As String = String.Format("opening_types_{0}.lib", Applications.Application.GetBuildLanguage)
        Me.Filename = IO.Path.Combine(Me.LibraryFolder(Me.Type), fileName)
        _Units.Obj = units
        If IO.File.Exists(Me.Filename) Then
            _OpeningTypes.Clear()
            Open(Me)
        End If
        UpdateViewUnits()
    End Sub

    Public Property Units() As Units Implements ILibraryWithUnits.Units
        Get
            Return CType(_Units.Obj, Units)
        End Get
        Set(value As Units)
            _Units.Obj = value
            UpdateViewUnits()
        End Set
    End Property

    Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
        If Me.Units IsNot Nothing Then Me.Units.UpdateObjectViewUnits(Me)
    End Sub

    Public Sub ConvertUnit(ByVal ToUnit As Integer) Implements ILibraryWithUnits.ConvertUnit
        Me.Units.setUnit(ToUnit, False)
        Me.Units.UpdateObjectViewUnits(Me)
    End Sub

#Region " ObjectLibrary overides, must be called after Open "

    ''' <summary>
    ''' This library has no dependent libraries, so the schema hooks below do nothing.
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
