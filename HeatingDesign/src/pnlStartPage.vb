' Start page for the heating application that adds a report settings tab to the framework's
' settings, builds its editor on demand and reads its labels from the same language-specific
' string resource as the application.
Imports VelmeMex.Applications.MainForms

Public Class pnlStartPage
    Inherits VelmeMex.Applications.MainForms.pnlStartPage

    Private _Strings As VelmeMex.Localization.LocalizedStrings

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides ReadOnly Property ExtraSettingsTabs As List(Of String)
        Get
            ' Each key listed here comes back through GetPanel when its tab is needed.
            Return New List(Of String) From {"ReportSettings"}
        End Get
    End Property

    Protected Overrides Function GetPanel(key As String) As Control
        Dim Page As Control = Nothing

        Dim lowerKey As String = key.ToLowerInvariant

        ' Matching ignores case, and any key other than reportsettings returns Nothing.
        Select Case lowerKey
            Case "reportsettings"
                Dim reportSettings = Reports.Settings.Load()

                Page = New Reports.Win.pnlEditSettings(reportSettings, Reports.Win.pnlEditSettings.Modes.ApplicationSettings, False)

                Page.BackColor = Color.White
        End Select

        Return Page
    End Function

    Protected Overrides Function GetString(key As String) As String
        ' Loaded on first use from Heating\base_ plus the current language, the same resource
        ' Application.AppStrings reads.
        If _Strings Is Nothing Then
            _Strings = New VelmeMex.Localization.LocalizedStrings("Heating\base_" & Application.Current.Language)
        End If

        Return _Strings.LocalizedString(key)
    End Function
End Class
