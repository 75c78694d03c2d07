Option Explicit On
Option Strict On
Option Infer Off

Imports VelmeMex.Heating.Buildings
Imports VelmeMex.Reports
Imports VelmeMex.DataTypes


Namespace Cooling
    ''' <summary>
    ''' Represents a row in the HeatGainAnalysis Table. It has 13 properties
    '''   1 - LocalHour
    '''   2 - SchedulePercent
    '''   3 - SolarHour
    '''   4 - T0
    '''   5 - Te
    '''   6 - ExternalShadingPercent
    '''   7 - ExternalShadingPercentToString
    '''   8 - SHGF
    '''   9 - SHGFmin
    '''  10 - HeatGain
    '''  11 - HeatGain_W_per_m2
    '''  12 - CoolingLoad
    '''  13 - CoolingLoad_W_per_m2
    ''' </summary>
    Public Class HeatGainAnalysisTableRow

#Region "Public Properties"
        ''' <summary>
        ''' Local Hour (StartTime and EndTime Property of HeatGainAnalysisTable) e.g. 1, 2, ..., 24
        ''' </summary>
        Public Property LocalHour As Integer

        ''' <summary>
        ''' Schedule Percentage (int, summer) e.g. 1%, 5%, ..., 97%
        ''' </summary>
        Public Property SchedulePercent As Double

        ''' <summary>
        ''' SolarHour (based on SolarHourTime Hourly Values) e.g. 11h, 15h, 20h, 23h
        ''' </summary>
        Public Property SolarHour As Integer

        ''' <summary>
        ''' Set , Get Indoor Design Temperature (T0) °C
        ''' </summary>
        Public Property T0 As Double
        Public Property Te As Double
        Public Property ExternalShadingPercent As Double
        ''' <summary>
        ''' Kept apart from ExternalShadingPercent and never derived from it, so whoever sets one
        ''' must set the other.
        ''' </summary>
        Public Property ExternalShadingPercentToString As String
        Public Property SHGF As Double
        Public Property SHGFmin As Double
        Public Property HeatGain As Double
        ''' <summary>
        ''' The per-m² values are stored, not computed, so changing HeatGain or CoolingLoad does not
        ''' update them.
        ''' </summary>
        Public Property HeatGain_W_per_m2 As Double
        Public Property CoolingLoad As Double
        Public Property CoolingLoad_W_per_m2 As Double

#End Region

    End Class

End Namespace
