Namespace XControls

    ''' <summary>
    ''' An XControl that shows the unit of its bound value, so the unit's text can follow the
    ''' units the user chose.
    ''' </summary>
    Public Interface IUnits

        ''' <summary>
        ''' The text of the unit shown beside the value.
        ''' </summary>
        Property UnitDescription As String

        ''' <summary>
        ''' The unit category of the bound property, or -1 when it has none.
        ''' </summary>
        ReadOnly Property UnitType As Integer

    End Interface

End Namespace
