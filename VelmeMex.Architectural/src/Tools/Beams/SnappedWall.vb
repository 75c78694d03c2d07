Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements

Namespace Tools.Beams

    ''' <summary>
    ''' Represents a wall that will be modified so that a beam fits into it
    ''' </summary>
    Friend Class SnappedWall

        Public Wall As Wall

        ''' <summary>
        ''' A line which contains the edge of the beam that is closest to the wall.
        ''' </summary>
        Public SnapLine As Line

        ''' <summary>
        ''' This starts as an empty list, never Nothing.
        ''' </summary>
        Public CutLines As IEnumerable(Of Line) = New List(Of Line)

        Private building As Building

        Friend Sub New(wall As Wall, line As Line)
            Me.Wall = wall
            Me.SnapLine = line
        End Sub


        Friend Function GetThermalBridge(building As Building, beamZ As Double) As ThermalBridge
            Dim labeler As New Labeler(building)
            Dim toolSettings As ToolSettings = building.ToolSettings
            ' Both wall lines are placed at the beam elevation.
            Dim extPlinewithZ = Wall.ExteriorLine.WithZ(beamZ)
            ' The interior line is reversed so it runs opposite to the exterior line.
            Dim intplineWithZ = Wall.InteriorLine.WithZ(beamZ).GetReversed
            ' Code, description and psi come from the tool settings. A new Labeler supplies a
            ' fresh name on every call.
            Return New ThermalBridge(toolSettings.ColumnsThermalBridgeCode, toolSettings.ColumnsThermalBridgeDescription,
                toolSettings.ColumnsThermalBridgePsi, labeler.GetNewThermalBridgeName, intplineWithZ, extPlinewithZ, Me.Wall)
        End Function

    End Class
End Namespace
