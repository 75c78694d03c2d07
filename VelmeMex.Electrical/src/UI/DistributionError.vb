' Carries a distribution error message, optionally tied to the Pinakas it concerns.
Imports VelmeMex.Electrical.Elements

Namespace UI
    Public Class DistributionError

        Public Property Message As String = ""

        Public Property Pinakas As Pinakas

        ''' <summary>
        ''' Pinakas stays Nothing when omitted.
        ''' </summary>
        Sub New(Msg As String, Optional Pinakas As Pinakas = Nothing)
            Message = Msg
            Me.Pinakas = Pinakas
        End Sub

    End Class
End Namespace
