Imports VelmeMex.DataTypes
Imports HatchPattern = VelmeMex.Libraries.HatchPattern

Namespace Libraries
''' <summary>
''' The hatch patterns library (hatches.lib) as the building model uses it: the shared library of
''' patterns, which the construction type sketches and the hatch picker walk through.
''' </summary>
Public Class Hatches
    Inherits VelmeMex.Libraries.Hatches
    Implements IEnumerable(Of HatchPattern)

    Private Shared _SharedLib As Hatches

    ''' <summary>
    ''' Read from its file on first access and kept afterwards.
    ''' </summary>
    Public Shared Shadows ReadOnly Property SharedLib As Hatches
        Get
            If _SharedLib Is Nothing Then _SharedLib = New Hatches
            Return _SharedLib
        End Get
    End Property

    ''' <summary>
    ''' The library's patterns, sorted by name when read.
    ''' </summary>
    Public ReadOnly Property HatchPatterns As TList(Of HatchPattern)
        Get
            Return MyBase.Hatches
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of HatchPattern) Implements IEnumerable(Of HatchPattern).GetEnumerator
        Return HatchPatterns.Cast(Of HatchPattern).GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
End Namespace
