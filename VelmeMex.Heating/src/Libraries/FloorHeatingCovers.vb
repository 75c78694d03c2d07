Imports VelmeMex.Libraries

Namespace Libraries

''' <summary>
''' Class for library of floor heating covers
''' </summary>
Public Class FloorHeatingCovers
    Inherits VelmeMex.Libraries.ObjectLibrary
    Implements VelmeMex.Libraries.ILibraryWithUnits


#Region "Constructors"

    ''' <summary> Default constructor that is required for serialization.</summary>
    Public Sub New()
    End Sub ' New

    Public Sub New(type As VelmeMex.Libraries.LibraryType, units As Units)
        MyBase.New(type)

        Dim libName As String = "floorheating_covers.lib"
        Me.Filename = IO.Path.Combine(LibraryFolder(MyBase.Type), libName)
        ' units must not be Nothing: UpdateViewUnits at the end of this constructor calls a method
        ' on it.
        _Units.Obj = units
        ' A missing file is created only for a developer library; for any other type Open is still
        ' called with no file at Filename.
        If Not (IO.File.Exists(Me.Filename)) Then
            If type = LibraryType.Developer Then
                SaveAs(Me.Filename)
            End If
        End If

        Covers.Clear()
        Open(Me)
        ' update units
        UpdateViewUnits()
    End Sub ' New

#End Region

    Public ReadOnly Property Covers As VelmeMex.TSystem.ComponentModel.ExtendedList(Of FloorHeatingCover)
        Get
            Return _Covers
        End Get
    End Property

    Public Property Units As Units Implements ILibraryWithUnits.Units
        Get
            ' DirectCast throws InvalidCastException if Obj holds something other than Units;
            ' Nothing passes through.
            Return DirectCast(_Units.Obj, Units)
        End Get
        Set(value As Units)
            _Units.Obj = value
        End Set
    End Property
    Private _Units As VelmeMex.DataTypes.ObjectReference = New VelmeMex.DataTypes.ObjectReference()
    Private _Covers As VelmeMex.DataTypes.TList(Of FloorHeatingCover) = New VelmeMex.DataTypes.TList(Of FloorHeatingCover)

    ''' <summary>
    ''' Convert library default unit to a new unit
    ''' </summary>
    ''' <param name="ToUnit">new unit</param>
    Public Sub ConvertUnit(ToUnit As Int32) Implements ILibraryWithUnits.ConvertUnit
        ' The unit is changed before the views are refreshed, so the refresh shows values in the
        ' new unit.
        Units.setUnit(ToUnit)
        Units.UpdateObjectViewUnits(Me)
    End Sub

    ''' <summary>
    ''' Update views with units
    ''' </summary>
    Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
        Units.UpdateObjectViewUnits(Me)
    End Sub

    ''' <summary>
    ''' With no dependencies, the two overrides below have nothing to do; UpdateDependenciesSchema
    ''' always reports success.
    ''' </summary>
    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Save schema version for all dependencies
    ''' </summary>
    Protected Overrides Sub SaveDependenciesSchemaVersion()

    End Sub

    ''' <summary>
    ''' Update dependencies schemata
    ''' </summary>
    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

End Class ' FloorHeatingCovers

End Namespace
