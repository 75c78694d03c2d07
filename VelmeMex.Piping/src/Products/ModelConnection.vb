' Models one connection port of a product: where it sits on a face of a box or cylinder (Side, X,
' Y, Z, Angle, Height), how it joins (Connection, Thread, ThreadType) and its size. The size is
' held as one integer index whose meaning depends on DNViewUnits. Shared dictionaries, each built
' on first use, turn every size enum into a display label and back, and DNViewValue picks the
' right pair by DNViewUnits. Because the DNViewUnits setter zeroes the index, every constructor
' sets the unit before the index, and callers must keep that order. GetVectorOnSurface uses the
' default property GetSurfaceUnitVector to turn the port into a short world-space line, while
' CheckPortConnections and GetEquivalentSize compare or convert sizes between ports.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Namespace Products
Public Class ModelConnection
    Implements VelmeMex.DataTypes.ISerializable
    Implements VelmeMex.DataTypes.IHasResources


#Region " Fields-Properties "
    ''' <summary>
    ''' Each instance gets a fresh Guid here. The copy constructor does not copy it, so a copy is a
    ''' distinct object for serialization.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

    ''' <summary>
    ''' Label cache shared by all instances. The property below fills it on its first read, and
    ''' later reads return the same dictionary.
    ''' </summary>
    Private Shared _Dict_PVC_U_OD As Dictionary(Of PVC_U_OD, String)
    Private Shared ReadOnly Property Dict_PVC_U_OD() As Dictionary(Of PVC_U_OD, String)
        Get
            If _Dict_PVC_U_OD Is Nothing Then
                _Dict_PVC_U_OD = New Dictionary(Of PVC_U_OD, String)
                ' Every PVC_U_OD member gets a label. none becomes "-"; any other member has
                ' "Diam" stripped from its name and "Ø" prefixed, e.g. Diam110 gives "Ø110". A
                ' member whose name does not follow DiamNN would be labelled with whatever remains
                ' of its name.
                For Each enm As PVC_U_OD In [Enum].GetValues(GetType(PVC_U_OD))
                    If enm = PVC_U_OD.none Then
                        _Dict_PVC_U_OD.Add(enm, "-")
                    Else
                        _Dict_PVC_U_OD.Add(enm, "Ø" & enm.ToString.Replace("Diam", ""))
                    End If
                Next
            End If
            Return _Dict_PVC_U_OD
        End Get
    End Property

    ''' <summary>
    ''' Reads the diameter from the member name, not its value: Diam63 gives "63" and so 63.0. For
    ''' none, the text "none" does not parse and D stays 0.
    ''' </summary>
    Public Shared Function GetPipePVC_U_OD(ByVal enm As PVC_U_OD) As Double
        Dim D As Double = 0
        Dim txt As String = enm.ToString.Replace("Diam", "")
        Double.TryParse(txt, D)
        Return D
    End Function

    ''' <summary>
    ''' An integer that matches no member, such as the -1 default index, is not a key, so "-" comes
    ''' back instead of an exception.
    ''' </summary>
    Public Shared Function GetPipePVC_U_DN(ByVal enm As PVC_U_OD) As String
        If Dict_PVC_U_OD.ContainsKey(enm) Then
            Return Dict_PVC_U_OD(enm)
        Else
            Return "-"
        End If
    End Function

    ''' <summary>
    ''' Linear reverse lookup over the label cache. The string must equal a label exactly as built
    ''' above, e.g. "Ø63"; a bare "63" or any unknown text yields none.
    ''' </summary>
    Public Shared Function GetPipePVC_U_Enum(ByVal s As String) As PVC_U_OD
        For Each kvp In Dict_PVC_U_OD
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return PVC_U_OD.none
    End Function

    ''' <summary>
    ''' Same lazy label cache and DiamNN naming rule as the PVC-U one, for the Alum_Spiral_OD sizes.
    ''' </summary>
    Private Shared _Dict_Alum_Spiral_OD As Dictionary(Of Alum_Spiral_OD, String)
    Private Shared ReadOnly Property Dict_Alum_Spiral_OD() As Dictionary(Of Alum_Spiral_OD, String)
        Get
            If _Dict_Alum_Spiral_OD Is Nothing Then
                _Dict_Alum_Spiral_OD = New Dictionary(Of Alum_Spiral_OD, String)
                For Each enm As Alum_Spiral_OD In [Enum].GetValues(GetType(Alum_Spiral_OD))
                    If enm = Alum_Spiral_OD.none Then
                        _Dict_Alum_Spiral_OD.Add(enm, "-")
                    Else
                        _Dict_Alum_Spiral_OD.Add(enm, "Ø" & enm.ToString.Replace("Diam", ""))
                    End If
                Next
            End If
            Return _Dict_Alum_Spiral_OD
        End Get
    End Property

    ''' <summary>
    ''' Diameter parsed from the member name, e.g. Diam315 gives 315.0; none gives 0.
    ''' </summary>
    Public Shared Function GetAlum_Spiral_OD(ByVal enm As Alum_Spiral_OD) As Double
        Dim D As Double = 0
        Dim txt As String = enm.ToString.Replace("Diam", "")
        Double.TryParse(txt, D)
        Return D
    End Function

    Public Shared Function GetPipeAlum_Spiral(ByVal enm As Alum_Spiral_OD) As String
        If Dict_Alum_Spiral_OD.ContainsKey(enm) Then
            ' Reads the backing field directly. This works only because the ContainsKey call
            ' through the property has just built the cache.
            Return _Dict_Alum_Spiral_OD(enm)
        Else
            Return "-"
        End If
    End Function

    ''' <summary>
    ''' Reverse lookup by exact label, e.g. "Ø125" gives Diam125; unmatched text gives none.
    ''' </summary>
    Public Shared Function GetPipeAlum_Spiral_Enum(ByVal s As String) As Alum_Spiral_OD
        For Each kvp In Dict_Alum_Spiral_OD
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return Alum_Spiral_OD.none
    End Function

    Private Shared _Dict_Freon_Pipes_OD As Dictionary(Of FreonPipe_OD, String)
    Private Shared ReadOnly Property Dict_Freon_Pipes_OD() As Dictionary(Of FreonPipe_OD, String)
        Get
            If _Dict_Freon_Pipes_OD Is Nothing Then
                ' Labels are written out by hand because names such as one_to_4 cannot be turned
                ' into inch fractions by string replacement. Each label ends in a double quote
                ' character, doubled inside the literal.
                _Dict_Freon_Pipes_OD = New Dictionary(Of FreonPipe_OD, String) From {
                    {FreonPipe_OD.None, "-"},
                    {FreonPipe_OD.one_to_4, "1/4"""},
                    {FreonPipe_OD.Three_to_8, "3/8"""},
                    {FreonPipe_OD.one_to_2, "1/2"""},
                    {FreonPipe_OD.Five_to_8, "5/8"""},
                    {FreonPipe_OD.Three_to_4, "3/4"""},
                    {FreonPipe_OD.Seven_to_8, "7/8"""},
                    {FreonPipe_OD.OneInches, "1"""},
                    {FreonPipe_OD.OneInches_1_to_8, "1-1/8"""},
                    {FreonPipe_OD.OneInches_1_to_4, "1-1/4"""},
                    {FreonPipe_OD.OneInches_1_to_2, "1-1/2"""},
                    {FreonPipe_OD.OneInches_5_to_8, "1-5/8"""},
                    {FreonPipe_OD.TwoInches, "G 2"""}
                    }
            End If
            Return _Dict_Freon_Pipes_OD
        End Get
    End Property

    ''' <summary>
    ''' Diameters come from this fixed table rather than from the enum value, e.g. Three_to_8 gives
    ''' 12.7. Members without a Case here, None included, leave D at 0.
    ''' </summary>
    Public Shared Function GetFreon_Pipe_OD(ByVal enm As FreonPipe_OD) As Double
        Dim D As Double = 0
        Select Case enm
            Case FreonPipe_OD.one_to_4
                D = 9.52
            Case FreonPipe_OD.Three_to_8
                D = 12.7
            Case FreonPipe_OD.one_to_2
                D = 15.87
            Case FreonPipe_OD.Five_to_8
                D = 19
            Case FreonPipe_OD.Three_to_4
                D = 22.2
            Case FreonPipe_OD.Seven_to_8
                D = 24.2
            Case FreonPipe_OD.OneInches
                D = 28.57
            Case FreonPipe_OD.OneInches_1_to_8
                D = 29.75
            Case FreonPipe_OD.OneInches_1_to_2
                D = 38.1
            Case FreonPipe_OD.OneInches_5_to_8
                D = 40.75
            Case FreonPipe_OD.TwoInches
                D = 54
        End Select
        Return D
    End Function

    ''' <summary>
    ''' Label for a Freon size, e.g. one_to_2 gives 1/2 followed by a quote. Values outside the
    ''' table give "-".
    ''' </summary>
    Public Shared Function GetFreon_Pipe(ByVal enm As FreonPipe_OD) As String
        If Dict_Freon_Pipes_OD.ContainsKey(enm) Then
            Return Dict_Freon_Pipes_OD(enm)
        Else
            Return "-"
        End If
    End Function

    ''' <summary>
    ''' The compared label includes the trailing quote, so "1/2" without it finds nothing and yields
    ''' None.
    ''' </summary>
    Public Shared Function GetFreon_Pipe_Enum(ByVal s As String) As FreonPipe_OD
        For Each kvp In Dict_Freon_Pipes_OD
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return FreonPipe_OD.None
    End Function

    ''' <summary>
    ''' Rectangular duct labels, cached like the round-pipe ones and keyed by DuctRectangular_Enum.
    ''' </summary>
    Private Shared _Dict_Duct_Rectangular_Section As Dictionary(Of DuctRectangular_Enum, String)
    Private Shared ReadOnly Property Dict_Duct_Rectangular_Section() As Dictionary(Of DuctRectangular_Enum, String)
        Get
            If _Dict_Duct_Rectangular_Section Is Nothing Then
                _Dict_Duct_Rectangular_Section = New Dictionary(Of DuctRectangular_Enum, String)
                For Each enm As DuctRectangular_Enum In [Enum].GetValues(GetType(DuctRectangular_Enum))
                    ' The label uses the member name, not the value: Rect300x200 becomes "■300x200
                    ' mm", so the numeric values only act as keys.
                    Dim s As String = enm.ToString.Replace("Rect", "")
                    If enm = DuctRectangular_Enum.none Then
                        _Dict_Duct_Rectangular_Section.Add(enm, "-")
                    Else
                        _Dict_Duct_Rectangular_Section.Add(enm, $"■{s} mm")
                    End If
                Next
            End If
            Return _Dict_Duct_Rectangular_Section
        End Get
    End Property

    Public Shared Function GetDuctRectangularSize(ByVal enm As DuctRectangular_Enum) As String
        If Dict_Duct_Rectangular_Section.ContainsKey(enm) Then
            Return Dict_Duct_Rectangular_Section(enm)
        Else
            Return "-"
        End If
    End Function

    ''' <summary>
    ''' Exact match on the full label, including the "■" prefix and the " mm" suffix; anything else
    ''' yields none.
    ''' </summary>
    Public Shared Function GetDuctRectangular_Enum(ByVal s As String) As DuctRectangular_Enum
        For Each kvp In Dict_Duct_Rectangular_Section
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return DuctRectangular_Enum.none
    End Function

    ''' <summary>
    ''' Flange labels need no reformatting: every member except None is labelled with its own name,
    ''' e.g. DN50 gives "DN50".
    ''' </summary>
    Private Shared _Dict_FlangeDN As Dictionary(Of FlangeDN, String)
    Private Shared ReadOnly Property Dict_FlangeDN() As Dictionary(Of FlangeDN, String)
        Get
            If _Dict_FlangeDN Is Nothing Then
                _Dict_FlangeDN = New Dictionary(Of FlangeDN, String)
                For Each enm As FlangeDN In [Enum].GetValues(GetType(FlangeDN))
                    If enm = FlangeDN.None Then
                        _Dict_FlangeDN.Add(enm, "-")
                    Else
                        _Dict_FlangeDN.Add(enm, enm.ToString)
                    End If
                Next
            End If
            Return _Dict_FlangeDN
        End Get
    End Property

    Public Shared Function GetFlangeDN_Diam(ByVal s As FlangeDN) As String
        If Dict_FlangeDN.ContainsKey(s) Then
            Return Dict_FlangeDN(s)
        Else
            Return "-"
        End If
    End Function

    ''' <summary>
    ''' Reverse lookup on the member name, e.g. "DN80" gives DN80 (index 9); unknown text gives
    ''' None.
    ''' </summary>
    Public Shared Function GetFlangeDN_Enum(ByVal s As String) As FlangeDN
        For Each kvp In Dict_FlangeDN
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return FlangeDN.None
    End Function

    ''' <summary>
    ''' PEX diameter parsed from the member name as with the other DiamNN enums, e.g. Diam17 gives
    ''' 17.0 and none gives 0.
    ''' </summary>
    Public Shared Function GetPipePEX_OD(ByVal enm As PEX_OD) As Double
        Dim D As Double = 0
        Dim txt As String = enm.ToString.Replace("Diam", "")
        Double.TryParse(txt, D)
        Return D
    End Function

    ''' <summary>
    ''' PEX label cache with the same "Ø" plus stripped-name rule, so Diam16 is labelled "Ø16".
    ''' </summary>
    Private Shared _Dict_PEX_OD As Dictionary(Of PEX_OD, String)
    Private Shared ReadOnly Property Dict_PEX_OD() As Dictionary(Of PEX_OD, String)
        Get
            If _Dict_PEX_OD Is Nothing Then
                _Dict_PEX_OD = New Dictionary(Of PEX_OD, String)
                For Each enm As PEX_OD In [Enum].GetValues(GetType(PEX_OD))
                    If enm = PEX_OD.none Then
                        _Dict_PEX_OD.Add(enm, "-")
                    Else
                        _Dict_PEX_OD.Add(enm, "Ø" & enm.ToString.Replace("Diam", ""))
                    End If
                Next
            End If
            Return _Dict_PEX_OD
        End Get
    End Property
    Public Shared Function GetPipePEX_DN(ByVal enm As PEX_OD) As String
        If Dict_PEX_OD.ContainsKey(enm) Then
            Return Dict_PEX_OD(enm)
        Else
            Return "-"
        End If
    End Function
    Public Shared Function GetPipePEX_Enum(ByVal s As String) As PEX_OD
        For Each kvp In Dict_PEX_OD
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return PEX_OD.none
    End Function

    ''' <summary>
    ''' Metric thread labels are listed by hand and are not all equal to the member names. none has
    ''' no entry.
    ''' </summary>
    Private Shared _MetricTheadsStrings As Dictionary(Of MetricThreads, String)
    Private Shared ReadOnly Property MetricTheadsStrings() As Dictionary(Of MetricThreads, String)
        Get
            If _MetricTheadsStrings Is Nothing Then
                _MetricTheadsStrings = New Dictionary(Of MetricThreads, String)
                _MetricTheadsStrings.Add(MetricThreads.M16, "M16")
                _MetricTheadsStrings.Add(MetricThreads.M18, "M18")
                _MetricTheadsStrings.Add(MetricThreads.M22, "M22")
                _MetricTheadsStrings.Add(MetricThreads.M24, "M24x19")
                _MetricTheadsStrings.Add(MetricThreads.M28, "M28")
                _MetricTheadsStrings.Add(MetricThreads.M30, "M30x1.5")
            End If
            Return _MetricTheadsStrings
        End Get
    End Property
    ''' <summary>
    ''' Because none is not a key, both none and undefined integers return "-". Example: M30 gives
    ''' "M30x1.5".
    ''' </summary>
    Public Shared Function MetricThreadSizesToString(ByVal s As MetricThreads) As String
        If MetricTheadsStrings.ContainsKey(s) Then
            Return MetricTheadsStrings(s)
        Else
            Return "-"
        End If
    End Function
    ''' <summary>
    ''' Reverse lookup needs the full label, so "M30x1.5" gives M30 but "M30" gives none.
    ''' </summary>
    Public Shared Function MetricThreadSizesFromString(ByVal s As String) As MetricThreads
        For Each kvp In MetricTheadsStrings
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return MetricThreads.none
    End Function

    ''' <summary>
    ''' PP-R label cache following the same DiamNN rule, e.g. Diam355 becomes "Ø355".
    ''' </summary>
    Private Shared _Dict_PP_R_OD As Dictionary(Of PP_R_OD, String)
    Private Shared ReadOnly Property Dict_PP_R_OD() As Dictionary(Of PP_R_OD, String)
        Get
            If _Dict_PP_R_OD Is Nothing Then
                _Dict_PP_R_OD = New Dictionary(Of PP_R_OD, String)
                For Each enm As PP_R_OD In [Enum].GetValues(GetType(PP_R_OD))
                    If enm = PP_R_OD.none Then
                        _Dict_PP_R_OD.Add(enm, "-")
                    Else
                        _Dict_PP_R_OD.Add(enm, "Ø" & enm.ToString.Replace("Diam", ""))
                    End If
                Next
            End If
            Return _Dict_PP_R_OD
        End Get
    End Property
    ''' <summary>
    ''' PP-R diameter parsed from the member name, e.g. Diam450 gives 450.0; none gives 0.
    ''' </summary>
    Public Shared Function GetPipePP_R_OD(ByVal enm As PP_R_OD) As Double
        Dim D As Double = 0
        Dim txt As String = enm.ToString.Replace("Diam", "")
        Double.TryParse(txt, D)
        Return D
    End Function
    Public Shared Function GetPipePP_R_DN(ByVal enm As PP_R_OD) As String
        If Dict_PP_R_OD.ContainsKey(enm) Then
            Return Dict_PP_R_OD(enm)
        Else
            Return "-"
        End If
    End Function
    Public Shared Function GetPipePP_R_Enum(ByVal s As String) As PP_R_OD
        For Each kvp In Dict_PP_R_OD
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return PP_R_OD.none
    End Function

    ''' <summary>
    ''' Copper/steel label cache. Three sizes take labels that differ from their names; the rest
    ''' follow the DiamNN rule.
    ''' </summary>
    Private Shared _Dict_Cu_OD As Dictionary(Of Cu_OD, String)
    Private Shared ReadOnly Property Dict_Cu_OD() As Dictionary(Of Cu_OD, String)
        Get
            If _Dict_Cu_OD Is Nothing Then
                _Dict_Cu_OD = New Dictionary(Of Cu_OD, String)
                For Each enm As Cu_OD In [Enum].GetValues(GetType(Cu_OD))
                    If enm = Cu_OD.none Then
                        _Dict_Cu_OD.Add(enm, "-")
                    ElseIf enm = Cu_OD.Diam67 Then
                        _Dict_Cu_OD.Add(enm, "Ø66.7")
                    ElseIf enm = Cu_OD.Diam76 Then
                        _Dict_Cu_OD.Add(enm, "Ø76.1")
                    ElseIf enm = Cu_OD.Diam89 Then
                        _Dict_Cu_OD.Add(enm, "Ø88.9")
                    Else
                        _Dict_Cu_OD.Add(enm, "Ø" & enm.ToString.Replace("Diam", ""))
                    End If
                Next
            End If
            Return _Dict_Cu_OD
        End Get
    End Property
    ''' <summary>
    ''' Parses the name, so Diam67 returns 67.0 even though its label reads Ø66.7.
    ''' </summary>
    Public Shared Function GetPipeCu_OD(ByVal enm As Cu_OD) As Double
        Dim D As Double = 0
        Dim txt As String = enm.ToString.Replace("Diam", "")
        Double.TryParse(txt, D)
        Return D
    End Function
    Public Shared Function GetPipeCu_DN(ByVal enm As Cu_OD) As String
        If Dict_Cu_OD.ContainsKey(enm) Then
            Return Dict_Cu_OD(enm)
        Else
            Return "-"
        End If
    End Function
    ''' <summary>
    ''' Reverse lookup must use the decimal labels for the three special sizes: "Ø66.7" gives
    ''' Diam67, while "Ø67" gives none.
    ''' </summary>
    Public Shared Function GetPipeCu_Enum(ByVal s As String) As Cu_OD
        For Each kvp In Dict_Cu_OD
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return Cu_OD.none
    End Function

    Private Shared _Dict_ISO_7 As Dictionary(Of ISO_7, String)
    Private Shared ReadOnly Property Dict_ISO_7() As Dictionary(Of ISO_7, String)
        Get
            ' A single-line If whose body is the whole collection initializer, so the dictionary
            ' is created only while the field is still Nothing. Labels carry an "R" prefix and a
            ' trailing quote.
            If _Dict_ISO_7 Is Nothing Then _Dict_ISO_7 = New Dictionary(Of ISO_7, String) From {
                    {ISO_7.None, "-"},
                    {ISO_7.one_to_16, "R 1/16"""},
                    {ISO_7.one_to_8, "R 1/8"""},
                    {ISO_7.one_to_4, "R 1/4"""},
                    {ISO_7.Three_to_8, "R 3/8"""},
                    {ISO_7.one_to_2, "R 1/2"""},
                    {ISO_7.Five_to_8, "R 5/8"""},
                    {ISO_7.Three_to_4, "R 3/4"""},
                    {ISO_7.OneInches, "R 1"""},
                    {ISO_7.OneInches_1_to_4, "R 1-1/4"""},
                    {ISO_7.OneInches_1_to_2, "R 1-1/2"""},
                    {ISO_7.TwoInches, "R 2"""},
                    {ISO_7.TwoInches_1_to_2, "R 2-1/2"""},
                    {ISO_7.ThreeInches, "R 3"""},
                    {ISO_7.FourInches, "R 4"""},
                    {ISO_7.FiveInches, "R 5"""},
                    {ISO_7.SixInches, "R 6"""}
                    }
            Return _Dict_ISO_7
        End Get
    End Property
    Public Shared Function GetPipeISO_7_DN(ByVal enm As ISO_7) As String
        If Dict_ISO_7.ContainsKey(enm) Then
            Return Dict_ISO_7(enm)
        Else
            Return "-"
        End If
    End Function
    ''' <summary>
    ''' Exact label match, e.g. "R 1/2" followed by a quote gives one_to_2; anything else gives
    ''' None.
    ''' </summary>
    Public Shared Function GetPipeISO_7_Enum(ByVal s As String) As ISO_7
        For Each kvp In Dict_ISO_7
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return ISO_7.None
    End Function

    Private Shared _Dict_ISO_228 As Dictionary(Of ISO_228, String)
    Private Shared ReadOnly Property Dict_ISO_228() As Dictionary(Of ISO_228, String)
        Get
            ' Same shape as the ISO 7 table but with a "G" prefix. The two enums share member
            ' names and values, which GetEquivalentSize relies on when it passes an index
            ' unchanged between them.
            If _Dict_ISO_228 Is Nothing Then _Dict_ISO_228 = New Dictionary(Of ISO_228, String) From {
                    {ISO_228.None, "-"},
                    {ISO_228.one_to_16, "G 1/16"""},
                    {ISO_228.one_to_8, "G 1/8"""},
                    {ISO_228.one_to_4, "G 1/4"""},
                    {ISO_228.Three_to_8, "G 3/8"""},
                    {ISO_228.one_to_2, "G 1/2"""},
                    {ISO_228.Five_to_8, "G 5/8"""},
                    {ISO_228.Three_to_4, "G 3/4"""},
                    {ISO_228.OneInches, "G 1"""},
                    {ISO_228.OneInches_1_to_4, "G 1-1/4"""},
                    {ISO_228.OneInches_1_to_2, "G 1-1/2"""},
                    {ISO_228.TwoInches, "G 2"""},
                    {ISO_228.TwoInches_1_to_2, "G 2-1/2"""},
                    {ISO_228.ThreeInches, "G 3"""},
                    {ISO_228.FourInches, "G 4"""},
                    {ISO_228.FiveInches, "G 5"""},
                    {ISO_228.SixInches, "G 6"""}
                    }
            Return _Dict_ISO_228
        End Get
    End Property
    Public Shared Function GetPipeISO_228_DN(ByVal enm As ISO_228) As String
        If Dict_ISO_228.ContainsKey(enm) Then
            Return Dict_ISO_228(enm)
        Else
            Return "-"
        End If
    End Function
    Public Shared Function GetPipeISO_228_Enum(ByVal s As String) As ISO_228
        For Each kvp In Dict_ISO_228
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return ISO_228.None
    End Function

    ''' <summary>
    ''' Nominal inch value for each ISO 228 size, read in reverse by InchesToBritishPipeThreadSize.
    ''' The property is public and returns the shared dictionary itself.
    ''' </summary>
    Private Shared _bptsToInches As Dictionary(Of ISO_228, Double)
    Public Shared ReadOnly Property BPTSToInches As Dictionary(Of ISO_228, Double)
        Get
            If _bptsToInches Is Nothing Then
                _bptsToInches = New Dictionary(Of ISO_228, Double)
                ' Entries are added in no particular order. The lookup below compares only values,
                ' and no two sizes share a value, so the order does not change its result.
                _bptsToInches.Add(ISO_228.Five_to_8, 0.625)
                _bptsToInches.Add(ISO_228.FiveInches, 5.0)
                _bptsToInches.Add(ISO_228.FourInches, 4.0)
                _bptsToInches.Add(ISO_228.None, 0.0)
                _bptsToInches.Add(ISO_228.one_to_16, 0.0625)
                _bptsToInches.Add(ISO_228.one_to_2, 0.5)
                _bptsToInches.Add(ISO_228.one_to_4, 0.25)
                _bptsToInches.Add(ISO_228.one_to_8, 0.125)
                _bptsToInches.Add(ISO_228.OneInches, 1.0)
                _bptsToInches.Add(ISO_228.OneInches_1_to_2, 1.5)
                _bptsToInches.Add(ISO_228.OneInches_1_to_4, 1.25)
                _bptsToInches.Add(ISO_228.SixInches, 6.0)
                _bptsToInches.Add(ISO_228.Three_to_4, 0.75)
                _bptsToInches.Add(ISO_228.Three_to_8, 0.375)
                _bptsToInches.Add(ISO_228.ThreeInches, 3.0)
                _bptsToInches.Add(ISO_228.TwoInches, 2.0)
                _bptsToInches.Add(ISO_228.TwoInches_1_to_2, 2.5)
            End If
            Return _bptsToInches
        End Get
    End Property
    ''' <summary>
    ''' The input and each table value are both rounded to four decimals before an exact equality
    ''' test. So 1.25 gives OneInches_1_to_4, and 0.06249 rounds to 0.0625 and gives one_to_16. 1.3
    ''' matches nothing and gives None, and 0.0 matches the None entry.
    ''' </summary>
    Public Shared Function InchesToBritishPipeThreadSize(ByVal inches As Double) As ISO_228
        inches = Math.Round(inches, 4)
        For Each kvp In BPTSToInches
            If inches = Math.Round(kvp.Value, 4) Then Return kvp.Key
        Next
        Return ISO_228.None
    End Function

    ''' <summary>
    ''' ANSI NPT labels use a "Size" prefix and a trailing quote. The enum shares its member names
    ''' and its 0 to 16 numbering with ISO_228 and ISO_7.
    ''' </summary>
    Private Shared _Dict_ANSI_NPT As Dictionary(Of ANSI_NPT, String)
    Private Shared ReadOnly Property Dict_ANSI_NPT() As Dictionary(Of ANSI_NPT, String)
        Get
            If _Dict_ANSI_NPT Is Nothing Then _Dict_ANSI_NPT = New Dictionary(Of ANSI_NPT, String) From {
                    {ANSI_NPT.None, "-"},
                    {ANSI_NPT.one_to_16, "Size 1/16"""},
                    {ANSI_NPT.one_to_8, "Size 1/8"""},
                    {ANSI_NPT.one_to_4, "Size 1/4"""},
                    {ANSI_NPT.Three_to_8, "Size 3/8"""},
                    {ANSI_NPT.one_to_2, "Size 1/2"""},
                    {ANSI_NPT.Five_to_8, "Size 5/8"""},
                    {ANSI_NPT.Three_to_4, "Size 3/4"""},
                    {ANSI_NPT.OneInches, "Size 1"""},
                    {ANSI_NPT.OneInches_1_to_4, "Size 1-1/4"""},
                    {ANSI_NPT.OneInches_1_to_2, "Size 1-1/2"""},
                    {ANSI_NPT.TwoInches, "Size 2"""},
                    {ANSI_NPT.TwoInches_1_to_2, "Size 2-1/2"""},
                    {ANSI_NPT.ThreeInches, "Size 3"""},
                    {ANSI_NPT.FourInches, "Size 4"""},
                    {ANSI_NPT.FiveInches, "Size 5"""},
                    {ANSI_NPT.SixInches, "Size 6"""}
                    }
            Return _Dict_ANSI_NPT
        End Get
    End Property
    Public Shared Function GetPipeANSI_NPT_DN(ByVal enm As ANSI_NPT) As String
        If Dict_ANSI_NPT.ContainsKey(enm) Then
            Return Dict_ANSI_NPT(enm)
        Else
            Return "-"
        End If
    End Function
    ''' <summary>
    ''' Reverse lookup by exact label, returning None when nothing matches.
    ''' </summary>
    Public Shared Function GetPipeANSI_NPT_Enum(ByVal s As String) As ANSI_NPT
        For Each kvp In Dict_ANSI_NPT
            If kvp.Value = s Then
                Return kvp.Key
            End If
        Next
        Return ANSI_NPT.None
    End Function

    ''' <summary>
    ''' DNViewValuePlusThread shows only the first letter of the name, so None, Male, Female,
    ''' Rounded and CylindricalPipeThread appear as N, M, F, R and C.
    ''' </summary>
    Public Enum TypeOfThread
        None = 0
        Male = 1
        Female = 2
        ''' <summary>A plain rounded end with no thread.</summary>
        Rounded = 3
        ''' <summary>A cylindrical (parallel) pipe thread, as on the flare ports of split units.</summary>
        CylindricalPipeThread = 4
    End Enum
    ''' <summary>
    ''' Values are not contiguous (ISO_7 is 11). The Thread property stores them as a plain integer.
    ''' </summary>
    Public Enum ThreadStandard
        None = 0
        ISO_228 = 1
        NPT = 2
        BSP = 3
        Metric = 4
        ISO_7 = 11
    End Enum

    ''' <summary>
    ''' Kept as an integer and cast to Sides. Its default of 11 is Sides.Axis, for which
    ''' GetSurfaceUnitVector returns -Z and GetVectorOnSurface adds no side rotation or shift.
    ''' </summary>
    Public Property Side() As Sides
        Get
            Return _side.Value
        End Get
        Set(ByVal Value As Sides)
            _side.Value = Value
        End Set
    End Property
    Private ReadOnly _side As New TInteger(11)

    Public Property X() As Double
        Get
            Return _x.Value
        End Get
        Set(ByVal Value As Double)
            _x.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Position on the face. GetVectorOnSurface divides X, Y and Z by 1000 before combining them
    ''' with the box sizes and p0.
    ''' </summary>
    Private ReadOnly _x As New TDoubleU(150, 2001, "X", "N1", , , , , , , , , True)

    Public Property Y() As Double
        Get
            Return _y.Value
        End Get
        Set(ByVal Value As Double)
            _y.Value = Value
        End Set
    End Property
    Private ReadOnly _y As New TDoubleU(110, 2001, "Y", "N1", , , , , , , , , True)

    Public Property Z() As Double
        Get
            Return _z.Value
        End Get
        Set(ByVal Value As Double)
            _z.Value = Value
        End Set
    End Property
    Private ReadOnly _z As New TDoubleU(20, 2001, "Z", "N1", , , , , , , , , True)

    Public Property Angle() As Double
        Get
            Return _Angle.Value
        End Get
        Set(ByVal Value As Double)
            _Angle.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' Held in degrees: the Cylinder branch of GetVectorOnSurface converts it with
    ''' Geometry.Angle.DToR and adds it to the box rotation.
    ''' </summary>
    Private ReadOnly _Angle As New TDouble(180, "φ", "N1", 0, 360, , , , , , , False)

    Public Property Height() As Double
        Get
            Return _Height.Value
        End Get
        Set(ByVal Value As Double)
            _Height.Value = Value
        End Set
    End Property
    Private ReadOnly _Height As New TDoubleU(20, 2001, "H", "N1", , , , , , , , , False)

    Public Property Radius() As Double
        Get
            Return _Radius.Value
        End Get
        Set(ByVal Value As Double)
            _Radius.Value = Value
        End Set
    End Property
    Private ReadOnly _Radius As New TDoubleU(20, 2001, "R", "N1", , , , , , , , , False)

    ''' <summary>
    ''' Defaults to PP_R_OD. It decides which size enum the integer in _DN_Enum belongs to.
    ''' </summary>
    Private ReadOnly _DNViewUnits As New TInteger(PipeDNViewUnits.PP_R_OD)

    ''' <summary>
    ''' Size index into the enum chosen by DNViewUnits. The default -1 is not a member of any size
    ''' enum, so every label lookup returns "-" until a size is set.
    ''' </summary>
    Private ReadOnly _DN_Enum As New TInteger(-1)
    Public Property DN_Enum() As Integer
        Get
            Return _DN_Enum.Value
        End Get
        Set(ByVal Value As Integer)
            _DN_Enum.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults of 1 mean Thread_Connection, ISO_228 and Male when read through the Connection,
    ''' Thread and ThreadType properties.
    ''' </summary>
    Private ReadOnly _Connection As New TInteger(1, , , , , , , , , "Cat_Connections")
    Private ReadOnly _Thread As New TInteger(1, , , , , , , , , "Cat_Connections")
    Private ReadOnly _ThreadType As New TInteger(1)
#End Region

    ''' <summary>
    ''' Leaves every field at its default: side Axis, PP-R units with index -1, and a threaded ISO
    ''' 228 male connection.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Units are assigned before the index because the DNViewUnits setter resets the index to 0. In
    ''' the reverse order, the passed size would be lost.
    ''' </summary>
    Public Sub New(DNEnumaration As Integer, ByVal dnUnits As PipeDNViewUnits)
        DNViewUnits = dnUnits
        _DN_Enum.Value = DNEnumaration
    End Sub
    ''' <summary>
    ''' Angle, Height and Radius keep their field defaults. Sizes default to pipe threads (ISO 228).
    ''' </summary>
    Public Sub New(ByVal side As Sides, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal DNEnumaration As Integer, Optional ByVal dnUnits As PipeDNViewUnits = PipeDNViewUnits.ISO_228, Optional ByVal threadtype As TypeOfThread = TypeOfThread.None)
        ' Same order rule as above: DNViewUnits is set on the line before DN_Enum.
        Me.Side = side
        Me.X = x
        Me.Y = y
        Me.Z = z
        Me.DNViewUnits = dnUnits
        Me.DN_Enum = DNEnumaration
        Me.ThreadType = threadtype
    End Sub

    ''' <summary>
    ''' Copies every stored value except the Guid, which stays the fresh one from the field
    ''' initializer.
    ''' </summary>
    Public Sub New(ByVal toCopy As ModelConnection)
        Me.Side = toCopy.Side
        Me.X = toCopy.X
        Me.Y = toCopy.Y
        Me.Z = toCopy.Z
        Me.Angle = toCopy.Angle
        Me.Height = toCopy.Height
        Me.Radius = toCopy.Radius
        Me.Connection = toCopy.Connection
        Me.Thread = toCopy.Thread
        Me.ThreadType = toCopy.ThreadType
        ' Must stay before DN_Enum; moving it after would zero the copied size.
        Me.DNViewUnits = toCopy.DNViewUnits
        Me.DN_Enum = toCopy.DN_Enum

    End Sub

    ''' <summary>
    ''' Resource key reported through IHasResources. It is a fixed string, the same for every
    ''' instance.
    ''' </summary>
    Dim _ResourceFile As String = "Products.ModelConnection"
    ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
        Get
            Return _ResourceFile
        End Get
    End Property

    Public ReadOnly Property DNViewValuePlusThread() As String
        Get
            ' Label plus the first letter of the thread type, e.g. ISO_228 index 5 with Male gives
            ' G 1/2, a quote, a space and M.
            Return DNViewValue.ToString & " " & ThreadType.ToString.Substring(0, 1)
        End Get
    End Property

    ''' <summary>
    ''' Typed as Object, but every listed case reads and writes a label string. The getter sends the
    ''' integer index to the unit's label function, relying on implicit Integer-to-enum conversion.
    ''' The setter reverse-looks-up value.ToString, so an unknown label stores that enum's none
    ''' value, 0.
    ''' </summary>
    Public Property DNViewValue() As Object
        Get
            Select Case DNViewUnits
                Case PipeDNViewUnits.ISO_228
                    Return GetPipeISO_228_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.American_Thread
                    Return GetPipeANSI_NPT_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.Cu_Steel_OD
                    Return GetPipeCu_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.PP_R_OD
                    Return GetPipePP_R_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.PEX
                    Return GetPipePEX_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.Flange
                    Return GetFlangeDN_Diam(_DN_Enum.Value)
                Case PipeDNViewUnits.Metric_Thread
                    Return MetricThreadSizesToString(_DN_Enum.Value)
                Case PipeDNViewUnits.ISO_7
                    Return GetPipeISO_7_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.PP_PVC_U
                    Return GetPipePVC_U_DN(_DN_Enum.Value)
                Case PipeDNViewUnits.Alum_Spiral
                    Return GetPipeAlum_Spiral(_DN_Enum.Value)
                Case PipeDNViewUnits.FreonPipe
                    Return GetFreon_Pipe(_DN_Enum.Value)
                Case PipeDNViewUnits.RectDuct
                    Return GetDuctRectangularSize(_DN_Enum.Value)
                ' All twelve PipeDNViewUnits values have a Case, so this is reached only when the
                ' stored unit is an integer that names no member.
                Case Else
                    Throw New Exception("Unimplemented enumeration case [DNUnit] in class ModelConnection property DNViewValue")
            End Select
        End Get
        Set(ByVal value As Object)
            ' value.ToString is called on the argument, so assigning Nothing throws a
            ' NullReferenceException before any lookup.
            Select Case DNViewUnits
                Case PipeDNViewUnits.ISO_228
                    _DN_Enum.Value = GetPipeISO_228_Enum(value.ToString)
                Case PipeDNViewUnits.American_Thread
                    _DN_Enum.Value = GetPipeANSI_NPT_Enum(value.ToString)
                Case PipeDNViewUnits.Cu_Steel_OD
                    _DN_Enum.Value = GetPipeCu_Enum(value.ToString)
                Case PipeDNViewUnits.PP_R_OD
                    _DN_Enum.Value = GetPipePP_R_Enum(value.ToString)
                Case PipeDNViewUnits.PEX
                    _DN_Enum.Value = GetPipePEX_Enum(value.ToString)
                Case PipeDNViewUnits.Flange
                    _DN_Enum.Value = GetFlangeDN_Enum(value.ToString)
                Case PipeDNViewUnits.Metric_Thread
                    _DN_Enum.Value = MetricThreadSizesFromString(value.ToString)
                Case PipeDNViewUnits.ISO_7
                    _DN_Enum.Value = GetPipeISO_7_Enum(value.ToString)
                Case PipeDNViewUnits.PP_PVC_U
                    _DN_Enum.Value = GetPipePVC_U_Enum(value.ToString)
                Case PipeDNViewUnits.Alum_Spiral
                    _DN_Enum.Value = GetPipeAlum_Spiral_Enum(value.ToString)
                Case PipeDNViewUnits.FreonPipe
                    _DN_Enum.Value = GetFreon_Pipe_Enum(value.ToString)
                Case PipeDNViewUnits.RectDuct
                    _DN_Enum.Value = GetDuctRectangular_Enum(value.ToString)
                Case Else
                    Throw New Exception("Unimplemented enumeration case [DNUnit] in class ModelConnection property DNViewValue")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Any assignment, even of the current unit, resets the index to 0, which is the none member of
    ''' every size enum. Set the size after the unit.
    ''' </summary>
    Public Property DNViewUnits() As PipeDNViewUnits
        Get
            Return _DNViewUnits.Value
        End Get
        Set(ByVal Value As PipeDNViewUnits)
            _DN_Enum.Value = 0
            _DNViewUnits.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an integer and cast on read, with a default of 1, Thread_Connection.
    ''' </summary>
    Public Property Connection() As Connections
        Get
            Return _Connection.Value
        End Get
        Set(ByVal Value As Connections)
            _Connection.Value = Value
        End Set
    End Property
    Public Property Thread() As ThreadStandard
        Get
            Return _Thread.Value
        End Get
        Set(ByVal Value As ThreadStandard)
            _Thread.Value = Value
        End Set
    End Property
    Public Property ThreadType() As TypeOfThread
        Get
            Return _ThreadType.Value
        End Get
        Set(ByVal Value As TypeOfThread)
            _ThreadType.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed view of the index that returns it only when the unit matches. A Cu_Steel_OD port with
    ''' index 8 (Diam8) reads None here, not OneInches, even though OneInches also has value 8.
    ''' </summary>
    Public ReadOnly Property DN_ISO_228() As ISO_228
        Get
            If DNViewUnits <> PipeDNViewUnits.ISO_228 Then Return ISO_228.None
            Return _DN_Enum.Value
        End Get
    End Property
    Public ReadOnly Property DN_ISO_7() As ISO_7
        Get
            If DNViewUnits <> PipeDNViewUnits.ISO_7 Then Return ISO_7.None
            Return _DN_Enum.Value
        End Get
    End Property

    ''' <summary>
    ''' Flange view under the name DN_MMSizes; it reads None unless the unit is Flange.
    ''' </summary>
    Public ReadOnly Property DN_MMSizes() As FlangeDN
        Get
            If DNViewUnits <> PipeDNViewUnits.Flange Then Return FlangeDN.None
            Return _DN_Enum.Value
        End Get
    End Property

    ''' <summary>
    ''' Copper/steel view, guarded on Cu_Steel_OD, which the Millimeters alias also names.
    ''' </summary>
    Public ReadOnly Property DN_CopperPipe() As Cu_OD
        Get
            If DNViewUnits <> PipeDNViewUnits.Cu_Steel_OD Then Return Cu_OD.none
            Return _DN_Enum.Value
        End Get
    End Property

    Public ReadOnly Property DN_PlasticPipe() As PP_R_OD
        Get
            If DNViewUnits <> PipeDNViewUnits.PP_R_OD Then Return PP_R_OD.none
            Return _DN_Enum.Value
        End Get
    End Property

    Public ReadOnly Property DN_PEXPipe() As PEX_OD
        Get
            If DNViewUnits <> PipeDNViewUnits.PEX Then Return PEX_OD.none
            Return _DN_Enum.Value
        End Get
    End Property

    Public ReadOnly Property DN_PVC_UPipe() As PVC_U_OD
        Get
            If DNViewUnits <> PipeDNViewUnits.PP_PVC_U Then Return PVC_U_OD.none
            Return _DN_Enum.Value
        End Get
    End Property

    Public ReadOnly Property DN_Alum_SpiralPipe() As Alum_Spiral_OD
        Get
            If DNViewUnits <> PipeDNViewUnits.Alum_Spiral Then Return Alum_Spiral_OD.none
            Return _DN_Enum.Value
        End Get
    End Property

    Public ReadOnly Property DN_FreonPipe() As FreonPipe_OD
        Get
            If DNViewUnits <> PipeDNViewUnits.FreonPipe Then Return FreonPipe_OD.None
            Return _DN_Enum.Value
        End Get
    End Property


    ''' <summary>
    ''' Metric view. The index equals the nominal diameter, e.g. 24 for M24.
    ''' </summary>
    Public ReadOnly Property DN_MetricThread() As MetricThreads
        Get
            If DNViewUnits <> PipeDNViewUnits.Metric_Thread Then Return MetricThreads.none
            Return _DN_Enum.Value
        End Get
    End Property

    ''' <summary>
    ''' Returns a short line in world coordinates that starts at the port and runs one unit along
    ''' the face direction, outward for Outlet and inward otherwise. The port's local position is
    ''' first placed on the chosen face of a box of the given sizes. The result is then rotated by
    ''' AngleInRads about Z and moved to p0.
    ''' </summary>
    Public Function GetVectorOnSurface(ByVal p0 As Geometry.Point,
                                        ByVal AngleInRads As Double,
                                        ByVal BoxLength As Double,
                                        ByVal BoxDepth As Double,
                                        ByVal BoxHeight As Double,
                                        ByVal Direction As Directions) As Line
        ' Port coordinates are divided by 1000 before they meet the box sizes, p0 and the unit
        ' offset; e.g. X of 150 becomes 0.15.
        Dim gX As Double = X / 1000
        Dim gY As Double = Y / 1000
        Dim gZ As Double = Z / 1000

        Dim gPt As gPoint = New gPoint(gX, gY, gZ)
        ' Side transform for the local point. Axis, and any side without a Case, add no rotation
        ' or shift to it.
        Dim gM As Matrix = New Matrix

        Select Case Me.Side
            Case Sides.Rear
                gM.RotateXMatrix(Math.PI / 2)
                gM.RotateZMatrix(Math.PI)

                gM.TranslateMatrix(BoxLength / 2, BoxDepth / 2, 0)

            Case Sides.Front
                gM.RotateXMatrix(Math.PI / 2)


                gM.TranslateMatrix(-BoxLength / 2, -BoxDepth / 2, 0)

            Case Sides.Right
                gM.RotateZMatrix(Math.PI / 2)
                gM.RotateYMatrix(Math.PI / 2)


                gM.TranslateMatrix(BoxLength / 2, -BoxDepth / 2, 0)

            Case Sides.Left
                gM.RotateZMatrix(-Math.PI / 2)
                gM.RotateYMatrix(-Math.PI / 2)
                gM.TranslateMatrix(-BoxLength / 2, BoxDepth / 2, 0)

            ' Top needs no rotation. It only shifts to the box corner and raises the point by
            ' BoxHeight, so the port's local Z is added to BoxHeight.
            Case Sides.Top
                gM.TranslateMatrix(-BoxLength / 2, -BoxDepth / 2, BoxHeight)

            Case Sides.Bottom
                gM.RotateXMatrix(Math.PI)
                gM.TranslateMatrix(-BoxLength / 2, BoxDepth / 2, 0)

            ' Cylinder ports skip the matrix path and use BoxLength as the diameter. The port sits
            ' BoxLength/2 plus its local Z from p0, at polar angle AngleInRads plus the port
            ' Angle. Example: BoxLength 0.4 and Z 20 give 0.2 + 0.02 = 0.22 from p0.
            Case Sides.Cylinder
                Dim D As Double = BoxLength / 2 + gZ
                Dim W As Double = Geometry.Angle.DToR(Me.Angle, False)
                Dim Pt As Geometry.Point = p0.Polar(AngleInRads + W, D)
                Dim P2 As Geometry.Point = Pt
                Dim P1 As Geometry.Point = P2
                P1.Z += Me.Height / 1000
                Dim U As Geometry.Point = Pt.Polar(AngleInRads + W, 1)
                ' Outlet runs the line one unit further out along the same polar angle. Every
                ' other direction uses a negative distance, pointing back towards p0.
                If Direction = Directions.Outlet Then
                    U = Pt.Polar(AngleInRads + W, 1)
                Else
                    U = Pt.Polar(AngleInRads + W, -1)
                End If
                Return New Line(Pt, U, "")
        End Select
        Dim gPt2 As New gPoint
        gM.TransformPt(gPt, gPt2)
        ' Face direction from the default property, expressed in box axes. For that reason it is
        ' added after the side transform rather than transformed by it.
        Dim SPT As Geometry.Point = Me(Direction)
        Dim GUV As New VectorDraw.Geometry.Vector(SPT.X, SPT.Y, SPT.Z)
        Dim gPt3 As New gPoint
        ' Second point of the line: one unit along the face direction from the transformed port
        ' point.
        gPt3.SetOffsetFrom(gPt2, GUV, 1)

        ' Placement matrix, built from a rotation by AngleInRads about Z and a shift to p0. Both
        ' points go through it, so the line turns with the box.
        Dim gMEnd As New Matrix
        gMEnd.RotateZMatrix(AngleInRads)
        gMEnd.TranslateMatrix(p0.X, p0.Y, p0.Z)

        Dim gTP2 As New gPoint

        gMEnd.TransformPt(gPt2, gTP2)
        Dim gTP3 As New gPoint
        gMEnd.TransformPt(gPt3, gTP3)

        Return New Line(New Geometry.Point(gTP2, 1, -1), New Geometry.Point(gTP3, 1, -1), "")
    End Function

    ''' <summary>
    ''' Default property, read as Me(Direction). Returns the unit normal of the port's face in box
    ''' axes: Outlet gives the outward normal (Left gives -X, Top gives +Z), and any other direction
    ''' gives the inward one.
    ''' </summary>
    Friend Default ReadOnly Property GetSurfaceUnitVector(ByVal Direction As Directions) As Geometry.Point
        Get
            Select Case Side
                Case Sides.Left
                    If Direction = Directions.Outlet Then Return New Geometry.Point(-1, 0, 0, -1, -1)
                    Return New Geometry.Point(1, 0, 0, -1, -1)

                Case Sides.Right
                    If Direction = Directions.Outlet Then Return New Geometry.Point(1, 0, 0, -1, -1)
                    Return New Geometry.Point(-1, 0, 0, -1, -1)

                Case Sides.Front
                    If Direction = Directions.Outlet Then Return New Geometry.Point(0, -1, 0, -1, -1)
                    Return New Geometry.Point(0, 1, 0, -1, -1)

                Case Sides.Rear
                    If Direction = Directions.Outlet Then Return New Geometry.Point(0, 1, 0, -1, -1)
                    Return New Geometry.Point(0, -1, 0, -1, -1)

                Case Sides.Top
                    If Direction = Directions.Outlet Then Return New Geometry.Point(0, 0, 1, -1, -1)
                    Return New Geometry.Point(0, 0, -1, -1, -1)

                Case Sides.Bottom
                    If Direction = Directions.Outlet Then Return New Geometry.Point(0, 0, -1, -1, -1)
                    Return New Geometry.Point(0, 0, 1, -1, -1)

                ' Axis, and every side without a Case (Cylinder, None, All), get -Z whatever the
                ' direction.
                Case Sides.Axis
                    Return New Geometry.Point(0, 0, -1, -1, -1)

                Case Else
                    Return New Geometry.Point(0, 0, -1, -1, -1)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps a unit to the enum type of its size index. Units not listed get FlangeDN.
    ''' </summary>
    Public Shared Function GetEnumType(ByVal PortUnit As PipeDNViewUnits) As System.Type
        ' Alum_Spiral and RectDuct have no Case, so they fall to the FlangeDN default below.
        Select Case PortUnit
            Case PipeDNViewUnits.ISO_228
                Return GetType(ISO_228)
            Case PipeDNViewUnits.American_Thread
                Return GetType(ANSI_NPT)
            Case PipeDNViewUnits.ISO_7
                Return GetType(ISO_7)
            Case PipeDNViewUnits.PP_PVC_U
                Return GetType(PVC_U_OD)
            Case PipeDNViewUnits.FreonPipe
                Return GetType(FreonPipe_OD)
            Case PipeDNViewUnits.Cu_Steel_OD
                Return GetType(Cu_OD)
            Case PipeDNViewUnits.Flange
                Return GetType(FlangeDN)
            Case PipeDNViewUnits.PEX
                Return GetType(PEX_OD)
            Case PipeDNViewUnits.Metric_Thread
                Return GetType(MetricThreads)
            Case PipeDNViewUnits.PP_R_OD
                Return GetType(PP_R_OD)
        End Select
        Return GetType(FlangeDN)
    End Function

    ''' <summary>
    ''' Instance shortcut that uses this port's current unit.
    ''' </summary>
    Public Function GetEnumType() As System.Type
        Return GetEnumType(DNViewUnits)
    End Function

    ''' <summary>
    ''' Converts this port's size index to an index of another unit; Select Case True takes the
    ''' first true Case in order. The same unit returns the index as is. Cu_Steel_OD and ISO_228
    ''' convert through two fixed tables, and a size missing from the table leaves the Select
    ''' without a Return, so 0 comes back.
    ''' </summary>
    Public Function GetEquivalentSize(ByVal TargetPipeDNUnit As PipeDNViewUnits) As Integer
        Select Case True
            Case (DNViewUnits = TargetPipeDNUnit)
                Return DN_Enum
            Case (DNViewUnits = PipeDNViewUnits.Cu_Steel_OD AndAlso TargetPipeDNUnit = PipeDNViewUnits.ISO_228)
                If DN_2_British_Thread.ContainsKey(DN_Enum) Then
                    Return DN_2_British_Thread(DN_Enum)
                End If
            Case (DNViewUnits = PipeDNViewUnits.ISO_228 AndAlso TargetPipeDNUnit = PipeDNViewUnits.Cu_Steel_OD)
                If British_Thread_2_DN.ContainsKey(DN_Enum) Then
                    Return British_Thread_2_DN(DN_Enum)
                End If
            ' And binds tighter than Or, so this reads as (target ISO_228 and source ISO_7) or
            ' (target ISO_7 and source ISO_228). The two enums share numbering, so the index
            ' passes unchanged.
            Case (TargetPipeDNUnit = PipeDNViewUnits.ISO_228 And DNViewUnits = PipeDNViewUnits.ISO_7 Or TargetPipeDNUnit = PipeDNViewUnits.ISO_7 And DNViewUnits = PipeDNViewUnits.ISO_228)
                Return DN_Enum
            ' Otherwise the target enum's values, in ascending order, are scanned for the first
            ' one strictly greater than the current index, falling back to the last value.
            ' Example: PP-R index 20 (Diam20) converted to PEX returns 22 (Diam22), not 20. An
            ' index above every value returns the last one, and -1 returns 0.
            Case Else
                Dim values As Array
                values = [Enum].GetValues(GetEnumType(TargetPipeDNUnit))
                For Each value As Integer In values
                    If (value > DN_Enum) OrElse value = Convert.ToInt32(values.GetValue(values.Length - 1)) Then
                        Return value
                    End If
                Next
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' A 33 by 8 integer table created on the first read of ConvertionMap; cells that are not set
    ''' stay 0.
    ''' </summary>
    Private Shared _conversionMap(,) As Integer 'map used to convert between enumerations
    Private ReadOnly Property ConvertionMap() As Integer(,)
        Get
            If _conversionMap Is Nothing Then
                ' ReDim bounds are inclusive, so rows run 0 to 32 and columns 0 to 7.
                ReDim _conversionMap(32, 7)
                'BSP
                _conversionMap(0, 0) = 0   'none
                _conversionMap(1, 0) = 1
                _conversionMap(2, 0) = 2
                _conversionMap(3, 0) = 3
                _conversionMap(4, 0) = 4
                _conversionMap(5, 0) = 5
                _conversionMap(6, 0) = 6
                _conversionMap(7, 0) = 7
                _conversionMap(8, 0) = 8
                _conversionMap(9, 0) = 9
                _conversionMap(10, 0) = 10
                _conversionMap(11, 0) = 11
                _conversionMap(12, 0) = 12
                _conversionMap(13, 0) = 13
                _conversionMap(14, 0) = 14
                _conversionMap(15, 0) = 15
                _conversionMap(16, 0) = 16
                _conversionMap(17, 0) = 17
                'NPT
                _conversionMap(0, 1) = 0   'none
                _conversionMap(1, 1) = 1
                _conversionMap(2, 1) = 2
                _conversionMap(3, 1) = 3
                _conversionMap(4, 1) = 4
                _conversionMap(5, 1) = 5
                _conversionMap(6, 1) = 6
                _conversionMap(7, 1) = 7
                _conversionMap(8, 1) = 8
                _conversionMap(9, 1) = 9
                _conversionMap(10, 1) = 10
                _conversionMap(11, 1) = 11
                _conversionMap(12, 1) = 12
                _conversionMap(13, 1) = 13
                _conversionMap(14, 1) = 14
                _conversionMap(15, 1) = 15
                _conversionMap(16, 1) = 16
                'Metric
                _conversionMap(0, 3) = 0
                _conversionMap(1, 3) = 16
                _conversionMap(2, 3) = 18
                _conversionMap(3, 3) = 22
                _conversionMap(3, 3) = 24
                _conversionMap(4, 3) = 28
                'Cu_Steel_OD
                _conversionMap(0, 2) = 0   'none
                _conversionMap(1, 2) = 6
                _conversionMap(2, 2) = 8
                _conversionMap(3, 2) = 10
                _conversionMap(4, 2) = 12
                _conversionMap(5, 2) = 14
                _conversionMap(6, 2) = 15
                _conversionMap(7, 2) = 16
                _conversionMap(8, 2) = 18
                _conversionMap(9, 2) = 20
                _conversionMap(10, 2) = 22
                _conversionMap(11, 2) = 25
                _conversionMap(12, 2) = 28
                _conversionMap(13, 2) = 32
                _conversionMap(14, 2) = 35
                _conversionMap(15, 2) = 36
                _conversionMap(16, 2) = 40
                _conversionMap(17, 2) = 42
                _conversionMap(18, 2) = 52
                _conversionMap(19, 2) = 54
                _conversionMap(20, 2) = 63
                _conversionMap(21, 2) = 64
                _conversionMap(22, 2) = 67
                _conversionMap(23, 2) = 70
                _conversionMap(24, 2) = 76
                _conversionMap(25, 2) = 80
                _conversionMap(26, 2) = 89
                _conversionMap(27, 2) = 108
                _conversionMap(28, 2) = 133
                _conversionMap(29, 2) = 159
                _conversionMap(30, 2) = 219
                _conversionMap(31, 2) = 267
            End If
            Return _conversionMap
        End Get
    End Property

    ''' <summary>
    ''' Built anew on every read rather than cached. Keys are Cu_OD values and values are ISO_228
    ''' values, e.g. 22 (Diam22) maps to 8 (OneInches).
    ''' </summary>
    Private ReadOnly Property DN_2_British_Thread() As System.Collections.Generic.Dictionary(Of Integer, Integer)
        Get
            Dim rsult As New Dictionary(Of Integer, Integer) From {
                {8, 3},
                {10, 4},
                {14, 5},
                {18, 7},
                {22, 8},
                {28, 9},
                {35, 10},
                {42, 11},
                {52, 12},
                {67, 13},
                {89, 14}
                }
            Return rsult
        End Get
    End Property

    ''' <summary>
    ''' Exact inverse of DN_2_British_Thread (8 maps back to 22). Change both together, or a round
    ''' trip from Cu to ISO 228 and back will no longer return the starting size.
    ''' </summary>
    Private ReadOnly Property British_Thread_2_DN() As System.Collections.Generic.Dictionary(Of Integer, Integer)
        Get
            Dim rsult As New Dictionary(Of Integer, Integer) From {
                {3, 8},
                {4, 10},
                {5, 14},
                {7, 18},
                {8, 22},
                {9, 28},
                {10, 35},
                {11, 42},
                {12, 52},
                {13, 67},
                {14, 89}
                }
            Return rsult
        End Get
    End Property

    ''' <summary>
    ''' Codes returned by CheckPortConnections, one for each property found mismatched.
    ''' </summary>
    Public Enum ModelConnectionErrors
        Connection = 1
        DNViewUnits = 2
        DNValue = 3
        ThreadType = 4
        Thread = 5
    End Enum

    ''' <summary>
    ''' Compares this port with another and lists every mismatch; an empty list means the two match.
    ''' otherCon is dereferenced at once, so Nothing throws.
    ''' </summary>
    Public Function CheckPortConnections(ByVal otherCon As ModelConnection) As List(Of ModelConnectionErrors)
        Dim rsult As New List(Of ModelConnectionErrors)
        If Me.Connection <> otherCon.Connection Then rsult.Add(ModelConnectionErrors.Connection)
        ' Sizes are compared only when both ports use the same unit. When the units differ, only
        ' DNViewUnits is reported.
        If Me.DNViewUnits <> otherCon.DNViewUnits Then
            rsult.Add(ModelConnectionErrors.DNViewUnits)
        ElseIf Not Me.DNViewValue.Equals(otherCon.DNViewValue) Then
            rsult.Add(ModelConnectionErrors.DNValue)
        End If

        ' Flagged when both ends have a thread type and it is the same, e.g. Male with Male. None
        ' on either end skips the check.
        If Me.ThreadType <> TypeOfThread.None AndAlso otherCon.ThreadType <> TypeOfThread.None AndAlso Me.ThreadType = otherCon.ThreadType Then
            rsult.Add(ModelConnectionErrors.ThreadType)
        End If
        ' Thread standards are compared only when both are set, so None on either end never counts
        ' as a mismatch.
        If Me.Thread <> ThreadStandard.None AndAlso otherCon.Thread <> ThreadStandard.None AndAlso Me.Thread <> otherCon.Thread Then
            rsult.Add(ModelConnectionErrors.Thread)
        End If
        Return rsult
    End Function

    ''' <summary>
    ''' Same text as DNViewValuePlusThread.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return Me.DNViewValuePlusThread
        End Get
    End Property

    ''' <summary>
    ''' Builds "ThreadType - Thread - " followed by the size label, e.g. "Male - ISO_228 - G 1/2"
    ''' with a trailing quote. Flange ports, and the units without a Case (PP_PVC_U, Alum_Spiral,
    ''' FreonPipe, RectDuct), get only the prefix.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim txt As String = Me.ThreadType.ToString & " - " & Me.Thread.ToString & " - "
        Select Case Me.DNViewUnits
            Case PipeDNViewUnits.American_Thread
                Return txt & GetPipeANSI_NPT_DN(DN_Enum)
            Case PipeDNViewUnits.ISO_228
                ' Inside this Case the unit already matches, so the typed view DN_ISO_228 returns
                ' the same index as DN_Enum.
                Return txt & GetPipeISO_228_DN(DN_ISO_228)
            Case PipeDNViewUnits.ISO_7
                Return txt & GetPipeISO_7_DN(DN_ISO_7)
            Case PipeDNViewUnits.Cu_Steel_OD
                Return txt & GetPipeCu_DN(DN_Enum)
            Case PipeDNViewUnits.Flange
                Return txt
            Case PipeDNViewUnits.PEX
                Return txt & GetPipePEX_DN(DN_Enum)
            Case PipeDNViewUnits.Metric_Thread
                Return txt & MetricThreadSizesToString(DN_Enum)
            Case PipeDNViewUnits.PP_R_OD
                Return txt & GetPipePP_R_DN(DN_Enum)
            Case Else
                Return txt
        End Select
    End Function

    ''' <summary>
    ''' Member names and the 0 to 16 numbering match ISO_228 and ISO_7; only the labels differ.
    ''' </summary>
    Public Enum ANSI_NPT
        None = 0
        one_to_16 = 1
        one_to_8 = 2
        one_to_4 = 3
        Three_to_8 = 4
        one_to_2 = 5
        Five_to_8 = 6
        Three_to_4 = 7
        OneInches = 8
        OneInches_1_to_4 = 9
        OneInches_1_to_2 = 10
        TwoInches = 11
        TwoInches_1_to_2 = 12
        ThreeInches = 13
        FourInches = 14
        FiveInches = 15
        SixInches = 16
    End Enum

    ''' <summary>
    ''' Each value equals the diameter in its name, though GetAlum_Spiral_OD reads the name, not the
    ''' value.
    ''' </summary>
    Public Enum Alum_Spiral_OD
        none = 0
        Diam80 = 80
        Diam100 = 100
        Diam125 = 125
        Diam130 = 130
        Diam140 = 140
        Diam150 = 150
        Diam160 = 160
        Diam180 = 180
        Diam200 = 200
        Diam250 = 250
        Diam300 = 300
        Diam315 = 315
        Diam350 = 350
        Diam400 = 400
        Diam500 = 500
    End Enum

    ''' <summary>
    ''' Stored as an integer in _Connection. Values are not contiguous (Flange_EN_1092_Connection is
    ''' 11, PVC_glue is 21).
    ''' </summary>
    Public Enum Connections
        None = 0
        Thread_Connection = 1
        Thread_Connection_UNION = 2
        Solder_Connection = 3
        Weld_Connection = 4
        Compression_Connection = 5
        Press_Connection = 6
        Plug_in_end = 7
        Flange_EN_1092_Connection = 11
        PVC_glue = 21
        Push_Fit = 22
        ''' <summary>Another name of Press_Connection.</summary>
        Pressed_Connection = Press_Connection
    End Enum

    ''' <summary>
    ''' Values equal the whole-number diameter in the name, and DN_2_British_Thread uses these
    ''' values as keys.
    ''' </summary>
    Public Enum Cu_OD
        none = 0
        Diam6 = 6
        Diam8 = 8
        Diam10 = 10
        Diam12 = 12
        Diam14 = 14
        Diam15 = 15
        Diam16 = 16
        Diam18 = 18
        Diam20 = 20
        Diam22 = 22
        Diam25 = 25
        Diam28 = 28
        Diam32 = 32
        Diam35 = 35
        Diam36 = 36
        Diam40 = 40
        Diam42 = 42
        Diam52 = 52
        Diam54 = 54
        Diam63 = 63
        Diam64 = 64
        Diam67 = 67
        Diam70 = 70
        Diam76 = 76
        Diam80 = 80
        Diam89 = 89
        Diam108 = 108
        Diam133 = 133
        Diam159 = 159
        Diam219 = 219
        Diam267 = 267
    End Enum

    ''' <summary>
    ''' Only Outlet changes the face normal in GetSurfaceUnitVector and the line in
    ''' GetVectorOnSurface; every other member is treated as inward. Members from Up on take
    ''' implicit values continuing after 3, so Up is 4 and Directional_Down is 23.
    ''' </summary>
    Public Enum Directions
        undefined = 0
        Inlet = 1
        Outlet = 2
        SecondOutlet = 3
        ' Directions of ports on product models (boilers, tanks, units) that are placed by side or
        ' axis rather than by flow.
        Up
        Down
        Forward
        Backward
        Inward
        Outward
        [In]
        Out
        Incoming
        Outgoing
        Outflow
        Left
        Right
        LeftOfModel
        RrightOfModel
        Directional
        DirectionX
        DirectionY
        ' An underfloor circuit's supply point faces up and its return point down.
        Directional_Up
        Directional_Down
    End Enum

    ''' <summary>
    ''' Labels come from the member names, so these values serve only as dictionary keys and must
    ''' stay unique.
    ''' </summary>
    Public Enum DuctRectangular_Enum
        none = 0
        Rect200x100 = 201
        Rect200x150 = 202
        Rect200x200 = 203
        Rect250x100 = 251
        Rect250x150 = 252
        Rect250x200 = 253
        Rect250x250 = 254
        Rect300x100 = 301
        Rect300x150 = 302
        Rect300x200 = 303
        Rect300x250 = 304
        Rect300x300 = 305
        Rect400x100 = 401
        Rect400x150 = 402
        Rect400x200 = 403
        Rect400x250 = 404
        Rect400x300 = 405
        Rect400x400 = 406
        Rect500x150 = 501
        Rect500x200 = 502
        Rect500x250 = 503
        Rect500x300 = 504
        Rect500x400 = 505
        Rect500x500 = 506
        Rect600x150 = 601
        Rect600x200 = 602
        Rect600x250 = 603
        Rect600x300 = 604
        Rect600x400 = 605
        Rect600x500 = 606
        Rect600x600 = 607
        Rect800x200 = 801
        Rect800x250 = 802
        Rect800x300 = 803
        Rect800x400 = 804
        Rect800x500 = 805
        Rect800x600 = 806
        Rect800x800 = 807
        Rect1000x250 = 1001
        Rect1000x300 = 1002
        Rect1000x400 = 1003
        Rect1000x500 = 1004
        Rect1000x600 = 1005
        Rect1000x800 = 1006
        Rect1000x1000 = 1007
        Rect1200x300 = 1201
        Rect1200x400 = 1202
        Rect1200x500 = 1203
        Rect1200x600 = 1204
        Rect1200x800 = 1205
        Rect1200x1000 = 1206
        Rect1200x1200 = 1207
        Rect1400x400 = 1401
        Rect1400x500 = 1402
        Rect1400x600 = 1403
        Rect1400x800 = 1404
        Rect1400x1000 = 1405
        Rect1400x1200 = 1406
        Rect1600x400 = 1601
        Rect1600x500 = 1602
        Rect1600x600 = 1603
        Rect1600x800 = 1604
        Rect1600x1000 = 1605
        Rect1600x1200 = 1606
        Rect1800x500 = 1801
        Rect1800x600 = 1802
        Rect1800x800 = 1803
        Rect1800x1000 = 1804
        Rect1800x1200 = 1805
        Rect2000x500 = 2001
        Rect2000x600 = 2002
        Rect2000x800 = 2003
        Rect2000x1000 = 2004
        Rect2000x1200 = 2005
    End Enum

    ''' <summary>
    ''' Index values 1 to 17 run in size order, and the labels are the names themselves.
    ''' </summary>
    Public Enum FlangeDN
        None = 0
        DN10 = 1
        DN15 = 2
        DN20 = 3
        DN25 = 4
        DN32 = 5
        DN40 = 6
        DN50 = 7
        DN65 = 8
        DN80 = 9
        DN100 = 10
        DN125 = 11
        DN150 = 12
        DN200 = 13
        DN250 = 14
        DN300 = 15
        DN350 = 16
        DN400 = 17
    End Enum

    ''' <summary>
    ''' None is 0 and the sizes start at 3. Diameters come from GetFreon_Pipe_OD's table and labels
    ''' from the dictionary, not from these numbers.
    ''' </summary>
    Public Enum FreonPipe_OD
        None = 0
        one_to_4 = 3
        Three_to_8 = 4
        one_to_2 = 5
        Five_to_8 = 6
        Three_to_4 = 7
        Seven_to_8 = 8
        OneInches = 9
        OneInches_1_to_8 = 10
        OneInches_1_to_4 = 11
        OneInches_1_to_2 = 12
        OneInches_5_to_8 = 13
        TwoInches = 14
    End Enum

    ''' <summary>
    ''' Indexes rise with size, so when ISO_228 is the target, the fallback scan in
    ''' GetEquivalentSize picks the next larger size.
    ''' </summary>
    Public Enum ISO_228
        None = 0
        one_to_16 = 1
        one_to_8 = 2
        one_to_4 = 3
        Three_to_8 = 4
        one_to_2 = 5
        Five_to_8 = 6
        Three_to_4 = 7
        OneInches = 8
        OneInches_1_to_4 = 9
        OneInches_1_to_2 = 10
        TwoInches = 11
        TwoInches_1_to_2 = 12
        ThreeInches = 13
        FourInches = 14
        FiveInches = 15
        SixInches = 16
    End Enum

    ''' <summary>
    ''' Same names and numbers as ISO_228, which lets GetEquivalentSize pass an index between the
    ''' two unchanged.
    ''' </summary>
    Public Enum ISO_7
        None = 0
        one_to_16 = 1
        one_to_8 = 2
        one_to_4 = 3
        Three_to_8 = 4
        one_to_2 = 5
        Five_to_8 = 6
        Three_to_4 = 7
        OneInches = 8
        OneInches_1_to_4 = 9
        OneInches_1_to_2 = 10
        TwoInches = 11
        TwoInches_1_to_2 = 12
        ThreeInches = 13
        FourInches = 14
        FiveInches = 15
        SixInches = 16
    End Enum

    ''' <summary>
    ''' Values equal the nominal diameter; MetricTheadsStrings supplies their labels.
    ''' </summary>
    Public Enum MetricThreads
        none = 0
        M16 = 16
        M18 = 18
        M22 = 22
        M24 = 24
        M28 = 28
        M30 = 30
    End Enum

    ''' <summary>
    ''' The DiamNN names are parsed by GetPipePEX_OD and stripped for labels, so renaming a member
    ''' changes both its diameter and its label.
    ''' </summary>
    Public Enum PEX_OD
        none = 0
        Diam8 = 8
        Diam10 = 10
        Diam12 = 12
        Diam14 = 14
        Diam15 = 15
        Diam16 = 16
        Diam17 = 17
        Diam18 = 18
        Diam20 = 20
        Diam22 = 22
        Diam25 = 25
        Diam28 = 28
        Diam32 = 32
        Diam40 = 40
        Diam50 = 50
        Diam63 = 63
        Diam75 = 75
        Diam90 = 90
        Diam110 = 110
    End Enum

    ''' <summary>
    ''' Same DiamNN naming rule, used by GetPipePP_R_OD and by the PP-R labels.
    ''' </summary>
    Public Enum PP_R_OD
        none = 0
        Diam16 = 16
        Diam20 = 20
        Diam25 = 25
        Diam32 = 32
        Diam40 = 40
        Diam50 = 50
        Diam63 = 63
        Diam75 = 75
        Diam90 = 90
        Diam110 = 110
        Diam125 = 125
        Diam160 = 160
        Diam200 = 200
        Diam250 = 250
        Diam315 = 315
        Diam355 = 355
        Diam400 = 400
        Diam450 = 450
        Diam500 = 500
        Diam560 = 560
        Diam630 = 630
    End Enum

    ''' <summary>
    ''' Same DiamNN rule for the PVC-U sizes, read by GetPipePVC_U_OD and by the PVC-U label cache.
    ''' </summary>
    Public Enum PVC_U_OD
        none = 0
        Diam32 = 32
        Diam40 = 40
        Diam50 = 50
        Diam63 = 63
        Diam75 = 75
        Diam90 = 90
        Diam100 = 100
        Diam110 = 110
        Diam125 = 125
        Diam140 = 140
        Diam160 = 160
        Diam200 = 200
        Diam225 = 225
        Diam250 = 250
        Diam280 = 280
        Diam315 = 315
        Diam355 = 355
        Diam400 = 400
        Diam450 = 450
        Diam500 = 500
    End Enum

    ''' <summary>
    ''' Declared out of value order (Metric_Thread 3 comes before Cu_Steel_OD 2). Millimeters and
    ''' Inches share values with Cu_Steel_OD and ISO_228, so a Case on either name also matches its
    ''' alias.
    ''' </summary>
    Public Enum PipeDNViewUnits
        Flange = 0
        ISO_228 = 1
        Metric_Thread = 3
        Cu_Steel_OD = 2
        American_Thread = 4
        PP_R_OD = 5
        PEX = 6
        ISO_7 = 11
        PP_PVC_U = 15
        Alum_Spiral = 20
        RectDuct = 22
        FreonPipe = 31
        ''' <summary>Other names: sizes as outside diameters in millimetres, or as pipe threads in inches.</summary>
        Millimeters = Cu_Steel_OD
        Inches = ISO_228
    End Enum

    ''' <summary>
    ''' Several names share values (XNegative with Left, Side1 with Front), so a Case on Left also
    ''' matches XNegative. None (0) and All (31) have no Case in the geometry methods and fall to
    ''' their defaults.
    ''' </summary>
    Public Enum Sides
        Front = 1
        Left = 2
        Rear = 3
        Right = 4
        Bottom = 5
        Top = 6
        Axis = 11
        Cylinder = 21
        ''' <summary>Other names: the side towards negative X is the left one, the upper side the top.</summary>
        XNegative = Left
        Upper = Top
        ''' <summary>The sides by number (their values): side 1 is the front, side 6 the top.</summary>
        Side1 = Front
        Side6 = Top
        ''' <summary>No side assigned yet (a new port before the user places it).</summary>
        None = 0
        ''' <summary>A port not bound to one face: the unit takes its pipes from any side.</summary>
        All = 31
    End Enum
End Class

End Namespace
