Namespace XControls

    Public Interface IEdits

        Event ChangedData(ByVal sender As XControl, ByVal cmd As VelmeMex.Undo.Command)

        Sub ShowToolTipAfterUpdate(ByVal cmd As Undo.Command, ByVal WhoFiredIt As UpdateValueTooltip)

        ''' <summary>True when the user may not change the value.</summary>
        Property ReadOnly_ As Boolean

    End Interface

    Public Enum UpdateValueTooltip
        ''' <summary>
        ''' Starts at 1, so FromRedo is 2 and zero matches neither.
        ''' </summary>
        FromUndo = 1
        FromRedo
    End Enum

End Namespace
