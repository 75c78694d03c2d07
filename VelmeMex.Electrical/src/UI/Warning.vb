' Records a warning as a message and an Issues code, with optional links to the affected Pinakas,
' busbar element and material.
Imports VelmeMex.Electrical.Elements

Namespace UI
    Public Class Warning

        Public Enum Issues As Integer
            MissingFeedingNode = 1
            UnableToSelectMaterial = 2
            CableDUGreaterThanLimit = 3
        End Enum

        Public Property Message As String = ""
        Public Property Issue As Issues
        Public Property Pinakas As Pinakas
        Public Property BusBarElement As BusbarElement
        Public Property Material As SwitchgearMaterial

        ''' <summary>
        ''' Msg and Issue are required; the three element references default to Nothing when
        ''' omitted.
        ''' </summary>
        Sub New(Msg As String, Issue As Issues, Optional Pinakas As Pinakas = Nothing,
                Optional BusBarElement As BusbarElement = Nothing,
                Optional Material As SwitchgearMaterial = Nothing)
            Message = Msg
            ' Me. is needed because the parameters share the property names.
            Me.Issue = Issue
            Me.Pinakas = Pinakas
            Me.BusBarElement = BusBarElement
            Me.Material = Material
        End Sub

    End Class
End Namespace
