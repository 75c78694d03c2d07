Imports System.Math
Imports VelmeMex.Geometry.Coordinates

''' <summary>
''' Clear-sky solar radiation on the 21st of each month (the ASHRAE clear-sky model) and the solar
''' heat gain factors of reference double-strength glass that the weather files hold. Irradiances
''' are in kW/m², angles in degrees, and the surface azimuth is measured from south, positive to
''' the west, as the solar azimuth of FindSolarAltitudeAndAzimuth.
''' </summary>
Partial Public Class WeatherCalculations

    ''' <summary>
    ''' Apparent extraterrestrial irradiance A (kW/m²), atmospheric extinction coefficient B and
    ''' diffuse radiation factor C of each month, January first.
    ''' </summary>
    Private Shared ReadOnly ClearSkyA As Double() = {1.23, 1.215, 1.186, 1.136, 1.104, 1.088, 1.085, 1.107, 1.151, 1.192, 1.221, 1.233}
    Private Shared ReadOnly ClearSkyB As Double() = {0.142, 0.144, 0.156, 0.18, 0.196, 0.205, 0.207, 0.201, 0.177, 0.16, 0.149, 0.142}
    Private Shared ReadOnly ClearSkyC As Double() = {0.058, 0.06, 0.071, 0.097, 0.121, 0.134, 0.136, 0.122, 0.092, 0.073, 0.063, 0.057}

    ''' <summary>
    ''' Transmittance and absorptance of the reference glass for direct radiation, as polynomials
    ''' of the cosine of the incidence angle (coefficients of cos^0 to cos^5).
    ''' </summary>
    Private Shared ReadOnly GlassT As Double() = {-0.00885, 2.71235, -0.62062, -7.07329, 9.75995, -3.89922}
    Private Shared ReadOnly GlassA As Double() = {0.01154, 0.77674, -3.94657, 8.57881, -8.38135, 3.01188}

    ''' <summary>
    ''' The share of the heat absorbed in the glass that flows inwards.
    ''' </summary>
    Private Const InwardFraction As Double = 0.267

    ''' <summary>
    ''' The sun at a solar time of the 21st of the month: altitude and azimuth (from south, positive
    ''' to the west) in degrees, and the clear-sky direct normal irradiance in kW/m², 0 with the sun
    ''' below the horizon.
    ''' </summary>
    Public Shared Function GetClearSkySun(ByVal latitude As Double, ByVal month As Integer, ByVal solarTime As Integer, ByRef altitude_deg As Double, ByRef azimuth_deg As Double) As Double
        FindSolarAltitudeAndAzimuth(latitude, FindNDay(month, 21), solarTime, 0, altitude_deg, azimuth_deg)
        If altitude_deg <= 0 Then Return 0.0
        Dim m As Integer = System.Math.Max(1, System.Math.Min(12, month)) - 1
        Return ClearSkyA(m) / Exp(ClearSkyB(m) / Sin(Geometry.Angle.DToR(altitude_deg, False)))
    End Function

    ''' <summary>
    ''' The azimuth from south (positive to the west) of a facade facing the given orientation;
    ''' 0 for HOR and None.
    ''' </summary>
    Public Shared Function GetSurfaceAzimuth(ByVal orientation As Orientations) As Double
        If orientation = Orientations.None OrElse orientation = Orientations.HOR Then Return 0.0
        Dim fromSouth As Double = 22.5 * CInt(orientation) - 180.0
        Return If(fromSouth <= -180.0, fromSouth + 360.0, fromSouth)
    End Function

    ''' <summary>
    ''' Clear-sky irradiance (kW/m²) on a surface of the given tilt (0 horizontal, 90 vertical) and
    ''' azimuth: direct, diffuse and, with groundReflectance above 0, ground-reflected. The cosine
    ''' of the incidence angle of the direct beam is returned in cosIncidence (0 when the surface is
    ''' in its own shade). Nothing before sunrise and after sunset: the result is 0.
    ''' </summary>
    Public Shared Function GetSurfaceIrradiance(ByVal latitude As Double, ByVal month As Integer, ByVal solarTime As Integer,
                                                ByVal tilt_deg As Double, ByVal surfaceAzimuth_deg As Double, ByVal groundReflectance As Double,
                                                ByRef direct As Double, ByRef diffuse As Double, ByRef cosIncidence As Double) As Double
        Dim altitude_deg, azimuth_deg As Double
        Dim directNormal As Double = GetClearSkySun(latitude, month, solarTime, altitude_deg, azimuth_deg)
        direct = 0.0 : diffuse = 0.0 : cosIncidence = 0.0
        If directNormal <= 0 Then Return 0.0

        Dim m As Integer = System.Math.Max(1, System.Math.Min(12, month)) - 1
        Dim beta As Double = Geometry.Angle.DToR(altitude_deg, False)
        Dim tilt As Double = Geometry.Angle.DToR(tilt_deg, False)
        Dim gamma As Double = Geometry.Angle.DToR(azimuth_deg - surfaceAzimuth_deg, False)

        cosIncidence = Cos(beta) * Cos(gamma) * Sin(tilt) + Sin(beta) * Cos(tilt)
        If cosIncidence < 0 Then cosIncidence = 0.0
        direct = directNormal * cosIncidence

        ' Sky diffuse radiation: on a vertical wall the sky is brighter towards the sun (ratio Y).
        Dim skyView As Double = (1 + Cos(tilt)) / 2
        If System.Math.Abs(tilt_deg - 90.0) < 0.001 Then
            Dim y As Double = System.Math.Max(0.45, 0.55 + 0.437 * cosIncidence + 0.313 * cosIncidence * cosIncidence)
            diffuse = ClearSkyC(m) * y * directNormal
        Else
            diffuse = ClearSkyC(m) * skyView * directNormal
        End If
        diffuse += groundReflectance * directNormal * (ClearSkyC(m) + Sin(beta)) * (1 - Cos(tilt)) / 2

        Return direct + diffuse
    End Function

    ''' <summary>
    ''' The solar heat gain factors (kW/m²) of one solar hour of the 21st of the month: the direct
    ''' normal irradiance (DirectSol), the gain through reference glass of the given tilt facing each
    ''' of the sixteen orientations, and through horizontal glass (HOR). Nothing while the sun is
    ''' below the horizon, so such hours are left out of a month.
    ''' </summary>
    Public Shared Function CreateSHGFHourly(ByVal latitude As Double, ByVal month As Integer, ByVal solarTime As Integer,
                                            ByVal groundReflectance As Double, ByVal tilt_deg As Double) As SHGFHourly
        Dim altitude_deg, azimuth_deg As Double
        Dim directNormal As Double = GetClearSkySun(latitude, month, solarTime, altitude_deg, azimuth_deg)
        If directNormal <= 0 Then Return Nothing

        Dim hourly As New SHGFHourly With {.SolarTime = solarTime, .DirectSol = directNormal}
        For Each orien As Orientations In [Enum].GetValues(GetType(Orientations))
            If orien = Orientations.None Then Continue For
            Dim tilt As Double = If(orien = Orientations.HOR, 0.0, tilt_deg)
            Dim direct, diffuse, cosIncidence As Double
            GetSurfaceIrradiance(latitude, month, solarTime, tilt, GetSurfaceAzimuth(orien), groundReflectance, direct, diffuse, cosIncidence)
            hourly(orien) = direct * GlassGain(GlassT, GlassA, cosIncidence) + diffuse * DiffuseGlassGain()
        Next
        Return hourly
    End Function

    ''' <summary>
    ''' Transmitted plus inward-flowing absorbed share of direct radiation at the given cosine of
    ''' the incidence angle.
    ''' </summary>
    Private Shared Function GlassGain(t As Double(), a As Double(), cosIncidence As Double) As Double
        If cosIncidence <= 0 Then Return 0.0
        Dim tau, alpha As Double
        For j As Integer = 0 To 5
            tau += t(j) * cosIncidence ^ j
            alpha += a(j) * cosIncidence ^ j
        Next
        Return System.Math.Max(0.0, tau) + InwardFraction * System.Math.Max(0.0, alpha)
    End Function

    ''' <summary>
    ''' The same share for diffuse radiation, the hemispherical average of the direct one.
    ''' </summary>
    Private Shared Function DiffuseGlassGain() As Double
        Dim tau, alpha As Double
        For j As Integer = 0 To 5
            tau += 2 * GlassT(j) / (j + 2)
            alpha += 2 * GlassA(j) / (j + 2)
        Next
        Return tau + InwardFraction * alpha
    End Function

End Class
