Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.Text

Namespace Extensions
    ''' <summary>
    ''' Helper methods for the <see cref="Surface"/> class.
    ''' </summary>
    Public Module SurfaceExtensions
        ''' <summary>
        ''' Prepares the surfaces in a text table
        ''' </summary>
        <System.Runtime.CompilerServices.Extension>
        Public Function Tabulate(surfaces As IEnumerable(Of Surface), Optional propertyNames As String() = Nothing, Optional applyOrderingByLabel As Boolean = True) As String
            ' Materialize the sequence once so it is enumerated a single time; a Nothing sequence
            ' throws ArgumentNullException here.
            Dim surfaceList As List(Of Surface) = surfaces.ToList

            If applyOrderingByLabel Then
                ' OrderBy is stable, so surfaces with equal labels keep their input order; with
                ' ordering off, the input order is kept as given.
                surfaceList = surfaceList.OrderBy(Function(s) s.Label).ToList
            End If

            ' Create the table
            Dim t As New Table(Of Surface)(surfaceList, If(propertyNames Is Nothing, Surface.DebugProperties, propertyNames))
            ' Numbers are right-justified so numeric columns line up.
            Return t.Stringify(New StringTabulationOptions With {.JustifyAllNumbersRight = True})
        End Function

        ''' <summary>
        ''' Prepares the surfaces for heating in a text table.
        ''' </summary>
        Public Function TabulateForHeating(surfaces As IEnumerable(Of Surface)) As String
            ' Heating tables are always sorted by label, with no option to keep the input order.
            Dim ordered = surfaces.OrderBy(Function(s) s.Label)

            ' Create the table
            Dim t As New Table(Of Surface)(ordered, Surface.DebugPropertiesHeating)
            Return t.Stringify(New StringTabulationOptions With {.JustifyAllNumbersRight = True})
        End Function
    End Module
End Namespace
