Namespace Libraries
    ''' <summary>
    ''' The shading coefficients of glass types under each kind of internal shade
    ''' (glass_shading_coefficients.csv, its columns in the order of GlassShadingCoefficient's
    ''' fields), loaded once.
    ''' </summary>
    Public Class GlassShadingCoefficientsLibrary
        Private Shared _Instance As GlassShadingCoefficientsLibrary

        Public Shared ReadOnly Property Instance As GlassShadingCoefficientsLibrary
            Get
                If _Instance Is Nothing Then _Instance = New GlassShadingCoefficientsLibrary
                Return _Instance
            End Get
        End Property

        Private Sub New()
            Coefficients = ClimatisationLibraryFiles.Load(Of GlassShadingCoefficient)("glass_shading_coefficients.csv")
        End Sub

        Public ReadOnly Property Coefficients As List(Of GlassShadingCoefficient)
    End Class
End Namespace
