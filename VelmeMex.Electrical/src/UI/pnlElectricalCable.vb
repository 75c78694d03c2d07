' A settings panel that binds its controls to the project's ElectricalSettings through an
' XControlList and raises each edit of a bound control as an undo Command through DataChanged.
' UpdateControls refreshes the bound controls and then the unbound ones: the cable description
' label and the reduced-neutral pictures. The cable button builds a temporary Pinakas and seeds
' its incomer cable's grouping from DefaultGrouping. A standard-specific dialog then edits that
' grouping, and on OK a DefaultGrouping change is raised. Label1 is a recalculation warning that
' appears when a neutral option changes and is cleared whenever visibility changes.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms

Namespace UI
Partial Public Class pnlElectricalCable
    Implements IDataChanger, ILocalizable, IHasHelp

    Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements IDataChanger.DataChanged
    ReadOnly Property HelpTopic As String = "project/parameters/cable" Implements IHasHelp.HelpTopic

    Private WithEvents _xControls As XControlList
    Public ReadOnly Property ResxFiles As Generic.List(Of String) Implements ILocalizable.ResxFiles
        Get
            ResxFiles = Localization.ResourceFiles.GetResxFiles(String.Format("Electrical\{0}", Name))
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string until _xControls exists, so it can be called before the constructor
    ''' has created the list.
    ''' </summary>
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            Return If(_xControls Is Nothing, "", _xControls.GetMergedString(p1, param))
        End Get
    End Property

    Private _Project As ElectricalProject

    Public Sub New(project As ElectricalProject)
        MyBase.New()
        InitializeComponent()
        _Project = project
        Fonts.SetFont(Me, True)

        ' The list is built after InitializeComponent so that Name and the child controls exist,
        ' and its data source is set before UpdateControls reads from it.
        _xControls = New XControlList(Me, String.Format("Electrical\{0}", Name), False)
        _xControls.Localize(Applications.Application.Current.Language)
        _xControls.SetDatasource(_Project.ElectricalSettings, "Settings")

        Label1.Text = $"Αν αλλάξετε τον κανόνα του ουδετέρου{vbCrLf}ξανα-τρέξτε τον 'Υπολογισμό του Έργου'"
        Label1.Visible = False

        PictureBox1.Image = Imaging.Utils.GetImage("Electrical\cable_type_nyy.png")
        PictureBox4a.Image = Imaging.Utils.GetImage("Electrical\four-core-cable-with-reduced-neutral.jpg")
        PictureBox4b.Image = Imaging.Utils.GetImage("Electrical\four-core-cable-without-reduced-neutral.jpg")

        UpdateControls()
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _xControls.Localize(Language)
    End Sub

    Public Sub UpdateControls()
        _xControls.Update("")
        UpdateUnboundControls()
    End Sub

    Private Sub UpdateUnboundControls()
        ' Each description line is prefixed with vbCrLf, so the label starts with a blank line.
        ' For example, lines "A" and "B" give CrLf A CrLf B, and an empty list leaves the label
        ' blank.
        Dim Text As ExtendedList(Of String) = _Project.ElectricalSettings.DefaultGrouping.Description
        LabelCableDetails.Text = ""
        For I As Integer = 0 To Text.Count - 1
            LabelCableDetails.Text = LabelCableDetails.Text & vbCrLf & Text(I)
        Next

        'Show image for the selected reduced neutral cable type
        Select Case _Project.ElectricalSettings.ReducedNeutralConductorIndex
            Case Settings.ReducedNeutralConductorIsAppliedTo.AllCircuits
                PictureBox4a.Visible = True
                PictureBox4b.Visible = False
            Case Settings.ReducedNeutralConductorIsAppliedTo.NoneCircuit
                PictureBox4a.Visible = False
                PictureBox4b.Visible = True
            ' Any other value, such as the per-circuit option, shows both pictures.
            Case Else
                PictureBox4a.Visible = True
                PictureBox4b.Visible = True
        End Select
    End Sub

    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Command) Handles _xControls.ControlChangedData
        ' The panel is passed as sender so the host receives the Command the list produced.
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    Private Sub _OptReducedNeutralChanged(sender As Object, e As EventArgs) Handles optReducedNeutralAllCircuits.CheckedChanged, optReducedNeutralNoneCircuit.CheckedChanged, optReducedNeutralPerCircuit.CheckedChanged
        Label1.Visible = True
    End Sub

#Region "Πίνακες - Cable"
    Private Sub ButtonCableType_Click(sender As Object, e As EventArgs) Handles ButtonSelect.Click
        ' Only IncomerCable of this Pinakas is used, as a carrier for the grouping the dialog
        ' edits.
        Dim _Pin As New Pinakas(_Project.ElectricalSettings, "", Nothing, "", NodeTypeID.LowVoltage)
        _Pin.IncomerCable.Grouping = _Project.ElectricalSettings.DefaultGrouping
        Select Case _Project.ElectricalSettings.Standard
            Case ElectricalStandard.HD384
                Using frm As New frmHD384SelectCable(_Pin.IncomerCable, _Project.ElectricalSettings)
                    ' Cancelling returns before any change is raised, so the settings stay as they
                    ' were.
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            Case ElectricalStandard.IEC60364, ElectricalStandard.ELOT60364
                Using frm As New frmIEC60364SelectCable(_Pin.IncomerCable, _Project.ElectricalSettings)
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            Case ElectricalStandard.BS7671
                Using frm As New frmBS7671SelectCable(_Pin.IncomerCable, _Project.ElectricalSettings)
                    If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
        End Select

        Dim changes As New List(Of UndoableChange)
        ' The edited grouping and the current DefaultGrouping are both passed. The panel never
        ' assigns DefaultGrouping itself, so the UpdateControls call below shows whatever the
        ' DataChanged handler left there.
        changes.Add(New UndoableChange(_Project.ElectricalSettings, "DefaultGrouping", _Pin.IncomerCable.Grouping, _Project.ElectricalSettings.DefaultGrouping, Nothing, ""))
        Dim cmd As New Command(changes, "", Nothing, Nothing)
        RaiseEvent DataChanged(cmd, Me)

        UpdateControls()
    End Sub

    Private Sub ButtonShowListOf16mmCables_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Both the list panel and the dialog hosting it are disposed once the modal dialog closes.
        Using pnl As New pnlListOfCablesWithCrossSectionMoreThan16(_Project)
            Dim image As String = "Common\cable16.png"
            Dim header As String = "Διατομές αγωγών μονο-πολικών και τετρα-πολικών τρι-φασικών καλωδίων με διατομή S > 16mm²"
            Using frm As New frmGenericDialog(SimpleLocalization.L("Conductor cross-section of 3-phase 1-core and 4-cores cables with cross-section S > 16mm²", header), image, pnl, "Greek")
                frm.ShowDialog()
            End Using
        End Using
    End Sub
#End Region

    Private Sub me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The refresh runs on every show and hide so that settings changed elsewhere appear.
        ' Label1 is hidden after it because option changes made by the refresh can fire the
        ' CheckedChanged handler, which shows the warning.
        UpdateControls()
        Label1.Visible = False
    End Sub


End Class
End Namespace
