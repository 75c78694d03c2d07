''' <summary>
''' Four side distances; the constructor gives every side one value.
''' </summary>
Public Class Margin

  Sub New(all As Double)
    Me.Top = all
    Me.Bottom = all
    Me.Left = all
    Me.Right = all
  End Sub

  Public Top As Double
  Public Bottom As Double
  Public Left As Double
  Public Right As Double
End Class
