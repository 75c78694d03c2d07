' Renames elements that are being copied into a building so that their names differ from the names
' already there, using the naming mode set in the model settings. The constructor takes a snapshot
' of the building's element and room names. In number mode, each copy's name is split into a
' prefix and its first integer. The number is then raised until the name is unused, and the new
' name joins the snapshot so later copies in the same batch avoid it. Suffix mode appends "_Copy"
' without checking for clashes.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem

Namespace Tools
Public Class CopiedElementsNamer
    Private building As Building
    ''' <summary>
    ''' Names already taken; each name produced by GetNewElementName is added here, so later calls
    ''' on the same instance skip it.
    ''' </summary>
    Private existingElementNames As New List(Of String)

    <Obsolete>
    Public Class ElementGroup
        Public Shared Function FromElements(ByVal elements As IEnumerable(Of Element)) As IEnumerable(Of ElementGroup)
            Dim groups = elements.GroupBy(Function(e) e.TypeDifferentiator)
            Return groups.Select(Function(g) New ElementGroup(g))
        End Function

        Private Sub New(ByVal sameTypeElements As IEnumerable(Of Element))
            ' Single throws unless every element shares one TypeDifferentiator, which FromElements
            ' ensures by grouping on it.
            _Key = sameTypeElements.Select(Function(e) e.TypeDifferentiator).Distinct().Single()
            _MaxNumber = GetMaxElementNumber(sameTypeElements)
            _NamePrefix = GetNamePrefix(sameTypeElements.First.Name)
        End Sub

        Private Function GetNamePrefix(ByVal elementName As String) As String
            Dim digitsOnlySubstring = elementName.GetSubstringWithDigits()
            If String.IsNullOrEmpty(elementName) Then Return String.Empty
            If String.IsNullOrEmpty(digitsOnlySubstring) Then Return elementName
            Return elementName.Replace(digitsOnlySubstring, String.Empty)
        End Function

        Private Function GetMaxElementNumber(ByVal elements As IEnumerable(Of Element)) As Integer
            ' Takes the first integer in each name, or 0 when there is none; for example, "Wall3"
            ' and "Wall12" give 12.
            Return elements.Select(Function(e) e.Name.ExtractIntegers().FirstOrDefault()).Max()
        End Function

        Public Function GetNewElementName() As String
            ' The counter is raised before the name is built, so each name is one above the
            ' highest number seen so far.
            _MaxNumber += 1
            Return NamePrefix & MaxNumber
        End Function

        Public ReadOnly Property Key As String
        Public ReadOnly Property NamePrefix As String
        Public ReadOnly Property MaxNumber As Integer
    End Class

    Public Sub New(ByVal building As Building)
        Me.building = building

        Me.existingElementNames = building.Elements.Select(Function(e) e.Name).Concat(building.Rooms.Select(Function(r) r.Name)).ToList()
    End Sub

    Public Sub RenameElements(ByVal elementsBeingCopied As IList(Of ISerializable))
        ' Any other CopyNames value leaves the names unchanged.
        Select Case ModelSettings.Instance.CopyNames
            Case ModelSettings.CopyNaming.AddNumber
                RenameElementsAddNumbers(elementsBeingCopied)
            Case ModelSettings.CopyNaming.AddCopySuffix
                RenameElementsAddCopySuffix(elementsBeingCopied)
        End Select
    End Sub

    Private Sub RenameElementsAddNumbers(ByVal elementsBeingCopied As IList(Of ISerializable))
        ' Only Element items are renamed; other copied objects keep their names.
        Dim copiedElements = elementsBeingCopied.OfType(Of Element)().ToList()
        Dim allElements = building.Elements.Concat(building.Rooms).Concat(copiedElements)

        For Each e In copiedElements
            e.Name = GetNewElementName(e.Name)
        Next
    End Sub

    Private Sub RenameElementsAddCopySuffix(ByVal elementsBeingCopied As IList(Of ISerializable))
        Dim copiedElements = elementsBeingCopied.OfType(Of Element)().ToList()

        For Each e In copiedElements
            e.Name = $"{e.Name}_Copy"
        Next
    End Sub

    Private Function GetNewElementName(ByVal name As String) As String
        Dim prefixNumber = GetPrefixAndNumber(name)
        Dim namePrefix = prefixNumber.Item1
        Dim number As Integer? = prefixNumber.Item2
        ' The search starts one past the name's own number; for example, "Door7" gives prefix
        ' "Door" and first tries "Door8", then "Door9" if that is taken.
        number = number + 1
        Dim resultName = $"{namePrefix}{number}"
        Dim i As Integer = 0

        Do While Me.existingElementNames.Contains(resultName)
            number = number + 1
            resultName = $"{namePrefix}{number}"
            i = i + 1
            ' After 51 further tries the loop stops, and the last candidate is returned and
            ' recorded whether or not it is taken.
            If i > 50 Then Exit Do
        Loop

        Me.existingElementNames.Add(resultName)
        Return resultName
    End Function

    Private Function GetPrefixAndNumber(ByVal name As String) As (String, Integer?)
        Dim numbers = name.ExtractIntegers()

        ' A name without digits counts as number 1, so "Door" first becomes "Door2".
        If Not numbers.Any() Then Return (name, 1)
        Return (name.Replace(numbers.First().ToString(), String.Empty), numbers.First())
    End Function

End Class
End Namespace
