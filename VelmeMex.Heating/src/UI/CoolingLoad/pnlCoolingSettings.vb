Imports VelmeMex.Applications
Imports VelmeMex.Climatisation.Libraries
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls

Namespace UI.CoolingLoad
''' <summary>
''' The project's cooling settings (the "Project settings" node of the cooling load tree): the
''' room air circulation, and the activity of the people and the schedules of people, lighting,
''' ventilation and miscellaneous loads that new room loads take. Each combo is bound to its
''' CoolingSettings property through an XComboBox, so every change is one undoable command.
''' </summary>
Public Class pnlCoolingSettings
    Implements IDataChanger, IReceivesActions

    Private ReadOnly _Project As HeatingProject
    Private ReadOnly _XCombos As New List(Of XComboBox)

    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged

    Public Sub New(project As HeatingProject)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _Project = project

        labelAirCirculation.Text = SimpleLocalization.L("Room air circulation", "Κυκλοφορία αέρα χώρου")
        labelActivity.Text = SimpleLocalization.L("People activity", "Δραστηριότητα ανθρώπων")
        labelPeopleSchedule.Text = SimpleLocalization.L("People schedule", "Χρονοπρόγραμμα ανθρώπων")
        labelLightingSchedule.Text = SimpleLocalization.L("Lighting schedule", "Χρονοπρόγραμμα φωτισμού")
        labelVentilationSchedule.Text = SimpleLocalization.L("Ventilation schedule", "Χρονοπρόγραμμα αερισμού")
        labelMiscSchedule.Text = SimpleLocalization.L("Miscellaneous schedule", "Χρονοπρόγραμμα συσκευών")

        ' The air circulation combo is an enum property: XComboBox lists its values itself. The
        ' other combos list the library's activities and the project's schedules, the schedules
        ' after a "-" item for none.
        cbActivity.Items.AddRange(ActivitiesLibrary.Instance.Activities.Select(Function(a) New XComboItem(a.Name, a)).ToArray)
        For Each cb In {cbPeopleSchedule, cbLightingSchedule, cbVentilationSchedule, cbMiscSchedule}
            cb.Items.Add(New XComboItem("-", Nothing))
            cb.Items.AddRange(project.Schedules.Select(Function(s) New XComboItem(s.Name, s)).ToArray)
        Next

        For Each cb In {cbAirCirculation, cbActivity, cbPeopleSchedule, cbLightingSchedule, cbVentilationSchedule, cbMiscSchedule}
            Dim xcb As New XComboBox(cb)
            AddHandler xcb.ChangedData, AddressOf XCombo_ChangedData
            xcb.Datasource = project.CoolingSettings
            _XCombos.Add(xcb)
        Next
    End Sub

    Private Sub XCombo_ChangedData(sender As XControl, cmd As Command)
        ' The XComboBox has already applied the command; the main form records it for undo.
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Shows the settings again, e.g. after undo or redo changed them.
    ''' </summary>
    Public Sub UpdateControls()
        _XCombos.ForEach(Sub(x) x.Update())
    End Sub

    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "afterundo", "afterredo"
                UpdateControls()
                Return True
        End Select
        Return False
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub
End Class
End Namespace
