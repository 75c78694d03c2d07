' Three-component vector built on Tuple3D, with an in-place cross product and normalization, plus
' dot product, length and angle.
Option Explicit On
Option Strict On
Imports System
Namespace StraightSkeleton	   
    Public Class Vector3D
        Inherits Tuple3D
			Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
				MyBase.New(x, y, z)
			End Sub

			Public Sub New(ByVal v As Double())
				MyBase.New(v)
			End Sub

			Public Sub New(ByVal v As Vector3D)
				MyBase.New(v)
			End Sub

			Public Sub New(ByVal t As Tuple3D)
				MyBase.New(t)
			End Sub

			Public Sub New()
			End Sub

			''' <summary>
			''' Stores v1 × v2 in Me. The components go through locals first, so Me may also be v1
			''' or v2. For example, (1,0,0) × (0,1,0) gives (0,0,1).
			''' </summary>
			Public Sub cross(ByVal v1 As Vector3D, ByVal v2 As Vector3D)
				Dim vx As Double = (v1.y * v2.z) - (v1.z * v2.y)
				Dim vy As Double = (v2.x * v1.z) - (v2.z * v1.x)
				Dim vz As Double = (v1.x * v2.y) - (v1.y * v2.x)
				x = vx
				y = vy
				z = vz
			End Sub

			Public Sub normalize()
				' A zero vector gives 1/0 = Infinity, and 0 * Infinity leaves every component NaN.
				Dim l As Double = 1.0 / System.Math.Sqrt((x * x) + (y * y) + (z * z))
				x *= l
				y *= l
				z *= l
			End Sub

			Public Function dot(ByVal v1 As Vector3D) As Double
				Return (x * v1.x) + (y * v1.y) + (z * v1.z)
			End Function

			Public Function lengthSquared() As Double
				Return (x * x) + (y * y) + (z * z)
			End Function

			Public Function length() As Double
				Return System.Math.Sqrt((x * x) + (y * y) + (z * z))
			End Function

			Public Function angle(ByVal v1 As Vector3D) As Double
				Dim a As Double = Me.dot(v1) / (Me.length() * v1.length())
				' Clamping keeps rounding errors just outside [-1, 1] from making Acos return NaN.
				' The result is in radians; for example, (1,0,0) and (0,1,0) give π/2.
				If a < - 1.0 Then a = - 1.0
				If a > 1.0 Then a = 1.0
				Return System.Math.Acos(a)
			End Function

	End Class
End Namespace
