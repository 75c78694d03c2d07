' Extends the start page with a report-settings tab and supplies localized strings from the
' electrical application's resource set. ExtraSettingsTabs names the extra tab, GetPanel builds
' its panel when asked for that key, and GetString reads through a lazily created string table.
Imports System.ComponentModel
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.Localization

Public Class pnlStartPage
	Inherits MainForms.pnlStartPage

	Public Sub New()
		InitializeComponent()
	End Sub

	Protected Overrides ReadOnly Property ExtraSettingsTabs As List(Of String)
		Get
			Return New List(Of String) From {"ReportSettings"}
		End Get
	End Property

	Protected Overrides Function GetPanel(key As String) As Control
		' The match ignores case, so "ReportSettings" from ExtraSettingsTabs lowers to
		' "reportsettings"; any other key yields Nothing.
		Select Case key.ToLowerInvariant
			Case "reportsettings"
				' Settings are loaded fresh each time the panel is built.
				Dim S As Settings = Settings.Load
				Dim Panel As Control = New VelmeMex.Reports.Win.pnlEditSettings(S, pnlEditSettings.Modes.ApplicationSettings, False)
				Panel.BackColor = Color.White
				Return Panel
		End Select
		Return Nothing
	End Function

#Disable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
	''' <summary>
	''' Created on the first GetString call and reused, so the language read then stays fixed for
	''' this page.
	''' </summary>
	Private _Strings As VelmeMex.Localization.LocalizedStrings
#Enable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

	Protected Overrides Function GetString(key As String) As String
		If _Strings Is Nothing Then _Strings = New LocalizedStrings($"ElectricalDesign\base_{Applications.Application.Current.Language}")
		Return _Strings.LocalizedString(key)
	End Function


End Class
