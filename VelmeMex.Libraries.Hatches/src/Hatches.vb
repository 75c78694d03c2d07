' Holds the standard library of hatch patterns, read from hatches.lib in the standard library
' folder and sorted by name when constructed. SharedLib hands out one lazily created instance,
' while each New reads the file again. Patterns can be looked up by name, listed by name, or all
' converted into a VectorDraw document.
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Public Class Hatches
    Inherits ObjectLibrary

    Private _Hatches As New TList(Of HatchPattern)
    Private Shared _SharedLib As Hatches
    Public Shared ReadOnly Property SharedLib As Hatches
        Get
            ' Created on first access only; later calls return the same instance.
            If _SharedLib Is Nothing Then _SharedLib = New Hatches
            Return _SharedLib
        End Get
    End Property

    Public Sub New()
        MyBase.New(LibraryType.Standard)
        Filename = IO.Path.Combine(LibraryFolder(Type), "hatches.lib")
        Open(Me)
        ' Sorting right after opening keeps Hatches, HatchNames and LoadAllInto in ascending name
        ' order.
        _Hatches.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Public ReadOnly Property Hatches As TList(Of HatchPattern)
        Get
            Return _Hatches
        End Get
    End Property

  
    ''' <summary>
    ''' Linear search; returns the first exact name match, or Nothing.
    ''' </summary>
    Public Function GetHatchByName(Name As String) As HatchPattern
        For Each h As HatchPattern In _Hatches
            If h.Name = Name Then Return h
        Next
        Return Nothing
    End Function
    Public ReadOnly Property HatchNames As List(Of String)
        Get
            Dim t As New List(Of String)
            For Each h As HatchPattern In _Hatches
                t.Add(h.Name)
            Next
            Return t
        End Get
    End Property
    ''' <summary>
    ''' Each call adds newly converted vdHatchPattern objects to the document.
    ''' </summary>
    Public Sub LoadAllInto(d As vdDocument)
        For Each h As HatchPattern In Me.Hatches
            Dim p As vdHatchPattern = h.TovdHatchPattern
            d.HatchPatterns.AddItem(p)
        Next
    End Sub

#Region "Required Overrides"
    ''' <summary>
    ''' With no dependencies, the two schema overrides below do nothing and report success.
    ''' </summary>
    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
        'nop
    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

#End Region
End Class
