''' <summary>
''' Shared electrical constants and lists of breaker ratings.
''' </summary>
Public Class Constants
    ''' <summary>
    ''' ID for the circuit containing the equipment that supplies the weak currents in building
    ''' </summary>
    Public Const WEAK_CURRENTS_CIRCUIT_ID As Integer = 99999999

    ''' <summary>
    ''' Temperature coefficients of resistance, per degree.
    ''' </summary>
    Public Const COPPER_TEMPERATURE_COEFFICIENT As Double = 0.003862
    Public Const ALUMINUM_TEMPERATURE_COEFFICIENT = 0.0039
    ''' <summary>
    ''' Resistivities in ohm metres.
    ''' </summary>
    Public Const COPPER_ELECTRICAL_RESISTIVITY As Double = 0.00000001724
    Public Const ALUMINUM_ELECTRICAL_RESISTIVITY As Double = 0.0000000265

    ' Constants used in Short-Circuit

    ''' <summary>
    ''' Voltage limit for low voltage networks, used in characteristic type of MCCBs
    ''' </summary>
    Public Const CABLE_RATED_VOLTAGE_LIMIT_OF_LOWVOLTAGE As Integer = 3


#Region "Constants by set"
    ''' <summary>
    ''' Each call returns a new list, so callers may change it freely. Values are in ascending
    ''' order.
    ''' </summary>
    Public Shared Function MCB_I_cn() As List(Of Double)
        Return New List(Of Double) From {1.5, 3, 4.5, 6, 10, 16, 20, 25}
    End Function

    Public Shared Function MCCB_I_cu() As List(Of Double)
        Return New List(Of Double) From {6, 10, 15, 16, 18, 25, 35, 36, 42, 50, 55, 66, 70, 85, 110, 130, 150}
    End Function
#End Region

    ''' <summary>
    ''' The DWG and DXF versions the drawings are exported in. The values are those of
    ''' Drawings.Constants.AutoCADVersions, so a value converts to it unchanged when the drawing
    ''' is saved (ExportSwitchBoardDrawings) and the integer stored as a list item ID keeps its
    ''' meaning.
    ''' </summary>
    Public Enum AutoCADVersions
        DWG_R12 = 6
        DWG_2000 = 7
        DWG_2004 = 8
        DWG_2007 = 9
        DWG_2010 = 10
        DWG_2013 = 11
        DXF_2004 = 1
        DXF_2000 = 2
        DXF_R12 = 3
        DXF_2010 = 12
        DXF_2013 = 13
    End Enum
End Class
