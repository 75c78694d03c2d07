Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units

Namespace Libraries
    ''' <summary>
    ''' The thermal bridges library: categories of linear thermal bridges (Ψ values), the bridges
    ''' and the user's favorites. It is saved as thermal_bridges_{language}.lib in the folder of its
    ''' library type, like the construction types library.
    ''' </summary>
    Public Class ThermalBridges
        Inherits ObjectLibrary
        Implements ILibraryWithUnits

        Private ReadOnly _Units As New ObjectReference
        Private ReadOnly _Categories As New TList(Of Category)
        Private ReadOnly _ThermalBridges As New TList(Of ThermalBridge)
        Private ReadOnly _Favorites As New TList(Of Favorite(Of ThermalBridge))

        Public ReadOnly Property Categories() As ExtendedList(Of Category)
            Get
                Return _Categories
            End Get
        End Property

        Public ReadOnly Property ThermalBridges() As ExtendedList(Of ThermalBridge)
            Get
                Return _ThermalBridges
            End Get
        End Property

        Public ReadOnly Property Favorites() As ExtendedList(Of Favorite(Of ThermalBridge))
            Get
                Return _Favorites
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Opens the library of this type (an empty one when it has no file yet).
        ''' </summary>
        Public Sub New(type As LibraryType, Optional units As Units = Nothing)
            MyBase.New(type)
            Dim fname = String.Format("thermal_bridges_{0}.lib", Applications.Application.GetBuildLanguage())
            Filename = System.IO.Path.Combine(LibraryFolder(MyBase.Type), fname)
            _Units.Obj = units

            _Categories.Clear()
            _Favorites.Clear()
            _ThermalBridges.Clear()
            If System.IO.File.Exists(Filename) Then Open(Me)

            UpdateViewUnits()
        End Sub

        ''' <summary>
        ''' The bridges of the category (matched by reference) and of its subcategories, by code.
        ''' </summary>
        Public Function GetThermalBridgesFromCategory(category As Category) As IList(Of ThermalBridge)
            Dim result As New List(Of ThermalBridge)
            If category Is Nothing Then Return result
            result.AddRange(_ThermalBridges.Where(Function(b) b.Category Is category).OrderBy(Function(b) b.Code))
            For Each subCategory In category.SubCategories
                result.AddRange(GetThermalBridgesFromCategory(subCategory))
            Next
            Return result
        End Function

        ''' <summary>
        ''' The bridge with this code (case ignored); Nothing when there is none.
        ''' </summary>
        Public Function GetThermalBridge(code As String) As ThermalBridge
            If code Is Nothing Then Return Nothing
            Return _ThermalBridges.FirstOrDefault(Function(b) String.Equals(b.Code, code, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetBridgeFavorite(b As ThermalBridge) As Favorite(Of ThermalBridge)
            Return _Favorites.FirstOrDefault(Function(f) f.Reference Is b)
        End Function

        ''' <summary>
        ''' Points this library's favorites at the bridges of the program's library (by guid) and
        ''' drops the favorites whose bridge is no longer there.
        ''' </summary>
        Public Sub ResolveFavorites(libVelmeMex As ThermalBridges)
            If libVelmeMex Is Nothing Then Return
            Dim toDelete As New List(Of Favorite(Of ThermalBridge))
            For Each f In _Favorites
                Dim b = libVelmeMex.ThermalBridges.FirstOrDefault(Function(x) x.guid.ToString = f.ReferenceGuid)
                If b IsNot Nothing Then f.Reference = b
                If f.Reference Is Nothing Then toDelete.Add(f)
            Next
            For Each f In toDelete
                _Favorites.Remove(f)
            Next
        End Sub

        Public Property Units As Units Implements ILibraryWithUnits.Units
            Get
                If _Units.Obj Is Nothing Then _Units.Obj = New Units
                Return _Units.Obj
            End Get
            Set(value As Units)
                _Units.Obj = value
                UpdateViewUnits()
            End Set
        End Property

        Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
            Units.UpdateObjectViewUnits(Me)
        End Sub

        Public Sub ConvertUnit(ToUnit As Int32) Implements ILibraryWithUnits.ConvertUnit
            Units.setUnit(ToUnit, False)
            Units.UpdateObjectViewUnits(Me)
        End Sub

        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function
        Protected Overrides Sub SaveDependenciesSchemaVersion()
        End Sub
        Protected Overrides Function UpdateDependenciesSchema(ByRef Optional errors As String = "") As Boolean
            Return True
        End Function
    End Class
End Namespace
