Namespace Applications.WindowsForms
''' <summary>
''' The settings every drawing control of the programs starts with: no UCS axis, the selection
''' colours of the programs, no polar coordinates and a short command history.
''' </summary>
Public Class VdInit

    Public Shared Sub SetGlobalProperties(vd As vdControls.vdFramedControl)
        If vd Is Nothing Then Return
        vd.DisplayPolarCoord = False
        vd.HistoryLines = 3
        vd.EnableAutoGripOn = True
        SetGlobalProperties(vd.BaseControl)
    End Sub

    Public Shared Sub SetGlobalProperties(vd As VectorDraw.Professional.Control.VectorDrawBaseControl)
        If vd Is Nothing OrElse vd.ActiveDocument Is Nothing Then Return
        With vd.ActiveDocument.GlobalRenderProperties
            .ShowUCSAxis = False
            .SelectingCrossColor = Color.Green
            .SelectingWindowColor = Color.Blue
        End With
    End Sub

End Class
End Namespace
