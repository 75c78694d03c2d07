' Wraps a Tuple3D as a Point3D through the base constructor.
Option Explicit On
Option Strict On
Namespace StraightSkeleton	   
    Public Class OOB
        Inherits Point3D
		Public Sub New(ByVal wrap As Tuple3D)
			MyBase.New(wrap)
		End Sub
	End Class
End Namespace
