Imports VelmeMex.TSystem

Namespace Elements
   ''' <summary>
   ''' Provides methods to facilitate labeling of elements
   ''' </summary>
   Public Class Labeler

      ''' <summary>
      ''' The related building
      ''' </summary>

      Private building As Building

      Public Sub New(building As Building)

         Me.building = building

         ' Count the elements of each type into counters
         counters = building.Elements.GroupBy(Of Type)(Function(e) e.GetType).ToDictionary(Function(g) g.Key, Function(g) If(g.Any(Function(e) e.Name.HasIntegerPart()), GetMaxNumber(g), g.Count))

      End Sub

      ''' <summary>
      ''' To get the max Name.GetIntegerPart of the given items
      ''' </summary>
      Private Function GetMaxNumber(items As IEnumerable(Of Element)) As Integer
         Return items.Select(Function(i) i.Name.GetIntegerPart).Where(Function(i) i.HasValue).Select(Function(i) i.Value).Max
      End Function
      Private counters As Dictionary(Of Type, Integer)
      ''' <summary>
      ''' Types missing from both tables get the prefix "X".
      ''' </summary>
      Private greekPrefixes As New Dictionary(Of Type, String) From {{GetType(Column), "Κ"}, {GetType(Beam), "Δ"}, {GetType(Wall), "Τ"}, {GetType(ThermalBridge), "ΘΓ"}, {GetType(Awning), "Τέντα "}, {GetType(Skylight), "Φεγγίτης "}}
      Private englishPrefixes As New Dictionary(Of Type, String) From {{GetType(Column), "C"}, {GetType(Beam), "B"}, {GetType(Wall), "W"}, {GetType(ThermalBridge), "TB"}, {GetType(Awning), "Awning "}, {GetType(Skylight), "Skylight "}}
      Private Function GetNewName(type As Type) As String
         ' A type not seen yet starts at 0, so its first name ends in 1.
         If Not counters.ContainsKey(type) Then counters.Add(type, 0)
         Dim number As Integer = counters.Item(type) + 1
         Dim newName = $"{GetPrefix(type)}{number}"
         counters.Item(type) = number
         Return newName
      End Function

      Private Function GetPrefix(type As Type) As String
         ' The language is checked on every call, while the counters are shared across languages,
         ' so numbering continues after a language switch.
         Dim prefixList As Dictionary(Of Type, String) = If(VelmeMex.Applications.Application.Current.IsInGreekLanguage, greekPrefixes, englishPrefixes)
         If prefixList.ContainsKey(type) Then Return prefixList.Item(type)
         Return "X"
      End Function

      Friend Function GetNewSkylightName() As String
         Return GetNewName(GetType(Skylight))
      End Function

      Friend Function GetNewColumnName() As String
         Return GetNewName(GetType(Column))
      End Function

      Friend Function GetNewBeamName() As String
         Return GetNewName(GetType(Beam))
      End Function

      Friend Function GetNewWallName() As String
         Return GetNewName(GetType(Wall))
      End Function

      Friend Function GetNewThermalBridgeName() As String
         Return GetNewName(GetType(ThermalBridge))
      End Function

      Public Function GetNewAwningName() As String
         Return GetNewName(GetType(Awning))
      End Function

      ''' <summary>
      ''' Retrieves all inconsistencies that naming of the building has: empty names, name duplicates and gaps in numbering
      ''' </summary>
      Public Function GetNamingInconsistencies() As IEnumerable(Of String)
         ' Results come in a fixed order: duplicates first, then gaps, then empty names.
         Return GetDuplicateNames.Concat(GetNameNumberingGaps).Concat(GetEmptyNames)
      End Function

      ''' <summary>
      ''' Finds out naming issues of empty names in the building
      ''' </summary>
      Public Function GetEmptyNames() As IEnumerable(Of String)
         Return building.Elements.Where(Function(e) String.IsNullOrWhiteSpace(e.Name)).Select(Function(e) $"{e.GetType} with empty name")
      End Function

      ''' <summary>
      ''' Finds out naming issues of name duplicates in the building
      ''' </summary>
      Public Function GetDuplicateNames() As IEnumerable(Of String)
         ' Blank names are grouped as well, so several empty names appear here and also in
         ' GetEmptyNames. ToList fixes the result when the call is made.
         Return building.Elements.Select(Function(e) e.Name).Select(Function(n) n).GroupBy(Function(n) n).Where(Function(g) g.Count > 1).Select(Function(g) $"{g.First} appears {g.Count} times").ToList
      End Function

      ''' <summary>
      ''' Finds out naming issues of gaps in elements' numbering
      ''' </summary>
      Public Function GetNameNumberingGaps() As IEnumerable(Of String)

         Dim result As New List(Of String)
         Dim allNames As List(Of String) = building.Elements.Select(Function(e) e.Name).ToList
         Dim allNamePrefixes As List(Of String) = allNames.Select(Function(n) n.GetStringPart).Distinct.ToList
         For Each prefix In allNamePrefixes
            Dim allNumbersForPrefix As List(Of Element) = (From e
                                                          In building.Elements
                                                          Where e.Name.GetStringPart = prefix
                                                          Order By e.Name).ToList
            ' The highest number among names sharing a prefix sets the range checked. For example, W1, W2 and
            ' W4 give a highest number of 4, so W3 is reported.
            Dim namesWithPrefix = allNumbersForPrefix.Select(Function(e) e.Name.GetIntegerPart).Where(Function(n) n.HasValue).Select(Function(n) n.Value).DefaultIfEmpty(0).Max
            For i = 1 To namesWithPrefix
               If Not allNames.Contains(String.Format("{0}{1}", prefix, i)) Then
                  result.Add(String.Format("Name numbering gap: {0}{1}", prefix, i))
               End If
            Next
         Next

         Return result

      End Function

      ''' <summary>
      ''' Finds out the next name to be used in naming sequences
      ''' </summary>
      Public Function GetNextName(name As String) As String
         ' The numeric part is incremented and the text part kept. For example, "W7" gives "W8".
         Return $"{name.GetStringPart}{name.GetInteger + 1}"
      End Function

   End Class
End Namespace
