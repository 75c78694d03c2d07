' Computes per-element inputs for a building heat-loss calculation. It provides lookup tables for
' the shielding factor, the reheat factor and the n50 air-change bounds, and the additional
' correction coefficient for each contact type. From these it builds the subtotals A·U·coefficient
' for surfaces and L·Ψ·coefficient for thermal bridges, plus the equivalent U of ground-contact
' elements. GetSurfaceSubTotal calls GetSurfaceCoefficient and, for ground surfaces, GetUEquiv.
' GetUEquiv dispatches on the element type either to closed-form fits or to interpolation in the
' shared UEquivTables, the older method. The explanation methods rebuild the same quantities as
' bilingual text, and coefficients are rounded to three places and subtotals to two.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem

Public Class EN12831

    ''' <summary>
    ''' Loaded once when the class is first used; the table-based methods read from it, finding the
    ''' single wall table with Single and the slab table whose GroundZ is nearest the surface depth.
    ''' </summary>
    Public Shared UEquivTables As UEquivTable() = UEquivTable.GetAll()

    ''' <summary>
    ''' Maps None to 0.03, Moderate to 0.02 and Heavy to 0.01; any other enum value falls through to
    ''' the final 0.
    ''' </summary>
    Public Shared Function GetShieldingClass_e(shieldingClass As ShieldingClass) As Double

        Select Case shieldingClass

            Case ShieldingClass.None
                Return 0.03

            Case ShieldingClass.Moderate
                Return 0.02

            Case ShieldingClass.Heavy
                Return 0.01

        End Select

        Return 0

    End Function


#Region "Επαναθέρμανση"
    ''' <summary>
    ''' Reads the reheat factor from a nested table keyed by usage, temperature drop and reheat
    ''' hours, and also by building mass for non-residential use. For example, residential use with
    ''' a drop of 2 and 3 hours gives 9. Hours outside 1–4, non-residential drops outside 1–4, or an
    ''' unmatched usage or mass leave the result at 0.
    ''' </summary>
    Public Shared Function GetReheatFactor(buildingUsage As BuildingUsage, temperatureDropDegrees As Integer, reheatTimeHours As Integer, buildingMass As BuildingMass) As Double

        ' Declared Single and widened to Double on return; every table entry is a whole number, so
        ' the value comes back exact.
        Dim re As Single = 0
        Select Case buildingUsage

            ' The residential table ignores buildingMass entirely.
            Case BuildingUsage.Residential
                Select Case temperatureDropDegrees
                    Case 1
                        Select Case reheatTimeHours
                            Case 1
                                re = 11
                            Case 2
                                re = 6
                            Case 3
                                re = 4
                            Case 4
                                re = 2
                        End Select
                    Case 2
                        Select Case reheatTimeHours
                            Case 1
                                re = 22
                            Case 2
                                re = 11
                            Case 3
                                re = 9
                            Case 4
                                re = 7
                        End Select
                    ' Case Else takes every drop other than 1 and 2, including 0 and negative
                    ' values, so a drop of 5 with 2 hours gives 22.
                    Case Else
                        Select Case reheatTimeHours
                            Case 1
                                re = 45
                            Case 2
                                re = 22
                            Case 3
                                re = 16
                            Case 4
                                re = 13
                        End Select
                End Select

            Case BuildingUsage.NonResidential
                Select Case temperatureDropDegrees
                    ' For non-residential use, drops of 1 and 2 share one table.
                    Case 1, 2
                        Select Case buildingMass
                            Case BuildingMass.Low
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 18
                                    Case 2
                                        re = 9
                                    Case 3
                                        re = 6
                                    Case 4
                                        re = 4
                                End Select
                            Case BuildingMass.Medium
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 23
                                    Case 2
                                        re = 16
                                    Case 3
                                        re = 13
                                    Case 4
                                        re = 11
                                End Select
                            Case BuildingMass.High
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 25
                                    Case 2
                                        re = 22
                                    Case 3
                                        re = 18
                                    Case 4
                                        re = 16
                                End Select
                        End Select
                    Case 3
                        Select Case buildingMass
                            Case BuildingMass.Low
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 27
                                    Case 2
                                        re = 18
                                    Case 3
                                        re = 11
                                    Case 4
                                        re = 6
                                End Select
                            Case BuildingMass.Medium
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 30
                                    Case 2
                                        re = 20
                                    Case 3
                                        re = 16
                                    Case 4
                                        re = 13
                                End Select
                            Case BuildingMass.High
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 27
                                    Case 2
                                        re = 23
                                    Case 3
                                        re = 18
                                    Case 4
                                        re = 16
                                End Select
                        End Select
                    Case 4
                        Select Case buildingMass
                            Case BuildingMass.Low
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 36
                                    Case 2
                                        re = 22
                                    Case 3
                                        re = 18
                                    Case 4
                                        re = 11
                                End Select
                            Case BuildingMass.Medium
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 27
                                    Case 2
                                        re = 24
                                    Case 3
                                        re = 18
                                    Case 4
                                        re = 16
                                End Select
                            Case BuildingMass.High
                                Select Case reheatTimeHours
                                    Case 1
                                        re = 31
                                    Case 2
                                        re = 25
                                    Case 3
                                        re = 18
                                    Case 4
                                        re = 16
                                End Select
                        End Select
                End Select

        End Select

        Return re

    End Function

#End Region


#Region "Κατηγορία Στεγάνωσης"
    ''' <summary>
    ''' Lower n50 bound. The default of 2 is kept when the construction or tightness matches no
    ''' case. Single-family dwellings with medium tightness give 4.
    ''' </summary>
    Public Shared Function GetAirExchangeRaten50_min(construction As Construction, airTightness As AirTightness) As Double

        Dim re As Double = 2
        Select Case construction
            Case Construction.SingleFamilyDwellings
                Select Case airTightness
                    Case AirTightness.Low
                        re = 10
                    Case AirTightness.Medium
                        re = 4
                    Case AirTightness.High
                        re = 2
                End Select
            Case Construction.OtherDwellingsOrBuilding
                Select Case airTightness
                    Case AirTightness.Low
                        re = 5
                    Case AirTightness.Medium
                        re = 2
                    Case AirTightness.High
                        re = 2
                End Select
        End Select
        Return re
    End Function

    ''' <summary>
    ''' Upper n50 bound, which defaults to 10. Single-family dwellings with high tightness give 4,
    ''' so with the lower bound the range is 2–4.
    ''' </summary>
    Public Shared Function GetAirExchangeRaten50_max(construction As Construction, airTightness As AirTightness) As Double

        Dim re As Double = 10
        Select Case construction
            Case Construction.SingleFamilyDwellings
                Select Case airTightness
                    Case AirTightness.Low
                        re = 10
                    Case AirTightness.Medium
                        re = 10
                    Case AirTightness.High
                        re = 4
                End Select
            Case Construction.OtherDwellingsOrBuilding
                Select Case airTightness
                    Case AirTightness.Low
                        re = 10
                    Case AirTightness.Medium
                        re = 5
                    Case AirTightness.High
                        re = 2
                End Select
        End Select
        Return re
    End Function
#End Region


#Region "Πρόσθετος Συντελεστής"

    ''' <summary>
    ''' Picks the coefficient by the surface's HeatingType. Exterior takes ek from the room's own
    ''' heating settings. Unheated takes Bu of the adjacent project room, and ground takes
    ''' fg1·fg2·Gw. A heated space at a different temperature takes room.fij for the adjacent room.
    ''' An ordinary heated space gives 0.
    ''' </summary>
    Public Shared Function GetSurfaceCoefficient(room As Room, surface As Surface) As Decimal

        Select Case surface.HeatingType

            Case SurfaceHeatingType.ToExterior
                Return TSystem.Double.Round(room.Heating.EN12831Settings.ek, 3)

            Case SurfaceHeatingType.ToUnheatedSpace

                ' GetRoom is called once to test and again to read. When no room is found, control
                ' leaves the Select and the final Return 0 applies.
                If room.Project.GetRoom(surface.AdjacentSpace) IsNot Nothing Then

                    Return TSystem.Double.Round(room.Project.GetRoom(surface.AdjacentSpace).Bu, 3)

                End If

            Case SurfaceHeatingType.ToGround
                ' Each factor is rounded to three places before multiplying and the product is
                ' rounded again, so 1.45, 0.5 and 1.0 give 0.725.
                Dim fg1 = TSystem.Double.Round(room.fg1, 3)
                Dim fg2 = TSystem.Double.Round(room.fg2, 3)
                Dim gw = TSystem.Double.Round(room.gw, 3)

                Return TSystem.Double.Round(fg1 * fg2 * gw, 3)


            Case SurfaceHeatingType.ToHeatedSpace_DifferentTemperature
                If room.Project.GetRoom(surface.AdjacentSpace) IsNot Nothing Then

                    ' fij is evaluated on this room against the adjacent room; a missing adjacent
                    ' room again falls through to 0.
                    Return TSystem.Double.Round(room.fij(room.Project.GetRoom(surface.AdjacentSpace)), 3)

                End If

            Case SurfaceHeatingType.ToHeatedSpace

                Return 0

        End Select

        Return 0

    End Function

    ''' <summary>
    ''' Thermal bridges get a nonzero coefficient only for exterior contact or unheated contact.
    ''' Exterior uses el from the project-wide settings, whereas surfaces use ek from room.Heating.
    ''' For unheated contact, the project room is matched by reference through ArchRoom Is
    ''' AdjacentSpace.
    ''' </summary>
    Public Shared Function GetThermalBridgeCoefficient(project As HeatingProject, thermalBridge As ThermalBridge) As Decimal

        Select Case thermalBridge.ContactType

            Case SurfaceHeatingType.ToExterior
                Return TSystem.Double.Round(project.HeatingSettings.EN12831Settings.el, 3)

            Case SurfaceHeatingType.ToUnheatedSpace
                Dim adjacentRoom = project.Rooms.FirstOrDefault(Function(r) r.ArchRoom Is thermalBridge.AdjacentSpace)

                If adjacentRoom Is Nothing Then
                    ' In a Decimal function, Nothing returns 0, the same result that unmatched
                    ' contact types get from the final line.
                    Return Nothing
                Else
                    Return TSystem.Double.Round(adjacentRoom.Bu, 3)
                End If

        End Select


        Return 0

    End Function

    ''' <summary>
    ''' Fills a bilingual sentence using String.Replace rather than String.Format, so braces inside
    ''' space names are not parsed as placeholders. Heated contact returns a fixed sentence early.
    ''' Contact types not listed leave coeffText empty.
    ''' </summary>
    Public Shared Function GetSurfaceCoefficientExplanation(room As Room, surface As Surface) As String

        Dim template = L("The surface is in contact with {0}. Therefore, as the coefficient we select {1}.", "Η επιφάνεια είναι σε επαφή με {0}. Επομένως ως πρόσθετο συντελεστή επιλέγουμε τον {1}.")

        Dim coeffText = String.Empty

        Select Case surface.HeatingType

            Case SurfaceHeatingType.ToExterior
                coeffText = "ek (" & L("correction factor for the exposure)", "διορθωτικός συντελεστής έκθεσης") & ")"

            Case SurfaceHeatingType.ToUnheatedSpace

                coeffText = "bu " & L("of the adjacent space", "του όμορου χώρου")
                If surface.AdjacentSpace IsNot Nothing Then
                    coeffText &= " " & surface.AdjacentSpace.Name
                Else
                    coeffText &= " " & L("Not selected", "Δεν έχει επιλεγεί")
                End If

            Case SurfaceHeatingType.ToGround

                ' Shows the product of the unrounded factors formatted to three places, whereas
                ' GetSurfaceCoefficient rounds each factor before multiplying.
                coeffText = $"fg1·fg2·Gw = {room.fg1.ToString("N3")}·{room.fg2.ToString("N3")}·{room.gw.ToString("N3")} = {(room.fg1 * room.fg2 * room.gw).ToString("N3")}"

            Case SurfaceHeatingType.ToHeatedSpace_DifferentTemperature

                If surface.AdjacentSpace IsNot Nothing Then
                    ' Prints the fij expression with temperatures formatted as whole numbers but
                    ' does not print its result.
                    coeffText = $"fij = (θint,i - θajd) / (θint,i - θe) = ({room.Thita_I.ToString("N0")} - {surface.AdjacentSpace.Thita_i.ToString("N0")}) / ({room.Thita_I.ToString("N0")} - {room.Project.HeatingSettings.THITA_e.ToString("N0")})"
                Else
                    coeffText = "fij " & L("of the adjacent space", "του όμορου χώρου") & " " & L("Not selected", "Δεν έχει επιλεγεί")
                End If

            Case SurfaceHeatingType.ToHeatedSpace

                Return L("The surface is in contact with a heated space and therefore it does not take part in heat loss calculation.", "Η επιφάνεια είναι σε επαφή με θερμαινόμενο χώρο και άρα δε συμμετέχει στον υπολογισμό των θερμικών απωλειών.")

        End Select

        ' The enum's display text in the current application language fills {0}.
        Dim word = Localization.Attributes.LocalizedTextsAttribute.GetEnumText(Of SurfaceHeatingType)(surface.HeatingType, Applications.Application.Current.Language)

        Return template.Replace("{0}", word).Replace("{1}", coeffText)

    End Function

    ''' <summary>
    ''' Same pattern as the surface explanation; only exterior and unheated contact produce
    ''' coefficient text, and any other contact type leaves {1} empty.
    ''' </summary>
    Public Shared Function GetThermalBridgeCoefficientExplanation(project As HeatingProject, thermalBridge As ThermalBridge) As String

        Dim template = L("The thermal brighe is in contact with {0}. Therefore, as the coefficient we select {1}.", "Η θερμογέφυρα είναι σε επαφή με {0}. Επομένως ως πρόσθετο συντελεστή επιλέγουμε τον {1}.")

        Dim coeffText = String.Empty

        Select Case thermalBridge.ContactType

            Case SurfaceHeatingType.ToExterior
                coeffText = "el (" & L("correction factor for the exposure)", "διορθωτικός συντελεστής έκθεσης") & ")"

            Case SurfaceHeatingType.ToUnheatedSpace
                coeffText = "bu " & L("of the adjacent space", "του όμορου χώρου")
                If thermalBridge.AdjacentSpace IsNot Nothing Then
                    coeffText &= " " & thermalBridge.AdjacentSpace.Name
                Else
                    coeffText &= " " & L("Not selected", "Δεν έχει επιλεγεί")
                End If

        End Select


        Dim word = Localization.Attributes.LocalizedTextsAttribute.GetEnumText(Of SurfaceHeatingType)(thermalBridge.ContactType, Applications.Application.Current.Language)

        Return template.Replace("{0}", word).Replace("{1}", coeffText)


    End Function

    ''' <summary>
    ''' Each tooltip property builds a Greek and an English string and lets L choose between them.
    ''' </summary>
    Public Shared ReadOnly Property AdjacentSpaceTooltip As String
        Get
            Dim el As String = "Ο χώρος με τον οποίο βρίσκεται σε επαφή η επιφάνεια (αφορά μόνο επιφάνειες που βρίσκονται σε επαφή με κάποιο άλλο δωμάτιο)"
            Dim en As String = "The space with which the surface is in contact with (only for surfaces that are in contact with another room)"
            Return L(en, el)
        End Get
    End Property

    Public Shared ReadOnly Property SurfaceCoefficientTooltip As String
        Get
            Dim el As String = "Πρόσθετος συντελεστής είναι:" & vbCrLf &
                               "- Για τις επιφάνειες σε επαφή με τον εξωτερικό χώρο το ek" & vbCrLf &
                               "- Για τις επιφάνειες σε επαφή με μη θερμαινόμενο χώρο το bu του μη θερμαινόμενου χώρου" & vbCrLf &
                               "- Για τις επιφάνειες σε επαφή με το έδαφος το fg1×fg2×Gw" & vbCrLf &
                               "- Για τις επιφάνειες σε επαφή με θερμαινόμενο χώρο σε διαφορετική θερμοκρασία το fij"
            Dim en As String = "The additional coefficient is:" & vbCrLf &
                               "- ek, for surfaces in contact with the exterior air" & vbCrLf &
                               "- bu, for surfaces in contact with unheated space" & vbCrLf &
                               "- fg1×fg2×Gw, for surfaces in contact with the ground" & vbCrLf &
                               "- fij, for surfaces in contact with heated spaces at different temperature"
            Return L(en, el)
        End Get
    End Property

    Public Shared ReadOnly Property ThermalBridgeCoefficientTooltip As String
        Get
            Dim el As String = "Πρόσθετος συντελεστής είναι:" & vbCrLf &
                               "- Για τις θερμογέφυρες σε επαφή με τον εξωτερικό χώρο το el" & vbCrLf &
                               "- Για τις θερμογέφυρες σε επαφή με μη θερμαινόμενο χώρο το bu του μη θερμαινόμενου χώρου"
            Dim en As String = "The additional coefficient is:" & vbCrLf &
                               "- el, for thermal bridges in contact with the exterior air" & vbCrLf &
                               "- bu, for thermal bridges in contact with unheated space"
            Return L(en, el)
        End Get
    End Property

    Public Shared ReadOnly Property SurfaceSubtotalTooltip As String
        Get
            Dim el As String = "Είναι το γινόμενο Ak×Uk×<πρόσθετος συντελεστής>"
            Dim en As String = "It is the product Ak×Uk×<additional coefficient>"
            Return L(en, el)
        End Get
    End Property

#End Region


#Region "Υποσύνολα"

    ''' <summary>
    ''' Returns area × U × coefficient rounded to two places. The coefficient is computed before the
    ''' heated-space check, so GetSurfaceCoefficient runs even for surfaces that are then excluded.
    ''' For example, 12 m² at U 0.45 with coefficient 1.0 gives 5.40.
    ''' </summary>
    Public Shared Function GetSurfaceSubTotal(room As Room, surface As Surface) As Decimal

        Dim c = GetSurfaceCoefficient(room, surface)

        'Αν είναι σε επαφή με θερμαινόμενο χώρο, δεν συμμετέχει
        If surface.HeatingType = SurfaceHeatingType.ToHeatedSpace Then
            ' Nothing in a Decimal function yields 0, so heated-space surfaces add nothing to a
            ' total.
            Return Nothing
        End If

        Dim u = TSystem.Double.Round(surface.U, 3)

        If surface.HeatingType = SurfaceHeatingType.ToGround Then

            ' Ground surfaces replace their own U with Uequiv. A surface of 20 m² with Uequiv
            ' 0.392 and coefficient 0.725 gives 5.684, returned as 5.68.
            u = TSystem.Double.Round(GetUEquiv(surface), 3)

        End If

        Dim nr = surface.Area * u * c

        Return TSystem.Double.Round(nr, 2)

    End Function

    ''' <summary>
    ''' Length × Ψ × coefficient, rounded to two places; 5 m × 0.1 × 0.7 gives 0.35. Contact types
    ''' other than exterior and unheated have coefficient 0 and so subtotal 0.
    ''' </summary>
    Public Shared Function GetThermalBridgeSubTotal(project As HeatingProject, bridge As ThermalBridge) As Decimal

        Dim coeff = GetThermalBridgeCoefficient(project, bridge)

        Dim sum = TSystem.Double.Round(bridge.Length * bridge.Psi * coeff, 2)

        Return sum

    End Function

#End Region


#Region "Συντελεστής Ισοδύναμου Συντελεστή Θερμοπερατότητας (Uequiv)"

    ''' <summary>
    ''' Table-based dispatch. An element that is Nothing or a Slab uses the slab tables, a Wall uses
    ''' the wall table, and any other element type throws.
    ''' </summary>
    <Obsolete("Από το παλιό πρότυπο. Έχει καταργηθεί. Χρησιμοποίησε την GetUEquiv")>
    Public Shared Function GetUEquivOld(groundSurface As Surface) As Decimal

        If groundSurface.Element Is Nothing Then

            Return GetSlabUEquivOld(groundSurface)

        ElseIf TypeOf groundSurface.Element Is Wall Then

            Return GetWallUequivOld(groundSurface)

        ElseIf TypeOf groundSurface.Element Is Slab Then
            Return GetSlabUEquivOld(groundSurface)

        Else

            Throw New Exception("Unsupported ground surface type")

        End If

    End Function

    ''' <summary>
    ''' Current dispatch. Walls and slabs use the closed-form fits, but a surface with no element
    ''' still goes through the table-based slab method. That method throws unless HeatingType is
    ''' ToGround, whereas the fits do not check.
    ''' </summary>
    Public Shared Function GetUEquiv(groundSurface As Surface) As Decimal

        If groundSurface.Element Is Nothing Then

            Return GetSlabUEquivOld(groundSurface)

        ElseIf TypeOf groundSurface.Element Is Wall Then

            Return GetWallUEquiv(groundSurface)

        ElseIf TypeOf groundSurface.Element Is Slab Then
            Return GetSlabUEquiv(groundSurface)

        Else

            Throw New Exception("Unsupported ground surface type")

        End If

    End Function

    <Obsolete("Από το παλιό πρότυπο. Έχει καταργηθεί. Χρησιμοποίησε την GetWallUequiv")>
    Public Shared Function GetWallUequivOld(wallSurface As Surface) As Decimal

        If wallSurface.HeatingType <> SurfaceHeatingType.ToGround Then
            Throw New Exception("Uequiv only available for surfaces in contact with the ground")
        End If

        ' Single throws unless UEquivTables holds exactly one WallUEquivTable; the value is
        ' interpolated on U and DepthZ.
        Dim table = UEquivTables.OfType(Of WallUEquivTable).Single
        Dim uequiv = table.GetInterpolatedValue(wallSurface.U, wallSurface.DepthZ)

        Return Math.Round(uequiv, 3)

    End Function

    <Obsolete("Από το παλιό πρότυπο. Έχει καταργηθεί. Χρησιμοποίησε την GetSlabUEquiv")>
    Public Shared Function GetSlabUEquivOld(groundSurface As Surface) As Decimal

        If groundSurface.HeatingType <> SurfaceHeatingType.ToGround Then

            Throw New Exception("Uequiv only available for surfaces in contact with the ground")

        End If

        ' A table is chosen by depth first and then interpolated on BValue and U.
        Dim table = GetSlabUEquivTable(groundSurface)

        Dim uequiv = table.GetInterpolatedValue(groundSurface.BValue, groundSurface.U)

        Return Math.Round(uequiv, 3)

    End Function

    ''' <summary>
    ''' Constants of the wall fit; the key names match the terms in GetWallUEquiv and are printed by
    ''' GetUEquivCalculationExplanation.
    ''' </summary>
    Private Shared wallUequivValues As New Dictionary(Of String, Double) From {
            {"a", 0.93328},
            {"b", -2.1552},
            {"c1", 0},
            {"c2", 1.466},
            {"c3", 0.1006},
            {"n1", 0},
            {"n2", 0.45325},
            {"n3", -1.0068},
            {"d", -0.0692}}

    Private Shared slabUequivValues As New Dictionary(Of String, Double) From {
        {"a", 0.9671},
        {"b", -7.455},
        {"c1", 10.76},
        {"c2", 9.773},
        {"c3", 0.0265},
        {"n1", 0.5532},
        {"n2", 0.6027},
        {"n3", -0.9296},
        {"d", -0.0203}}

    ''' <summary>
    ''' Computes Uequiv = a / (b + c1^n1 + (c2 + z)^n2 + (c3 + U)^n3) + d, with z taken as
    ''' BearingMaxDepth. Because c1 and n1 are both 0 here, the first term is 0^0 = 1. For z = 1 and
    ''' U = 0.5, the terms are about 1.506 and 1.671, giving a sum of 2.021 and a result of 0.4618 −
    ''' 0.0692 ≈ 0.393.
    ''' </summary>
    Public Shared Function GetWallUEquiv(wallSurface As Surface) As Decimal

        Dim vals = wallUequivValues

        Dim c1 = (vals("c1")) ^ vals("n1")
        Dim c2 = (vals("c2") + wallSurface.BearingMaxDepth) ^ vals("n2")
        Dim c3 = (vals("c3") + wallSurface.U) ^ vals("n3")

        Dim sum = vals("b") + c1 + c2 + c3
        Dim result = vals("a") / sum + vals("d")

        ' The Double result is converted to Decimal unrounded; GetSurfaceSubTotal and the
        ' explanation round it afterwards.
        Return result

    End Function

    ''' <summary>
    ''' Same shape as the wall fit, but the first term is (c1 + B')^n1 using ConstrainedBValue. For
    ''' B' = 10, z = 0 and U = 0.5, the terms are about 5.354, 3.951 and 1.815, giving a sum of
    ''' 3.665 and a result of 0.2639 − 0.0203 ≈ 0.244.
    ''' </summary>
    Public Shared Function GetSlabUEquiv(groundSurface As Surface) As Decimal

        Dim vals = slabUequivValues

        Dim c1 = (vals("c1") + groundSurface.ConstrainedBValue) ^ vals("n1")
        Dim c2 = (vals("c2") + groundSurface.BearingMaxDepth) ^ vals("n2")
        Dim c3 = (vals("c3") + groundSurface.U) ^ vals("n3")

        Dim sum = vals("b") + c1 + c2 + c3
        Dim result = vals("a") / sum + vals("d")

        Return result

    End Function

    ''' <summary>
    ''' Walls return Nothing and slabs return the table with its explanation filled in. A surface
    ''' with no element throws, because TypeOf on Nothing is False for both types.
    ''' </summary>
    Public Shared Function GetUEquivCalculationExplanationOld(groundSurface As Surface, language As String) As UEquivTable

        If TypeOf groundSurface.Element Is Wall Then

            Return Nothing

        ElseIf TypeOf groundSurface.Element Is Slab Then

            Return GetSlabUEquivCalculationExplanationOld(groundSurface, language)

        Else

            Throw New Exception("Unsupported ground surface type")

        End If

    End Function

    Public Shared Function GetSlabUEquivCalculationExplanationOld(surface As Surface, language As String) As SlabUEquivTable

        Dim table = GetSlabUEquivTable(surface)

        ' This older text derives B' from Perimeter, while the current explanation uses
        ' ExposedPerimeter; the interpolation itself uses BValue.
        Dim result = "B' = Ag / (0.5 · P)"
        result &= String.Format(" = {0} / (0.5 · {1})", surface.Area.ToString("N2"), surface.Perimeter.ToString("N2"))
        result &= String.Format(" = {0} / {1})", surface.Area.ToString("N2"), (0.5 * surface.Perimeter).ToString("N2"))
        result &= String.Format(" = {0}", (surface.Area / (0.5 * surface.Perimeter)).ToString("N2"))

        Dim z = TSystem.SimpleLocalization.L("The surface is {0}m deep in the ground", "Η επιφάνεια βρίσκεται σε βάθος {0}m στο έδαφος", language)
        z = z.Replace("{0}", surface.DepthZ.ToString("N2"))

        Dim tableExplanation = TSystem.SimpleLocalization.L("Selected Uequiv table: ", "Επιλεγόμενος πίνακας Uequiv: ", language) & table.Title

        ' WithInterpolation must run before Interpolation.InterpolatedValue is read on the lines
        ' below.
        table.WithInterpolation(surface.BValue, surface.U)
        Dim uxpl_el = String.Format("With linear interpolation of B' ({0}) we find Uequiv = {1} W/m²·K (see table on the right)", surface.BValue.ToString("N2"), table.Interpolation.InterpolatedValue.ToString("N3"))
        Dim uxpl_gr = String.Format("Με γραμμική παρεμβολή του B' ({0}) βρίσκουμε Uequiv = {1} W/m²·K (βλ. πίνακα στα δεξιά)", surface.BValue.ToString("N2"), table.Interpolation.InterpolatedValue.ToString("N3"))
        Dim uxpl_b = L(uxpl_el, uxpl_gr)

        ' The three lines are joined with newlines and stored on the returned table object, which
        ' was picked from UEquivTables.
        table.Explanation = String.Join(Environment.NewLine, {result, tableExplanation, uxpl_b})

        Return table

    End Function

    ''' <summary>
    ''' Lists each fit constant and each input in the order the formula uses them, ending with the
    ''' value from GetUEquiv. printValue reads the wall constants only when Element is a Wall and
    ''' the slab constants otherwise. withFormulas affects only the B' line.
    ''' </summary>
    Public Shared Function GetUEquivCalculationExplanation(surface As Surface, language As String, Optional juxtaposeWithOldValue As Boolean = False, Optional withFormulas As Boolean = True) As String

        Dim sb_as As New Global.System.Text.StringBuilder

        Dim printValue = Sub(name As String) sb_as.AppendLine($"{name} = {If(TypeOf surface.Element Is Wall, wallUequivValues, slabUequivValues)(name).ToString("N5")}")

        printValue("a")
        printValue("b")
        printValue("c1")

        'B'
        If TypeOf surface.Element Is Slab Then
            ' The B' line is skipped when ExposedPerimeter is not positive, which avoids dividing
            ' by zero. For example, 40 m² with P = 16 gives 40 / 8 = 5.00 m.
            If surface.ExposedPerimeter > 0 Then
                ' Without formulas the line gives B' by its value alone.
                sb_as.AppendLine($"B' = {If(withFormulas, "Ag / (0.5 · P) = ", "")}{(surface.Area / (0.5 * surface.ExposedPerimeter)).ToString("N2")} m")
                sb_as.AppendLine($"Ag ({L("area", "επιφάνεια")}) = {surface.Area.ToString("N2")} m²")
                sb_as.AppendLine($"P ({L("exposed perimeter", "εκτεθειμένη περίμετρος")}) = {surface.ExposedPerimeter.ToString("N2")} m")
            End If
            ' A note is added when BValue and ConstrainedBValue differ by more than 0.1, which
            ' shows that the value used in the fit was clamped to [2, 50].
            If Not TSystem.Double.AreEqual(surface.BValue, surface.ConstrainedBValue, 0.1) Then
                sb_as.AppendLine(TSystem.SimpleLocalization.L($"B' is taken equal to {surface.ConstrainedBValue} because it lies outside the limits [2, 50]", $"To B' λαμβάνεται ίσο με {surface.ConstrainedBValue} γιατί βρίσκεται εκτός των ορίων [2, 50]", language))
            End If
        Else 'wall
            ' Walls show B' as 0, consistent with the fit's first term having no B' input.
            sb_as.AppendLine("B' = 0 m")
        End If

        'z
        printValue("n1")
        Dim z_Label = TSystem.SimpleLocalization.L("Depth of the top edge of the element below ground level", "Ανώτατο βάθος έδρασης", language)
        printValue("c2")
        ' Printed as an absolute value, so a negative DepthZ still appears as a positive depth.
        sb_as.AppendLine($"z ({z_Label}) = {Math.Abs(surface.DepthZ).ToString("N2")} m")
        printValue("n2")
        printValue("c3")


        'U
        sb_as.AppendLine($"Uk = {surface.U.ToString("N3")} W/m²·K")
        ' ΔUTB is always printed as 0, with thermal bridges handled separately.
        sb_as.AppendLine($"ΔUTB = 0  W/m²·K ({L("detailed calculation of thermal bridges", "αναλυτικός υπολογισμός θερμογεφυρών")})")

        printValue("n3")
        printValue("d")

        sb_as.AppendLine(" ")
        sb_as.AppendLine($"Uequiv = {GetUEquiv(surface).ToString("N3")} W/m²·K")
        ' Adds the table-based value for comparison; GetUEquivOld throws for unsupported elements,
        ' non-ground surfaces, or a wall when there is not exactly one wall table.
        If juxtaposeWithOldValue Then sb_as.AppendLine($"Uequiv,old = {GetUEquivOld(surface).ToString("N3")} W/m²·K")

        Return sb_as.ToString

    End Function

    ''' <summary>
    ''' Picks the slab table whose GroundZ is closest to DepthZ. With depths 0, 1.5 and 3 and DepthZ
    ''' 1.0, it picks 1.5. OrderBy is stable, so ties keep array order, and First throws when there
    ''' are no slab tables.
    ''' </summary>
    Private Shared Function GetSlabUEquivTable(groundSurface As Surface) As SlabUEquivTable

        Dim tables = UEquivTables.OfType(Of SlabUEquivTable).OrderBy(Function(t) Math.Abs(t.GroundZ - groundSurface.DepthZ)).ToList
        Dim table = tables.First

        Return table

    End Function

    ''' <summary>
    ''' A surface with no element gives 0. When no heated room shares the slab's floor, the full
    ''' perimeter of the outer polyline is returned. Rooms are matched by Floor reference and
    ''' IsHeated.
    ''' </summary>
    Public Shared Function GetPerimeter(slabSurface As Surface) As Double

        If slabSurface.Element Is Nothing Then Return 0

        Dim roomsAdjacentToSlab = slabSurface.Element.Floor.Building.Rooms.Where(Function(r) r.Floor Is slabSurface.Element.Floor AndAlso r.IsHeated).ToList

        If Not roomsAdjacentToSlab.Any Then

            Return slabSurface.OuterPolyline.PerimeterLength

        Else

            'Υπολογίζω τα κοινά ευθύγραμμα τμήματα των χώρων με το κέλυφος της πλάκας

            Dim roomOuterSegments = roomsAdjacentToSlab.SelectMany(Function(r) r.Polyline.LineSegments).ToList

            Dim slabOuterSegments = slabSurface.OuterPolyline.LineSegments.SelectMany(Function(s) roomOuterSegments.Select(Function(o) o.LineIntersection(s, 0.0001))).ToList

        End If

        Return 0

    End Function

#End Region


End Class
