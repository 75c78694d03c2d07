' Modal print-preview dialog whose editing is done by a pnlEditPrintSettings panel docked over
' PanelContainer. The constructor gives that panel the settings from CopyUtil.GetCopy, the
' document, the unit and the display flags. The form keeps the same settings object and returns it
' from PrintSettings; Paper and FullDocument read straight through to the panel. Showdialog blocks
' until a button handler stores a Result and closes the form, then returns that Result. The
' panel's OpenEmbeddedFilesManager event is raised again by this form, and callers can refresh the
' panel through ReloadFormFiles.
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Printing
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.Models
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.DataTypes

Namespace Applications.WindowsForms.Printing
Public Class frmPrintPreview
    Private _ChangeByCode As Boolean
    Private _PrintSettings As VelmeMex.Drawings.Printing.Settings
    Private _AttributeValues As Dictionary(Of String, String)
    Private _CanEditScalesAndPositions As Boolean = False
    Private _pnlPrintSettings As pnlEditPrintSettings
    ''' <summary>
    ''' Keeps its default of 0 if the form closes without a button, for example from the title bar;
    ''' 0 matches no Result member.
    ''' </summary>
    Private _Result As Result
    Public Sub New(ByVal d As VectorDraw.Professional.vdObjects.vdDocument, ByVal printSettings As VelmeMex.Drawings.Printing.Settings, ByVal DU As DUnit, Optional ByVal legendBlock As VectorDraw.Professional.vdPrimaries.vdBlock = Nothing, Optional ByVal attributeValues As Dictionary(Of String, String) = Nothing, Optional ByVal formOption As Boolean = True, Optional ByVal canEditScalesAndPositions As Boolean = True, Optional ByVal embeddedFormFiles As TList(Of EmbeddedFile) = Nothing, Optional ByVal showAdvancedPrintButton As Boolean = False, Optional ByVal scaleNumericUpDownVisible As Boolean = True, Optional ByVal embeddedButtonVisible As Boolean = True, Optional ByVal applyWaterMarksIfNeeded As Boolean = True, Optional ByVal formTitle As String = "", Optional ByVal ButtonOnlySaveSettingsVisible As Boolean = True, Optional ByVal oKButtonTitle As String = "OK")
        _ChangeByCode = True
        Dim count As Integer
        InitializeComponent()
        _PrintSettings = CopyUtil.GetCopy(printSettings)
        _AttributeValues = attributeValues
        count = d.Model.Entities.Count

        ButtonOnlySaveSettings.Visible = ButtonOnlySaveSettingsVisible
        Dim loc As LocalizedStrings
        loc = New LocalizedStrings("Printing\frmPrintPreview_" & Application.Current.Language)
        Localization.WindowsForms.Util.Localize(Me, loc, False)

        ' A zero scale becomes 0.02 before the panel receives the settings, so the panel never
        ' starts from a zero scale.
        If _PrintSettings.Scale = 0 Then _PrintSettings.Scale = 0.02
        ButtonAdvanced.Visible = showAdvancedPrintButton
        _CanEditScalesAndPositions = canEditScalesAndPositions
        ' The panel gets the attributeValues argument itself, the same object also held in
        ' _AttributeValues.
        _pnlPrintSettings = New pnlEditPrintSettings(d, _PrintSettings, DU, legendBlock, attributeValues, formOption, canEditScalesAndPositions, embeddedFormFiles, scaleNumericUpDownVisible, embeddedButtonVisible, applyWaterMarksIfNeeded)
        ' Relays the panel's request to open the embedded files manager to whoever listens on this
        ' form.
        AddHandler _pnlPrintSettings.OpenEmbeddedFilesManager, AddressOf OpenEmbeddeFilesManager_Handler
        PanelContainer.Controls.Add(_pnlPrintSettings)
        _pnlPrintSettings.Dock = DockStyle.Fill
        If formTitle <> "" Then Me.Text = formTitle
        Me.ButtonOK.Text = okButtonTitle
        
        _ChangeByCode = False
    End Sub
    ''' <summary>
    ''' Whatever item is selected in the panel's paper combo, or Nothing when none is selected.
    ''' </summary>
    Public ReadOnly Property Paper As Paper
        Get
            Return _pnlPrintSettings.ComboPaper.SelectedItem
        End Get
    End Property
    ''' <summary>
    ''' Calls the base ShowDialog and ignores its DialogResult; the outcome comes only from _Result,
    ''' which the button handlers set before closing.
    ''' </summary>
    Public Function Showdialog() As Result
        MyBase.ShowDialog()
        Return _Result
    End Function
    Public Sub ReloadFormFiles()
        _pnlPrintSettings.ReloadFormFiles()
    End Sub
    Private Sub OpenEmbeddeFilesManager_Handler()
        RaiseEvent OpenEmbeddedFilesManager()
    End Sub

    Public Event OpenEmbeddedFilesManager()
    Public ReadOnly Property PrintSettings As VelmeMex.Drawings.Printing.Settings
        Get
            Return _PrintSettings
        End Get
    End Property

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        _Result = Result.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        _Result = Result.OKPrint
        Me.Close()
    End Sub

    ''' <summary>
    ''' This form sets OKPrint, Cancel and SaveSettingsDontPrint, and never PrintAll.
    ''' </summary>
    Public Enum Result
        OKPrint = 1
        Cancel = 2
        SaveSettingsDontPrint = 3
        ''' <summary>Print every sheet at once; a panel with no such job does nothing for it.</summary>
        PrintAll = 4
        ''' <summary>Other names callers give the OK (print) and the save-settings outcomes.</summary>
        OK = OKPrint
        PrintOrOk = OKPrint
        PrintSettingsSavedNoPrint = SaveSettingsDontPrint
    End Enum

    Public ReadOnly Property FullDocument As VectorDraw.Professional.vdObjects.vdDocument
        Get
            Return _pnlPrintSettings.FullDocument
        End Get
    End Property

    ''' <summary>
    ''' Resize can fire during InitializeComponent, before the panel exists, so a null panel is
    ''' skipped.
    ''' </summary>
    Private Sub frmPrintPreviewNew_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If _pnlPrintSettings Is Nothing = False Then _pnlPrintSettings.ResizeVD()
    End Sub

    Public Sub GripsVisible(lVisible As Boolean)
        _pnlPrintSettings.GripsVisible(lVisible)
    End Sub

    Private Sub ButtonOnlySaveSettings_Click(sender As Object, e As EventArgs) Handles ButtonOnlySaveSettings.Click
        _Result = Result.SaveSettingsDontPrint
        Me.Close()
    End Sub

    ''' <summary>
    ''' Grips are hidden while the VectorDraw layout print manager works on the panel's full
    ''' document, then shown again once Show returns.
    ''' </summary>
    Private Sub ButtonAdvanced_Click(sender As Object, e As EventArgs) Handles ButtonAdvanced.Click
        GripsVisible(False)
        VectorDraw.Professional.Dialogs.frmLayoutPrintManager.Show(_pnlPrintSettings.FullDocument, True, True, False, "")
        GripsVisible(True)
    End Sub
End Class
End Namespace
