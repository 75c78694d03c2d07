' Stores a valve's flow and pressure-drop ranges, a kvs value and a table of kv-versus-turns
' pairs, each value kept in a typed wrapper (TInteger, TDoubleU, TDouble) behind a plain property.
' Shared functions convert between flow G in l/h, pressure drop in kPa and kv using G =
' 100·kv·√PD. FindValve_Turns reads the pair table in list order, interpolates a setting for a
' given kv and snaps it to quarter turns. The copy constructor copies the four range values and
' KVs and builds new pairs, while the copy gets its own new guid and default units.
Imports VelmeMex.DataTypes


Namespace Products

Public Class ValveKVs
    Implements ISerializable


    ''' <summary>
    ''' Each instance starts with a fresh guid, so copies made by the copy constructor never share
    ''' one with their source.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid

    Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As Guid)
            _GUID = Value
        End Set
    End Property

    Private _GUnit As New TInteger(2401, , , ,
                                   , 1)
    Property GUnit As Integer
        Get
            Return _GUnit.Value
        End Get
        Set(Value As Integer)
            _GUnit.Value = Value
        End Set
    End Property

    Private _PDUnit As New TInteger(702, , , ,
                                   , 1)
    Property PDUnit As Integer
        Get
            Return _PDUnit.Value
        End Get
        Set(Value As Integer)
            _PDUnit.Value = Value
        End Set
    End Property

    Private _Gmin As New TDoubleU(2, 2401, , "N0", 0, , 1)
    Property Gmin As Double
        Get
            Return _Gmin.Value
        End Get
        Set(Value As Double)
            _Gmin.Value = Value
        End Set
    End Property

    Private _Gmax As New TDoubleU(500, 2401, , "N0", 0, , 100)
    Property Gmax As Double
        Get
            Return _Gmax.Value
        End Get
        Set(Value As Double)
            _Gmax.Value = Value
        End Set
    End Property

    Private _PDmin As New TDoubleU(0.1, 702, , "N1", 0, , 0.1)
    Property PDmin As Double
        Get
            Return _PDmin.Value
        End Get
        Set(Value As Double)
            _PDmin.Value = Value
        End Set
    End Property

    Private _PDmax As New TDoubleU(30, 702, , "N1", 0, , 10)
    Property PDmax As Double
        Get
            Return _PDmax.Value
        End Get
        Set(Value As Double)
            _PDmax.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' One row of the turns table; every row carries its own guid, and the copy constructor builds
    ''' new rows rather than sharing them.
    ''' </summary>
    Public Class KVTurnsPair
        Implements ISerializable

        Protected _guid As Guid = Guid.NewGuid
        Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Private _Turns As New TDouble(0.25, , "N2", 0, 100, 0.25)
        Property Turns As Double
            Get
                Return _Turns.Value
            End Get
            Set(Value As Double)
                _Turns.Value = Value
            End Set
        End Property

        Private _KV As New TDouble(0.06, , "N3", 0, 100, 0.05)
        Property KV As Double
            Get
                Return _KV.Value
            End Get
            Set(Value As Double)
                _KV.Value = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Only the reference is read-only: callers still add and remove pairs through the returned
    ''' list, and FindValve_Turns reads them in list order.
    ''' </summary>
    Private _KVTurns As New TList(Of KVTurnsPair)
    ReadOnly Property KVTurns As TSystem.ComponentModel.ExtendedList(Of KVTurnsPair)
        Get
            Return _KVTurns
        End Get
    End Property

    Private _KVs As New TDouble(2, , "N2", 0.0, , 0.01)
    Property KVs As Double
        Get
            Return _KVs.Value
        End Get
        Set(Value As Double)
            _KVs.Value = Value
        End Set
    End Property

    Sub New()
    End Sub

    ''' <summary>
    ''' GUnit, PDUnit and guid are not copied, so the new object keeps its own defaults for them.
    ''' </summary>
    Sub New(other As ValveKVs)
        Gmin = other.Gmin
        Gmax = other.Gmax
        PDmin = other.PDmin
        PDmax = other.PDmax
        KVs = other.KVs
        For Each kvpair In other.KVTurns
            Dim copy As New KVTurnsPair With {.KV = kvpair.KV, .Turns = kvpair.Turns}
            KVTurns.Add(copy)
        Next
    End Sub

    ''' <summary>
    ''' Inverts G = 100·kv·√PD; for example, 200 l/h at 4 kPa gives 200 / (100·2) = 1. A zero or
    ''' negative pressure drop returns 0 instead of dividing by zero.
    ''' </summary>
    Shared Function FindValve_Kvs(ByVal G_lit_h As Double, ByVal PD_kPa As Double) As Double
        If PD_kPa > 0 Then
            Dim valve_kvs = G_lit_h / (100 * System.Math.Sqrt(PD_kPa))
            Return valve_kvs
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Example: kv 1 at 4 kPa gives 1·100·2 = 200 l/h.
    ''' </summary>
    Shared Function FindValve_G_lit_h(ByVal kv As Double, ByVal PD_kPa As Double) As Double
        Dim valve_G_lit_h = kv * (100 * System.Math.Sqrt(PD_kPa))
        Return valve_G_lit_h
    End Function

    ''' <summary>
    ''' Example: kv 2 and 400 l/h give (400/200)² = 4 kPa; a kv of zero or below returns 0.
    ''' </summary>
    Shared Function FindValve_PD_kPa(ByVal kv As Double, ByVal G_lit_h As Double) As Double
        If kv > 0 Then
            Dim valve_PD = (G_lit_h / (kv * 100)) ^ 2
            Return valve_PD
        Else
            Return 0
        End If
    End Function

    Function FindValve_Turns(ByVal kv As Double) As Double
        ' An empty table gives -1, which callers can tell apart from any rounded setting of zero
        ' or more.
        If KVTurns.Count = 0 Then Return -1

        Dim KVs(KVTurns.Count - 1) As Double
        Dim Turns(KVTurns.Count - 1) As Double
        Dim i As Integer = 0
        For Each kvturn In KVTurns
            KVs(i) = kvturn.KV
            Turns(i) = kvturn.Turns
            i += 1
        Next
        ' The branches below read N as follows: 0 takes the first row, a positive N interpolates
        ' between rows N-1 and N, and a negative N takes the last row.
        Dim N = Math.Util.Find_N(New ArrayList(KVs), kv)
        Dim res As Double = Nothing
        If N = 0 Then
            res = Turns(N)
        ElseIf N > 0 Then
            Dim a = (Turns(N) - Turns(N - 1)) / (KVs(N) - KVs(N - 1))
            ' Example: rows (kv 0.5, 1 turn) and (kv 1.0, 2 turns) with kv 0.75 and N = 1 give a =
            ' 1/0.5 = 2 and res = 1 + 2·0.25 = 1.5.
            res = Turns(N - 1) + a * (kv - KVs(N - 1))
        ElseIf N < 0 Then
            N = Turns.Length - 1
            res = Turns(N)
        End If

        ' The fraction snaps to the nearest quarter, with halfway values going down: 2.3 becomes
        ' 2.25, 2.125 becomes 2.0, and 2.9 becomes 1 added to 2, giving 3.
        Dim fractional As Double = res - Int(res)
        If fractional <= 0.125 Then
            fractional = 0
        ElseIf fractional > 0.125 And fractional <= 0.375 Then
            fractional = 0.25
        ElseIf fractional > 0.375 And fractional <= 0.625 Then
            fractional = 0.5
        ElseIf fractional > 0.625 And fractional <= 0.875 Then
            fractional = 0.75
        Else
            fractional = 1
        End If
        Return Int(res) + fractional
    End Function


End Class
End Namespace
