' Rounds a length to the nearest grid-step multiple, e.g. 7 with step 2 gives 6, since exact
' halves round down.
Namespace Snaps
Public Class Util

	Public Shared Function GetSnappedLength(length As Double, gridStep As Double) As Double
		Dim remainder = length Mod gridStep
		Dim snappedLength = length - remainder
		If remainder > gridStep / 2 Then
			snappedLength += gridStep
		End If
		Return snappedLength
	End Function

End Class
End Namespace
