' A WinForms panel that edits a project's electrician and YDE data through designer controls bound
' by an XControlList, and reports each edit to listeners as an undo command through DataChanged.
' The constructor prepares fonts, icons and the fixed combo lists, then builds the control list,
' localizes it and binds the two data sources before the first refresh. Commands arriving through
' Action either replace the project's electrician with a copy chosen from the electrician library,
' or store a copy of the current electrician in that library. Buttons fill or clear the two image
' path boxes, after which the bound controls are refreshed.
Imports VelmeMex.Data
Imports VelmeMex.Undo
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WindowsForms

Namespace Installations.UI
Public Class pnlInstallationsElectrician
    Implements IDataChanger
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements ILocalizable
    Implements IHasHelp

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    Public ReadOnly Property HelpTopic() As String Implements IHasHelp.HelpTopic
        Get
            Return HELP_TOPIC
        End Get
    End Property
    Private WithEvents _Controls As VelmeMex.WindowsForms.XControlList
    Private _project As ElectricalProject
    ''' <summary>
    ''' Gets a localized string from the control list and merges the extra parameters into it;
    ''' before _Controls exists it returns a plain "not found" text instead of throwing.
    ''' </summary>
    Private ReadOnly Property _strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If Not _Controls Is Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found!!", p1)
            End If
        End Get
    End Property

#Region " Localizable"
    Public ReadOnly Property ResxFiles() As System.Collections.Generic.List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resource path is built from the panel's Name, the same key the control list
            ' uses, so renaming the panel changes which resources both of them read.
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(String.Format("ElectricalInstallations\{0}", Name))
        End Get
    End Property
    ''' <summary>
    ''' Keystrokes are accepted but ignored.
    ''' </summary>
    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements VelmeMex.WindowsForms.IReceivesActions.ProcessKeyStroke
    End Sub
#End Region

    Const HELP_TOPIC As String = "project/parameters/inst/electrician"
    Public Sub New(ByVal Project As ElectricalProject)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _project = Project
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        SetIcons()
        FillComboBoxes()
        ' The list needs the designer controls from InitializeComponent; localization runs before
        ' binding, and UpdateControls then pushes the bound values into the controls.
        _Controls = New VelmeMex.WindowsForms.XControlList(Me, String.Format("ElectricalInstallations\{0}", Name), False)
        Localize(Applications.Application.Current.Language)
        ' The keys "Electrician" and "YDE" name the two sources; later calls such as
        ' Update("Electrician") refer to them.
        _Controls.SetDatasource(Project.Electrician, "Electrician")
        _Controls.SetDatasource(Project.YDE, "YDE")
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Refreshes whenever visibility changes, so values edited elsewhere show when the panel
    ''' reappears.
    ''' </summary>
    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        UpdateControls()
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

#Region "General"


    Private Sub SetIcons()
        btnRemoveImage1.Image = VelmeMex.Imaging.Utils.GetImage("Common\black_x_16.png")
        btnRemoveImage1.Text = ""
        btnRemoveImage2.Image = VelmeMex.Imaging.Utils.GetImage("Common\black_x_16.png")
        btnRemoveImage2.Text = ""
    End Sub

    ''' <summary>
    ''' Each list is cleared first so a repeated call does not duplicate entries; both instrument
    ''' combos get the same seven names.
    ''' </summary>
    Private Sub FillComboBoxes()
        With cbInstrumentName1.Items
            .Clear()
            .Add("BENNING")
            .Add("FLUKE")
            .Add("MACROTEST")
            .Add("Megger")
            .Add("METREL")
            .Add("Sonel")
            .Add("Testboy")
        End With
        With cbInstrumentName2.Items
            .Clear()
            .Add("BENNING")
            .Add("FLUKE")
            .Add("MACROTEST")
            .Add("Megger")
            .Add("METREL")
            .Add("Sonel")
            .Add("Testboy")
        End With
        With cbLicenceCategory.Items
            .Clear()
            .Add("Α' Ειδικότητα/ 3η Ομάδα")
            .Add("ΗΛΕΚΤΡΟΛΟΓΟΣ ΜΗΧΑΝΙΚΟΣ")
        End With
        With cbForeas.Items
            .Clear()
            .Add("Δ/ΝΣΗ ΑΝΑΠΤΥΞΗΣ ΠΕΡΙΦΕΡΕΙΑΣ ΑΤΤΙΚΗΣ")
            .Add("Τ.Ε.Ε.")
        End With
        With cbEidikotita.Items
            .Clear()
            .Add("ΗΛΕΚΤΡΟΛΟΓΟΣ ΕΓΚΑΤΑΣΤΑΤΗΣ")
            .Add("ΠΤΥΧ.ΗΛΕΚΤΡΟΛΟΓΟΣ ΜΗΧΑΝΙΚΟΣ Τ.Ε.")
            .Add("ΔΙΠΛ.ΗΛΕΚΤΡΟΛΟΓΟΣ ΜΗΧΑΝΙΚΟΣ")
        End With
    End Sub
#End Region

#Region "IReceivesActions"
    ''' <summary>
    ''' Commands are matched case-insensitively; an unknown command does nothing but still returns
    ''' True.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant()
            Case "selectelectrician"
                SelectElectricianFromLibrary()
            Case "addelectriciantolib"
                AddElectricianToLibrary()
        End Select
        Return True
    End Function

    Private Sub SelectElectricianFromLibrary()
        Dim pnlLibraries As New Libraries.UI.pnlLibElectricians(Libraries.UI.pnlLibElectricians.Mode.SelectElectrician, Applications.Application.Current.Language)
        Dim f = New frmGenericDialog(_strings("SelectElectrician"), "Common\helmet.png", pnlLibraries, Applications.Application.Current.Language)
        Dim dr = f.ShowDialog()
        If dr = System.Windows.Forms.DialogResult.OK Then
            'Create a copy of the chosen item in the library so there is no canged to the original element
            If Not pnlLibraries.Electrician Is Nothing Then
                Dim copy = VelmeMex.Reflection.CopyUtil.GetCopy(pnlLibraries.Electrician)
                ' The change targets the project's "Electrician" property with the copy as the new
                ' value and the current electrician as the old one, so undoing restores the
                ' previous object.
                Dim cmd As New Undo.Command(New Undo.UndoableChange(_project, "Electrician", copy, _project.Electrician, Nothing, ""),
                                            _strings("ChangedElectrician"), Nothing, Nothing)
                cmd.Execute(False)
                ' Rebinding is needed because the project now holds a different object; otherwise
                ' the controls would keep editing the replaced electrician.
                _Controls.SetDatasource(_project.Electrician, "Electrician")
                ' Listeners receive the command after it has already been executed.
                RaiseEvent DataChanged(cmd, Me)

            End If
        End If
    End Sub
    Private Sub AddElectricianToLibrary()
        Try
            Dim libElectricians = New Libraries.Electricians
            Dim found = False
            ' Names are compared trimmed and lowercased with the invariant culture, so "ABC " and
            ' "abc" count as the same electrician.
            If Not libElectricians.Electricians.GetItem(Function(item As Electrician) item.Name.Trim.ToLower(System.Globalization.CultureInfo.InvariantCulture) = _project.Electrician.Name.Trim.ToLower(System.Globalization.CultureInfo.InvariantCulture)) Is Nothing Then
                found = True
            End If
            ' res starts at Yes so a new name is added without asking; answering Yes on a
            ' duplicate adds a second entry with the same name rather than replacing the first.
            Dim res = Microsoft.VisualBasic.MsgBoxResult.Yes
            If found Then
                'found project with same name
                res = MsgBox(_strings("ElectricianAlreadyExists", _project.Electrician.Name), vbQuestion Or vbYesNo)
                If res = MsgBoxResult.No Then
                    Return
                End If
            End If

            If res = vbYes Then
                ' A copy is stored so later edits to the project's electrician do not alter the
                ' library entry; Save writes the library after the Add.
                Dim new_Electrician = VelmeMex.Reflection.CopyUtil.GetCopy(_project.Electrician)
                libElectricians.Electricians.Add(new_Electrician)
                libElectricians.Save()
                MsgBox(_strings("AddedElectricianToLibrary", new_Electrician.Name), vbInformation)
            End If
        Catch ex As Exception
            MsgBox(_strings("ErrorAddingElectrician", _project.Electrician.Name, ex.Message), vbCritical)
        End Try
    End Sub
#End Region

#Region "Update"
    ''' <summary>
    ''' Empty; there are no unbound controls to refresh.
    ''' </summary>
    Private Sub UpdateUnboundControls()

    End Sub
    Public Sub UpdateControls()
        _Controls.Update("")
        UpdateUnboundControls()
    End Sub


#End Region


#Region "Handlers"
    ''' <summary>
    ''' Each edit made through a bound control is forwarded, then every control is refreshed so
    ''' values that depend on the edit show up.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(ByVal sender As VelmeMex.WindowsForms.XControl, ByVal cmd As VelmeMex.Undo.Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()
    End Sub

    ''' <summary>
    ''' One handler serves both browse buttons; the sender decides which text box receives the path.
    ''' Nothing changes unless the returned path names an existing file, and only the controls bound
    ''' to the Electrician source are then updated.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse1.Click, btnBrowse2.Click
        Dim file = Dialogs.SelectFile(_strings("Message_Photo"), Applications.Application.Current.Folders.MyDocumentsFolder(),
                                      "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
        If IO.File.Exists(file) Then
            Select Case True
                Case sender Is btnBrowse1 : textImage1.Text = file
                Case sender Is btnBrowse2 : textImage2.Text = file
            End Select
            _Controls.Update("Electrician")
        End If
    End Sub
    ''' <summary>
    ''' The sender decides which image box is cleared, whether it is a browse button or a remove
    ''' button; all controls are then updated.
    ''' </summary>
    Private Sub btnRemoveImage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case True
            Case sender Is btnBrowse1 : textImage1.Text = ""
            Case sender Is btnBrowse2 : textImage2.Text = ""
            Case sender Is btnRemoveImage1 : textImage1.Text = ""
            Case sender Is btnRemoveImage2 : textImage2.Text = ""
        End Select
        _Controls.Update("")
    End Sub


#End Region
End Class
End Namespace
