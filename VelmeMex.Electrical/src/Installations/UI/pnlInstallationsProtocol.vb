' Lets the user view and edit an electrical project's inspection protocol and YDE data through
' bound controls, plus a few unbound controls whose visibility and colours depend on project
' state. The constructor fills the category combo, builds the control list, localizes it, binds
' both data sources and then refreshes. Edits in bound controls arrive through ControlChangedData,
' go out as undo commands on DataChanged, and then trigger a full refresh. The category button
' does the same through a dialog, sending one two-field command that calls UpdateUnboundControls
' back.
Imports VelmeMex.Data
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.Undo

Namespace Installations.UI

Public Class pnlInstallationsProtocol

    Implements ILocalizable
    Implements IHasHelp
    Implements IRaisesGenericEvent
    Implements IDataChanger
    Implements IReceivesActions

#Region "Declarations"

    ''' <summary>
    ''' Declared WithEvents so that its ControlChangedData event reaches the handler below. It is
    ''' Nothing until the constructor creates it, which _Strings allows for.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Public ReadOnly Property HelpTopic As String = "project/parameters/inst/inspectionprotocol" Implements IHasHelp.HelpTopic
    ''' <summary>
    ''' Shown by UpdateUnboundControls whenever the YDE is not finalized. It is assigned directly
    ''' rather than through localization, so it stays the same in every language.
    ''' </summary>
    Const NotFinalizedDateWarning As String = "Κανονικά, Δεν αναγράφεται η ημερομηνία επικόλλησης στο έντυπο της ΥΔΕ γιατί είναι 'Μη οριστικοποιημένη'"

#End Region

#Region "Events"

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

#End Region

    Private _Project As ElectricalProject

    ''' <summary>
    ''' Localize and SetDatasource both use _Controls, so they must follow its creation.
    ''' UpdateControls runs last, so the first display already reflects both bound sources.
    ''' </summary>
    Public Sub New(ByVal Project As ElectricalProject)
        InitializeComponent()
        _Project = Project
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        FillComboBoxes()
        _Controls = New XControlList(Me, $"ElectricalInstallations\{Me.Name}", False)
        Localize(Applications.Application.Current.Language)
        _Controls.SetDatasource(_Project.InspectionProtocol, "InspectionProtocol")
        _Controls.SetDatasource(_Project.YDE, "YDE")
        UpdateControls()
    End Sub

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

#Region "Sequence & related"

    ''' <summary>
    ''' Refreshes on both showing and hiding, so project changes made while the panel was hidden
    ''' appear when it is shown again.
    ''' </summary>
    Private Sub ME_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Each item pairs the name from GetCategoryIndexName with its enum value. Clear keeps a
    ''' repeated call from duplicating entries.
    ''' </summary>
    Private Sub FillComboBoxes()
        With cbCategory.Items
            .Clear()
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.None, 0), YDE.YDECategory.None))
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.Residential, 0), YDE.YDECategory.Residential))
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.BusinessWithoutFlammable, 0), YDE.YDECategory.BusinessWithoutFlammable))
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.BusinessWithFlammable, 0), YDE.YDECategory.BusinessWithFlammable))
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.PublicEntertainment, 0), YDE.YDECategory.PublicEntertainment))
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.OutdoorFacilities, 0), YDE.YDECategory.OutdoorFacilities))
            .Add(New XComboItem(YDE.GetCategoryIndexName(YDE.YDECategory.ConstructionSite, 0), YDE.YDECategory.ConstructionSite))
        End With
    End Sub

    ''' <summary>
    ''' Before _Controls exists, this returns a placeholder such as "key not found!!" instead of
    ''' throwing.
    ''' </summary>
    Private ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            Return If(_Controls Is Nothing, $"{p1} not found!!", _Controls.GetMergedString(p1, param))
        End Get
    End Property

    Public ReadOnly Property ResxFiles As System.Collections.Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles($"ElectricalInstallations\{Me.Name}")
        End Get
    End Property


    ''' <summary>
    ''' The version picks the group box: YDE2004 shows only 23a, YDE2021 shows only 23b, and any
    ''' other value shows both.
    ''' </summary>
    Public Sub UpdateUnboundControls()
        If _Project.YDE.Version = YDE.YDEVersion.YDE2004 Then
            GroupBox23b.Visible = False
            GroupBox23a.Visible = True
        ElseIf _Project.YDE.Version = YDE.YDEVersion.YDE2021 Then
            GroupBox23a.Visible = False
            GroupBox23b.Visible = True

        Else
            GroupBox23a.Visible = True
            GroupBox23b.Visible = True
        End If
        ' Exactly one of the manual text box and the calculated label is visible, depending on the
        ' manual flag.
        TextNEXT_CHECK_DATE.Visible = _Project.InspectionProtocol.NextCheckDateManuallyFlag
        LabelNextCheckDateCalculated.Visible = Not (_Project.InspectionProtocol.NextCheckDateManuallyFlag)
        ' A wrong paste date is flagged in red on yellow, and the normal colours are restored
        ' otherwise.
        If _Project.InspectionProtocol.IsWrongPasteDate Then
            LabelNextCheckDateCalculated.BackColor = Color.Yellow
            LabelNextCheckDateCalculated.ForeColor = Color.Red
        Else
            LabelNextCheckDateCalculated.BackColor = Color.White
            LabelNextCheckDateCalculated.ForeColor = Color.Black
        End If

        InspectionProtocolLabelWarning.Text = NotFinalizedDateWarning
        InspectionProtocolLabelWarning.Visible = Not (_Project.YDE.IsFinalized)

        With _Project.InspectionProtocol

            ReInspectionDateCalculated.Visible = Not .ReInspectionManualFlag
            ReInspectionManualDate.Visible = .ReInspectionManualFlag
            TextBoxTimePeriodJustification.Visible = .ReInspectionManualFlag
            LabelTimePeriodJustification.Visible = .ReInspectionManualFlag
            ' This shows only in manual mode when the manual date is later than the automatic one.
            ' For example, a manual date one day after the auto date shows it, and equal dates
            ' hide it.
            LabelWrongDate.Visible = .ReInspectionManualFlag AndAlso .ReInspectionManualDate > .ReInspectionAutoDate

        End With
    End Sub

    ''' <summary>
    ''' Bound controls refresh first, and then the unbound visibility is recomputed from the
    ''' project.
    ''' </summary>
    Public Sub UpdateControls()
        _Controls.Update("")
        UpdateUnboundControls()
    End Sub

#End Region

    ''' <summary>
    ''' The command is passed to DataChanged listeners with this panel as the source, and then the
    ''' whole panel is refreshed.
    ''' </summary>
    Private Sub _xControls_ControlChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, Me)
        UpdateControls()
    End Sub

    ''' <summary>
    ''' The dialog starts from the current category and subcategory IDs. Cancelling returns before
    ''' any command is raised or any refresh happens.
    ''' </summary>
    Private Sub ButtonSelectYdeInstallationCategory_Click(sender As Object, e As EventArgs) Handles ButtonSelectYdeInstallationCategory.Click

        Dim subCategory As New Libraries.EHESubCategory
        subCategory.CategoryId = _Project.YDE.EHECategoryId
        subCategory.Id = _Project.YDE.EHESubCategoryId

        Using selForm As New frmYdeInstallationCategorySelection(subCategory)
            If selForm.ShowDialog() <> DialogResult.OK Then Return

            RaiseEvent DataChanged(GetChangeYdeInstallationCategoryCommand(selForm.Selection), Me)
        End Using
        ' Only bound controls are refreshed here, because the command itself carries
        ' UpdateUnboundControls as its callback.
        _Controls.Update("")
    End Sub

    ''' <summary>
    ''' Both IDs change within one command, so a single undo restores the category and the
    ''' subcategory together.
    ''' </summary>
    Private Function GetChangeYdeInstallationCategoryCommand(subCategory As Libraries.EHESubCategory) As Undo.Command

        Dim changes = New List(Of UndoableChange) From {
            New UndoableChange(_Project.YDE, "EHECategoryId", subCategory.CategoryId, Nothing, ""),
            New UndoableChange(_Project.YDE, "EHESubCategoryId", subCategory.Id, Nothing, "")
        }

        Return New Undo.Command(changes, "Αλλαγή κατηγορίας ΕΗΕ", AddressOf UpdateUnboundControls, Nothing)
    End Function

    ''' <summary>
    ''' The command name is compared case-insensitively, and only "ydeversionchanged" causes a
    ''' refresh. True is returned for every command, including ones that are not handled.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "ydeversionchanged"
                UpdateControls()
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Left empty, so keystrokes passed to this panel have no effect.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub
End Class
End Namespace
