' Generates and audits names for a building's heating elements, each name being a type prefix
' followed by a number. The constructor stores the building, and every method queries its Elements
' collection at call time, so results follow later additions or renames. GetNewName and its
' per-type wrappers pick the lowest free number among elements of the exact requested type and put
' the prefix from GetPrefix in front of it. GetNamingInconsistencies combines three checks:
' repeated names, missing numbers within a prefix, and blank names.
Imports VelmeMex.Heating.Elements
Imports VelmeMex.TSystem
Namespace Tools
    Public Class ElementLabeler
        Private building As Architectural.Elements.Building

        Public Sub New(building As Architectural.Elements.Building)
            Me.building = building
        End Sub

        ''' <summary>
        ''' Builds the type-to-prefix table on every call. Keys match exact types only, so any type
        ''' not listed, including a subclass of a listed one, gets "X".
        ''' </summary>
        Private Function GetPrefix(type As Type) As String
            Dim prefixes As New Dictionary(Of Type, String) From {
                {GetType(Heating.Elements.AirDiffuser), "AIRDIFF"},
                {GetType(Heating.Elements.BufferTank), "BT"},
                {GetType(Heating.Elements.DHWBoiler), "DHWB"},
                {GetType(Heating.Elements.DXAirConditionerSplitSystem), "SPLIT"},
                {GetType(Heating.Elements.DXAirConditionerOutDoorUnit), "ACOUT"},
                {GetType(Heating.Elements.DXAirConditionerInDoorUnit), "ACIN"},
                {GetType(Heating.Elements.FanCoilUnit), "FCU"},
                {GetType(Heating.Elements.GasBoiler), "GB"},
                {GetType(Heating.Elements.HeatPump), "HP"},
                {GetType(Heating.Elements.HeatingBoiler), "HB"},
                {GetType(Heating.Elements.HeatRecoveryVentilator), "HRV"},
                {GetType(Heating.Elements.PipeRoute), "UF"},
                {GetType(Heating.Elements.Radiator), "RAD"},
                {GetType(Heating.Elements.UFHSlab), "UFHSlab"},
                {GetType(Heating.Elements.UnderfloorCircuit), "UFH"}
            }
            If prefixes.ContainsKey(type) Then
                Return prefixes(type)
            Else
                Return "X"
            End If
        End Function

        Friend Function GetNewAirDiffuserName() As String
            Return GetNewName(GetType(Heating.Elements.AirDiffuser))
        End Function
        Friend Function GetNewHeatRecoveryVentilatorName() As String
            Return GetNewName(GetType(Heating.Elements.HeatRecoveryVentilator))
        End Function
        Friend Function GetNewRadiatorName() As String
            Return GetNewName(GetType(Heating.Elements.Radiator))
        End Function
        Friend Function GetNewFanCoilUnitName() As String
            Return GetNewName(GetType(Heating.Elements.FanCoilUnit))
        End Function
        Friend Function GetNewDomesticHotWaterBoilerName() As String
            Return GetNewName(GetType(Heating.Elements.DHWBoiler))
        End Function
        Friend Function GetNewHeatingBoilerName() As String
            Return GetNewName(GetType(Heating.Elements.HeatingBoiler))
        End Function
        Friend Function GetNewHeatPumpName() As String
            Return GetNewName(GetType(Heating.Elements.HeatPump))
        End Function
        Friend Function GetNewGasBoilerName() As String
            Return GetNewName(GetType(Heating.Elements.GasBoiler))
        End Function
        Friend Function GetNewDXAirConditionerSplitSystemName() As String
            Return GetNewName(GetType(Heating.Elements.DXAirConditionerSplitSystem))
        End Function
        Friend Function GetNewDXAirConditionerOutDoorUnitName() As String
            Return GetNewName(GetType(Heating.Elements.DXAirConditionerOutDoorUnit))
        End Function
        Friend Function GetNewDXAirConditionerInDoorUnitName() As String
            Return GetNewName(GetType(Heating.Elements.DXAirConditionerInDoorUnit))
        End Function

        Friend Function GetNewBufferTankName() As String
            Return GetNewName(GetType(Heating.Elements.BufferTank))
        End Function

        Friend Function GetNewName(tp As Type) As String
            ' Uses Is on GetType, so only elements of exactly type tp count. The GetInteger values
            ' of their names are the numbers already taken.
            Dim ns = (From pr In Me.building.Elements Where pr.GetType Is tp Select pr.Name.GetInteger).ToList
            Dim i As Integer = 0
            ' The post-test loop starts at 1 and steps past each taken number, giving the lowest
            ' free one. With RAD1, RAD2 and RAD4 present, ns is {1, 2, 4} and the result is RAD3.
            Do
                i += 1
            Loop While ns.Contains(i)
            Return $"{GetPrefix(tp)}{i}"
        End Function

        Public Function GetNamingInconsistencies() As IEnumerable(Of String)
            ' Messages come in this order: duplicates, then numbering gaps, then empty names.
            Return GetDuplicateNames().Concat(GetNameNumberingGaps()).Concat(GetEmptyNames)
        End Function

        Public Function GetEmptyNames() As IEnumerable(Of String)
            ' This query is deferred, so it runs when the caller enumerates it, against the
            ' elements present at that time. The message shows the element's full type name.
            Return From e In Me.building.Elements Where String.IsNullOrWhiteSpace(e.Name) Select $"{e.GetType} with empty name"
        End Function

        Public Function GetDuplicateNames() As IEnumerable(Of String)
            ' Groups by the exact name string, so names that differ only in case count as
            ' distinct. ToList evaluates the query at once, unlike GetEmptyNames.
            Return (From e In Me.building.Elements Select e.Name).
                GroupBy(Function(n) n).
                    Where(Function(g) g.Count > 1).
                        Select(Function(g) $"{g.First} appears {g.Count()} times").ToList
        End Function

        ''' <summary>
        ''' For each string part whose highest number is N, names part1 to partN are expected. With
        ''' RAD1 and RAD3, N is 3, so RAD2 is reported.
        ''' </summary>
        Public Function GetNameNumberingGaps() As IEnumerable(Of String)
            Dim gaps As New List(Of String)
            Dim names = (From e In Me.building.Elements Select e.Name).ToList

            ' Each distinct string part is checked once. Max never sees an empty sequence, because
            ' n came from an existing element's name.
            For Each n In (From ne In names Select ne.GetStringPart).Distinct.ToList
                ' If the highest number for n is below 1, the inner loop does not run and nothing
                ' is reported for that part.
                For i = 1 To (From e In Me.building.Elements Where e.Name.GetStringPart = n Select e.Name.GetInteger).Max
                    ' Compares exact strings, so only a name reading precisely n followed by i
                    ' fills the slot.
                    If Not names.Contains($"{n}{i}") Then
                        gaps.Add($"Name numbering gap: {n}{i}")
                    End If
                Next
            Next

            Return gaps
        End Function

        Public Function GetNumberPartOfName(name As String) As Integer
            Return name.GetInteger
        End Function

        Public Function GetNextName(name As String) As String
            ' Adds one to the name's number without checking whether the result is already in use,
            ' so RAD3 becomes RAD4.
            Return $"{name.GetStringPart}{name.GetInteger + 1}"
        End Function
    End Class
End Namespace
