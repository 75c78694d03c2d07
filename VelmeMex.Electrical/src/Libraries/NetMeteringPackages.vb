' Provides a library of net-metering packages and their manufacturers, loaded from a file under
' the startup folder and reachable through one lazily created shared instance. Lookups filter
' packages by manufacturer and phase count and return new lists sorted by rated power. A
' GUID-keyed dictionary answers single-package lookups.
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Libraries
Imports VelmeMex.Math
Imports VelmeMex.Applications

Namespace Libraries

Public Class NetMeteringPackages
    Inherits ObjectLibrary

    Protected _Manufacturers As New TList(Of Manufacturer)
    Protected _NetMeteringPackages As New TList(Of NetMeteringPackage)
    Private Shared _SharedLib As NetMeteringPackages

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Language As String)
        MyBase.New(LibraryType.ReadWrite)
    End Sub

    ''' <summary>
    ''' Only this constructor sets the file name and calls Open, so packages are read from disk only
    ''' when an instance is built with a LibraryType.
    ''' </summary>
    Public Sub New(type As LibraryType)
        MyBase.New(type)
        Filename = Application.Current.Folders.StartupPath("libraries\NetMeteringPackages.lib")
        Open(Me)
    End Sub

    Public ReadOnly Property NetMeteringPackages As ExtendedList(Of NetMeteringPackage)
        Get
            Return _NetMeteringPackages
        End Get
    End Property
    Public ReadOnly Property Manufacturers As ExtendedList(Of Manufacturer)
        Get
            Return _Manufacturers
        End Get
    End Property

    ''' <summary>
    ''' Creates the ReadWrite library on the first call and returns that same instance on every
    ''' later call.
    ''' </summary>
    Public Shared Function SharedLib() As NetMeteringPackages
        If _SharedLib Is Nothing Then
            _SharedLib = New NetMeteringPackages(LibraryType.ReadWrite)
        End If
        Return _SharedLib
    End Function

    Private _Cache As Dictionary(Of String, NetMeteringPackage) = New Dictionary(Of String, NetMeteringPackage)
    ''' <summary>
    ''' Looks up the GUID's string form in the cache and returns Nothing when it is absent.
    ''' </summary>
    Public ReadOnly Property GetNetMeteringPackage(GUID As Guid) As NetMeteringPackage
        Get
            If _Cache.ContainsKey(GUID.ToString) Then
                Return _Cache(GUID.ToString)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' As a default property this can be called as lib(m, 1). It keeps packages whose Manufacturer
    ''' equals m and whose Phases match exactly, and returns a fresh list sorted by RatedPower
    ''' ascending.
    ''' </summary>
    Default Public ReadOnly Property GetManufacturerPackages(m As Manufacturer, phases As Integer) As ExtendedList(Of NetMeteringPackage)
        Get
            Dim l = New ExtendedList(Of NetMeteringPackage)
            For Each s As NetMeteringPackage In _NetMeteringPackages
                If s.Manufacturer.Equals(m) AndAlso s.Phases = phases Then
                    l.Add(s)
                End If
            Next

            Return l.Sort("RatedPower", ListSortDirection.Ascending)
        End Get
    End Property

    ''' <summary>
    ''' Appends the three-phase results after the single-phase ones, each sorted on its own, so a 10
    ''' kW single-phase package comes before a 5 kW three-phase one.
    ''' </summary>
    Default Public ReadOnly Property GetManufacturerPackages(m As Manufacturer) As ExtendedList(Of NetMeteringPackage)
        Get
            Dim l = GetManufacturerPackages(m, 1)
            l.AddRange(GetManufacturerPackages(m, 3))
            Return l
        End Get
    End Property

#Region "ObjectLibrary Overrides"
    ''' <summary>
    ''' Having no dependencies, the schema hooks below do nothing and report success.
    ''' </summary>
    Protected Overrides Function HasDependencies() As Boolean
        'no dependencies
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
    End Sub
    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function
#End Region ' ObjectLibrary Overrides

End Class

End Namespace
