' Builds a 3D sketch for one placed electrical symbol by reading its block name and handing fixed
' dimensions, colours and texture paths to a figure builder. Luminaire names that begin with "luf"
' or "luled" are parsed first and get their sizes from numbers in the name. All other names are
' matched exactly in one large Select Case. Distribution boards first try dimensions stored on the
' symbol and fall back to fixed sizes chosen by name. Every hit wraps its figures in an
' Architectural.Sketches.Sketch with the symbol and False, and any unknown name returns Nothing,
' so callers must handle a missing sketch. Option Strict Off allows implicit narrowing conversions
' and late binding in this file.
Option Strict Off
Imports VelmeMex.Electrical.Enumerations
Imports VelmeMex.Electrical.Printings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Structures
Imports VelmeMex.Electrical.Compositions
Imports VelmeMex.Electrical.Constants
Imports VelmeMex.Drawings

Namespace Sketches
    Partial Public Class Sketcher

#Region " Static Sketch Functions "

#Region " Symbols "

        ''' <summary>
        ''' Picks the builder for symbol s and returns its sketch, or Nothing when the block name is
        ''' not recognised. Block names are compared in lower case, so "LT1004" and "lt1004" draw
        ''' the same. Selected makes every builder switch to a green highlight. CylinderResolution
        ''' is passed only to builders that draw round parts. The document d is passed through to
        ''' every builder unchanged.
        ''' </summary>
        Public Shared Function GetSymbol3DSketch(ByVal d As VectorDraw.Professional.vdObjects.vdDocument, ByVal s As eSymbol, ByVal Selected As Boolean, ByVal LengthUnit As Integer, ByVal CylinderResolution As Integer) As Architectural.Sketches.Sketch

            Dim SketchFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' The point starts from the symbol's insertion point, but its Z is replaced by the
            ' floor elevation plus the symbol's own elevation, so the sketch sits at an absolute
            ' height; for example, a floor at 3.0 and a symbol elevation of 1.2 give Z = 4.2.
            Dim pInsPt As New Geometry.Point(s.InsertionPoint) : pInsPt.Z = s.Floor.Elevation + s.Elevation
            ' ObjectColor is used only by the branches that call CommonSketches helpers with a
            ' colour argument. Builders that take Selected pick their own colours, and the lc,
            ' accc, eiba and ea branches choose their colours inline.
            Dim ObjectColor As System.Drawing.Color = System.Drawing.Color.LightGray : If Selected Then ObjectColor = System.Drawing.Color.FromArgb(0, 255, 0)
            ' The symbol's Rotation goes through Geometry.Angle.DToR, and most builders receive
            ' the result as their rotation. A few branches ignore it: the floor lamp, the lt100x
            ' cylinders, the water heater, lc6003 and the plain coloured boxes. ea1002 uses
            ' s.RotationRad instead.
            Dim dRot As Double = Geometry.Angle.DToR(s.Rotation, False)

            ' Luminaire names are handled before the Select Case. A "luf"/"luled" name that
            ' contains no "-" falls through to the Select Case, which has no case for it, and so
            ' returns Nothing. Or evaluates both StartsWith calls.
            If s.BlockName.ToLowerInvariant.StartsWith("luf") Or s.BlockName.ToLowerInvariant.StartsWith("luled") Then
                ' These default sizes apply when the name gives no value. Numbers read from the
                ' name are divided by 1000, so "600" becomes 0.6.
                Dim dLength As Double = 0.6, dWidth As Double = 0.6, dHeight As Double = 0.6
                ' The "-rec" and "-w" flags are substring tests anywhere in the name, independent
                ' of the size parsing below. "-rec" is passed to both the round and the
                ' rectangular builders.
                Dim fLayoutRect As Boolean = False : If s.BlockName.ToLowerInvariant.Contains("-rec") Then fLayoutRect = True
                Dim fLayoutWidth As Boolean = False : If s.BlockName.ToLowerInvariant.Contains("-w") Then fLayoutWidth = True

                Dim iIndex As Integer
                ' "-d" is tested before the plain "-", so any name containing "-d" is drawn as a
                ' round luminaire even if it also holds an "x" size.
                If s.BlockName.ToLowerInvariant.Contains("-d") Then
                    iIndex = s.BlockName.ToLowerInvariant.IndexOf("-d")
                    ' Example: for "luled-d300", IndexOf gives 5, Substring(7) is "300", and Val
                    ' gives 300, so dHeight is 0.3. Val reads only the leading digits, so any
                    ' trailing text such as "-rec" is ignored. The index comes from the
                    ' lower-cased name but is applied to the original, which is safe because
                    ' ToLowerInvariant keeps the length of these ASCII names.
                    dHeight = Val(s.BlockName.Substring(iIndex + 2)) / 1000
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRound3DFigures(d, pInsPt, dRot, Selected, fLayoutRect, dHeight, CylinderResolution), False)

                ElseIf s.BlockName.ToLowerInvariant.Contains("-") Then
                    ' The text after the first "-" is read as the length. For "luf-1200x300",
                    ' IndexOf gives 3, Substring(4) is "1200x300", and Val stops at "x", giving
                    ' 1200, so dLength is 1.2.
                    iIndex = s.BlockName.ToLowerInvariant.IndexOf("-")
                    dLength = Val(s.BlockName.Substring(iIndex + 1)) / 1000
                    If iIndex > 0 Then
                        If s.BlockName.ToLowerInvariant.Contains("x") Then
                            ' IndexOf returns the first "x" in the name. The prefixes "luf" and
                            ' "luled" contain none, so it lands in the size part. In
                            ' "luf-1200x300" it is index 8, Substring(9) is "300", and dWidth
                            ' becomes 0.3. Without an "x" the width stays 0.6.
                            Dim iIndexX As Integer = s.BlockName.ToLowerInvariant.IndexOf("x")
                            dWidth = Val(s.BlockName.Substring(iIndexX + 1)) / 1000
                        End If
                    End If
                    ' The argument order here is fLayoutWidth, then fLayoutRect, then length and
                    ' width. The fixed hl065/hl099 cases below use the same positions.
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRectangular3DFigures(d, pInsPt, dRot, Selected, fLayoutWidth, fLayoutRect, dLength, dWidth), False)

                End If
            End If

            ' Every remaining name must match a case exactly after lower-casing, so a suffix such
            ' as "-1" or "-ups" selects a different case or none at all.
            Select Case s.BlockName.ToLowerInvariant

                Case "inv1001"
                    ' GetBoxWithImages_New takes rotation before three dimensions, followed by a
                    ' colour and one or more image paths relative to a "3d" folder. The inverters
                    ' differ only in size and texture.
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.5, 0.18, 0.5, ObjectColor, "3d\inverter-1phase.jpg"), False)

                Case "inv1002"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.7, 0.22, 0.7, ObjectColor, "3d\inverter-3phase.jpg"), False)

                ' Both net-metering meter names share one small box with the same texture.
                Case "nm1001", "nm1002"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.18, 0.08, 0.26, ObjectColor, "3d\energy-meter-net-metering.jpg"), False)

                Case "nmac1001"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.2, 0.12, 0.2, ObjectColor, "3d\ac-pinakas-netmetering.jpg"), False)

                Case "nmdc1001"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.2, 0.12, 0.2, ObjectColor, "3d\dc-pinakas-netmetering.jpg"), False)

                Case "led1301"
                    ' The linear LED takes a fixed set of five dimensions followed by
                    ' CylinderResolution. Only the builder itself gives these numbers meaning.
                    Return New Architectural.Sketches.Sketch(s, GetLinearLED3DFigures(d, pInsPt, dRot, Selected, 1, 0.02, 0.005, 0.01, 0.1, CylinderResolution), False)

                Case "led1210"
                    Return New Architectural.Sketches.Sketch(s, GetEmergencyLightWithBatteryBox3DFigures(d, pInsPt, dRot, Selected, 0.3, 0.1, 0.2, "3d\emergency-lighting.jpg", CylinderResolution), False)

                Case "led1001"
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireBell3DFigures(d, pInsPt, dRot, Selected, 0.4, 0.3, 0.15, 0.1, 0.1, 0.1, CylinderResolution), False)

                Case "led1100"
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRoad3DFigures(d, pInsPt, dRot, Selected, 0.55, 0.3, 0.2, 0.1, 0.15, 0.1, CylinderResolution), False)


                ' The "-1" variants of hl065 and hl099 differ from the plain names only in setting
                ' fLayoutWidth to True. hl065 is 0.6 by 0.6, and hl099 is 1.5 by 0.3.
                Case "hl065"
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRectangular3DFigures(d, pInsPt, dRot, Selected, False, False, 0.6, 0.6), False)
                Case "hl065-1"
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRectangular3DFigures(d, pInsPt, dRot, Selected, True, False, 0.6, 0.6), False)

                Case "hl099"
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRectangular3DFigures(d, pInsPt, dRot, Selected, False, False, 1.5, 0.3), False)
                Case "hl099-1"
                    Return New Architectural.Sketches.Sketch(s, GetLuminaireRectangular3DFigures(d, pInsPt, dRot, Selected, True, False, 1.5, 0.3), False)

                Case "lt1005", "lt1004" ' Spotlight, downlight
                    Return New Architectural.Sketches.Sketch(s, GetApplicaFigures(d, pInsPt, dRot, Selected, CylinderResolution), False)
                Case "lt1006" ' Floor lamp
                    ' The floor lamp builder receives no rotation, so the symbol's rotation has no
                    ' effect on its figures.
                    Dim figures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = GetFloorLampFigures(d, pInsPt, Selected, CylinderResolution)
                    Return New Architectural.Sketches.Sketch(s, figures, False)

                Case "lt1007", "led1200"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.3, 0.1, 0.15, ObjectColor, "3d\emergency-exit.gif"), False)

                Case "lt1003", "lt1001", "lt1002"
                    ' The cylinder sides are yellow unless the symbol is selected.
                    ' GetCylinderFigures gets no rotation, and it receives pInsPt after the two
                    ' sizes, unlike the box helpers.
                    Dim ColorSide As System.Drawing.Color = System.Drawing.Color.Yellow : If Selected Then ColorSide = System.Drawing.Color.FromArgb(0, 255, 0)
                    Dim c As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = CommonSketches.GetCylinderFigures(d, 0.3, 0.1, ColorSide, pInsPt, CylinderResolution, CommonSketches.KapakiaStyles.Kappakia)
                    Return New Architectural.Sketches.Sketch(s, c, False)

                Case "hl076", "hl077", "hl072-1"
                    ' hl076, hl077 and hl072-1 share one single-spotlight shape with identical
                    ' dimensions.
                    Return New Architectural.Sketches.Sketch(s, GetSingleSpotlight3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.1, 0.2, 0.1), False)

                Case "lt2001"
                    ' lt2001 and lt2002 differ only in the second size (0.2 against 0.3) and in
                    ' the final integer (2 against 3) passed to GetSpotlight3DFigures.
                    Return New Architectural.Sketches.Sketch(s, GetSpotlight3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.1, 0.2, 0.05, 2), False)

                Case "lt2002"
                    Return New Architectural.Sketches.Sketch(s, GetSpotlight3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.1, 0.3, 0.05, 3), False)

                Case "sc1001-fl"
                    ' In the floor-mounted socket builder, Selected comes before two flags and
                    ' rotation follows them. The "-ups-fl" name differs only in setting the first
                    ' flag to True.
                    Return New Architectural.Sketches.Sketch(s, GetSingleSchucoSocketFloorMounted3DFigures(d, pInsPt, Selected, False, True, dRot, CylinderResolution, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1001-ups-fl"
                    Return New Architectural.Sketches.Sketch(s, GetSingleSchucoSocketFloorMounted3DFigures(d, pInsPt, Selected, True, True, dRot, CylinderResolution, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1001"
                    ' All Schuco socket cases share the sizes 0.08, 0.04, 0.02 and 0.06. A "-ups"
                    ' suffix sets the first boolean. sc1002 sets the second boolean. The integer
                    ' is 1 for sc1001/sc1002, 2 for sc1003/sc1004 and 3 for sc1005/sc1006. The
                    ' trailing boolean is True only for sc1004 and sc1006.
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 1, False, 0.08, 0.04, 0.02, 0.06), False)
                Case "sc1001-ups"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 1, False, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1002"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, True, CylinderResolution, 1, False, 0.08, 0.04, 0.02, 0.06), False)
                Case "sc1002-ups"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, True, True, CylinderResolution, 1, False, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1003"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 2, False, 0.08, 0.04, 0.02, 0.06), False)
                Case "sc1003-ups"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 2, False, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1004"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 2, True, 0.08, 0.04, 0.02, 0.06), False)
                Case "sc1004-ups"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 2, True, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1005"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 3, False, 0.08, 0.04, 0.02, 0.06), False)
                Case "sc1005-ups"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 3, False, 0.08, 0.04, 0.02, 0.06), False)

                Case "sc1006"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 3, True, 0.08, 0.04, 0.02, 0.06), False)
                Case "sc1006-ups"
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 3, True, 0.08, 0.04, 0.02, 0.06), False)

                Case "hl016-1", "hl016-2", "hl016-3", "hl016-4"
                    ' The four hl016 variants are drawn exactly like sc1001.
                    Return New Architectural.Sketches.Sketch(s, GetMultiSchucoSocket3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 1, False, 0.08, 0.04, 0.02, 0.06), False)

                Case "sw1001", "sw1005", "sw1007", "sw1011", "sw1012"
                    ' All switch builders share the sizes 0.08, 0.02, 0.06 and 0.01. The second
                    ' list of names differs from the first only in passing True for the first
                    ' boolean.
                    Return New Architectural.Sketches.Sketch(s, GetSingleSwitch3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)

                Case "sw1002", "sw1006", "sw1008"
                    Return New Architectural.Sketches.Sketch(s, GetSingleSwitch3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)

                Case "sw1003"
                    Return New Architectural.Sketches.Sketch(s, GetDoubleSwitch3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)
                Case "sw1004"
                    Return New Architectural.Sketches.Sketch(s, GetDoubleSwitch3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)

                Case "sw1009"
                    Return New Architectural.Sketches.Sketch(s, GetButtonSwitch3DFigures(d, pInsPt, dRot, Selected, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)
                Case "sw1010"
                    Return New Architectural.Sketches.Sketch(s, GetButtonSwitch3DFigures(d, pInsPt, dRot, Selected, True, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)

                Case "sw1021"
                    Return New Architectural.Sketches.Sketch(s, GetDimmerSwitch3DFigures(d, pInsPt, dRot, Selected, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)
                Case "sw1022"
                    Return New Architectural.Sketches.Sketch(s, GetDimmerSwitch3DFigures(d, pInsPt, dRot, Selected, True, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)

                Case "sw1031"
                    ' sw1031 and sw1032 pass the same arguments as sw1003 and sw1004, so they are
                    ' drawn identically.
                    Return New Architectural.Sketches.Sketch(s, GetDoubleSwitch3DFigures(d, pInsPt, dRot, Selected, False, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)
                Case "sw1032"
                    Return New Architectural.Sketches.Sketch(s, GetDoubleSwitch3DFigures(d, pInsPt, dRot, Selected, True, False, CylinderResolution, 0.08, 0.02, 0.06, 0.01), False)

                Case "hl031-11", "hl031", "hl031-21", "hl031-25"
                    ' Stored board dimensions are used only when the symbol belongs to the Pinakes
                    ' category, has a Pinakas object and that object reports HasDimensions. The
                    ' nesting ensures s.Pinakas is checked for Nothing before HasDimensions is
                    ' read. In every other case pinakas stays Nothing and the fixed sizes below
                    ' apply.
                    Dim pinakas As PinakasDimensions = Nothing
                    If s.LibSymbol.Group.Type = SymbolCategory.Pinakes Then
                        If s.Pinakas IsNot Nothing Then
                            If s.Pinakas.HasDimensions Then pinakas = s.Pinakas.Dimensions
                        End If
                    End If
                    If pinakas Is Nothing Then
                        ' The fallback width grows with the name and so does the integer: hl031-11
                        ' gives 0.4 and 2, hl031 gives 0.6 and 3, and hl031-21 gives 0.8 and 4.
                        ' The outer Case admits only four names, so Case Else is reached by
                        ' hl031-25 alone, which gives 1 and 5. Height 0.6 and depth 0.01 are the
                        ' same for all four.
                        Select Case s.BlockName.ToLowerInvariant
                            Case "hl031-11"
                                ' Symbiseis
                                Return New Architectural.Sketches.Sketch(s, GetDistributionBoard3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.4, 0.6, 0.01, 2), False)

                            Case "hl031"
                                ' Oikia
                                Return New Architectural.Sketches.Sketch(s, GetDistributionBoard3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.6, 0.6, 0.01, 3), False)

                            Case "hl031-21"
                                ' Piratiria
                                Return New Architectural.Sketches.Sketch(s, GetDistributionBoard3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.8, 0.6, 0.01, 4), False)

                            Case Else
                                Return New Architectural.Sketches.Sketch(s, GetDistributionBoard3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 1, 0.6, 0.01, 5), False)

                        End Select

                    Else
                        ' When stored dimensions exist they replace the name-based sizes entirely,
                        ' whichever of the four names the symbol has.
                        Return New Architectural.Sketches.Sketch(s, GetDistributionBoardFromBoardDimensions3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, pinakas), False)

                    End If

                Case "ap1001"  ' kouzina
                    ' GetBoxWithImages_New accepts up to five image paths by position, and an
                    ' empty string leaves that slot without a picture. The cooker fills the first
                    ' and fourth slots, the ceiling cassette (ap1018) only the fifth, and the
                    ' generator and chiller the first three.
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.8, ObjectColor, "3d\cooker-front.jpg", "", "", "3d\cooker-top.jpg", ""), False)

                Case "ap1002", "ap1002-1", "ap1002-2" ' piato
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.8, ObjectColor, "3d\dishwasher_front.jpg"), False)

                Case "ap1003", "ap1003-1", "ap1003-2"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.8, ObjectColor, "3d\washing_machine_front.jpg"), False)

                Case "ap1005", "ap1005-1"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.8, 0.8, 1.8, ObjectColor, "3d\refrigerator.jpg"), False)

                Case "ap1006", "ap1006-1"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.8, ObjectColor, "3d\dryer_front.jpg"), False)

                Case "ap1007", "ap1007-1" ' cooling inside
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.3, 0.3, ObjectColor, "3d\air_condition_front.jpg"), False)

                Case "ap1007-out" ' cooling outside
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.4, 0.6, ObjectColor, "3d\ac_outside_unit_front.jpg"), False)

                Case "ap1008", "ap1008-1" ' mikrokuma
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.3, 0.3, ObjectColor, "3d\microwave_oven_front.jpg"), False)

                Case "ap1009"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.3, 0.6, ObjectColor, "3d\water_cooler_front.png"), False)

                Case "ap1010", "ap1010-1"
                    Return New Architectural.Sketches.Sketch(s, GetAbsorber3DFigures(d, pInsPt, dRot, Selected, CylinderResolution), False)

                Case "ap1011", "ap1011-1"
                    Return New Architectural.Sketches.Sketch(s, GetHeater3DFigures(d, pInsPt, dRot, Selected, CylinderResolution, 0.6, 0.5, 0.25), False)

                Case "ap1012"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.4, 0.1, 0.4, ObjectColor, "3d\ventilation_fan_front.jpg"), False)

                Case "ap1014"
                    ' GetBoxFigures takes the three sizes before rotation, the reverse of
                    ' GetBoxWithImages_New. This storage box gets no texture.
                    Dim AccumulatorFigures As List(Of VectorDraw.Professional.vdPrimaries.vdFigure) = CommonSketches.GetBoxFigures(d, pInsPt, 0.6, 0.6, 0.6, dRot, ObjectColor)
                    Return New Architectural.Sketches.Sketch(s, AccumulatorFigures, False)

                Case "ap1015", "ap1015-1"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.25, 0.6, ObjectColor, "3d\fan_heater_front.jpg"), False)

                Case "ap1016"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.23, 0.6, ObjectColor, "3d\grill_front.png", "", "", "3d\grill_pan.png", ""), False)

                Case "ap1017"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.25, 0.6, ObjectColor, "3d\infrared_heater.jpg"), False)

                Case "ap1018"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.15, ObjectColor, "", "", "", "", "3d\ac_ceiling_casette.jpg"), False)

                Case "ap1019"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.3, 0.3, ObjectColor, "3d\air_condition_front.jpg"), False)

                Case "ap1022"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.6, ObjectColor, "3d\oven.jpg"), False)

                Case "ap1023-1"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.05, ObjectColor, "", "", "", "3d\esties.jpg", ""), False)

                Case "hl094", "hl094-1"
                    ' The water heater builder takes only a radius-like size and a height with
                    ' CylinderResolution and no rotation, so it stays upright and unrotated.
                    Return New Architectural.Sketches.Sketch(s, GetWaterHeater3DFigures(d, pInsPt, Selected, CylinderResolution, 0.18, 0.65), False)

                Case "ap1020"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 2.0, 0.7, 2.0, ObjectColor, "3d\commercial_refridgerator.jpg"), False)

                Case "ap1004", "ap1004-1", "ap1021"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.4, 0.2, 0.4, ObjectColor, "3d\handdryer.jpg"), False)

                Case "mc1001"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 1.5, 1.5, 0.4, ObjectColor, "3d\elevator_door.jpg", "", "", "3d\metal_plate.jpg", ""), False)

                Case "mc1002"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 0.6, 0.6, 0.4, ObjectColor, "3d\fan_front.jpg", "", "3d\fan_front.jpg", "", ""), False)

                Case "mc1004"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 2.0, 1.0, 1.0, ObjectColor, "3d\diesel_generator_front.jpg", "3d\diesel_generator_side.jpg", "3d\diesel_generator_back.jpg", "", ""), False)

                Case "mc1012"
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxWithImages_New(d, pInsPt, dRot, 2.0, 1.0, 1.0, ObjectColor, "3d\chiller_front.jpg", "3d\chiller_sides.jpg", "3d\chiller_front.jpg", "", ""), False)

                Case "lc3009", "lc3003", "lc3004", "lc3005"
                    ' These plain boxes pass rotation 0, so the symbol's rotation is ignored. The
                    ' early Return for Selected gives light green, otherwise red. The accc1001 and
                    ' eiba2001 cases below repeat the pattern with blue and green.
                    If Selected Then Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.5, 0.5, 0.5, 0, System.Drawing.Color.LightGreen), False)
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.5, 0.5, 0.5, 0, System.Drawing.Color.Red), False)

                Case "accc1001"
                    If Selected Then Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.5, 0.5, 0.5, 0, System.Drawing.Color.LightGreen), False)
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.5, 0.5, 0.5, 0, System.Drawing.Color.Blue), False)

                Case "eiba2001"
                    If Selected Then Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.5, 0.5, 0.5, 0, System.Drawing.Color.LightGreen), False)
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.5, 0.5, 0.5, 0, System.Drawing.Color.Green), False)

                Case "lc6003"
                    ' lc6003 uses its own builder, which receives only the document, the point and
                    ' a colour, light green when selected and magenta otherwise.
                    If Selected Then Return New Architectural.Sketches.Sketch(s, Get3DForSymbolLC6003(d, pInsPt, System.Drawing.Color.LightGreen), False)
                    Return New Architectural.Sketches.Sketch(s, Get3DForSymbolLC6003(d, pInsPt, System.Drawing.Color.Magenta), False)

                Case "ea1002"
                    Dim dExplosiveAngle As Double = s.Rotation / 360.0 * 2 * LEFT
                    ' ea1002 passes s.RotationRad rather than dRot. It draws a thin upright box of
                    ' 0.05 by 0.3 by 1.5, chocolate-coloured unless selected.
                    If Selected Then Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.05, 0.3, 1.5, s.RotationRad, System.Drawing.Color.LightGreen), False)
                    Return New Architectural.Sketches.Sketch(s, CommonSketches.GetBoxFigures(d, pInsPt, 0.05, 0.3, 1.5, s.RotationRad, System.Drawing.Color.Chocolate), False)

                ' Unknown names, including luminaire names without any "-", end here. No sketch is
                ' produced and the caller receives Nothing.
                Case Else
                    Return Nothing
            End Select

        End Function

#End Region

#End Region


    End Class

End Namespace
