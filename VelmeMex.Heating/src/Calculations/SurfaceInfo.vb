' Builds a localized, readable report for one surface as a list of text lines. The constructor
' does all the work: it adds each descriptive property as a "label: value" line, then the surface
' coefficient and its explanation, the ground details for ground-heated surfaces, a blank line and
' an A·U·c subtotal line. GetInfo only joins the lines already collected, so the report is
' complete as soon as the object is constructed.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Localization.Attributes

Namespace Calculations

  Public Class SurfaceInfo

    Private project As HeatingProject
    Private s As Surface
    Private info As List(Of String)

    Public UEquivTable As UEquivTable

    Public Sub New(project As HeatingProject, surface As Architectural.Elements.Surface)
      s = surface
      info = New List(Of String)
      AddProperty("Label", "Ετικέτα", s.Label)
      AddProperty("Room", "Δωμάτιο", s.Room.Name)
      ' Non-empty only when the user entered an area above zero, so that the printed area is
      ' marked as user-supplied; otherwise the area line ends at the unit.
      Dim userSpecifiedArea As String = If(s.UserSpecifiedArea > 0D, SimpleLocalization.L(" (user-specified)", " (από το χρήστη)"), String.Empty)
      AddProperty("Area", "Εμβαδό", String.Concat(s.Area.ToString("N2"), " m²", userSpecifiedArea))
      AddProperty("In contact with", "Σε επαφή με", LocalizedTextsAttribute.GetEnumText(Of SurfaceHeatingType)(s.HeatingType, Application.Current.Language))
      If s.AdjacentSpace IsNot Nothing Then
        AddProperty("Adjacent space", "Όμορρος χώρος", s.AdjacentSpace.Name)
      End If
      ' Element may be Nothing; the null-conditional then passes Nothing and the line ends right
      ' after the colon.
      AddProperty("Architectural element", "Αρχιτεκτονικό στοιχείο", s.Element?.Name)
      AddProperty("Tilt type", "Κλίση", s.TiltType.ToString)
      AddProperty("Construction type", "Δομικό στοιχείο", s.ElementTypeCodeAndDescription)
      AddProperty("U", "U", String.Concat(s.U.ToString("N3"), " W/m²·K"))

      'Υπολογισμοί:
      Dim heatingRoom As Room = project.GetRoom(s.Room)
      AddProperty("Additional coefficient", "Πρόσθετος συντελεστής", EN12831.GetSurfaceCoefficient(heatingRoom, s).ToString("N3"))
      info.Add(EN12831.GetSurfaceCoefficientExplanation(heatingRoom, s))
      If s.HeatingType = SurfaceHeatingType.ToGround Then AddGroundInfo()
      info.Add("")
      ' For ground-contact surfaces the formula line prints the equivalent U, converted from
      ' Decimal, instead of the surface's own U; this test uses ContactType, while the ground
      ' details above use HeatingType.
      Dim U As Double = If(s.ContactType = SurfaceContactType.ToGround, CDbl(EN12831.GetUEquiv(s)), s.U)
      Dim c As Decimal = EN12831.GetSurfaceCoefficient(heatingRoom, s)
      ' The factors are printed rounded (area to 2 decimals, U and c to 3) but the total comes
      ' from GetSurfaceSubTotal, so the product of the printed factors can differ from it in the
      ' last digit.
      info.Add($"Subtotal = A·U·c = {s.Area.ToString("N2")}·{U.ToString("N3")}·{c.ToString("N3")} = {EN12831.GetSurfaceSubTotal(heatingRoom, s).ToString("N3")} W/K")
    End Sub

    Private Sub AddProperty(english As String, greek As String, value As String)
      ' Each property becomes one line of the form "label: value" in the current language; a
      ' Nothing value leaves the text after the colon empty.
      info.Add(SimpleLocalization.L(english, greek) & ": " & value)
    End Sub

    Public Function GetInfo() As String
      ' Lines are joined in the order they were added, so the empty entry added before the
      ' subtotal shows up as a blank line.
      Return String.Join(Environment.NewLine, info)
    End Function

    Private Sub AddGroundInfo()
      Dim uequiv As Decimal = EN12831.GetUEquiv(s)
      info.Add(EN12831.GetUEquivCalculationExplanation(s, Application.Current.Language, withFormulas:=False))
    End Sub

  End Class

  Public Module RoomSurfacesExtensions

    <Runtime.CompilerServices.Extension()>
    Public Function GetSkylitesSurfaces(room As Heating.Room) As IEnumerable(Of Architectural.Elements.Surface)
      Dim skylites As New List(Of Architectural.Elements.Surface)
      Return skylites
    End Function

  End Module

End Namespace
