Namespace Elements
    Partial Public Class ConstructionType

#Region "Transfer function: coefficients corrected for U"
        ''' <summary>
        ''' The factor that fits the prototype's coefficients to this type: U / U of the nearest
        ''' prototype (both in W/m²K). A prototype, or a type whose prototype U is not known, keeps
        ''' its coefficients (factor 1). Example: U 0.40 with a prototype of U 0.50 gives 0.8.
        ''' </summary>
        Private ReadOnly Property TransferFunctionUCorrection As Double
            Get
                If IsPrototype OrElse PrototypeNearestU <= 0.0 Then Return 1.0
                ' U from the layers is already in W/m²K; an entered U is in its view unit.
                Dim r = R_total
                Dim uSI As Double = If(U_mode_Index = UmodeIndex.FromAnalysis AndAlso r > 0, 1 / r, Units.UnitConverter.Convert(_U.Value, _U.ViewUnit, 1301))
                If uSI <= 0.0 Then Return 1.0
                Return uSI / PrototypeNearestU
            End Get
        End Property

        ''' <summary>
        ''' The b coefficients b0 to b6 of the conduction transfer function, scaled by U / U of the
        ''' nearest prototype, as the cooling-load method asks. The d coefficients depend only on
        ''' the layers' time response and stay as they are.
        ''' </summary>
        Public ReadOnly Property BCoefficientsCorrected As Double()
            Get
                Dim factor = TransferFunctionUCorrection
                Return _WALL_B.Select(Function(b) b.Value * factor).ToArray
            End Get
        End Property

        ''' <summary>
        ''' The d coefficients d0 to d6 of the conduction transfer function.
        ''' </summary>
        Public ReadOnly Property DCoefficients As Double()
            Get
                Return _WALL_D.Select(Function(d) d.Value).ToArray
            End Get
        End Property

        ''' <summary>
        ''' ΣCn of the transfer function, scaled like the b coefficients by U / U of the nearest
        ''' prototype.
        ''' </summary>
        Public ReadOnly Property CnCorrected As Double
            Get
                Return WALL_CN * TransferFunctionUCorrection
            End Get
        End Property

        ''' <summary>
        ''' A type that is not itself a prototype takes its transfer-function coefficients from a
        ''' nearest prototype, which must then be chosen before cooling loads are calculated.
        ''' </summary>
        Public ReadOnly Property MustHaveNearestPrototype As Boolean
            Get
                Return Not IsPrototype
            End Get
        End Property

        ''' <summary>
        ''' True once a nearest prototype has been chosen (its guid is stored).
        ''' </summary>
        Public ReadOnly Property NearestPrototypeHasBeenSet As Boolean
            Get
                Return Not String.IsNullOrEmpty(PrototypeNearestGuid)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Walls and columns stand upright; slabs, roofs and beams lie flat.
        ''' </summary>
        Public ReadOnly Property IsVertical As Boolean
            Get
                Return ElementType = ElementTypes.Walls OrElse ElementType = ElementTypes.Columns
            End Get
        End Property

    End Class
End Namespace
