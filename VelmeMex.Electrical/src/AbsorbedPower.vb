Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.TSystem.ComponentModel

''' <summary>
''' The absorbed-power tables of a project: the load criticality groups (normal, essential,
''' critical) with their installed and absorbed power, and the sizing drawn from them, that is the
''' transformer (all loads), the capacitor bank (reactive power from cosφ1 to the target cosφ2),
''' the diesel generator (essential loads) and the UPS (critical loads).
''' Installed power, number of loads and mean cosφ of each group are taken from the final circuits
''' of the project's boards whose load has that criticality, whenever the groups or the totals are
''' read; absorbed power is installed power × ks, and kVA is kW / cosφ
''' (LoadCriticality.CalculateAbsorbedkW).
''' </summary>
Public Class AbsorbedPower
    Implements ISerializable

#Region " ISerializable Implementation"
    Protected _guid As Guid = Guid.NewGuid

    ''' <summary> The Global Unique Identifier for this object </summary>
    Public Property guid() As Guid Implements ISerializable.guid
        Get
            Return Me._guid
        End Get
        Set(ByVal Value As Guid)
            Me._guid = Value
        End Set
    End Property
#End Region

#Region " Fields "
    ''' <summary>The load groups. ElectricalProject.Initialize makes sure each criticality has one.</summary>
    Private _LoadCriticalities As New TList(Of LoadCriticality)
    ''' <summary>Target power factor after compensation, 0.5 to 1.</summary>
    Private ReadOnly _cosf2 As New TDouble(0.95, "cosφ2", "N2", 0.5, 1, 0.01)
    ''' <summary>The capacitor bank chosen by the user, in kVAr.</summary>
    Private ReadOnly _CapacitorBankKVAR As New TDouble(0, "Qc", "N1", 0, 100000, 5)
    ''' <summary>Loading factor of the generator: its rating must be the absorbed kVA divided by this.</summary>
    Private ReadOnly _DieselEfficiency As New TDouble(0.8, "n", "N2", 0.1, 1, 0.05)
    ''' <summary>Loading factor of the UPS: its rating must be the absorbed kVA divided by this.</summary>
    Private ReadOnly _UPSEfficiency As New TDouble(0.8, "n", "N2", 0.1, 1, 0.05)

    ''' <summary>
    ''' Held as Object, like Settings.Project; set by ElectricalProject on creation and load.
    ''' </summary>
    Private _Project As Object
#End Region

#Region " Project "
    Public Property Project As ElectricalProject
        Get
            Return _Project
        End Get
        Set(value As ElectricalProject)
            _Project = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the tables to their project. ElectricalProject.Initialize calls it before it adds
    ''' the missing criticality groups.
    ''' </summary>
    Public Sub Initialize(p As ElectricalProject)
        _Project = p
        If _LoadCriticalities Is Nothing Then _LoadCriticalities = New TList(Of LoadCriticality)
    End Sub
#End Region

#Region " Load criticalities "
    Public Property LoadCriticalities As TList(Of LoadCriticality)
        Get
            Calculate_kW_And_KVA()
            Return _LoadCriticalities
        End Get
        Set(value As TList(Of LoadCriticality))
            _LoadCriticalities = value
        End Set
    End Property

    ''' <summary>
    ''' The groups of one criticality, in list order; an empty list when there is none.
    ''' </summary>
    Public Function GetCriticalities(criticality As LoadCriticality.LoadCriticalities) As List(Of LoadCriticality)
        Calculate_kW_And_KVA()
        Return _LoadCriticalities.Where(Function(lc) lc.Criticality = criticality).ToList
    End Function

    ''' <summary>
    ''' The final circuits of every board of the project grouped by the criticality of their load.
    ''' Only groups that have circuits are keys; circuits whose load has no group are left out.
    ''' Incomers and circuits feeding a sub-panel are not final circuits, so no power counts twice.
    ''' </summary>
    Public Function GetCircuitsPerCriticality() As Dictionary(Of LoadCriticality, ExtendedList(Of Circuit))
        Dim res As New Dictionary(Of LoadCriticality, ExtendedList(Of Circuit))
        If Project Is Nothing OrElse Project.PPCNode Is Nothing Then Return res
        For Each pnk As Pinakas In Project.PPCNode.GetSubPinakesRecursive()
            For Each c As Circuit In pnk.AllCircuits
                If Not c.IsFinalCircuit OrElse c.Load Is Nothing Then Continue For
                Dim lc As LoadCriticality = c.Load.Criticality
                If lc Is Nothing Then Continue For
                If Not res.ContainsKey(lc) Then res.Add(lc, New ExtendedList(Of Circuit))
                res(lc).Add(c)
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' Takes each group's number of loads, installed kW and mean cosφ (ΣP / Σ(P / cosφ)) from its
    ''' circuits, then its absorbed kW and kVA. A group without circuits gets 0 loads and keeps its
    ''' cosφ. The totals below are sums over the groups, recalculated when read.
    ''' </summary>
    Public Sub Calculate_kW_And_KVA()
        If _LoadCriticalities Is Nothing Then Return
        If Project Is Nothing Then
            For Each lc As LoadCriticality In _LoadCriticalities
                lc.CalculateAbsorbedkW()
            Next
            Return
        End If
        Dim perCriticality = GetCircuitsPerCriticality()
        For Each lc As LoadCriticality In _LoadCriticalities
            Dim circuits As ExtendedList(Of Circuit) = Nothing
            If perCriticality.TryGetValue(lc, circuits) Then
                lc.NoOfLoads = circuits.Count
                lc.InstalledKW = circuits.Sum(Function(c) c.Load.kW)
                Dim kVA As Double = circuits.Sum(Function(c) If(c.Load.CosF > 0, c.Load.kW / c.Load.CosF, c.Load.kW))
                If kVA > 0 Then lc.MeancosF = lc.InstalledKW / kVA
            Else
                lc.NoOfLoads = 0
                lc.InstalledKW = 0
            End If
            lc.CalculateAbsorbedkW()
        Next
    End Sub

    Private Function SumOf(selector As Func(Of LoadCriticality, Double), ParamArray criticalities As LoadCriticality.LoadCriticalities()) As Double
        Calculate_kW_And_KVA()
        Return _LoadCriticalities.Where(Function(lc) criticalities.Contains(lc.Criticality)).Sum(selector)
    End Function

    Private Shared ReadOnly AllLoads As LoadCriticality.LoadCriticalities() =
        {LoadCriticality.LoadCriticalities.Normal_Loads, LoadCriticality.LoadCriticalities.Essential_Loads, LoadCriticality.LoadCriticalities.Critical_Loads}
#End Region

#Region " Transformer (all loads) "
    Public ReadOnly Property InstalledKW As Double
        Get
            Return SumOf(Function(lc) lc.InstalledKW, AllLoads)
        End Get
    End Property
    Public ReadOnly Property AbsorbedKW As Double
        Get
            Return SumOf(Function(lc) lc.AbsorbedKW, AllLoads)
        End Get
    End Property
    Public ReadOnly Property AbsorbedKVA As Double
        Get
            Return SumOf(Function(lc) lc.AbsorbedKVA, AllLoads)
        End Get
    End Property
#End Region

#Region " Capacitor bank "
    ''' <summary>cosφ1 = P / S of all loads; 1 when nothing is absorbed.</summary>
    Public ReadOnly Property cosf1 As Double
        Get
            If AbsorbedKVA <= 0 Then Return 1
            Return System.Math.Min(1, AbsorbedKW / AbsorbedKVA)
        End Get
    End Property
    Public ReadOnly Property anglef1 As Double
        Get
            Return System.Math.Acos(cosf1) * 180 / System.Math.PI
        End Get
    End Property
    Public ReadOnly Property tanf1 As Double
        Get
            Return System.Math.Tan(System.Math.Acos(cosf1))
        End Get
    End Property
    ''' <summary>The power factor to reach with the capacitor bank.</summary>
    Public Property cosf2 As Double
        Get
            Return _cosf2.Value
        End Get
        Set(value As Double)
            _cosf2.Value = value
        End Set
    End Property
    Public ReadOnly Property anglef2 As Double
        Get
            Return System.Math.Acos(System.Math.Max(-1, System.Math.Min(1, cosf2))) * 180 / System.Math.PI
        End Get
    End Property
    Public ReadOnly Property tanf2 As Double
        Get
            Return System.Math.Tan(System.Math.Acos(System.Math.Max(-1, System.Math.Min(1, cosf2))))
        End Get
    End Property
    ''' <summary>Qc = P·(tanφ1 − tanφ2), never below 0.</summary>
    Public ReadOnly Property CapacitorBankRequiredKVAR As Double
        Get
            Return System.Math.Max(0, AbsorbedKW * (tanf1 - tanf2))
        End Get
    End Property
    ''' <summary>The bank chosen; the panel marks it when it is below the required kVAr.</summary>
    Public Property CapacitorBankKVAR As Double
        Get
            Return _CapacitorBankKVAR.Value
        End Get
        Set(value As Double)
            _CapacitorBankKVAR.Value = value
        End Set
    End Property
#End Region

#Region " Diesel generator (essential loads) "
    Public ReadOnly Property DieselInstalledKW As Double
        Get
            Return SumOf(Function(lc) lc.InstalledKW, LoadCriticality.LoadCriticalities.Essential_Loads)
        End Get
    End Property
    Public ReadOnly Property DieselAbsorbedKW As Double
        Get
            Return SumOf(Function(lc) lc.AbsorbedKW, LoadCriticality.LoadCriticalities.Essential_Loads)
        End Get
    End Property
    Public ReadOnly Property DieselAbsorbedKVA As Double
        Get
            Return SumOf(Function(lc) lc.AbsorbedKVA, LoadCriticality.LoadCriticalities.Essential_Loads)
        End Get
    End Property
    Public Property DieselEfficiency As Double
        Get
            Return _DieselEfficiency.Value
        End Get
        Set(value As Double)
            _DieselEfficiency.Value = value
        End Set
    End Property
    ''' <summary>The smallest generator rating: absorbed kVA / loading factor.</summary>
    Public ReadOnly Property DieselMinRatedKVA As Double
        Get
            If DieselEfficiency <= 0 Then Return DieselAbsorbedKVA
            Return DieselAbsorbedKVA / DieselEfficiency
        End Get
    End Property
#End Region

#Region " UPS (critical loads) "
    Public ReadOnly Property UPSInstalledKW As Double
        Get
            Return SumOf(Function(lc) lc.InstalledKW, LoadCriticality.LoadCriticalities.Critical_Loads)
        End Get
    End Property
    Public ReadOnly Property UPSAbsorbedKW As Double
        Get
            Return SumOf(Function(lc) lc.AbsorbedKW, LoadCriticality.LoadCriticalities.Critical_Loads)
        End Get
    End Property
    Public ReadOnly Property UPSAbsorbedKVA As Double
        Get
            Return SumOf(Function(lc) lc.AbsorbedKVA, LoadCriticality.LoadCriticalities.Critical_Loads)
        End Get
    End Property
    Public Property UPSEfficiency As Double
        Get
            Return _UPSEfficiency.Value
        End Get
        Set(value As Double)
            _UPSEfficiency.Value = value
        End Set
    End Property
    ''' <summary>The smallest UPS rating: absorbed kVA / loading factor.</summary>
    Public ReadOnly Property UPSMinRatedKVA As Double
        Get
            If UPSEfficiency <= 0 Then Return UPSAbsorbedKVA
            Return UPSAbsorbedKVA / UPSEfficiency
        End Get
    End Property
#End Region

End Class
