Imports VelmeMex.Applications

Namespace Elements
    ''' <summary>
    ''' Builds the contents of the heating/cooling coverage legend (SymbolsLegend of type
    ''' RoomCoverageRate): one row per room of the legend's floor with its heat load, the heat
    ''' output of its emitters, its cooling load, the cooling output of its air conditioners and
    ''' the two coverage rates.
    ''' </summary>
    ''' <remarks>
    ''' The table is kept in the legend as compressed Base64 text, rows split by Chr(11) and cells
    ''' by vbTab, which is what SymbolsLegendSketcher reads back.
    ''' </remarks>
    Public NotInheritable Class HeatCoolCoverageLegend

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The legend's table, serialized and compressed. A legend without a project or a floor
        ''' gets the header row only.
        ''' </summary>
        Public Shared Function GetContentBase64(ByVal legend As SymbolsLegend) As String
            Return Compression.CompressToBase64(TSystem.ArrayUtil.Serialize(GetContent(legend), Chr(11), vbTab))
        End Function

        Public Shared Function GetContent(ByVal legend As SymbolsLegend) As String(,)
            Dim lines As New List(Of String()) From {
                New String() {SimpleLocalization.L("Room", "Χώρος"),
                               SimpleLocalization.L("Heat load [W]", "Θερμικό φορτίο [W]"),
                               SimpleLocalization.L("Heat output [W]", "Θερμική απόδοση [W]"),
                               SimpleLocalization.L("Heating coverage [%]", "Κάλυψη θέρμανσης [%]"),
                               SimpleLocalization.L("Cooling load [W]", "Ψυκτικό φορτίο [W]"),
                               SimpleLocalization.L("Cooling output [W]", "Ψυκτική απόδοση [W]"),
                               SimpleLocalization.L("Cooling coverage [%]", "Κάλυψη ψύξης [%]")}
            }
            If legend IsNot Nothing AndAlso legend.Project IsNot Nothing AndAlso legend.Floor IsNot Nothing Then
                For Each r In legend.Project.Rooms(Nothing, legend.Floor)
                    ' Heat comes from underfloor circuits, radiators and fan coils (Emitters_Q) and
                    ' from the air conditioners serving the room; cooling from the air conditioners.
                    Dim acs = r.GetRadiatorsAndFCUsAndAirConditioners().OfType(Of DXAirConditioner)().ToList
                    Dim heatOutput As Double = r.Emitters_Q + acs.Sum(Function(a) a.QH)
                    Dim coolOutput As Double = acs.Sum(Function(a) a.QC)
                    Dim heatLoad As Double = r.QN
                    Dim coolLoad As Double = r.QnCT
                    lines.Add({r.Name,
                               heatLoad.ToString("N0"), heatOutput.ToString("N0"), Rate(heatOutput, heatLoad),
                               coolLoad.ToString("N0"), coolOutput.ToString("N0"), Rate(coolOutput, coolLoad)})
                Next
            End If
            Return TSystem.ArrayUtil.To2dArray(Of String)(lines)
        End Function

        ''' <summary>
        ''' Output as a percentage of the load; "-" where there is no load.
        ''' </summary>
        Private Shared Function Rate(ByVal output As Double, ByVal load As Double) As String
            If load <= 0 Then Return "-"
            Return (100.0 * output / load).ToString("N0")
        End Function

    End Class
End Namespace
