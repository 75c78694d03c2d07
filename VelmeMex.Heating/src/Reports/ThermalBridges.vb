' Defines an A4 portrait report section for thermal bridges that takes a localized title and keeps
' the target document. FillContent clears the section's content and calls InitializeHeaderFooter,
' whose body is empty.
Imports VelmeMex.Applications

Imports VelmeMex
Imports VelmeMex.Documents

Namespace Reports

    Public Class ThermalBridges
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' The resource path is built from the ThermalBridges folder, the runtime type name and the
        ''' current application language.
        ''' </summary>
        Private _Strings As New Localization.LocalizedStrings("ThermalBridges\rpt" & TypeName(Me) & "_" & Application.Current.Language)
        Private _Doc As Document
        Private _ProjectName As String = ""
        Private _OfficeName As String = ""
        Private _Logo As Image = Nothing
        Private _FooterDate As String = ""
        Private ds As New System.Data.DataSet

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document, Project As HeatingProject)
            MyBase.New("",
                       Section.PageOrientations.Portrait,
                       Section.PaperSizes.A4)

            Me.Title = _Strings.LocalizedString("%%Title%%")

            Me.ForceEvenPageCount = True

            _Doc = Document
        End Sub

        Public Sub InitializeHeaderFooter()

        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing keeps repeated FillContent calls from accumulating content.
            Me.Content.Clear()

            InitializeHeaderFooter()
        End Sub

    End Class

End Namespace
