' Treats two thermal bridges as equal when their lines match in 3D. The constant hash of 1 puts
' every bridge in one bucket, so Equals decides.
Namespace Elements
    Public Class ThermalBridgeComparer
        Implements IEqualityComparer(Of ThermalBridge)
        Public Overloads Function Equals(x As ThermalBridge, y As ThermalBridge) As Boolean Implements IEqualityComparer(Of ThermalBridge).Equals
            Return x.ToLine.Equals3d(y.ToLine)
        End Function

        Public Overloads Function GetHashCode(obj As ThermalBridge) As Integer Implements IEqualityComparer(Of ThermalBridge).GetHashCode
            Return 1
        End Function
    End Class
End Namespace
