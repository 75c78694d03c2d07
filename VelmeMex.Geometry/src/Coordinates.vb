' Handles compass orientations, angle formats and coordinate conversion. A 16-point orientation
' enum can be rounded from an azimuth, turned into an angle, or written as an English or
' Greek-letter label. Separate helpers do the same on an 8-point scale. Decimal degrees split into
' degrees, minutes and seconds and back. EGSA2WGS and WGS2EGSA are inverse chains: a Transverse
' Mercator grid (central meridian 24°, scale 0.9996, false easting 500000) on one ellipsoid, then
' geocentric XYZ, a fixed translation, and WGS-84 geodetic coordinates. WGS2EGSA takes radians
' while EGSA2WGS returns degrees, so callers must convert with DECDEG2RAD. The conversion
' functions are instance members but work only from their arguments.
Imports System.Math
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem

''' <summary>
''' Provide geodetic coordinate system calculations
''' </summary>
Public Class Coordinates

    ''' <summary>
    ''' Point record: projected x, y, h, descriptive attributes, and the same point as WGS-84
    ''' latitude, longitude and height in the WG field.
    ''' </summary>
    Public Structure XYHPOINT
        ''' <summary>
        ''' Projected X coordinate
        ''' </summary>
        ''' <remarks></remarks>
        Public x As Double
        ''' <summary>
        ''' Projected Y coordinate
        ''' </summary>
        ''' <remarks></remarks>
        Public y As Double
        ''' <summary>
        ''' Projected H ( Z coordinate)
        ''' </summary>
        ''' <remarks></remarks>
        Public h As Double

        Public ID As Long
        Public Code As String
        Public DESCRIPTION As String
        Public TypeOf_ As String
        Public ERASED As Boolean
        ''' <summary>
        ''' WG coordinates in geodetic coordinated, Latitude, Longitude, Geoidal height
        ''' </summary>
        ''' <remarks></remarks>
        Public WG As Coordinates.DECFLH
    End Structure
    ''' <summary>
    ''' Instance-level holder of grid coordinates in the EGSAXY layout (e, n, h) that WGS2EGSA
    ''' produces and EGSA2WGS consumes.
    ''' </summary>
    Public ENH As EGSAXY


    ''' <summary>
    ''' Needs no setup, because every conversion receives all its inputs as arguments.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "GetAngle, NormalizeOrientation"

    ''' <summary>
    ''' Values 0 to 15 run clockwise from north in steps of 22.5°, so value × 22.5 is the azimuth.
    ''' None (-1) and HOR (16) lie outside that run, so any code that multiplies by 22.5 must
    ''' exclude them, as GetAngle does.
    ''' </summary>
    Enum Orientations
        None = -1
        ''' <summary>
        ''' Other names of None that the cooling code uses: a surface in the ground, or one whose
        ''' orientation is not specified, faces no compass direction.
        ''' </summary>
        Ground = None
        Unspecifed = None
        N = 0
        NNE = 1
        NE = 2
        ENE = 3
        E = 4
        ESE = 5
        SE = 6
        SSE = 7
        S = 8
        SSW = 9
        SW = 10
        WSW = 11
        W = 12
        WNW = 13
        NW = 14
        NNW = 15
        HOR = 16
    End Enum

    ''' <summary>
    ''' Rounds the azimuth to the nearest of the 16 points, then labels it with the enum overload of
    ''' orienToStr. For example, 100° becomes E, giving "E" in English or "Α" in Greek.
    ''' </summary>
    Public Shared Function GetNormalizedOrientationString(nDegrees As Double, Lang As String) As String
        Dim orientation = GetNormalizedOrientation(nDegrees)

        Return orienToStr(orientation, Lang)
    End Function
    ''' <summary>
    ''' Returns the compass azimuth in degrees, e.g. SW (10) gives 225. None and HOR both give 0,
    ''' the same as N, so the result alone cannot tell them apart.
    ''' </summary>
    Public Shared Function GetAngle(orientation As Coordinates.Orientations) As Double
        If orientation = Coordinates.Orientations.HOR Or orientation = Coordinates.Orientations.None Then
            Return 0
        Else
            Return orientation * 22.5
        End If

    End Function

    ''' <summary>
    ''' Normalized given angle according to map orientation
    ''' </summary>
    ''' <param name="azimuthAngleDegrees">Given angle in degrees measured clockwise from northern direction</param>
    ''' <returns>Normalized orientation according to map convention</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNormalizedOrientation(azimuthAngleDegrees As Double) As Coordinates.Orientations
        ' A single wrap in each direction moves inputs between -360 and 720 into 0–360. For
        ' example, -30 becomes 330.
        If (azimuthAngleDegrees < 0) Then azimuthAngleDegrees = azimuthAngleDegrees + 360
        If (azimuthAngleDegrees > 360) Then azimuthAngleDegrees = azimuthAngleDegrees - 360

        ' Assigning the Double quotient to an Integer rounds to the nearest whole number, with
        ' ties going to the even one. The index is therefore already the nearest sector: 100°
        ' gives 4.44, so 4 (E), and 350° gives 15.56, so 16.
        Dim normalized As Integer = azimuthAngleDegrees / 22.5

        ' A quotient of 16 means the angle lies within half a sector of 360°, which is north
        ' again.
        If (normalized = 16) Then
            Return Coordinates.Orientations.N
        Else
            'add 1 for rounding
            If (azimuthAngleDegrees - normalized * 22.5 > 11.25) Then
                normalized = normalized + 1
            End If
            If normalized > 15 Then normalized = 15

            ' The Integer index converts implicitly to the matching enum member.
            Return normalized

        End If

    End Function

    ''' <summary>
    ''' Builds the drawing angle of each of the 16 compass points (keys 0–15, so never None or HOR).
    ''' With north at 90°, N maps to 90, E to 0 and S to 270.
    ''' </summary>
    Public Shared Function GetNormalizedOrientationAngles(northAngleDegrees As Double) As Dictionary(Of Coordinates.Orientations, Double)
        Return Enumerable.Range(0, 16).ToDictionary(Function(i) CType(i, Coordinates.Orientations), Function(i) GetOrientationAngle(northAngleDegrees, i))
    End Function

    ''' <summary>
    ''' In the polar coordinates system if you know the angles that determined the varius directions (north angle, south angle etc)
    ''' this function will calculate the angle of a given orientation.
    ''' </summary>
    ''' <param name="northAngleDegrees">Angle that determine the north direction</param>
    ''' <returns>The angle that matches the orientation</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrientationAngle(northAngleDegrees As Double, orientation As Coordinates.Orientations) As Double
        ' Drawing angles fall as compass azimuth rises, so the drawing frame turns the opposite
        ' way to the compass.
        Dim a = orientation * 22.5
        Dim angle = northAngleDegrees - a
        ' One wrap is enough when north is in 0–360, since the largest offset subtracted is 337.5.
        ' Example: north 90, W (12): 90 - 270 = -180, which becomes 180.
        If (angle < 0) Then
            angle += 360
        End If
        Return angle

    End Function

    ''' <summary>
    ''' Normalized a given angle to a specific orientation
    ''' </summary>
    ''' <param name="drawingAngleDegrees">Given angle in degrees measured clockwise from northern direction</param>
    ''' <returns>Normalized orientation according to map convention and given the angle that determine the north direction</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNormalizedOrientation(drawingAngleDegrees As Double, northAngleDegrees As Double) As Coordinates.Orientations
        ' Brings north and the drawing angle into 0–360 with a single step. Inputs more than one
        ' turn outside that range stay out of range.
        If (northAngleDegrees >= 360) Then
            northAngleDegrees = northAngleDegrees - 360
        End If
        If (drawingAngleDegrees >= 360) Then drawingAngleDegrees = drawingAngleDegrees - 360
        If (drawingAngleDegrees < 0) Then drawingAngleDegrees = drawingAngleDegrees + 360



        ' Picks the compass point whose drawing angle is closest around the circle, using min(|d|,
        ' 360 - |d|). Example: north 90, drawing 350. E at 0° is 10 away and ESE at 337.5° is 12.5
        ' away, so E wins. OrderBy is stable, so on a tie the entry enumerated first wins.
        Return GetNormalizedOrientationAngles(northAngleDegrees).OrderBy(Function(kvp As KeyValuePair(Of Orientations, Double)) System.Math.Min(System.Math.Abs(drawingAngleDegrees - kvp.Value), 360 - System.Math.Abs(drawingAngleDegrees - kvp.Value))).First().Key

    End Function

    ''' <summary>
    ''' Rounds an angle to the nearest multiple of 45. CInt rounds halves to even: 100 gives 2.22,
    ''' so 90; 112.5 gives 2.5, so 90; 157.5 gives 3.5, so 180.
    ''' </summary>
    Public Shared Function CorrectOrientationAngle45(angle As Double) As Integer
        Dim dI As Double

        dI = CInt((angle / 45)) * 45

        ' The rounded value is a whole multiple of 45, so storing it as Integer loses nothing.
        Dim corrected As Integer = dI
        If (angle - corrected > 22.5) Then corrected = corrected + 45

        Return corrected
    End Function



    ''' <summary>
    ''' Labels every value that TSystem.Enumeration.GetAllEnumValues returns, using the enum
    ''' overload of orienToStr. None yields "-" and HOR yields "HOR".
    ''' </summary>
    Public Shared Function GetAllOrientations(language As String) As Dictionary(Of Coordinates.Orientations, String)

        Return TSystem.Enumeration.GetAllEnumValues(Of Coordinates.Orientations).ToDictionary(Function(o) o, Function(o) orienToStr(o, language))

    End Function


    ''' <summary>
    ''' Keeps only the 16 compass points and labels each with its angle, e.g. NE in English gives
    ''' "NE (β=45°)". Because the test compares to None's value -1, its aliases Ground and
    ''' Unspecifed are dropped as well.
    ''' </summary>
    Public Shared Function GetAllVerticalOrientationsNew(language As String) As Dictionary(Of Coordinates.Orientations, String)
        Dim dict As New Dictionary(Of Orientations, String)

        For Each kvp As KeyValuePair(Of Orientations, String) In GetAllOrientations(language)
            ' The Or here evaluates both comparisons, which is harmless because neither has side
            ' effects.
            If kvp.Key = Coordinates.Orientations.None Or kvp.Key = Coordinates.Orientations.HOR Then Continue For
            dict.Add(kvp.Key, new_orienToStr(kvp.Key, language, True))
        Next
        Return dict

    End Function


#End Region

#Region "Orientation 8 points"

    ''' <summary>
    ''' Calculate the 8-points orientation of a a given azimuth
    ''' </summary>
    ''' <param name="azimuth">azimuth</param>
    ''' <returns>The orientation of a a given azimuth</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrientation8Points(azimuth As Double) As Orientation8Points
        ' Only values above 360 are reduced with Mod. Exactly 360 and negative azimuths are passed
        ' on unchanged.
        If (azimuth > 360) Then
            azimuth = azimuth Mod 360
        End If

        ' Scores every Orientation8Points value with GetDiff and returns the one with the smallest
        ' distance. Example: azimuth 350 gives N a distance of min(350, 10) = 10, which beats the
        ' value placed at 315° (35).
        Return TSystem.Enumeration.GetAllEnumValues(Of Orientation8Points).Select(Function(o) New With {.Orientation = o, .Diff = GetDiff(azimuth, o)}).OrderBy(Function(n) n.Diff).First().Orientation

    End Function
    Private Shared Function GetDiff(azimuth As Double, orientation As Orientation8Points) As Double
        Dim diff As Double
        ' Places each value at value × 45 degrees, so the enum's numbers must follow that order
        ' from N at 0.
        diff = System.Math.Abs((CInt(orientation) * 360) / 8 - azimuth)

        'if we are in north then add or subtract 360
        If (orientation = Orientation8Points.N) Then

            ' Only N sits at the 0/360 seam, so only its wrap-around distance is needed. For
            ' azimuth 340 that gives 20 instead of 340.
            Dim diff360Minus As Double = 360 - azimuth

            diff = System.Math.Min(diff, diff360Minus)

        End If

        Return diff
    End Function
    ''' <summary>
    ''' Calculate azimuth of a specific orientation
    ''' </summary>
    ''' <param name="orienation">orientation</param>
    ''' <returns>Azimuth of a a given orientation</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAzimuth(orienation As Orientation8Points) As Integer

        ' Same value × 45 placement as GetDiff, returned as whole degrees.
        Return orienation * 45

    End Function

    Public Shared Function GetOrientations8PointsDictionary() As Dictionary(Of Orientation8Points, String)
        Dim dictEnum = TSystem.Enumeration.GetAllEnumValuesAsDictionaryE(Of Orientation8Points)
        ' Values are cast with DirectCast, so the helper's dictionary values must be Strings at
        ' run time or the cast throws.
        Return dictEnum.ToDictionary(Function(k) CType(k.Key, Orientation8Points), Function(v) DirectCast(v.Value, String))
    End Function

#End Region

#Region "Conversions"

    ''' <summary>
    ''' Translate map orientation given as text to strings which can be placed on the label. 
    ''' </summary>
    ''' <param name="orien">map orientation</param>
    ''' <param name="Language">Language of translated orientation. Can be EL or EN</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function orienToStr(orien As String, Language As String) As String
        ' English letters are the default. The Greek set is chosen when the language is "el" or
        ' "greek" in any case; a Nothing language throws on ToLowerInvariant.
        Dim N = "N"
        Dim E = "E"
        Dim S = "S"
        Dim W = "W"
        If Language.ToLowerInvariant = "el" OrElse Language.ToLowerInvariant = "greek" Then
            N = "B"
            E = "Α"
            S = "Ν"
            W = "Δ"
        End If
        ' Composite labels join the single letters in the same order as the English code, e.g.
        ' "WSW" becomes W, S, W. Any code not listed gives "-".
        Select Case orien
            Case "N"

                Return N
            Case "NNE"

                Return String.Format("{0}{1}{2}", N, N, E)
            Case "NE"

                Return String.Format("{0}{1}", N, E)
            Case "ENE"

                Return String.Format("{0}{1}{2}", E, N, E)
            Case "E"

                Return E
            Case "ESE"

                Return String.Format("{0}{1}{2}", E, S, E)
            Case "SE"

                Return String.Format("{0}{1}", S, E)
            Case "SSE"

                Return String.Format("{0}{1}{2}", S, S, E)
            Case "S"

                Return S
            Case "SSW"

                Return String.Format("{0}{1}{2}", S, S, W)
            Case "SW"

                Return String.Format("{0}{1}", S, W)
            Case "WSW"

                Return String.Format("{0}{1}{2}", W, S, W)
            Case "W"

                Return W
            Case "WNW"

                Return String.Format("{0}{1}{2}", W, N, W)
            Case "NW"

                Return String.Format("{0}{1}", N, W)
            Case "NNW"

                Return String.Format("{0}{1}{2}", N, N, W)
            Case "HOR"

                Return "HOR"
            Case Else
                Return "-"
        End Select

    End Function

    ''' <summary>
    ''' Translate map orientation to strings which can be placed on the label. 
    ''' </summary>
    ''' <param name="orien">map orientation</param>
    ''' <param name="Language">Language of translated orientation. Can be EL or EN</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function orienToStr(orien As Coordinates.Orientations, Language As String) As String
        ' Same letter choice and ordering as the String overload. Ground and Unspecifed equal
        ' None, so they also give "-".
        Dim N = "N"
        Dim E = "E"
        Dim S = "S"
        Dim W = "W"
        If Language.ToLowerInvariant = "el" OrElse Language.ToLowerInvariant = "greek" Then
            N = "B"
            E = "Α"
            S = "Ν"
            W = "Δ"
        End If
        Select Case orien
            Case Coordinates.Orientations.None
                Return "-"
            Case Coordinates.Orientations.N

                Return N
            Case Coordinates.Orientations.NNE

                Return String.Format("{0}{1}{2}", N, N, E)
            Case Coordinates.Orientations.NE

                Return String.Format("{0}{1}", N, E)
            Case Coordinates.Orientations.ENE

                Return String.Format("{0}{1}{2}", E, N, E)
            Case Coordinates.Orientations.E

                Return E
            Case Coordinates.Orientations.ESE

                Return String.Format("{0}{1}{2}", E, S, E)
            Case Coordinates.Orientations.SE

                Return String.Format("{0}{1}", S, E)
            Case Coordinates.Orientations.SSE

                Return String.Format("{0}{1}{2}", S, S, E)
            Case Coordinates.Orientations.S

                Return S
            Case Coordinates.Orientations.SSW

                Return String.Format("{0}{1}{2}", S, S, W)
            Case Coordinates.Orientations.SW

                Return String.Format("{0}{1}", S, W)
            Case Coordinates.Orientations.WSW

                Return String.Format("{0}{1}{2}", W, S, W)
            Case Coordinates.Orientations.W

                Return W
            Case Coordinates.Orientations.WNW

                Return String.Format("{0}{1}{2}", W, N, W)
            Case Coordinates.Orientations.NW

                Return String.Format("{0}{1}", N, W)
            Case Coordinates.Orientations.NNW

                Return String.Format("{0}{1}{2}", N, N, W)
            Case Coordinates.Orientations.HOR

                Return "HOR"
            ' Catches integers cast to the enum that match no member, such as 17.
            Case Else
                Return "-"
        End Select

    End Function
    ''' <summary>
    ''' Translate map orientation to strings which can be placed on the label. 
    ''' </summary>
    ''' <param name="orien">map orientation</param>
    ''' <param name="Language">Language of translated orientation. Can be EL or EN</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function new_orienToStr(orien As Coordinates.Orientations, Language As String, Optional includeAngle_beta As Boolean = False) As String
        ' Table-driven form of orienToStr. All three dictionaries are rebuilt on every call; a key
        ' missing from the chosen table gives "-".
        Dim orientationDictionary As New Dictionary(Of Coordinates.Orientations, String) From {
            {Coordinates.Orientations.None, "-"},
           {Coordinates.Orientations.N, "N"},
            {Coordinates.Orientations.NNE, "NNE"},
            {Coordinates.Orientations.NE, "NE"},
            {Coordinates.Orientations.ENE, "ENE"},
            {Coordinates.Orientations.E, "E"},
            {Coordinates.Orientations.ESE, "ESE"},
            {Coordinates.Orientations.SE, "SE"},
            {Coordinates.Orientations.SSE, "SSE"},
            {Coordinates.Orientations.S, "S"},
            {Coordinates.Orientations.SSW, "SSW"},
            {Coordinates.Orientations.SW, "SW"},
            {Coordinates.Orientations.WSW, "WSW"},
            {Coordinates.Orientations.W, "W"},
            {Coordinates.Orientations.WNW, "WNW"},
            {Coordinates.Orientations.NW, "NW"},
            {Coordinates.Orientations.NNW, "NNW"},
            {Coordinates.Orientations.HOR, "HOR"}
            }
        Dim orientationDictionaryGreek As New Dictionary(Of Coordinates.Orientations, String) From {
            {Coordinates.Orientations.None, "-"},
           {Coordinates.Orientations.N, "B"},
            {Coordinates.Orientations.NNE, "BBΑ"},
            {Coordinates.Orientations.NE, "BΑ"},
            {Coordinates.Orientations.ENE, "ΑBΑ"},
            {Coordinates.Orientations.E, "Α"},
            {Coordinates.Orientations.ESE, "ΑΝΑ"},
            {Coordinates.Orientations.SE, "ΝΑ"},
            {Coordinates.Orientations.SSE, "ΝΝΑ"},
            {Coordinates.Orientations.S, "Ν"},
            {Coordinates.Orientations.SSW, "ΝΝΔ"},
            {Coordinates.Orientations.SW, "ΝΔ"},
            {Coordinates.Orientations.WSW, "ΔΝΔ"},
            {Coordinates.Orientations.W, "Δ"},
            {Coordinates.Orientations.WNW, "ΔBΔ"},
            {Coordinates.Orientations.NW, "BΔ"},
            {Coordinates.Orientations.NNW, "BBΔ"},
            {Coordinates.Orientations.HOR, "HOR"}
            }
        ' Each β value equals GetAngle for that point, e.g. SSW (9) is 9 × 22.5 = 202.5°. None and
        ' HOR have no entry, so they never get an angle suffix.
        Dim orientationAngleBreeze As New Dictionary(Of Coordinates.Orientations, String) From {
           {Coordinates.Orientations.N, "β=0°"},
            {Coordinates.Orientations.NNE, "β=22.5°"},
            {Coordinates.Orientations.NE, "β=45°"},
            {Coordinates.Orientations.ENE, "β=67.5°"},
            {Coordinates.Orientations.E, "β=90°"},
            {Coordinates.Orientations.ESE, "β=112.5°"},
            {Coordinates.Orientations.SE, "β=135°"},
            {Coordinates.Orientations.SSE, "β=157.5°"},
            {Coordinates.Orientations.S, "β=180°"},
            {Coordinates.Orientations.SSW, "β=202.5°"},
            {Coordinates.Orientations.SW, "β=225°"},
            {Coordinates.Orientations.WSW, "β=247.5°"},
            {Coordinates.Orientations.W, "β=270°"},
            {Coordinates.Orientations.WNW, "β=292.5°"},
            {Coordinates.Orientations.NW, "β=315°"},
            {Coordinates.Orientations.NNW, "β=337.5°"}
            }
        Dim orientationStr As String
        If Language.ToLowerInvariant = "el" OrElse Language.ToLowerInvariant = "greek" Then
            orientationStr = If(orientationDictionaryGreek.ContainsKey(orien), orientationDictionaryGreek(orien), "-")
        Else
            orientationStr = If(orientationDictionary.ContainsKey(orien), orientationDictionary(orien), "-")
        End If

        ' Example: SSW in English with the angle requested returns "SSW (β=202.5°)".
        If includeAngle_beta AndAlso orientationAngleBreeze.ContainsKey(orien) Then
            orientationStr &= $" ({orientationAngleBreeze(orien)})"
        End If
        Return orientationStr

    End Function
    ''' <summary>
    ''' Eisagei ena string kai epistrefei prosanatoliomo, an yparxei,
    ''' an oxi,  -1
    ''' </summary>
    ''' <param name="orien"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function strToOrien(orien As String) As Coordinates.Orientations
        ' ToUpper uses the current culture, and a Nothing argument throws.
        Dim sOrien = orien.ToUpper


        ' Only the listed abbreviations are recognised. Any other text, including "HOR", returns
        ' None, the same as an explicit "-", so callers cannot tell unknown input from "no
        ' orientation".
        Select Case sOrien
            Case "-"
                Return Coordinates.Orientations.None
            Case "Β"
                Return Coordinates.Orientations.N
            Case "ΒΒΑ"
                Return Coordinates.Orientations.NNE
            Case "ΒΑ"
                Return Coordinates.Orientations.NE
            Case "ΑΒΑ"
                Return Coordinates.Orientations.ENE
            Case "Α"
                Return Coordinates.Orientations.E
            Case "ΑΝΑ"
                Return Coordinates.Orientations.ESE
            Case "ΝΑ"
                Return Coordinates.Orientations.SE
            Case "ΝΝΑ"
                Return Coordinates.Orientations.SSE
            Case "Ν"
                Return Coordinates.Orientations.S
            Case "ΝΝΔ"
                Return Coordinates.Orientations.SSW
            Case "ΝΔ"
                Return Coordinates.Orientations.SW
            Case "ΔΝΔ"
                Return Coordinates.Orientations.WSW
            Case "Δ"
                Return Coordinates.Orientations.W
            Case "ΔΒΔ"
                Return Coordinates.Orientations.WNW
            Case "ΒΔ"
                Return Coordinates.Orientations.NW
            Case "ΒΒΔ"
                Return Coordinates.Orientations.NNW

            Case Else

                Return Coordinates.Orientations.None

        End Select


    End Function
#End Region
    ''' <summary>
    ''' Splits decimal degrees into whole degrees, whole minutes (0–59) and seconds with fraction.
    ''' The fields are written through the function's own return variable, which is returned at End
    ''' Function.
    ''' </summary>
    Public Function DECDEG2HEXDEC(ByVal DECDEG As Double) As Coordinates.HEXGON

        Dim I As Integer
        With DECDEG2HEXDEC
            ' Ypologismos Moiraton
            I = DECDEG
            If (DECDEG - I) < 0 Then
                ' For negatives this also floors: -23.25 rounds to -23, becomes -24, and leaves 45
                ' minutes, since -24° + 45' = -23.25°.
                I = I - 1
            End If

            .Moires = I
            ' The parameter is reused to hold the remaining fraction, scaled to minutes.
            DECDEG = (DECDEG - I) * 60.0#


            ' Ypologismos Protevouson
            I = DECDEG
            If (DECDEG - I) < 0 Then I = I - 1
            .Prota = I
            ' What is left after the whole minutes is scaled to seconds and kept with its
            ' fraction.
            DECDEG = (DECDEG - I) * 60.0#

            ' Ypologismos deyteron (frakton) protevouson
            .Deytera = DECDEG
        End With

    End Function
    Public Function DECDEG2RAD(ByVal DDEG As Double) As Double
        ' 4·Atan(1) is π, so 180 degrees returns π.
        Return DDEG * (4 * Atan(1)) / 180
    End Function


#Region " CONVERTION, Hexadecimal Degrees To Decimal Degrees"

    Public Function HEXDEG2DECDEG(ByVal DEGR As Coordinates.HEXGON) As Double
        ' Computes degrees + minutes/60 + seconds/3600. Example: 23°45'36" gives (0.6 + 45)/60 +
        ' 23 = 23.76. It reverses DECDEG2HEXDEC even for negatives, because there only the degrees
        ' carry the sign.
        Return ((DEGR.Deytera / 60) + DEGR.Prota) / 60 + DEGR.Moires
    End Function

#End Region

#Region " CONVERTION, ΕΓΣΑ 87 To ΠΑΓΚΟΣΜΙΟ (WGS-84) "

    ''' <summary>
    ''' As filled by EGSA2WGS: latitude and longitude in decimal degrees, and ellipsoidal height in
    ''' the units of the input height.
    ''' </summary>
    Structure DECFLH
        Public FDEC As Double
        Public LDEC As Double
        Public HDEC As Double
    End Structure

    ''' <summary>
    ''' Inverse Transverse Mercator on the GRS ellipsoid gives latitude and longitude. These become
    ''' geocentric XYZ, are shifted by a fixed translation, and are turned back into geodetic
    ''' coordinates on WGS-84. False northing is zero, so the northing divided by k0 is the meridian
    ''' arc length from the equator.
    ''' </summary>
    Public Function EGSA2WGS(ByVal EGS As EGSAXY) As DECFLH
        EGSA2WGS = New DECFLH

        'Ellipsoid parameters WGS-84 / ΓΕΣΣΑ'87
        Dim aWGS As Double = 6378137.0#
        ' Both ellipsoids share the semi-major axis; only their eccentricity constants differ
        ' slightly.
        Dim aGRS As Double = 6378137.0#
        Dim e2WGS As Double = 0.0066943799
        Dim ep2WGS As Double = 0.0067394964
        Dim e2GRS As Double = 0.00669438
        Dim ep2GRS As Double = 0.006739497
        ' Keeping e itself lets the series below use e^4, e^6 and e^8 directly.
        Dim eGRS As Double = Sqrt(e2GRS)
        Dim Pi As Double = 4 * Atan(1)
        Dim k0 As Double = 0.9996
        Dim FALSEE As Double = 500000.0#
        Dim phi0 As Double = 0

        Dim dE As Double = EGS.e - FALSEE
        Dim nScaled As Double = EGS.n / k0
        Dim lo As Double = 24
        ' The 24° central meridian in radians, about 0.4189.
        Dim l0 As Double = lo * 2 * Pi / 360

        'Meridian arc coefficients
        Dim M0coef As Double = 1 - e2GRS / 4 - 3 * eGRS ^ 4 / 64 - 5 * eGRS ^ 6 / 256 - 175 * eGRS ^ 8 / 16384
        Dim M2coef As Double = 3 * e2GRS / 8 * (1 + e2GRS / 4 + 15 * eGRS ^ 4 / 128 + 35 * eGRS ^ 6 / 512)
        Dim M4coef As Double = (60 / 1024) * eGRS ^ 4 * (1 + (3 / 4) * eGRS ^ 2 + (35 / 64) * eGRS ^ 4)
        Dim M6coef As Double = (35 / 3072) * eGRS ^ 6 * (1 + (5 / 4) * eGRS ^ 2)

        'Footpoint latitude by iteration
        Dim phi1 As Double = nScaled / (aGRS * M0coef)
        Dim mid1 As Double = (phi0 + phi1) / 2
        Dim phi2 As Double = nScaled / (aGRS * M0coef) + 2 * (M2coef / M0coef) * Sin(phi1) * Cos(2 * mid1) - 2 * (M4coef / M0coef) * Sin(2 * phi1) * Cos(4 * mid1) + 2 * (M6coef / M0coef) * Sin(3 * phi1) * Cos(6 * mid1)
        Dim mid2 As Double = (phi0 + phi2) / 2
        Dim phi3 As Double = nScaled / (aGRS * M0coef) + 2 * (M2coef / M0coef) * Sin(phi2) * Cos(2 * mid2) - 2 * (M4coef / M0coef) * Sin(2 * phi2) * Cos(4 * mid2) + 2 * (M6coef / M0coef) * Sin(3 * phi2) * Cos(6 * mid2)
        Dim mid3 As Double = (phi0 + phi3) / 2
        Dim phi4 As Double = nScaled / (aGRS * M0coef) + 2 * (M2coef / M0coef) * Sin(phi3) * Cos(2 * mid3) - 2 * (M4coef / M0coef) * Sin(2 * phi3) * Cos(4 * mid3) + 2 * (M6coef / M0coef) * Sin(3 * phi3) * Cos(6 * mid3)
        Dim mid4 As Double = (phi0 + phi4) / 2
        Dim phi5 As Double = nScaled / (aGRS * M0coef) + 2 * (M2coef / M0coef) * Sin(phi4) * Cos(2 * mid4) - 2 * (M4coef / M0coef) * Sin(2 * phi4) * Cos(4 * mid4) + 2 * (M6coef / M0coef) * Sin(3 * phi4) * Cos(6 * mid4)
        Dim phiF As Double = phi0 + phi5

        Dim tanF As Double = Tan(phiF)
        ' etaF² = e'²·cos²φ. nuF and rhoF are the prime-vertical and meridian radii of curvature
        ' at the footpoint.
        Dim etaF As Double = Sqrt(ep2GRS * Cos(phiF) ^ 2)
        Dim wF As Double = Sqrt(1 - e2GRS * Sin(phiF) ^ 2)
        Dim nuF As Double = aGRS / wF
        ' The longitude series uses easting scaled by k0·ν. The latitude series uses the raw
        ' easting, with the k0 and ν powers moved into its denominators.
        Dim dEScaled As Double = dE / (k0 * nuF)
        Dim rhoF As Double = aGRS * (1 - e2GRS) / wF ^ 3

        'Latitude series terms
        Dim lat2 As Double = tanF / (2 * k0 ^ 2 * rhoF * nuF)
        Dim lat4 As Double = tanF / (24 * k0 ^ 4 * rhoF * nuF ^ 3) * (5 + 3 * tanF ^ 2 + etaF ^ 2 - 4 * etaF ^ 4 - 9 * tanF ^ 2 * etaF ^ 2)
        Dim lat6 As Double = tanF / (720 * k0 ^ 6 * rhoF * nuF ^ 5) * (61 + 90 * tanF ^ 2 + 45 * tanF ^ 4 + 46 * etaF ^ 2 - 252 * tanF ^ 2 * etaF ^ 2 - 3 * etaF ^ 4 + 100 * etaF ^ 6 - 66 * tanF ^ 2 * etaF ^ 4 - 90 * tanF ^ 4 * etaF ^ 2 + 88 * etaF ^ 8 + 225 * tanF ^ 4 * etaF ^ 4 + 84 * tanF ^ 2 * etaF ^ 6 - 192 * tanF ^ 2 * etaF ^ 8)
        Dim lat8 As Double = tanF / (40320 * k0 ^ 8 * rhoF * nuF ^ 7) * (1385 + 3633 * tanF ^ 2 + 4095 * tanF ^ 4 + 1575 * tanF ^ 6)

        'Longitude series terms
        Dim lon1 As Double = 1 / Cos(phiF)
        Dim lon3 As Double = 1 / (6 * Cos(phiF)) * (1 + 2 * tanF ^ 2 + etaF ^ 2)
        Dim lon5 As Double = 1 / (120 * Cos(phiF)) * (5 + 6 * etaF ^ 2 + 28 * tanF ^ 2 - 3 * etaF ^ 4 + 8 * tanF ^ 2 * etaF ^ 2 + 24 * tanF ^ 4 - 4 * etaF ^ 6 + 4 * tanF ^ 2 * etaF ^ 4 + 24 * tanF ^ 2 * etaF ^ 6)
        Dim lon7 As Double = 1 / 5040 * (61 + 66 * tanF ^ 2 + 1320 * tanF ^ 4 + 720 * tanF ^ 6)

        'Geodetic coordinates ΓΕΣΣΑ'87
        Dim phiGRS As Double = phiF - lat2 * dE ^ 2 + lat4 * dE ^ 4 - lat6 * dE ^ 6 + lat8 * dE ^ 8
        ' Longitude is the central meridian plus the odd-power series in the scaled easting.
        Dim lambdaGRS As Double = l0 + lon1 * dEScaled - lon3 * dEScaled ^ 3 + lon5 * dEScaled ^ 5 - lon7 * dEScaled ^ 7
        Dim wGRS As Double = Sqrt(1 - e2GRS * Sin(phiGRS) ^ 2)
        Dim nuGRS As Double = aGRS / wGRS

        'Geocentric coordinates ΓΕΣΣΑ'87
        Dim X2 As Double = (nuGRS + EGS.h) * Cos(phiGRS) * Cos(lambdaGRS)
        Dim Y2 As Double = (nuGRS + EGS.h) * Cos(phiGRS) * Sin(lambdaGRS)
        Dim Z2 As Double = ((1 - e2GRS) * nuGRS + EGS.h) * Sin(phiGRS)

        'Geocentric coordinates WGS-84
        Dim X3 As Double = X2 - 199.723
        Dim Y3 As Double = Y2 + 74.03
        Dim Z3 As Double = Z2 + 246.018

        'Geodetic coordinates WGS-84
        Dim rho As Double = Sqrt(X3 ^ 2 + Y3 ^ 2)
        ' A single closed-form pass with no iteration. Latitude is first estimated from the Z/ρ
        ' ratio inflated by (1 + e'²).
        Dim phiG As Double = Atan(Z3 * (1 + ep2WGS) / rho)
        Dim wG As Double = Sqrt(1 - e2WGS * Sin(phiG) ^ 2)
        Dim nuG As Double = aWGS / wG
        ' Dividing by Sin(phiG) means a point at latitude zero makes the height non-finite.
        Dim hG As Double = Z3 / Sin(phiG) - (1 - e2WGS) * nuG
        Dim rhoG As Double = (nuG + hG) * Cos(phiG)
        ' Corrects the height by the horizontal gap between the true distance from the axis and
        ' the one implied by the estimate.
        Dim hEllipsoid As Double = hG + (rho - rhoG) * Cos(phiG)
        Dim latitude As Double = Atan(Tan(phiG) / (1 + ep2WGS * (hEllipsoid / (nuG + hEllipsoid))))
        ' Atan of the ratio returns only -90° to 90°, so the result holds where X is positive, as
        ' it is around the 24° meridian.
        Dim longitude As Double = Atan(Y3 / X3)

        ' Radians to degrees. Unlike WGS2EGSA's inputs, the output is in degrees.
        EGSA2WGS.FDEC = latitude * 360 / (2 * Pi)
        EGSA2WGS.LDEC = longitude * 360 / (2 * Pi)
        EGSA2WGS.HDEC = hEllipsoid
        Return EGSA2WGS

    End Function


    ''' <summary>
    ''' Takes latitude and longitude in radians and height above the WGS-84 ellipsoid, and runs
    ''' EGSA2WGS's chain backwards to grid easting, northing and GRS height. With GeoK set, it
    ''' returns the untranslated WGS-84 geocentric X, Y, Z in the e, n, h fields instead.
    ''' </summary>
    Public Function WGS2EGSA(ByVal phiRad As Double, ByVal lRad As Double,
    Optional ByVal H1 As Double = 0, Optional ByVal GeoK As Boolean = False) As EGSAXY
        'UpologismoL  tvn syntetagmenwn ΓΕΣΣΑ-87 apo ΠΑΓΚΟΣΜΙΟ (WGS-84)

        WGS2EGSA = New EGSAXY
        If Val(H1) = Nothing Then
            H1 = 0
        End If

        'Ellipsoid parameters WGS-84 / ΓΕΣΣΑ'87
        Dim aWGS As Double = 6378137.0#
        Dim aGRS As Double = 6378137.0#
        Dim e2WGS As Double = 0.0066943799
        Dim e2GRS As Double = 0.00669438
        Dim ep2GRS As Double = 0.006739497
        Dim eGRS As Double = Sqrt(e2GRS)

        'Geocentric coordinates WGS-84
        Dim W1 As Double = Sqrt(1 - e2WGS * Sin(phiRad) ^ 2)
        Dim N1 As Double = aWGS / W1
        Dim X0 As Double = (N1 + H1) * Cos(phiRad) * Cos(lRad)
        Dim Y0 As Double = (N1 + H1) * Cos(phiRad) * Sin(lRad)
        Dim Z0 As Double = ((1 - e2WGS) * N1 + H1) * Sin(phiRad)

        'Geocentric coordinates ΓΕΣΣΑ'87
        Dim X2 As Double = X0 + 199.723
        Dim Y2 As Double = Y0 - 74.03
        Dim Z2 As Double = Z0 - 246.018

        ' This exit happens before the shift is used, so these are WGS-84 geocentric values.
        If GeoK = True Then
            WGS2EGSA.e = X0
            WGS2EGSA.n = Y0
            WGS2EGSA.h = Z0
            Return WGS2EGSA
        End If

        'Gewdatikes syntetagmenes ΓΕΣΣΑ'87
        Dim RB As Double = Sqrt(X2 ^ 2 + Y2 ^ 2)
        Dim phiG As Double = Atan(Z2 * (1 + ep2GRS) / RB)
        Dim wG As Double = Sqrt(1 - e2GRS * Sin(phiG) ^ 2)
        Dim nuG As Double = aGRS / wG
        Dim hG As Double = Z2 / Sin(phiG) - (1 - e2GRS) * nuG
        Dim rhoG As Double = (nuG + hG) * Cos(phiG)
        Dim hEllipsoid As Double = hG + (RB - rhoG) * Cos(phiG)
        Dim PHIN As Double = Atan(Tan(phiG) / (1 + ep2GRS * (hEllipsoid / (nuG + hEllipsoid))))
        Dim wN As Double = Sqrt(1 - e2GRS * Sin(PHIN) ^ 2)
        Dim nuN As Double = aGRS / wN
        Dim lo2 As Double = Atan(Y2 / X2)

        'Projection parameters
        Dim FALSEN As Double = 0
        Dim lo As Double = 24
        ' PI here is the one imported with System.Math, whereas EGSA2WGS computes π as 4·Atan(1).
        Dim l0 As Double = lo * 2 * PI / 360
        ' Longitude offset from the 24° central meridian in radians, raised to powers in both
        ' series below.
        Dim dl As Double = lo2 - l0
        Dim k0 As Double = 0.9996
        Dim FALSEE As Double = 500000.0#

        Dim tanN As Double = Tan(PHIN)
        Dim etaN As Double = Sqrt(ep2GRS * Cos(PHIN) ^ 2)

        'Meridian arc
        Dim M0coef As Double = 1 - e2GRS / 4 - 3 * eGRS ^ 4 / 64 - 5 * eGRS ^ 6 / 256 - 175 * eGRS ^ 8 / 16384
        Dim M2coef As Double = 3 * e2GRS / 8 * (1 + e2GRS / 4 + 15 * eGRS ^ 4 / 128 + 35 * eGRS ^ 6 / 512)
        Dim M4coef As Double = (60 / 1024) * eGRS ^ 4 * (1 + (3 / 4) * eGRS ^ 2 + (35 / 64) * eGRS ^ 4)
        Dim M6coef As Double = (35 / 3072) * eGRS ^ 6 * (1 + (5 / 4) * eGRS ^ 2)
        ' Meridian arc length from the equator to PHIN; multiplied by k0 it is the northing of the
        ' central meridian at that latitude.
        Dim M As Double = aGRS * (M0coef * PHIN - M2coef * Sin(2 * PHIN) + M4coef * Sin(4 * PHIN) - M6coef * Sin(6 * PHIN))
        Dim kM As Double = k0 * M

        'Northing series terms
        Dim n2 As Double = Sin(PHIN) * Cos(PHIN) / 2
        Dim n4 As Double = Sin(PHIN) * Cos(PHIN) ^ 3 / 24 * (5 - tanN ^ 2 + 9 * etaN ^ 2 + 4 * etaN ^ 4)
        Dim n6 As Double = Sin(PHIN) * Cos(PHIN) ^ 5 / 720 * (61 - 58 * tanN ^ 2 + tanN ^ 4 + 270 * etaN ^ 2 - 330 * tanN ^ 2 * etaN ^ 2 + 445 * etaN ^ 4 + 324 * etaN ^ 6 - 680 * tanN ^ 2 * etaN ^ 4 + 88 * etaN ^ 8 - 660 * tanN ^ 2 * etaN ^ 6 - 192 * tanN ^ 2 * etaN ^ 8)
        Dim n8 As Double = Sin(PHIN) * Cos(PHIN) ^ 7 / 40320 * (1385 - 3111 * tanN ^ 2 + 543 * tanN ^ 4 - tanN ^ 6)

        'Easting series terms
        Dim e1 As Double = Cos(PHIN)
        Dim e3 As Double = Cos(PHIN) ^ 3 / 6 * (1 - tanN ^ 2 + etaN ^ 2)
        Dim e5 As Double = Cos(PHIN) ^ 5 / 120 * (5 - 18 * tanN ^ 2 + tanN ^ 4 + 14 * etaN ^ 2 - 58 * tanN ^ 2 * etaN ^ 2 + 13 * etaN ^ 4 + 4 * etaN ^ 6 - 64 * tanN ^ 2 * etaN ^ 4 - 24 * tanN ^ 2 * etaN ^ 6)
        Dim e7 As Double = Cos(PHIN) ^ 7 / 5040 * (61 - 479 * tanN ^ 2 + 179 * tanN ^ 4 - tanN ^ 6)

        ' Easting is 500000 plus odd powers of dl, so a point on the central meridian (dl = 0)
        ' gets exactly 500000 and a northing of k0·M.
        WGS2EGSA.e = FALSEE + k0 * nuN * (e1 * dl + e3 * dl ^ 3 + e5 * dl ^ 5 + e7 * dl ^ 7)
        WGS2EGSA.n = FALSEN + kM + k0 * nuN * (n2 * dl ^ 2 + n4 * dl ^ 4 + n6 * dl ^ 6 + n8 * dl ^ 8)
        ' The height stays an ellipsoidal height on GRS; the projection does not alter it.
        WGS2EGSA.h = hEllipsoid

        Return WGS2EGSA
    End Function

#End Region

#Region "Create map for web series"

    ''' <summary>
    ''' Writes a small HTML page whose iframe embeds a Google Maps view centred on the given
    ''' latitude and longitude at the given zoom and size.
    ''' </summary>
    Public Shared Sub WriteGoolgeMapFile(Latitude As Double, Longitude As Double,
    ZoomFactor As Integer, PlaceName As String, Width As Integer, Height As Integer,
    MapHTMLFileName As String)
        Dim MyFile As System.IO.StreamWriter

        ' File.CreateText creates the file or overwrites an existing one, writing UTF-8.
        MyFile = System.IO.File.CreateText(MapHTMLFileName)
        ' ToString follows the current culture, so a comma decimal separator is swapped for a dot.
        ' For example, 38,25 becomes 38.25 in the URL.
        Dim sLa As String = Latitude.ToString.Replace(",", ".")
        Dim sLo As String = Longitude.ToString.Replace(",", ".")
        MyFile.WriteLine("<html>")
        MyFile.WriteLine("<head>")
        MyFile.WriteLine("<title>" + PlaceName + "</title>")
        MyFile.WriteLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">")
        MyFile.WriteLine("</head>")
        MyFile.WriteLine("<body>")
        MyFile.WriteLine("<iframe width=""" & Width & """ height=""" & Height & """ frameborder=""0"" scrolling=""no"" marginheight=""0"" marginwidth=""0"" ")
        ' Ampersands are written as &amp; because the URL sits inside an HTML attribute.
        MyFile.WriteLine("src=""http://maps.google.com/?ie=UTF8&amp;t=h&amp;ll=" + sLa + "," + sLo + "&amp;z=" & ZoomFactor & "&amp;output=embed""></iframe>")
        MyFile.WriteLine("</body>")
        MyFile.WriteLine("</html>")

        ' Closing flushes the buffered text to disk; without it the page may be written
        ' incomplete.
        MyFile.Close()

    End Sub


#End Region

#Region "Type Definitions"
    ''' <summary>
    ''' Degree-minute-second values alongside latitude and longitude fields; the conversions here
    ''' use HEXGON for that split.
    ''' </summary>
    Public Structure DDMMSS
        Public Hours As Double 'Dimergeis Wres Moires
        Public minS As Double 'Dimergeis Premonades
        Public Secs As Double 'Deyteropleptomeries 
        Public phi As Double
        Public l As Double
        Public FD As Double
        Public LD As Double

    End Structure

    ''' <summary>
    ''' Filled by DECDEG2HEXDEC. Moires holds floored whole degrees and carries the sign, Prota
    ''' holds whole minutes 0–59, and Deytera holds seconds in the range 0 to under 60.
    ''' </summary>
    Public Structure HEXGON
        Public Moires As Integer 'Ola ta ws (decimals)  kai oxi  0.xxx
        Public Prota As Integer
        Public Deytera As Double
    End Structure

    ''' <summary>
    ''' Grid easting e and northing n in metres with height h. When WGS2EGSA is called with GeoK,
    ''' the same fields carry geocentric X, Y, Z instead.
    ''' </summary>
    Public Structure EGSAXY
        Public e As Double
        Public n As Double
        Public h As Double
        Public DDD As String
    End Structure

#End Region


End Class
