Namespace Calculations

    ''' <summary>
    ''' Water hydraulics of pipes: velocity, friction factor (Colebrook-White), flow from heat
    ''' load and temperature drop, and the peak flow of domestic water from the sum of the
    ''' fixture flows (EN 806-3 / DIN 1988-300 peak-flow curves).
    ''' </summary>
    Public NotInheritable Class Hydraulics

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Kind of building, which picks the peak-flow curve of domestic water.
        ''' </summary>
        Public Enum BuildingKind_Qs
            Dwelling_House_or_Flat = 0
            Hospital = 1
            Hotel = 2
            School = 3
            Office = 4
            NursingHome = 5
        End Enum

        ''' <summary>
        ''' Specific heat of water times density, in Wh/(l·K) ≈ 1.163.
        ''' </summary>
        Private Const WaterHeatCapacity_Wh_per_lK As Double = 1.163

        ''' <summary>
        ''' Mean velocity in m/s of G_m3_h cubic metres per hour in a pipe of internal diameter
        ''' D2_mm. A diameter of 0 or less gives 0.
        ''' </summary>
        Public Shared Function FindWaterVelocity(ByVal G_m3_h As Double, ByVal D2_mm As Double) As Double
            If D2_mm <= 0 Then Return 0
            Dim area_m2 As Double = System.Math.PI * (D2_mm / 1000) ^ 2 / 4
            Return (G_m3_h / 3600) / area_m2
        End Function

        ''' <summary>
        ''' Darcy friction factor λ from the Colebrook-White equation, solved by iteration. D2 and
        ''' the roughness e are in mm, the velocity w in m/s and the kinematic viscosity v in mm²/s.
        ''' Re receives the Reynolds number. Laminar flow (Re below 2320) gives 64/Re.
        ''' </summary>
        Public Shared Function Colebrook(ByVal D2_mm As Double, ByVal w_m_s As Double, ByVal e_mm As Double, ByVal v_mm2_s As Double, ByRef Re As Double) As Double
            If D2_mm <= 0 OrElse w_m_s <= 0 OrElse v_mm2_s <= 0 Then
                Re = 0
                Return 0
            End If
            Re = (w_m_s * 1000) * D2_mm / v_mm2_s
            If Re < 2320 Then Return 64 / Re
            Dim lambda As Double = 0.02
            For i As Integer = 1 To 50
                Dim rhs As Double = -2 * System.Math.Log10(e_mm / (3.71 * D2_mm) + 2.51 / (Re * System.Math.Sqrt(lambda)))
                Dim nextLambda As Double = 1 / (rhs * rhs)
                If System.Math.Abs(nextLambda - lambda) < 0.0000001 Then Return nextLambda
                lambda = nextLambda
            Next
            Return lambda
        End Function

        ''' <summary>
        ''' Flow in l/h carrying Q watts with a temperature drop of sigma K.
        ''' </summary>
        Public Shared Function FindWaterFlowRate(ByVal Q_W As Double, ByVal sigma_K As Double) As Double
            If sigma_K = 0 Then Return 0
            Return Q_W / (WaterHeatCapacity_Wh_per_lK * sigma_K)
        End Function

        ''' <summary>
        ''' Heat in watts carried by G litres per hour with a temperature drop of sigma K.
        ''' </summary>
        Public Shared Function FindWaterHeatLoad(ByVal G_l_h As Double, ByVal sigma_K As Double) As Double
            Return G_l_h * WaterHeatCapacity_Wh_per_lK * sigma_K
        End Function

        ''' <summary>
        ''' Temperature drop in K when G litres per hour carry Q watts.
        ''' </summary>
        Public Shared Function FindWatersigma(ByVal Q_W As Double, ByVal G_l_h As Double) As Double
            If G_l_h = 0 Then Return 0
            Return Q_W / (WaterHeatCapacity_Wh_per_lK * G_l_h)
        End Function

        ''' <summary>
        ''' Peak flow Qs = a·(ΣQr)^b − c in l/s for the building kind; a sum up to 0.2 l/s is its own
        ''' peak. The sum and the result are in flowUnit; curvePath receives the curve used.
        ''' </summary>
        Public Shared Function GetPeakFlowRateFromSumFlowRateAnyUnit(ByVal kind As BuildingKind_Qs, ByVal sumQr As Double, ByVal flowUnit As Integer, ByRef curvePath As String) As Double
            Const lps As Integer = Global.VelmeMex.Units.WaterFlowRate.liters_per_second
            Dim sum_lps As Double = Global.VelmeMex.Units.UnitConverter.Convert(sumQr, flowUnit, lps)
            Dim a, b, c As Double
            Select Case kind
                Case BuildingKind_Qs.Hospital : a = 0.75 : b = 0.44 : c = 0.18
                Case BuildingKind_Qs.Hotel : a = 0.7 : b = 0.48 : c = 0.13
                Case BuildingKind_Qs.School, BuildingKind_Qs.Office : a = 0.91 : b = 0.31 : c = 0.38
                Case BuildingKind_Qs.NursingHome : a = 1.4 : b = 0.14 : c = 0.92
                Case Else : a = 1.48 : b = 0.19 : c = 0.94
            End Select
            curvePath = $"{kind}: Qs = {a}·ΣQr^{b} - {c}"
            Dim qs_lps As Double
            If sum_lps <= 0.2 Then
                qs_lps = sum_lps
            Else
                qs_lps = System.Math.Max(0.2, a * sum_lps ^ b - c)
                qs_lps = System.Math.Min(qs_lps, sum_lps)
            End If
            Return Global.VelmeMex.Units.UnitConverter.Convert(qs_lps, lps, flowUnit)
        End Function

    End Class

End Namespace
