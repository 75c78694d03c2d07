Namespace Applications.WindowsForms
''' <summary>
''' Screens show units in labels next to their values ("kW", "[m³/h]"...). These helpers turn such
''' labels to the units the project uses.
''' </summary>
Public Module UnitsFunctions

    Private _UnitCategoryByDescription As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Every unit's description, plain and in brackets, with the category of the unit.
    ''' </summary>
    Private ReadOnly Property UnitCategoryByDescription As Dictionary(Of String, Integer)
        Get
            If _UnitCategoryByDescription Is Nothing Then
                Dim map As New Dictionary(Of String, Integer)
                For Each t In GetType(VelmeMex.Units).GetNestedTypes().Where(Function(n) n.IsEnum)
                    For Each v In [Enum].GetValues(t)
                        Dim unit = Convert.ToInt32(v)
                        Dim category = VelmeMex.Units.UnitConverter.GetUnitCategory(unit)
                        If category = -1 Then Continue For
                        For Each inBrackets In {False, True}
                            Dim d = VelmeMex.Units.UnitConverter.GetUnitDescription(unit, inBrackets)
                            If Not String.IsNullOrWhiteSpace(d) AndAlso Not map.ContainsKey(d) Then map.Add(d, category)
                        Next
                    Next
                Next
                _UnitCategoryByDescription = map
            End If
            Return _UnitCategoryByDescription
        End Get
    End Property

    ''' <summary>
    ''' The category a label's name tells: labelUnit, the category's name and an optional number
    ''' (labelUnitTemperature2), or -1.
    ''' </summary>
    Private Function CategoryOfLabel(name As String) As Integer
        If Not name.StartsWith("labelUnit") Then Return -1
        Dim category = name.Substring("labelUnit".Length).TrimEnd("0123456789".ToCharArray())
        If Not [Enum].IsDefined(GetType(VelmeMex.Units.Categories), category) Then Return -1
        Return CInt([Enum].Parse(GetType(VelmeMex.Units.Categories), category))
    End Function

    ''' <summary>
    ''' Each label in the container (at any depth) whose name tells a category (see CategoryOfLabel),
    ''' or else whose text is a unit, gets the project's unit of that category, keeping the brackets
    ''' when it had them. The name goes first: the designers leave such labels "xxx", and some
    ''' texts are units of two categories ("Pa/m" of FrictionLoss and AirFrictionLoss). Labels named
    ''' labelSymbol... hold a quantity's symbol ("W" of weight, "cm"), not a unit, and stay as they are.
    ''' </summary>
    Public Sub ChangeUnitLabelsToProjectUnits(units As VelmeMex.Units, container As Control)
        If units Is Nothing OrElse container Is Nothing Then Return
        Dim plain = units.GetUnitDescriptions(False)
        Dim bracketed = units.GetUnitDescriptions(True)
        For Each c As Control In container.Controls
            If TypeOf c Is Label AndAlso Not c.Name.StartsWith("labelSymbol", StringComparison.OrdinalIgnoreCase) Then
                Dim text = c.Text.Trim()
                Dim category = CategoryOfLabel(c.Name)
                If category <> -1 OrElse (text <> "" AndAlso UnitCategoryByDescription.TryGetValue(text, category)) Then
                    Dim inBrackets = text.StartsWith("[") OrElse text.StartsWith("(")
                    Dim target = If(inBrackets, bracketed, plain)
                    If target.ContainsKey(category) Then c.Text = target(category)
                End If
            End If
            If c.HasChildren Then ChangeUnitLabelsToProjectUnits(units, c)
        Next
    End Sub

End Module
End Namespace
