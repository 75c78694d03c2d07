' Holds the dimensions and thermal inputs of a window opening as public fields filled in by the
' caller. Read-only properties derive every area and coefficient from those fields on each access,
' with no caching. Glass segment sizes feed glass area and perimeter; those plus RollBoxArea give
' FrameArea; all of them feed Uw, which in turn feeds Uw_rb and Uw_corr. Explain formats the
' results as text.
Namespace Elements
    ''' <summary>
    ''' In the running example used below, Width 1.2 and Height 1.5, all four frame sides 0.1, one
    ''' vertical muntin 0.05 wide, no horizontal muntins, and no roll box.
    ''' </summary>
    Public Class OpeningParameters
        Public Height As Double
        Public Width As Double
        Public FrameLeftWidth As Double
        Public FrameRightWidth As Double
        Public FrameTopHeight As Double
        Public FrameBottomHeight As Double
        Public VerticalMuntins As Integer
        Public HorizontalMuntins As Integer
        Public VerticalMuntinWidth As Double
        Public HorizontalMuntinHeight As Double
        Public FrameU As Double
        Public GlassU As Double
        Public PaneFramePsi As Double
        Public Ggl As Double
        Public ExteriorSheetType As OpeningType.ExteriorSheetType
        Public RollBoxHeight As Double
        Public SheetThermalResistance As Double
        Public RollBoxU As Double
        ''' <summary>
        ''' One vertical muntin splits the glass into 2 columns, and zero muntins leave 1.
        ''' </summary>
        Public ReadOnly Property GlassColumns As Integer
            Get
                Return Me.VerticalMuntins + 1
            End Get
        End Property
        Public ReadOnly Property GlassRows As Integer
            Get
                Return Me.HorizontalMuntins + 1
            End Get
        End Property
        ''' <summary>
        ''' Subtracts the side frames and the muntins, then shares the rest equally among the
        ''' columns. In the example, (1.2 − 0.1 − 0.1 − 0.05) / 2 = 0.475.
        ''' </summary>
        Public ReadOnly Property GlassSegmentWidth As Double
            Get
                Return (Me.Width - Me.FrameLeftWidth - Me.FrameRightWidth - Me.VerticalMuntins * Me.VerticalMuntinWidth) / Me.GlassColumns
            End Get
        End Property
        ''' <summary>
        ''' The roll box height is subtracted only for the two WithRollBox sheet types. In the
        ''' example, (1.5 − 0.1 − 0.1) / 1 = 1.3.
        ''' </summary>
        Public ReadOnly Property GlassSegmentHeight As Double
            Get
                Return (Me.Height - If(Me.ExteriorSheetType = OpeningType.ExteriorSheetType.WithRollBoxAndUnusedSheets Or Me.ExteriorSheetType = OpeningType.ExteriorSheetType.WithRollBoxAndUsedSheets, Me.RollBoxHeight, 0) - Me.FrameTopHeight - Me.FrameBottomHeight - Me.HorizontalMuntins * Me.HorizontalMuntinHeight) / Me.GlassRows
            End Get
        End Property
        Public ReadOnly Property GlassSegmentArea As Double
            Get
                Return Me.GlassSegmentWidth * Me.GlassSegmentHeight
            End Get
        End Property
        Public ReadOnly Property GlassSegments As Integer
            Get
                Return Me.GlassRows * Me.GlassColumns
            End Get
        End Property
        Public ReadOnly Property GlassArea As Double
            Get
                Return Me.GlassSegmentArea * Me.GlassSegments
            End Get
        End Property
        ''' <summary>
        ''' Sums the perimeter of every pane. In the example, 2 × (0.475 + 1.3) × 2 = 7.1.
        ''' </summary>
        Public ReadOnly Property GlassPerimeterLength As Double
            Get
                Return 2 * (Me.GlassSegmentWidth + Me.GlassSegmentHeight) * Me.GlassSegments
            End Get
        End Property
        Public ReadOnly Property TotalArea As Double
            Get
                Return Me.Width * Me.Height
            End Get
        End Property
        ''' <summary>
        ''' Whatever is neither glass nor roll box counts as frame, including muntins. In the
        ''' example, 1.8 − 1.235 − 0 = 0.565.
        ''' </summary>
        Public ReadOnly Property FrameArea As Double
            Get
                Return Me.TotalArea - Me.GlassArea - Me.RollBoxArea
            End Get
        End Property
        ''' <summary>
        ''' Area-weighted frame, glass and roll-box transmittances plus the pane-edge term, divided
        ''' by the total area. With Uf 2, Ug 1.1 and Psi 0.06, the example gives (1.13 + 1.3585 +
        ''' 0.426) / 1.8 ≈ 1.619. A non-positive total area returns 0.
        ''' </summary>
        Public ReadOnly Property Uw As Double
            Get
                If TotalArea <= 0 Then Return 0
                Return (FrameArea * FrameU + GlassArea * GlassU + GlassPerimeterLength * PaneFramePsi + RollBoxArea * RollBoxU) / TotalArea
            End Get
        End Property
        Public ReadOnly Property Ff As Double
            Get
                If TotalArea <= 0 Then Return 0
                Return FrameArea / TotalArea
            End Get
        End Property
        Public ReadOnly Property Gw As Double
            Get
                If TotalArea <= 0 Then Return 0
                Return Ggl * (GlassArea / TotalArea)
            End Get
        End Property
        ''' <summary>
        ''' Nonzero for every sheet type other than None and SheetsWithoutRollBox, and spans the
        ''' full opening width.
        ''' </summary>
        Public ReadOnly Property RollBoxArea As Double
            Get
                If Me.ExteriorSheetType = OpeningType.ExteriorSheetType.None Or Me.ExteriorSheetType = OpeningType.ExteriorSheetType.SheetsWithoutRollBox Then Return 0
                Return Width * Me.RollBoxHeight
            End Get
        End Property
        ''' <summary>
        ''' For sheet types other than None and WithRollBoxAndUnusedSheets, the sheet's thermal
        ''' resistance is added in series. For example, Uw 1.619 with resistance 0.15 gives 1 /
        ''' (0.618 + 0.15) ≈ 1.303. When Uw is 0, the Double division yields 1 / Infinity = 0.
        ''' </summary>
        Public ReadOnly Property Uw_rb As Double
            Get
                If Me.ExteriorSheetType = OpeningType.ExteriorSheetType.None Or Me.ExteriorSheetType = OpeningType.ExteriorSheetType.WithRollBoxAndUnusedSheets Then Return Uw
                Return 1 / (1 / Me.Uw + Me.SheetThermalResistance)
            End Get
        End Property
        ''' <summary>
        ''' Blends Uw and Uw_rb with weight 0 or 0.5. In the example with sheets, 0.5 × 1.619 + 0.5
        ''' × 1.303 ≈ 1.461. With weight 0 the result equals Uw.
        ''' </summary>
        Public ReadOnly Property Uw_corr As Double
            Get
                Dim correctionFactor As Double
                If Me.ExteriorSheetType = OpeningType.ExteriorSheetType.None Or Me.ExteriorSheetType = OpeningType.ExteriorSheetType.WithRollBoxAndUnusedSheets Then
                    correctionFactor = 0
                Else
                    correctionFactor = 0.5
                End If
                Return Me.Uw * (1 - correctionFactor) + Me.Uw_rb * correctionFactor
            End Get
        End Property
        ''' <summary>
        ''' Produces one line per value, with three decimals each. The roll-box U, Uw,rb and Uw,corr
        ''' lines appear only when ExteriorSheetType is not None.
        ''' </summary>
        Public Function Explain() As String
            Dim parts As New List(Of String)
            parts.Add(String.Format("Uf = {0} {1}", Me.FrameU.ToString("N3"), "W/(m²·K)"))
            parts.Add(String.Format("Ug = {0} {1}", Me.GlassU.ToString("N3"), "W/(m²·K)"))
            If Me.ExteriorSheetType <> OpeningType.ExteriorSheetType.None Then parts.Add(String.Format("U,rb = {0} {1}", Me.RollBoxU.ToString("N3"), "W/(m²·K)"))
            parts.Add(String.Format("Uw = {0} {1}", Me.Uw.ToString("N3"), "W/(m²·K)"))
            If Me.ExteriorSheetType <> OpeningType.ExteriorSheetType.None Then
                parts.Add(String.Format("Uw,rb = {0} {1}", Me.Uw_rb.ToString("N3"), "W/(m²·K)"))
                parts.Add(String.Format("Uw,corr = {0} {1}", Me.Uw_corr.ToString("N3"), "W/(m²·K)"))
            End If
            parts.Add(String.Format("Ff = {0}", Me.Ff.ToString("N3")))
            parts.Add(String.Format("Ggl = {0}", Me.Ggl.ToString("N3")))
            parts.Add(String.Format("gw = {0}", Me.Gw.ToString("N3")))
            Return String.Join(Environment.NewLine, parts)
        End Function
    End Class        'OpeningParameters
End Namespace
