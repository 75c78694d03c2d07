' Builds the cooling psychrometric chart for one zone by tracing the air path from room through
' return, outdoor-air mixing, coil entry, cooling coil, supply fan and ducts to supply air. Every
' air state is a read-only property recomputed from activeFlat.PsychrometryData on each read, so
' the AddPsychrometryLine methods reflect whatever that data holds when they run. Each Add method
' appends chart segments to _PsychrometryChartSegments and text lines to _PsychrometryResults, so
' list order follows the caller's call order. Problems are reported by setting
' PsychrometryData.ErrorNo, which is set here but never cleared. AddPsychrometryLine11_1 writes
' the final supply and outdoor-air loads back into PsychrometryData.
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Physics
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Units

Namespace UI.CoolingLoad
Partial Public Class pnlZonePsychrometry
    Inherits UserControl
    Implements IHasHelp, ILocalizable, IReceivesActions, IRaisesGenericEvent, IHasToolSet, Undo.IDataChanger


    ''' <summary>
    ''' Return fan and return duct heat segment from point 3 to 0. Dry bulb is room temperature plus
    ''' both return-side rises, and humidity stays at the room value because sensible heating adds
    ''' no moisture. For example, 26 + 0.7 + 0.5 gives 27.2.
    ''' </summary>
    Private Sub AddPsychrometryLine3_0()
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "FANTDr", "3", "0", "", aStrings(2), nRMDB + nDuctTDr + nFANTDr, nRMW, 0, 0, 0, nFANTDr))
        _PsychrometryResults.Add(String.Format("{0},   ΔΤ = {1:N2}{2}", aLineHeaders(2), nFANTDr, UnitT))
    End Sub

    ''' <summary>
    ''' Return air state line. nRADB already includes the fan and duct rises only for all-air
    ''' systems.
    ''' </summary>
    Private Sub AddPsychrometryLine3_5()
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "RA", "3", "5", "LINE", aStrings(3), nRADB, nRAW, nRAWB, nRARH, nRAH, 0))

        _PsychrometryResults.Add(String.Format("{0},    Tdb = {1:N1}{2}, RH = {3:N0} %", aLineHeaders(3), nRADB, UnitT, nRARH))
    End Sub

    Private Sub AddPsychrometryLine4_5_or_4_8()
        ' For all-air systems outdoor air ends at point 5, where it mixes with return air.
        ' Otherwise it ends at point 6, going straight to the coil entry.
        Dim sOAoToSystem As String = If(activeFlat.SystemNo = CoolingSettings.ZoneSystem.All_Air, "5", "6")
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "OA", "4", sOAoToSystem, "LINE", aStrings(4), nOADB, nOAW, nOAWB, nOARH, Psychrometry.Enthalpy(nOADB, nOAW), 0))

        _PsychrometryResults.Add(String.Format("{0},   Tdb = {1:N1}{2}, RH = {3:N0} %", aLineHeaders(4), nOADB, UnitT, nOARH))
    End Sub

    Private Sub AddPsychrometryLine5_6()
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "ROA", "5", "6", "LINE", aStrings(5), nROADB, nROAW, nROAWB, nROARH, Psychrometry.Enthalpy(nROADB, nROAW), 0))

        ' Reading nRatio_OA can set ErrorNo to -11 when the outdoor fraction exceeds 1.
        _PsychrometryResults.Add(String.Format("{0},    Voa/Vc = {1:N3}", aLineHeaders(5), nRatio_OA))
        _PsychrometryResults.Add(String.Format("{0},   Tdb = {1:N1}{2}, RH = {3:N0} %", aLineHeaders(6), nROADB, UnitT, nROARH))
    End Sub


    Private Sub AddPsychrometryLine6_7()
        ' Only a blow-through supply fan heats air before the coil. Its segment passes zero state
        ' values and carries only the temperature rise nCETD.
        If activeFlat.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Blow_BeforeCoolingCoil Then
            _PsychrometryChartSegments.Add(
                New PsychrometryChartSegment(activeFlat.PsychrometryData, "FANTDs", "5", "0", "", aStrings(6), 0, 0, 0, 0, 0, nCETD))
            _PsychrometryResults.Add(String.Format("{0},   ΔT = {1:N2}{2}", aLineHeaders(7), nCETD, UnitT))
        End If

        ' Coil-entering state is the mix state plus the blow-through fan rise. It is drawn as an
        ' arc rather than a line.
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "CE", "6", "7", "ARC", aStrings(7), nCEDB, nCEW, nCEWB, nCERH, nCEH, 0))

        _PsychrometryResults.Add(String.Format("{0},   Tdb = {1:N1}{2}, RH = {3:N0} %", aLineHeaders(8), nCEDB, UnitT, nCERH))

    End Sub

    ''' <summary>
    ''' Reports the apparatus dew point, the coil-leaving state and supply-side rises, then adds the
    ''' coil-leaving segment. For all-air systems a missing dew point with no reheat coil (-1), or a
    ''' missing one even after reheat (-7), exits before any CL results or segment are added.
    ''' </summary>
    Private Sub AddPsychrometryLine7_8()
        If activeFlat.SystemNo = CoolingSettings.ZoneSystem.All_Air Then
            ' -99 is the "not found" value returned by ApparatusDewPoint.
            If nADPDB = -99 Then
                _PsychrometryResults.Add(String.Format("{0} δεν υπάρχει", aLineHeaders(9)))
                If Not activeFlat.PsychrometryData.IsReheatCoil Then
                    activeFlat.PsychrometryData.ErrorNo = -1
                    Exit Sub
                Else
                    ' With a reheat coil, the coil-leaving state falls back to the dew point found
                    ' for SHF_AfterReheat.
                    If nADPDB_afterReheat = -99 Then
                        activeFlat.PsychrometryData.ErrorNo = -7
                        Exit Sub
                    End If
                End If

            Else
                _PsychrometryResults.Add(
                    String.Format("{0}, {1:N1}{2} , RH= 100", aLineHeaders(9), nADPDB, UnitT))
                _PsychrometryResults.Add(
                    String.Format("{0}, Bf = {1:N4}",
                                  SimpleLocalization.L("Cooling coil bypass factor", "Συντελεστής παράκαμψης ψυκτικού στοιχείου"), nBPFactor))
            End If
        End If

        ' Non-all-air systems skip the dew point checks and always reach this line.
        _PsychrometryResults.Add(String.Format("{0}, Tdb={1:N1}{2} , RH={3:N0}%", aLineHeaders(10), nCLDB, UnitT, nCLRH))

        If activeFlat.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Draw_AfterCoolingCoil Then
            _PsychrometryResults.Add(String.Format("{0}, ΔT = {1:N2}{2}", aLineHeaders(11), nFANTDs, UnitT))
        End If
        _PsychrometryResults.Add(String.Format("{0}, ΔT = {1:N2}{2}", aLineHeaders(12), nFDUCTDs, UnitT))
        _PsychrometryResults.Add(String.Format("{0}, ΔT = {1:N2}{2}", aLineHeaders(13), nDUCTTDs, UnitT))

        ' A draw-through fan adds its own segment from point 8, so the coil line ends there;
        ' otherwise it ends at 9.
        Dim sAComingFrom As String = If(activeFlat.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Draw_AfterCoolingCoil, "8", "9")
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "CL", "7", sAComingFrom, "LINE", aStrings(8), nCLDB, nCLW, nCLWB, nCLRH, nCLH, 0))

    End Sub

    Private Sub AddPsychrometryLine8_9()
        ' Starts at 9 when a reheat coil is present, otherwise at 8. The dry bulb is the
        ' coil-leaving temperature plus the draw-through fan rise, with humidity unchanged.
        Dim sAComingFrom As String = If(Not activeFlat.PsychrometryData.IsReheatCoil, "8", "9")
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "FANTDs", sAComingFrom, "9", "LINE", aStrings(9), nCLDB + nCLTD, nCLW, 0, 0, 0, nFANTDs))
    End Sub

    Private Sub AddPsychrometryLine9_10()
        ' Duct friction heating adds its rise on top of the coil and fan rises.
        Dim sAComingFrom As String = If(Not activeFlat.PsychrometryData.IsReheatCoil, "9", "10")
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "FDUCTTDs", sAComingFrom, "10", "LINE", aStrings(10), nCLDB + nCLTD + nFDUCTDs, nCLW, 0, 0, 0, nFDUCTDs))
    End Sub

    Private Sub AddPsychrometryLine10_0()
        ' This dry bulb equals nSADB: the coil-leaving temperature plus every supply-side rise.
        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "DUCTTDs", "10", "0", "LINE", aStrings(11), nCLDB + nCLTD + nFDUCTDs + nDUCTTDs, nCLW, 0, 0, 0, nDUCTTDs))
    End Sub

    Private Sub AddPsychrometryLine11_1()
        If activeFlat.SystemNo = CoolingSettings.ZoneSystem.All_Air Then
            ' Both bounds are tested, so if the minimum exceeded the maximum a value outside both
            ' would end as -3.
            If nSADB < nSADBCMIN Then
                activeFlat.PsychrometryData.ErrorNo = -2
            End If
            If nSADB > nSADBCMAX Then
                activeFlat.PsychrometryData.ErrorNo = -3
            End If

        End If

        _PsychrometryChartSegments.Add(
            New PsychrometryChartSegment(activeFlat.PsychrometryData, "SA", "11", "1", "LINE", aStrings(12), nSADB, nSAW, nSAWB, nSARH, nSAH, 0))

        _PsychrometryResults.Add(String.Format("{0}, Tdb={1:N1}{2} , RH={3:N0}%", aLineHeaders(14), nSADB, UnitT, nSARH))

        ' These four values are the only results this file stores back into PsychrometryData.
        activeFlat.PsychrometryData.OASH_C = nOASH_C
        activeFlat.PsychrometryData.OALH_C = nOALH_C
        activeFlat.PsychrometryData.SATemperatureCoolingFromPsychrometry = nSADB
        activeFlat.PsychrometryData.SAFlowRateCoolingFromPsychrometry = nVc

    End Sub

#Region "Name: Public Function ApparatusDewPoint(ByVal nTdb0 As Double, ByVal nRh0 As Double, ByVal nSHF_req As Double, ByRef nWA As Double) As Double"

    ''' <summary>
    ''' Return the Apparatus Dew point  Temperature (Air enters the cooling coil)  
    ''' Input:  The room dry bulb temperature,relative humidity and the required  sensible heat factor
    '''          of the Cooling Process
    ''' Output: The Apparatus Dew point  Temperature (Air enters the cooling coil)
    '''         The required specific humidity of air entering the cooling coil 
    ''' </summary>
    Public Function ApparatusDewPoint(ByVal nTdb0 As Double, ByVal nRh0 As Double, ByVal nSHF_req As Double, ByRef nWA As Double) As Double
        ' Standard atmospheric pressure in kPa, matching the saturation pressure used in the
        ' humidity-ratio formula below.
        Dim nP As Double = 101.325
        Dim nW As Double
        Dim nH As Double
        Dim nTWB As Double
        Dim nTD As Double
        Dim nWS0 As Double 'the saturated specific humidity
        Dim nWS As Double 'the saturated specific humidity
        Dim nHS As Double

        Dim i As Double
        Dim pF As Double
        Dim nQt As Double
        Dim nQs As Double
        Dim nSHF As Double
        Dim pW As Double

        ' The third argument receives the room humidity ratio. The wet bulb return value is not
        ' used further.
        nTWB = Psychrometry.WetBulbTemperature(nTdb0, nRh0, nW)
        nH = Psychrometry.Enthalpy(nTdb0, nW)


        Dim Points As New ExtendedList(Of Geometry.Point)
        ' Samples the saturation curve from 1 upward in 0.1 steps. If nTdb0 is below 1 the list
        ' stays empty, the function returns -99 and nWA keeps its caller value.
        For i = 1 To nTdb0 Step 0.1
            nWS = Psychrometry.WaterVaporSaturationPressure(i)
            ' Saturated humidity ratio from W = 0.62198·pws/(p − pws), scaled by 1000.
            nWS0 = 621.98 * nWS / (nP - nWS)

            ' Stops once saturated humidity exceeds the room humidity ratio, so the points end
            ' near the room dew point.
            If nWS0 > nW Then
                Exit For
            End If
            Points.Add(New Point(i, nWS0))
        Next

        nSHF = -1
        pW = -99
        For Each oP In Points
            pW = oP.X
            nWA = oP.Y

            nHS = Psychrometry.Enthalpy(pW, nWA)

            If nWA > nW Then
                pW = -99
                Exit For
            Else
                ' Calculate 
                ' Enthalpy Dif and Specific Humidity Dif
                nQt = (nH - nHS) * 1000
                nQs = (nW - nWA) * 2555

                nSHF = (nQt - nQs) / nQt 'New Sensible Heat Factor 

                ' The first point is the coldest. If its SHF already exceeds the required one,
                ' colder points do not exist, so no dew point is found.
                If oP Is Points.FirstItem Then
                    If nSHF_req < nSHF Then
                        pW = -99
                        Exit For
                    End If
                End If

                ' SHF rises toward 1 as points approach the room dew point, so the first point
                ' reaching the target is the answer. If none reaches it, pW and nWA keep the last
                ' point.
                If nSHF >= nSHF_req Then
                    Exit For
                End If

            End If
        Next

        Return pW

    End Function
#End Region

    Private ReadOnly Property nRMDB As Double
        Get
            Return activeFlat.PsychrometryData.RoomDBulbCooling
        End Get
    End Property
    Private ReadOnly Property nRMRH As Double
        Get
            Return activeFlat.PsychrometryData.RoomRHCooling
        End Get
    End Property
    ''' <summary>
    ''' The humidity ratio comes back through WetBulbTemperature's third argument. The wet bulb
    ''' result itself is discarded.
    ''' </summary>
    Private ReadOnly Property nRMW As Double
        Get
            Dim d As Double
            Dim w As Double = Psychrometry.WetBulbTemperature(nRMDB, nRMRH, d)
            Return d
        End Get
    End Property

#Region "RA  Calculated Room Air"

#Region "nRARH"
    Private ReadOnly Property nRARH As Double
        Get
            Return Psychrometry.RelativeHumidity(nRADB, nRAW)
        End Get
    End Property
#End Region

#Region "nRADB"
    ''' <summary>
    ''' Return air picks up return fan and duct heat only in all-air systems.
    ''' </summary>
    Private ReadOnly Property nRADB As Double
        Get
            If activeFlat.SystemNo = CoolingSettings.ZoneSystem.All_Air Then
                Return nRMDB + nFANTDr + nDuctTDr
            Else
                Return nRMDB
            End If
        End Get
    End Property
#End Region

#Region "ΝRAW"
    Private ReadOnly Property nRAW As Double
        Get
            Return nRMW
        End Get
    End Property
#End Region

#Region "nRAWB"
    Private ReadOnly Property nRAWB As Double
        Get
            Dim d As Double
            Return Psychrometry.WetBulbTemperature(nRADB, nRARH, d)
        End Get
    End Property
#End Region

#Region "nRAH"
    Private ReadOnly Property nRAH As Double
        Get
            Return Psychrometry.Enthalpy(nRADB, nRAW)
        End Get
    End Property
#End Region

#End Region

#Region " nOADB   nOARH   nOAW  nOAWB Outdoor Air"
    Private ReadOnly Property nOADB As Double
        Get
            Return activeFlat.PsychrometryData.nOADB
        End Get
    End Property

    Private ReadOnly Property nOARH As Double
        Get
            Return activeFlat.PsychrometryData.nOARH
        End Get
    End Property

    Private ReadOnly Property nOAW As Double
        Get
            ' Negative outdoor temperature or humidity yields 0 rather than calling the
            ' psychrometric routine.
            If nOADB < 0 Or nOARH < 0 Then Return 0
            Dim d As Double
            Dim w As Double = Psychrometry.WetBulbTemperature(nOADB, nOARH, d)
            Return d
        End Get
    End Property

    Private ReadOnly Property nOAWB As Double
        Get
            If nOADB < 0 Or nOARH < 0 Then Return 0
            Dim d As Double
            Return Psychrometry.WetBulbTemperature(nOADB, nOARH, d)
        End Get
    End Property


#End Region

#Region " nVoa_fromUser    nVoa_fromRooms  nBPFactor Supply Air Cooling Variables"

    Private ReadOnly Property nVoa_fromUser As Double
        Get
            Return activeFlat.PsychrometryData.OAFlowRateCoolingFromUser
        End Get
    End Property

    Private ReadOnly Property nVoa_fromRooms As Double
        Get
            Return activeFlat.PsychrometryData.OAFlowRateCalculatedFromRooms
        End Get
    End Property

    Private ReadOnly Property nBPFactor As Double
        Get
            Return activeFlat.PsychrometryData.CoilBypassFactor
        End Get
    End Property

    ''' <summary>
    ''' With the percentage source, the flow is derived from the computed supply flow. For example,
    ''' 20% of 500 gives 100.
    ''' </summary>
    Private ReadOnly Property nVoa As Double
        Get
            Select Case activeFlat.PsychrometryData.OAFlowRateEnum
                Case CoolingSettings.OAFlowRateSource.PercentOfSupplyAir
                    Return activeFlat.PsychrometryData.OAFlowRateAsPercentOfSupplyAir / 100.0# * nVc
                Case CoolingSettings.OAFlowRateSource.FromUser
                    Return nVoa_fromUser
                Case Else
                    Return nVoa_fromRooms
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Outdoor-air sensible load from flow in m³/s times 1000 and the outdoor-to-room temperature
    ''' difference. For example, 0.1 m³/s at 35 versus 26 gives 1.23 × 100 × 9 = 1107.
    ''' </summary>
    Private ReadOnly Property nOASH_C As Double
        Get
            Dim nVc_fromRooms As Double = nVc_fromUser
            Dim nVoa_Value As Double = nVoa
            Dim nVoa_M3s As Double = UnitConverter.Convert(nVoa, activeProject.Units.Unit_AirFlowRate, Units.m3_s)

            Return 1.23 * (1000.0# * nVoa_M3s) * (nOADB - nRMDB)
            ' Σαν Sensible Heat (αισθητη) 
        End Get
    End Property

    ''' <summary>
    ''' Outdoor-air latent load from the flow and the outdoor-minus-room humidity ratio difference,
    ''' scaled by the latent heat of water.
    ''' </summary>
    Private ReadOnly Property nOALH_C As Double
        Get
            Dim nVoa_M3s As Double = UnitConverter.Convert(nVoa, activeProject.Units.Unit_AirFlowRate, Units.m3_s)
            Return Psychrometry.H_LatentHeatOfWater * (1000.0# * nVoa_M3s) * (nOAW - nRMW) / 1000.0#
            ' Σησ Latent Heat   λανθ.   g1 / cp
        End Get
    End Property

    Private ReadOnly Property nVc_fromUser As Double
        Get
            Return activeFlat.PsychrometryData.SAFlowRateCoolingFromUser
        End Get
    End Property

    ''' <summary>
    ''' Outdoor fraction of supply air. The user and room sources divide by PsychrometryData.Vc, not
    ''' by nVc, and stay 0 when Vc is not positive or the source is any other value.
    ''' </summary>
    Private ReadOnly Property nRatio_OA As Double
        Get
            Dim nRatio As Double = 0
            Select Case activeFlat.PsychrometryData.OAFlowRateEnum
                Case CoolingSettings.OAFlowRateSource.PercentOfSupplyAir
                    nRatio = activeFlat.PsychrometryData.OAFlowRateAsPercentOfSupplyAir / 100.0
                Case CoolingSettings.OAFlowRateSource.FromUser
                    If activeFlat.PsychrometryData.Vc > 0 Then
                        nRatio = nVoa_fromUser / activeFlat.PsychrometryData.Vc
                    End If
                Case CoolingSettings.OAFlowRateSource.CalculatedFromRoomsOA
                    If activeFlat.PsychrometryData.Vc > 0 Then
                        nRatio = nVoa_fromRooms / activeFlat.PsychrometryData.Vc
                    End If
            End Select
            ' Every read re-runs this check, so any property that reads the ratio can set ErrorNo
            ' to -11.
            If nRatio > 1 Then
                activeFlat.PsychrometryData.ErrorNo = -11
            End If
            Return nRatio
        End Get
    End Property
#End Region

#Region " Return Mix Panel"

#Region "Mix-point Dry Bulb Temperature"
    ''' <summary>
    ''' Mixing is linear in the outdoor fraction. For example, a ratio of 0.2 with 35 outdoor and 27
    ''' return gives 7 + 21.6 = 28.6. Other systems use 100% outdoor air.
    ''' </summary>
    Private ReadOnly Property nROADB As Double
        Get
            If activeFlat.SystemNo = CoolingSettings.ZoneSystem.All_Air Then
                Return nRatio_OA * nOADB + (1 - nRatio_OA) * nRADB
            Else
                Return nOADB
            End If
        End Get
    End Property
#End Region

#Region "nROAW"
    Private ReadOnly Property nROAW As Double
        Get
            If activeFlat.SystemNo = CoolingSettings.ZoneSystem.All_Air Then
                Return nRatio_OA * nOAW + (1 - nRatio_OA) * nRAW
            Else
                Return nOAW
            End If
        End Get
    End Property
#End Region

#Region "nROARH"
    Private ReadOnly Property nROARH As Double
        Get
            Return Psychrometry.RelativeHumidity(nROADB, nROAW)
        End Get
    End Property
#End Region

#Region "nROAWB"
    Private ReadOnly Property nROAWB As Double
        Get
            Dim d As Double
            Return Psychrometry.WetBulbTemperature(nROADB, nROARH, d)
        End Get
    End Property
#End Region

#Region "nROAH"
    Private ReadOnly Property nROAH As Double
        Get
            Return Psychrometry.Enthalpy(nROADB, nROAW)
        End Get
    End Property
#End Region

#End Region

#Region "Ce After Return Fan Temperature Increase"

#Region "nCEDB"
    Private ReadOnly Property nCEDB As Double
        Get
            ' Only a blow-through fan adds heat here. nCETD is 0 for a draw-through fan.
            Return nROADB + nCETD
        End Get
    End Property
#End Region

#Region "nCEW"
    Private ReadOnly Property nCEW As Double
        Get
            Return nROAW
        End Get
    End Property
#End Region

#Region "nCERH"
    Private ReadOnly Property nCERH As Double
        Get
            Return Psychrometry.RelativeHumidity(nCEDB, nCEW)
        End Get
    End Property
#End Region

#Region "nCEWB"
    Private ReadOnly Property nCEWB As Double
        Get
            Dim d As Double
            Return Psychrometry.WetBulbTemperature(nCEDB, nCERH, d)
        End Get
    End Property
#End Region

#Region "nCEH"
    Private ReadOnly Property nCEH As Double
        Get
            Return Psychrometry.Enthalpy(nCEDB, nCEW)
        End Get
    End Property
#End Region
#End Region

#Region "Cooling Coil Variables"

    Private ReadOnly Property SHF As Double
        Get
            Return activeFlat.PsychrometryData.SHF
        End Get
    End Property
    Private ReadOnly Property SHF_AfterReheat As Double
        Get
            Return activeFlat.PsychrometryData.SHF_AfterReheat
        End Get
    End Property

    'Cl variables
#Region "nCLDB"
    ''' <summary>
    ''' Coil-leaving dry bulb, taken as a bypass mix of room air and the apparatus dew point.
    ''' </summary>
    Private ReadOnly Property nCLDB As Double
        Get
            ' When the minimum and maximum supply temperatures are within 0.1 of each other,
            ' supply temperature is fixed. Coil-leaving temperature is then worked back by
            ' subtracting the fan and duct rises from the minimum.
            If Math.Abs(nSADBCMIN - nSADBCMAX) < 0.1 Then
                Return nSADBCMIN - (nCLTD + nFDUCTDs + nDUCTTDs)
            End If

            Dim nADP As Double = nADPDB
            If nADP = -99 AndAlso activeFlat.PsychrometryData.IsReheatCoil Then nADP = nADPDB_afterReheat
            ' For example, a bypass factor of 0.1 with room 26 and dew point 12 gives 2.6 + 10.8 =
            ' 13.4.
            Return nBPFactor * nRMDB + (1.0 - nBPFactor) * nADP


        End Get
    End Property
#End Region

#Region "nCLW"
    Private ReadOnly Property nCLW As Double
        Get
            ' Humidity uses the same bypass weighting between room humidity and saturated humidity
            ' at the dew point.
            Return nBPFactor * nRMW + (1.0 - nBPFactor) * nADPW
        End Get
    End Property
#End Region

#Region "nCLRH"
    Private ReadOnly Property nCLRH As Double
        Get
            Return Psychrometry.RelativeHumidity(nCLDB, nCLW)
        End Get
    End Property
#End Region

#Region "nCLWB"
    Private ReadOnly Property nCLWB As Double
        Get
            Dim Wet As Double = 0
            Dim Dry As Double = Psychrometry.WetBulbTemperature(nCLDB, nCLRH, Wet)
            Return Dry
        End Get
    End Property
#End Region

#Region "nCLH"
    Private ReadOnly Property nCLH As Double
        Get
            Return Psychrometry.Enthalpy(nCLDB, nCLW)
        End Get
    End Property
#End Region

    'Apparatus dew point temperature
#Region "nADPDB"
    ''' <summary>
    ''' Runs the full saturation-curve scan on every read and keeps only the temperature.
    ''' </summary>
    Private ReadOnly Property nADPDB As Double
        Get
            Dim nADPW As Double = 0
            Return ApparatusDewPoint(nRMDB, nRMRH, SHF, nADPW)
        End Get
    End Property

    Private ReadOnly Property nADPDB_afterReheat As Double
        Get
            Dim nADPW As Double = 0
            Return ApparatusDewPoint(nRMDB, nRMRH, SHF_AfterReheat, nADPW)
        End Get
    End Property

#End Region

#Region "nADPW"
    Private ReadOnly Property nADPW As Double
        Get
            Dim nADPW_Value As Double = 0
            ' Repeats the scan to obtain the humidity output. It falls back to SHF_AfterReheat the
            ' same way nCLDB does, so temperature and humidity come from the same SHF.
            Dim nADPDB As Double = ApparatusDewPoint(nRMDB, nRMRH, SHF, nADPW_Value)
            If nADPDB = -99 AndAlso activeFlat.PsychrometryData.IsReheatCoil Then ApparatusDewPoint(nRMDB, nRMRH, SHF_AfterReheat, nADPW_Value)
            Return nADPW_Value
        End Get
    End Property
#End Region


#Region "Check SADB"
    ''' <summary>
    ''' Ελαχιστο(δηλ. θερμοκρασία παροχής) 
    ''' </summary>
    Private ReadOnly Property nSADBCMIN As Double
        Get
            Return activeFlat.PsychrometryData.SAMinimumTemperature
        End Get
    End Property

    Private ReadOnly Property nSADBCMAX As Double
        Get
            Return activeFlat.PsychrometryData.SAMaximumTemperature
        End Get
    End Property



#End Region

#End Region

#Region "It's consider that the mix air froze, so there is no ADPDB"

#Region " nSADB  nVc nSADBCMIN nSADBCMAX Supply Air Cooling Moved here to Test the Flow by temperature"
    Private ReadOnly Property nSADB As Double
        Get
            ' Supply temperature is coil-leaving temperature plus draw-through fan, duct friction
            ' and duct gain rises.
            Return nCLDB + nCLTD + nFDUCTDs + nDUCTTDs
        End Get
    End Property

    Private ReadOnly Property nVc As Double
        Get
            Dim nConstaOneCoolingCoil As Double
            Dim nVcTemp As Double


            nConstaOneCoolingCoil = activeFlat.PsychrometryData.RSH_Watt

            ' Supply flow from the room sensible load and the room to supply difference. Example:
            ' 1230 W with 26 and 16 gives 1230 / (1.23 * 10) = 100 L/s, or 0.1 m3/s before conversion. Equal room
            ' and supply temperatures make the Double division give Infinity or NaN, not an
            ' exception.
            nVcTemp = nConstaOneCoolingCoil / (1.23 * (nRMDB - nSADB)) / 1000.0#

            ' nVcTemp is in m³/s, converted here to the project's airflow unit.
            Return UnitConverter.Convert(nVcTemp, Units.m3_s, activeProject.Units.Unit_AirFlowRate)
        End Get
    End Property
#End Region

#End Region

#Region "Πχ Συνθήκες παροχής SA"

    Private ReadOnly Property nSAW As Double
        Get
            Return nCLW
        End Get
    End Property
    Private ReadOnly Property nSARH As Double
        Get
            Return Psychrometry.RelativeHumidity(nSADB, nSAW)
        End Get
    End Property
    Private ReadOnly Property nSAWB As Double
        Get
            Dim d As Double
            Dim w As Double = Psychrometry.WetBulbTemperature(nSADB, nSARH, d)
            ' Returns the wet bulb result, unlike nRMW, which returns the humidity output.
            Return w
        End Get
    End Property
    Private ReadOnly Property nSAH As Double
        Get
            Return Psychrometry.Enthalpy(nSADB, nSAW)
        End Get
    End Property

#End Region


#Region "Supply Fan Temperature Difference (if supply fan is here)"

    Private ReadOnly Property nFANTDs As Double
        Get
            Return activeFlat.PsychrometryData.SFAN_TemperatureDifference
        End Get
    End Property

    Private ReadOnly Property nMTRTDs As Double
        Get
            ' Share of the fan rise from motor losses. For example, a 2 K rise at 90% motor
            ' efficiency gives 0.2.
            Return nFANTDs * (1.0 - activeFlat.PsychrometryData.SFAN_MotorEfficiency / 100.0)
        End Get
    End Property

    Private ReadOnly Property nBLDTDs As Double
        Get
            ' Share from mechanical losses. For example, 2 K at 70% efficiency gives 0.6.
            Return nFANTDs * (1.0 - activeFlat.PsychrometryData.SFAN_MechanicalEfficiency / 100.0)
        End Get
    End Property

#End Region

#Region "Supply Duct Temperature Difference"
    Private ReadOnly Property nDUCTTDs As Double
        Get
            Return activeFlat.PsychrometryData.SDUCT_TempDifference
        End Get
    End Property

    Private ReadOnly Property nFDUCTDs As Double
        Get
            Return activeFlat.PsychrometryData.SDUCT_FrictionTempDifference
        End Get
    End Property

#End Region

    Private ReadOnly Property nDuctTDr As Double
        Get
            Return activeFlat.PsychrometryData.RDUCT_TempDifference
        End Get
    End Property

#Region "Room Fan Temperature Difference (if room fan is here)"

    Private ReadOnly Property nFANTDr As Double
        Get
            Return activeFlat.PsychrometryData.RFAN_TemperatureDifference
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Fan heat counted before the coil. Motor losses count only when the motor sits in the
    ''' airstream. With the values above this gives 0.2 + 0.6 = 0.8, otherwise 0.6. It is 0 for a
    ''' draw-through fan.
    ''' </summary>
    Private ReadOnly Property nBLOWTD As Double
        Get

            If activeFlat.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Blow_BeforeCoolingCoil Then
                If activeFlat.PsychrometryData.SFAN_MotorLocation = CoolingSettings.SupplyFanMotorLocation.InTheSupplyAirStream Then
                    Return nMTRTDs + nBLDTDs
                Else
                    Return nBLDTDs
                End If
            Else
                Return 0
            End If

        End Get
    End Property

    Private ReadOnly Property nDRAWTD As Double
        Get
            ' Mirror of nBLOWTD for a draw-through fan. Because the fan has one position, at most
            ' one of the two is nonzero.
            If activeFlat.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Draw_AfterCoolingCoil Then
                If activeFlat.PsychrometryData.SFAN_MotorLocation = CoolingSettings.SupplyFanMotorLocation.InTheSupplyAirStream Then
                    Return nMTRTDs + nBLDTDs
                Else
                    Return nBLDTDs
                End If
            Else
                Return 0
            End If
        End Get
    End Property


#Region "CE Temperature Differences"
    ''' <summary>
    ''' nCETD feeds the coil-entering state and nCLTD feeds the supply-side sums after the coil.
    ''' </summary>
    Private ReadOnly Property nCETD As Double
        Get
            Return nBLOWTD
        End Get
    End Property

    Private ReadOnly Property nCLTD As Double
        Get
            Return nDRAWTD
        End Get
    End Property
#End Region

End Class
End Namespace
