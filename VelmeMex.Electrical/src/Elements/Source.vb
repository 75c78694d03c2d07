' Base for a supply source in the distribution network that feeds a Pinakas through one of that
' board's extra incomer circuits. Derived classes supply kVA and Attributes; the name texts join
' them with Phases and a voltage taken from the settings object _ES. The board link is kept in an
' object reference holder and the connection mode in an integer holder, both behind typed
' properties.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Libraries

Namespace Elements
    Public MustInherit Class Source
        Inherits DistributionNode

        Protected Property _PPCNode As Object

        ''' <summary>
        ''' A new source starts as a 3-pole 25 kA MCCB with a thermomagnetic unit until
        ''' ConnectionMode is set.
        ''' </summary>
        Protected _ConnectionMode As New TInteger(SouceConnectionModes.OneMCCB_3P_25KA_WithThermoMagneticUnit)
        Protected _Pinakas As New ObjectReference

        Public Sub New()
        End Sub
        Public Sub New(Settings As Settings, Optional Floor As Architectural.Elements.Floor = Nothing, Optional NodeName As String = "")
            MyBase.New(Settings, Floor, NodeName)
        End Sub
        Public Overrides Sub Initialize(Settings As Settings)
            MyBase.Initialize(Settings)
        End Sub
        Public Property PPCNode As DistributionNode
            Get
                Return _PPCNode
            End Get
            Set(value As DistributionNode)
                _PPCNode = value
            End Set
        End Property
        Public Property Pinakas As Pinakas
            Get
                Return _Pinakas.Obj
            End Get
            Set(value As Pinakas)
                _Pinakas.Obj = value
            End Set
        End Property
        Public ReadOnly Property Circuit As Circuit
            Get
                ' With no board attached there is no incomer to ask for; otherwise the board finds
                ' the circuit for this source.
                If Pinakas Is Nothing Then Return Nothing
                Return Pinakas.GetExtraIncomerCircuit(Me)
            End Get
        End Property
        Public Enum SouceConnectionModes
            None = 0
            ''' <summary>
            ''' Μετασχηματιστής ή ΔΕΗ
            ''' </summary>
            OneChangeOverSwitch = 1
            OneDisconnectorSwitch = 4
            ''' <summary>
            ''' Ζ/Ε και UPS
            ''' </summary>
            OneMCCB_3P_25KA_WithThermoMagneticUnit = 2
            ''' <summary>
            ''' Ζ/Ε και UPS
            ''' </summary>
            OneMCCB_3P_25KA_WithElectronicUnit = 3
            OneMCCB_4P_25KA_WithThermoMagneticUnit = 6
            OneMCCB_4P_25KA_WithElectronicUnit = 7
            OneMCCB_3P_25KA_WithThermoMagneticFixed = 9
            OneMCCB_4P_25KA_WithThermoMagneticFixed = 10
            OneMCB_3P_C_16KA = 12
            OneMCB_4P_C_16KA = 13
        End Enum
        Public Property ConnectionMode As SouceConnectionModes
            Get
                Return _ConnectionMode.Value
            End Get
            Set(value As SouceConnectionModes)
                _ConnectionMode.Value = value
            End Set
        End Property

        MustOverride ReadOnly Property kVA As Double
        MustOverride ReadOnly Property Attributes As Dictionary(Of String, String)

        Public Overrides ReadOnly Property NameWithData As String
            Get
                ' ShortName "G1", 3 phases, 400 V and 250 kVA give "G1 , 3~400VAC , Sn=250 kVA";
                ' the N0 format drops decimals and adds group separators, so 1250 kVA shows as
                ' "1,250".
                Return String.Format("{0} , {1}~{2:N0}VAC , Sn={3:N0} kVA", ShortName, Phases, Voltage, kVA)
            End Get
        End Property
        Public Overrides ReadOnly Property NameWithDataAndCable As String
            Get
                Dim s As String = NameWithData
                ' The cable form and board name are added only when both the board and its circuit
                ' for this source exist; any other case is marked as not connected.
                If Pinakas IsNot Nothing AndAlso Circuit IsNot Nothing Then
                    s &= String.Format(", {0}, {1}", Circuit.Cable.Form, Pinakas.ShortName)
                Else
                    s &= ", Not Connected !!!"
                End If
                Return s
            End Get
        End Property

        Public ReadOnly Property SecondaryConncectionCircuit As Circuit
            Get
                If Pinakas Is Nothing Then Return Nothing
                ' Walks the board's extra incomer circuits and returns the first whose load's
                ' sub-node is this very instance, compared by reference; Nothing when none
                ' matches.
                For Each Cct As Circuit In Pinakas.ExtraIncomerCircuits
                    If Cct.Load.SubNode Is Me Then Return Cct
                Next
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property Voltage As Double
            Get
                ' Exactly three phases gives the line-to-line voltage; any other phase count gives
                ' line-to-neutral.
                If Me.Phases = 3 Then
                    Return _ES.LowVoltageULL
                Else
                    Return _ES.LowVoltageULN
                End If
            End Get
        End Property
    End Class
End Namespace
