Option Explicit On
Option Strict On
Option Infer Off

Imports VelmeMex.Heating.Buildings
Imports VelmeMex.Reports
Imports VelmeMex.DataTypes


Namespace Cooling
    ''' <summary>
    ''' Represents a row in the ZonePeakAnalysis Table. It has 10 properties
    '''   1 - Key (PK, Component.Key)
    '''   2 - Name (string)
    '''   3 - GroupName (string)
    '''   4 - SenCon (string)
    '''   5 - SenRad (string)
    '''   6 - RSH (double)
    '''   7 - RLH (string)
    '''   8 - RSHplusRLH (double)
    '''   9 - NetTotal (double)
    '''  10 - Percent (double)
    ''' </summary>
    Public Class ZonePeakAnalysisTableRow

#Region "Public Properties"
        Public Property Key As Component.Key
        Public Property Name As String
        Public Property GroupName As String
        Public Property SenCon As String
        Public Property SenRad As String
        Public Property RSH As Double
        ''' <summary>
        ''' RLH is a string while RSH is a Double.
        ''' </summary>
        Public Property RLH As String
        ''' <summary>
        ''' Stored, not summed, so setting RSH or RLH leaves this and Percent unchanged.
        ''' </summary>
        Public Property RSHplusRLH As Double
        Public Property NetTotal As Double
        Public Property Percent As Double

#End Region

    End Class

End Namespace
