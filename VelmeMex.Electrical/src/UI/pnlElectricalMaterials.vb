' Edits the material-related electrical settings of an electrical project, with preview images
' that follow the chosen options. An XControlList binds the designer-made controls to the
' project's settings object, and a few pictures not covered by that binding are refreshed by
' UpdateUnboundControls. The constructor runs in a fixed order: localize, fill the combo boxes,
' bind the settings, then draw the unbound pictures, which read those settings. When a bound
' control changes a value, the list raises ControlChangedData; the panel passes its undo command
' on as DataChanged and redraws the pictures.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.WindowsForms
Namespace UI

Partial Public Class pnlElectricalMaterials
    Implements Undo.IDataChanger
    Implements WindowsForms.ILocalizable
    Implements WindowsForms.IHasHelp

    ''' <summary>
    ''' Carries the undo command produced by a bound control, with this panel always given as
    ''' sender, so the host can record the change.
    ''' </summary>
    Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged

    Public ReadOnly Property HelpTopic As String Implements WindowsForms.IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Private _HelpTopic As String = "project/parameters/materials"

    Private WithEvents _xControls As XControlList

    Private _Project As ElectricalProject
    Private _ES As Settings

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            ' Uses the same resource key built from the panel's Name that the constructor gives to
            ' XControlList.
            Return Localization.ResourceFiles.GetResxFiles($"Electrical\{Name}")
        End Get
    End Property

    Default Friend ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            ' Before the control list exists, this returns placeholder text instead of failing on
            ' a null list.
            If _xControls Is Nothing Then Return $"{p1} not found!!"
            Return _xControls.GetMergedString(p1, param)
        End Get
    End Property

    Private ReadOnly Property ForBravotix As Boolean
        Get
            ' True when the running application's label, lowercased, contains a fixed fragment;
            ' this hides the manufacturer group and skips the product photos.
            Return Applications.Application.Current.Label.ToLowerInvariant.Contains("asmart")
        End Get
    End Property

    Private ReadOnly Property ImageNameMCBOption As String
        Get
            Dim res As String = ""
            ' The two flags pick one of four image names: letter check on and breaking capacity
            ' off gives MCB_YES_LETTER_NO_kA. This reads _ES, so it works only after the
            ' constructor has assigned it.
            Dim value As Boolean = _ES.ShowMCBTrippingCurveLetterCheck
            Dim value2 As Boolean = _ES.ShowMCBBreakingCapacity
            If value And value2 Then
                res = "MCB_YES_LETTER_YES_kA"
            ElseIf value And Not value2 Then
                res = "MCB_YES_LETTER_NO_kA"
            ElseIf Not value And value2 Then
                res = "MCB_NO_LETTER_YES_kA"
            Else
                res = "MCB_NO_LETTER_NO_kA"
            End If

            Return res

        End Get
    End Property

    Private ReadOnly Property ImageNameMCCBOption As String
        Get
            Dim res As String = ""
            ' Same four-way choice as the MCB image: settings check off and breaking capacity on
            ' gives MCCB_NO_SETTINGS_YES_kA.
            Dim value As Boolean = _ES.ShowMCCBSetingsCheck
            Dim value2 As Boolean = _ES.ShowMCCBBreakingCapacity
            If value And value2 Then
                res = "MCCB_YES_SETTINGS_YES_kA"
            ElseIf value And Not value2 Then
                res = "MCCB_YES_SETTINGS_NO_kA"
            ElseIf Not value And value2 Then
                res = "MCCB_NO_SETTINGS_YES_kA"
            Else
                res = "MCCB_NO_SETTINGS_NO_kA"
            End If

            Return res

        End Get
    End Property

    Public Sub New(ByVal Project As ElectricalProject)

        InitializeComponent()
        WindowsForms.Fonts.SetFont(Me, True)

        ' Created after InitializeComponent so the list can find the designer-made controls; it
        ' holds no data until SetDatasource.
        _xControls = New XControlList(Me, $"Electrical\{Name}", False)

        _xControls.Localize(Applications.Application.Current.Language)

        SetIcons()

        ' The combo items are added before binding so that the bound setting values can match
        ' existing items.
        FillComboBoxes()

        SetPictureBoxImages()

        _Project = Project
        ' _ES must be set before UpdateUnboundControls, because the image-name properties read
        ' from it.
        _ES = Project.ElectricalSettings
        _xControls.SetDatasource(_ES, "Electrical")

        GroupManufacturers.Visible = Not ForBravotix

        UpdateUnboundControls()

    End Sub

    Private Sub SetPictureBoxImages()
        If ForBravotix Then Exit Sub
        PictureBox1.Image = Imaging.Utils.GetImage($"SwitchgearMaterials\4pole abb mcb.jpg")
        PictureBox2.Image = Imaging.Utils.GetImage($"SwitchgearMaterials\MCCB PHOTO2.JPG")
        PictureBox3.Image = Imaging.Utils.GetImage($"SwitchgearMaterials\4pole residual current device.JPG")
    End Sub

    Public Sub Localize(ByVal Language As String) Implements WindowsForms.ILocalizable.Localize
        _xControls.Localize(Language)
    End Sub

    Private Sub SetIcons()
        PictureChangeOverSwitchMissing.Image = Imaging.Utils.GetImage($"Common\exclamation_32.png")
    End Sub

    Private Sub FillComboBoxes()
        ComboMinCartridge.Items.Clear()
        ComboMinCartridge.Items.Add(10)
        ComboMinCartridge.Items.Add(16)
        ComboMinCartridge.Items.Add(20)
        ComboMinCartridge.Items.Add(25)

        cbMCBIcn.Items.Clear()
        ' Offers the same standard breaking-capacity values that frmSetPinakasIcn defines, copied
        ' one by one into the list.
        frmSetPinakasIcn.StandardIcn.ToList.ForEach(Sub(i As Double) cbMCBIcn.Items.Add(i))


        cbMCCBIcu.Items.Clear()
        frmSetPinakasIcn.StandardIcu.ToList.ForEach(Sub(i As Double) cbMCCBIcu.Items.Add(i))

        cbManufacturer.Items.Clear()
        ' Each item pairs its display text with a manufacturer value; "-" stands for the neutral
        ' choice.
        cbManufacturer.Items.Add(New XComboItem("-", Libraries.Material.Manufacturers.Neutral))
        cbManufacturer.Items.Add(New XComboItem("ABB", Libraries.Material.Manufacturers.ABB))
        cbManufacturer.Items.Add(New XComboItem("CHINT", Libraries.Material.Manufacturers.CHINT))
        cbManufacturer.Items.Add(New XComboItem("HAGER", Libraries.Material.Manufacturers.HAGER))
        cbManufacturer.Items.Add(New XComboItem("Legrand", Libraries.Material.Manufacturers.Legrand))
        cbManufacturer.Items.Add(New XComboItem("Schneider", Libraries.Material.Manufacturers.Schneider))
        cbManufacturer.Items.Add(New XComboItem("SIEMENS", Libraries.Material.Manufacturers.SIEMENS))
        cbManufacturer.Items.Add(New XComboItem("BravoTix", Libraries.Material.Manufacturers.Bravotix))
    End Sub

    Public Sub UpdateControls()
        ' Refreshes the bound controls first, then the pictures that the binding does not cover.
        _xControls.Update("")
        UpdateUnboundControls()
    End Sub

    Private Sub UpdateUnboundControls()
        ' The neutral-pole option switches between the single-pole image and the pole-plus-neutral
        ' image.
        Dim poles As String = If(_ES.MCB_NEUTRAL_POLE_Check, "HAGER_MCB_1PN", "HAGER_MCB_1P")
        PictureMCBNeutralPole.Image = Imaging.Utils.GetImage($"SwitchgearMaterials\{poles}.jpg")
        PictureMCBOptions.Image = Imaging.Utils.GetImage($"SwitchgearMaterials\{ImageNameMCBOption}.jpg")
        PictureMCCBOptions.Image = Imaging.Utils.GetImage($"SwitchgearMaterials\{ImageNameMCCBOption}.jpg")
        ' The warning panel is shown only when the project scope is ImprintOnly.
        PanelWarning2.Visible = _ES.ProjectScope = ScopeOfProject.ImprintOnly
    End Sub

    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _xControls.ControlChangedData
        ' Bound controls do not redraw the preview pictures, so these are refreshed after the
        ' command is passed on.
        RaiseEvent DataChanged(cmd, Me)
        UpdateUnboundControls()
    End Sub

    Private Sub pnlElectricalMaterials_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Re-reads every control each time visibility changes, so the panel shows the current
        ' settings when it appears.
        UpdateControls()
    End Sub
End Class
End Namespace
