' Holds drawing and sizing settings for floor-heating circuits and gives the fillet radius for a
' connecting polyline based on the pipe size. The class is split across two Partial declarations.
' The first carries the ISerializable clause, the nested PipeDNToPLineRad pair type and the
' CircuitColoring enum. The second holds the guid, the backing wrappers and the public properties.
' PlineRadius looks up a pipe's DN text in PlineDNRads, which starts empty and can be filled from
' PipeDNToPLineRad.GetDefaults. Colours, line types and visibility flags are plain stored values
' with no logic between them.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Heating.Social
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Products.ModelConnection
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel

Partial Public Class FloorHeatingSettings : Implements DataTypes.ISerializable

    ''' <summary>
    ''' One row of the DN-to-fillet-radius table. The pipe size is kept as an integer and exposed
    ''' both as a PEX_OD value and as text, and the radius is held in a unit-aware wrapper starting
    ''' at 0.05.
    ''' </summary>
    Public Class PipeDNToPLineRad : Implements ISerializable
        Private _guid As Guid = Guid.NewGuid

        Private _DN As TInteger = New TInteger(10, , , Decimal.MinValue, Decimal.MaxValue)
        Private _Radius As TDoubleU = New TDoubleU(50 / 1000, 801, , "N3", Decimal.MinValue, Decimal.MaxValue)

        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(Value As Guid)
                _guid = Value
            End Set
        End Property

        Public Property DN As PEX_OD
            Get
                Return _DN.Value
            End Get
            Set(value As PEX_OD)
                _DN.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Converts on every access through GetPipePEX_DN and GetPipePEX_Enum, so the text form is
        ''' never stored; PlineRadius matches pipes against this text.
        ''' </summary>
        Public Property DNString As String
            Get
                Return GetPipePEX_DN(Me.DN)
            End Get
            Set(value As String)
                Me.DN = GetPipePEX_Enum(value)
            End Set
        End Property
        Public Property Radius As Double
            Get
                Return _Radius.Value
            End Get
            Set(value As Double)
                _Radius.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new list of eight rows, Diam10 to Diam32, with radii 0.05, 0.06, 0.07, 0.15,
        ''' 0.15, 0.2, 0.25 and 0.25, each written as a whole number over 1000. It then passes every
        ''' row to currentUnits.UpdateObjectViewUnits. Each call returns new objects, so changing
        ''' one result leaves other results alone.
        ''' </summary>
        Public Shared Function GetDefaults(currentUnits As Units) As IList(Of PipeDNToPLineRad)

            Dim result As New List(Of PipeDNToPLineRad)
            Dim dn As PEX_OD
            dn = PEX_OD.Diam10 : result.Add(New PipeDNToPLineRad(dn, 50 / 1000))
            dn = PEX_OD.Diam12 : result.Add(New PipeDNToPLineRad(dn, 60 / 1000))
            dn = PEX_OD.Diam14 : result.Add(New PipeDNToPLineRad(dn, 70 / 1000))
            dn = PEX_OD.Diam16 : result.Add(New PipeDNToPLineRad(dn, 150 / 1000))
            dn = PEX_OD.Diam18 : result.Add(New PipeDNToPLineRad(dn, 150 / 1000))
            dn = PEX_OD.Diam20 : result.Add(New PipeDNToPLineRad(dn, 200 / 1000))
            dn = PEX_OD.Diam25 : result.Add(New PipeDNToPLineRad(dn, 250 / 1000))
            dn = PEX_OD.Diam32 : result.Add(New PipeDNToPLineRad(dn, 250 / 1000))
            For Each pipeDN In result
                currentUnits.UpdateObjectViewUnits(pipeDN)
            Next

            Return result

        End Function

        ''' <summary>
        ''' Leaves the field defaults in place: the raw DN integer 10 and a radius of 0.05.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Both values go through the properties, so they are stored in the wrappers the same way
        ''' as later edits.
        ''' </summary>
        Public Sub New(dn As PEX_OD, rad As Double)
            Me.DN = dn
            Me.Radius = rad
        End Sub

    End Class

    Public Enum CircuitColoring
        PerCircuit = 0
        SingleColor = 1
    End Enum

End Class


Partial Public Class FloorHeatingSettings

    ''' <summary>
    ''' A new Guid for each instance; it is declared in this part but serves the ISerializable
    ''' clause on the first part.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid()

    ''' <summary>
    ''' Holds the default system through an ObjectReference; nothing here checks that it is one of
    ''' the entries in Systems.
    ''' </summary>
    Private _DefaultSystem As ObjectReference = New ObjectReference()
    ''' <summary>
    ''' Lmax starts at 120 with a lower bound of 0 and a step of 5; Circuit_DP_max starts at 4 with
    ''' a step of 0.5.
    ''' </summary>
    Private _Lmax As TDoubleU = New TDoubleU(120, 801, , , 0, , 5, , , )
    Private _Circuit_DP_max As TDoubleU = New TDoubleU(4, 701, , , Decimal.MinValue, Decimal.MaxValue, 0.5, "L_MAX_CIRCUIT_DP", , )
    Private _ThermalPower As TDoubleU = New TDoubleU(10, 101, , , Decimal.MinValue, Decimal.MaxValue, 0.5, "L_MAX_CIRCUIT_DP", , )
    ''' <summary>
    ''' Starts at 1, so a new instance reads CircuitColoring.SingleColor.
    ''' </summary>
    Private _COLOR_MODE_INDEX As _
        TInteger = New TInteger(1, , , Decimal.MinValue, Decimal.MaxValue, 1, "UNDERFLOOR_COLOR_MODE_INDEX")
    ''' <summary>
    ''' The perimeter starts green, the supply line red and the return line blue; all three are read
    ''' and written through SystemColor.
    ''' </summary>
    Private _COLOR_PERIGRAMA As TColor = New TColor(Color.Green, , , , , PropType.flColor)
    Private _COLOR_SUPPLY_LINE As TColor = New TColor(Color.Red, , , , , PropType.flColor)
    Private _COLOR_RETURN_LINE As TColor = New TColor(Color.Blue, , , , , PropType.flColor)
    Private _DRAW_FILLET_FLAG As TBoolean = New TBoolean(True, Format:="YesNo")
    ''' <summary>
    ''' Created empty, so PlineRadius falls back to 0.05 until rows are added, for example from
    ''' PipeDNToPLineRad.GetDefaults.
    ''' </summary>
    Private _PlineDNRads As TList(Of PipeDNToPLineRad) = New TList(Of PipeDNToPLineRad)
    ''' <summary>
    ''' Line-type names are kept as free text, "SOLID" for supply and "DASHED" for return, with no
    ''' check against a list here.
    ''' </summary>
    Private _SUPPLY_PLINE_STYLE As TString = New TString("SOLID")
    Private _RETURN_PLINE_STYLE As TString = New TString("DASHED")
    ''' <summary>
    ''' The line-type scale starts at 0.25 and is bounded from 0 to 2 in steps of 0.01.
    ''' </summary>
    Private _PLINE_LTSCALE As TDouble = New TDouble( _
        0.25, Min:=0, Max:=2, Increment:=0.01)
    Private _ShowSlabTiles As TBoolean = New TBoolean(True)
    Private _ShowCircuits As TBoolean = New TBoolean(True)
    Private _Systems As _
        TList(Of Libraries.FloorHeatingSystem) = New TList(Of Libraries.FloorHeatingSystem)

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

#Region "Public Properties"

    Public Property DefaultSystem As Libraries.FloorHeatingSystem
        Get
            Return _DefaultSystem.Obj
        End Get
        Set(value As Libraries.FloorHeatingSystem)
            _DefaultSystem.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the backing list itself, so callers add and remove systems on it directly; only the
    ''' reference cannot be replaced.
    ''' </summary>
    Public ReadOnly Property Systems As IList(Of Libraries.FloorHeatingSystem)
        Get
            Return _Systems
        End Get
    End Property

    Public Property Lmax As Double
        Get
            Return _Lmax.Value
        End Get
        Set(value As Double)
            _Lmax.Value = value
        End Set
    End Property

    Public Property Circuit_DP_max As Double
        Get
            Return _Circuit_DP_max.Value
        End Get
        Set(value As Double)
            _Circuit_DP_max.Value = value
        End Set
    End Property

    Public Property CircuitPolylineColorMode As CircuitColoring
        Get
            Return _COLOR_MODE_INDEX.Value
        End Get
        Set(value As CircuitColoring)
            _COLOR_MODE_INDEX.Value = value
        End Set
    End Property

    Public Property ColorPerimeter As Color
        Get
            Return _COLOR_PERIGRAMA.SystemColor
        End Get
        Set(value As Color)
            _COLOR_PERIGRAMA.SystemColor = value
        End Set
    End Property
    Public Property ColorSupplyLine As Color
        Get
            Return _COLOR_SUPPLY_LINE.SystemColor
        End Get
        Set(value As Color)
            _COLOR_SUPPLY_LINE.SystemColor = value
        End Set
    End Property
    Public Property ColorReturnLine As Color
        Get
            Return _COLOR_RETURN_LINE.SystemColor
        End Get
        Set(value As Color)
            _COLOR_RETURN_LINE.SystemColor = value
        End Set
    End Property
    Public Property DrawFillet As Boolean
        Get
            Return _DRAW_FILLET_FLAG.Value
        End Get
        Set(value As Boolean)
            _DRAW_FILLET_FLAG.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Radius of the circlefillet for a connecting polyline segment 
    ''' based on piping DN
    ''' </summary>
    Public ReadOnly Property PlineRadius(pipe As Piping.Products.PipeModel) As Double
        Get
            ' Returns 0.05 for a Nothing pipe, an empty table or a size with no row. Otherwise it
            ' compares each row's DNString with the text of pipe.Port1.DNViewValue, ignoring case,
            ' and returns the first match, so with duplicate sizes the earlier row wins. For
            ' example, with the defaults loaded, a pipe whose port DN text equals the Diam16 row's
            ' text gets 0.15.
            Dim result As Double = 0.05
            If pipe Is Nothing Then
                Return result
            End If
            For Each PlineDNRad In PlineDNRads
                If PlineDNRad.DNString.ToLowerInvariant = pipe.Port1.DNViewValue.ToString().ToLowerInvariant Then 
                    Return PlineDNRad.Radius
                End If
            Next
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Returns a list of pipeDN, polyline radius pairs
    ''' </summary>
    Public ReadOnly Property PlineDNRads As ExtendedList(Of PipeDNToPLineRad)
        Get
            ' Exposes the backing TList through the ExtendedList type, so callers edit the lookup
            ' table in place.
            Return _PlineDNRads
        End Get
    End Property

    Public Property SupplyLine_LineType As String
        Get
            Return _SUPPLY_PLINE_STYLE.Value
        End Get
        Set(value As String)
            _SUPPLY_PLINE_STYLE.Value = value
        End Set
    End Property

    Public Property ReturnLine_LineType As String
        Get
            Return _RETURN_PLINE_STYLE.Value
        End Get
        Set(value As String)
            _RETURN_PLINE_STYLE.Value = value
        End Set
    End Property

    Public Property Polyline_LineTypeScale As Double
        Get
            Return _PLINE_LTSCALE.Value
        End Get
        Set(value As Double)
            _PLINE_LTSCALE.Value = value
        End Set
    End Property

    Public Property ShowSlabTiles As Boolean
        Get
            Return _ShowSlabTiles.Value
        End Get
        Set(value As Boolean)
            _ShowSlabTiles.Value = value
        End Set
    End Property

    Public Property ShowCircuits As Boolean
        Get
            Return _ShowCircuits.Value
        End Get
        Set(value As Boolean)
            _ShowCircuits.Value = value
        End Set
    End Property



#End Region

End Class
