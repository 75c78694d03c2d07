Namespace Elements

    ''' <summary>
    ''' Field names of the indoor-unit properties of <see cref="DXAirConditionerSplitSystem"/>, as
    ''' their schemas record them (the OldFieldName an older file is matched by).
    ''' </summary>
    Friend Module You
        Public Const IndoorAngle As String = "IndoorAngle"
        Public Const IndoorElevation As String = "IndoorElevation"
        Public Const IndoorLegendVisible As String = "IndoorLegendVisible"
        Public Const IndoorLegendAngle As String = "IndoorLegendAngle"
        Public Const IndoorLegendTextHeight As String = "IndoorLegendTextHeight"
    End Module

    ''' <summary>
    ''' Descriptions shown with the indoor-unit properties of <see cref="DXAirConditionerSplitSystem"/>.
    ''' </summary>
    Friend Module WorldGeo
        Public Const IndoorAngleDescription As String = "Rotation of the indoor unit in degrees (0–360)."
        Public Const IndoorElevationDescription As String = "Height of the indoor unit above the floor."
        Public Const IndoorLegendVisibleDescription As String = "Whether the indoor unit's legend box is shown."
        Public Const IndoorLegendAngleDescription As String = "Rotation of the indoor unit's legend box in degrees (0–360)."
        Public Const IndoorLegendTextHeightDescription As String = "Text height of the indoor unit's legend box; its width and line spacing scale with it."
    End Module

End Namespace
