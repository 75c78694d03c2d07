' Captures a skylight's center, building, shape, sizes and opening type. The constructor reads the
' shape, sizes and opening type once from the tools of the last group on the first ribbon tab, so
' later edits to those controls do not change this object. CanAddSkylightResult declares no
' members.
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.Elements

Namespace Tools
Public Class CanAddSkylightResult
End Class

Public Class SkylightCreationParameters
    Public Property CenterPoint As Point
    Public Property Shape As String
    Public Property Width As Double
    Public Property Height As Double
    Public Property Diameter As Double
    Public Property OpeningType As OpeningType
    Public Property Building As Building
    Private tools As Tool()
    Public Sub New(centerPoint As Point, toolset As VelmeMex.WindowsForms.Toolsets.Toolset, building As Building)
        Me.CenterPoint = centerPoint
        Me.Building = building
        ' The tool array must be filled first because both lookup helpers below search it.
        tools = toolset.Ribbon.Tabs(0).Groups.LastItem.Tools.ToArray
        Shape = GetCombobox("Shape").Value.ToString
        Width = GetNumericUpDownValue("Width")
        Height = GetNumericUpDownValue("Height")
        Diameter = GetNumericUpDownValue("Diameter")
        OpeningType = CType(GetCombobox("OpeningType").Value, OpeningType)
    End Sub

    Private Function GetNumericUpDownValue(toolKey As String) As Decimal
        ' Takes the first tool whose key contains the text, of any type, so that tool must be a
        ' NumericUpDown; its Decimal value is widened to Double by the callers.
        Return DirectCast(tools.FirstOrDefault(Function(i) i.Key.Contains(toolKey)), NumericUpDown).Value
    End Function

    Private Function GetCombobox(toolKey As String) As Combobox
        ' Filters to Comboboxes before matching, so other tools with a similar key are skipped;
        ' when nothing matches the result is Nothing.
        Return tools.OfType(Of Combobox).FirstOrDefault(Function(i) i.Key.Contains(toolKey))
    End Function
End Class

End Namespace
