' Renders a collection of thermal bridges as a plain-text table, sorted by name, using the columns
' listed in ThermalBridge.DebugProperties.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.Text

Namespace Extensions
    ''' <summary>
    ''' Helper methods for the <see cref="ThermalBridge"/> class.
    ''' </summary>
    Public Module ThermalBridgeExtensions
        ''' <summary>
        ''' OrderBy is a stable sort, so bridges that share a name keep their input order in the
        ''' table.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension>
        Public Function Tabulate(bridges As IEnumerable(Of ThermalBridge)) As String
            ' Sort
            Dim ordered = bridges.OrderBy(Function(s) s.Name)

            ' Create the table
            Dim t As New Table(Of ThermalBridge)(ordered, ThermalBridge.DebugProperties)
            ' Right-justifying numbers lines up the decimal columns.
            Return t.Stringify(New StringTabulationOptions With {.JustifyAllNumbersRight = True})
        End Function
    End Module
End Namespace
