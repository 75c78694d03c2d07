' Holds the settings for the polar and tabular array commands, and each settings class has a Valid
' check that rejects values from which no array can be built.
Namespace Tools
Public Class ArrayCommandDefaultParameters
    Public Polar As New ArrayPolarParameters
    Public Tabular As New ArrayTabularParameters
End Class

Public Class ArrayPolarParameters
    Public NumberOfCopies As Integer
    Public Radius As Double
    Public FromCenter As Boolean
    Public StartAngle As Integer
    Public EndAngle As Integer

    ''' <summary>
    ''' When FromCenter is True every copy counts, otherwise one fewer; for example, 6 copies not
    ''' from the center gives 5.
    ''' </summary>
    Public ReadOnly Property Iterations As Integer
        Get
            If FromCenter Then
                Return NumberOfCopies
            End If
            Return NumberOfCopies - 1
        End Get
    End Property

    Public ReadOnly Property Valid As Boolean
        Get
            ' Only zero is rejected here, so a negative radius or copy counts above zero pass.
            If NumberOfCopies < 1 Then Return False
            If Radius = 0 Then Return False
            If StartAngle = EndAngle Then Return False
            Return True
        End Get
    End Property

End Class

Public Class ArrayTabularParameters
    Public Rows As Integer
    Public Columns As Integer
    Public HorizontalDistance As Double
    Public VerticalDistance As Double
    Public HorizontalAngle As Double
    Public VerticalAngle As Double

    Public ReadOnly Property Valid As Boolean
        Get
            ' At least one direction needs more than one item, so a 1 by 1 grid fails.
            If Me.Rows <= 1 AndAlso Me.Columns <= 1 Then Return False
            If Me.HorizontalDistance <= 0 And Me.VerticalDistance <= 0 Then Return False
            ' Each direction with several items needs a non-zero spacing; for example, Rows 3,
            ' Columns 1, VerticalDistance 2 and HorizontalDistance 0 pass.
            If Me.Rows > 1 AndAlso Me.VerticalDistance = 0 Then Return False
            If Me.Columns > 1 AndAlso Me.HorizontalDistance = 0 Then Return False
            Return True
        End Get
    End Property

End Class

End Namespace
