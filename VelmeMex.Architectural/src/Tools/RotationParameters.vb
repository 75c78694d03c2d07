Namespace Tools
''' <summary>
''' Represents a rotation in 2D space.
''' </summary>
Public Class RotationParameters
	''' <summary>
	''' Represents the rotation angle.
	''' </summary>
	Public Angle As Decimal

	''' <summary>
	''' Represents the rotation center in the 2D space.
	''' </summary>
	Public Center As VelmeMex.Geometry.Point
End Class
End Namespace
