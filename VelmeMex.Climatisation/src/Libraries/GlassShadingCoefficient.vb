' Holds one glass type's shading coefficients, one Double per shading option, along with its
' English and Greek names. Display text is always chosen through SimpleLocalization.L, with the
' English string passed first and the Greek second. GlassFullName builds on Name, and
' GetFullShadename turns a key naming one of the coefficient properties into a localized shade
' label. A private list keeps eleven older uppercase database field names, one for each of the
' eleven stored properties.
Imports VelmeMex.Applications

Namespace Libraries
    ''' <summary>
    ''' Defines a glass shading coefficient category.
    ''' </summary>
    Public Class GlassShadingCoefficient


        Public Property Id As Integer
        Public Property NameGreek As String
        Public Property NameEnglish As String
        Public Property Thickness As String
        Public Property NoShade As Double
        Public Property VenetianMedium As Double
        Public Property VenetianLight As Double
        Public Property RollerDark As Double
        Public Property RollerLight As Double
        Public Property DraperiesMedium As Double
        Public Property DraperiesLight As Double

        ''' <summary>
        ''' Build a proper string to display depending on End-User's language
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                ' The result depends on the user's language, so it may change between calls
                ' without either name changing.
                Return SimpleLocalization.L(NameEnglish, NameGreek)
            End Get
        End Property

        Public ReadOnly Property GlassFullName As String
            Get
                ' In Visual Basic a Nothing string compares equal to "", so a missing thickness
                ' also returns Name alone; with Thickness "6" the result is "<Name>, T=6".
                If Thickness = "" Then
                    Return Name
                Else
                    Return $"{Name}, T={Thickness}"
                End If
            End Get
        End Property
        ''' <summary>
        ''' Build a proper string to display depending on End-User's language, for each shade's coefficient.
        ''' </summary>
        Public Function GetFullShadename(key As String) As String

            ' Matching is case-insensitive, so "VenetianMedium" and "venetianmedium" give the same
            ' label; a null key throws here.
            Select Case key.ToLowerInvariant
                Case "venetianmedium"
                    Return SimpleLocalization.L("Venetian Medium", "Βενέτικα στορ, μεσαία")

                Case "venetianlight"
                    Return SimpleLocalization.L("Venetian Light", "Βενέτικα στορ, ελαφριά")

                Case "draperiesmedium"
                    Return SimpleLocalization.L("Draperies Medium", "Κουρτίνα μεσαία")

                Case "draperieslight"
                    Return SimpleLocalization.L("Draperies Light", "Κουρτίνα ελαφριά")

                Case "rollerdark"
                    ' The property names say dark and light, but the labels say opaque and
                    ' translucent.
                    Return SimpleLocalization.L("Roller opaque", "Σκιάδια αδιαφανή")

                Case "rollerlight"
                    Return SimpleLocalization.L("Roller translucent", "Σκιάδια ημιδιαφανή")

                ' Covers "noshade" as well as any unknown or misspelled key, so a typo shows as
                ' "No shade" rather than failing.
                Case Else
                    Return SimpleLocalization.L("No shade", "Χωρίς σκίαση")
            End Select
        End Function

        ''' <summary>
        ''' old field-names for the db 
        ''' </summary>
        Private Shared ReadOnly Property OldFieldNames As String()
            Get
                Return New String() {"ID", "GLASS_TYPE", "GLASS_TYPE_ENGLISH", "THICKNESS", "NO_SHADE", "VENETIAN_MEDIUM",
                                     "VENETIAN_LIGHT", "ROLLER_DARK", "ROLLER_LIGHT", "DRAPERIES_MEDIUM",
                                     "DRAPERIES_LIGHT"}
            End Get
        End Property
    End Class
End Namespace
