' Builds a dialog for choosing a library cable for one cable under an IEC 60364 grouping. The
' constructor localizes the form and builds a window title from the circuit role, the protective
' device and the minimum cross-section. It then loads a grid of library cables filtered by pole
' count and by the neutral and PE options. When a grid row is activated, the form either records
' an undoable change of the grouping's library cable and recalculates, or snaps the selection back
' to the current library cable. Code that activates rows itself must set _lRowActivateByCode
' around the activation.
Option Strict On
Option Explicit On
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Undo

Namespace UI
    Partial Public Class frmIEC60364SelectCable
        Inherits System.Windows.Forms.Form
        Implements ILocalizable

#Region " Windows Form Designer generated code "

        Public Sub New(ByVal cable As Elements.Cable, ByVal settings As Settings)

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            ' The control list must exist before the Me("...") lookups below, because the default
            ' _Strings property returns the key with " not found" while _Controls is Nothing.
            _Controls = New VelmeMex.WindowsForms.XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
            _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
            WindowsForms.Fonts.SetFont(Me, True)
            SetIcons()
            SetLabelsCursors()
            ActiveCable = cable
            _settings = settings

            ' DirectCast raises InvalidCastException if the cable's grouping is not a
            ' GroupingIEC60364, so this form only works with that grouping type.
            _Grouping = DirectCast(ActiveCable.Grouping, Elements.GroupingIEC60364)

            Dim origTitle As String = String.Format("IEC 60364-5-52, {0} ,  {1}", Me("Title"), cable.Circuit.Pinakas)
            ' Under the ELOT standard, every "IEC" in the title is replaced by the Greek
            ' abbreviation, including the one in the standard name.
            If settings.Standard = ElectricalStandard.ELOT60364 Then origTitle = origTitle.Replace("IEC", "ΕΛΟΤ")

            ' Incomer titles use the panel's phases and voltage. Extra incomers also name the
            ' feeding source. Other roles show the circuit number, the load's phases and the cable
            ' voltage.
            Select Case cable.Circuit.Role
                Case Elements.Circuit.Roles.Incomer
                    Me.Text = String.Format("{0} , {1}, {2}~{3:N0} V", origTitle, Me("SupplyCable"), cable.Circuit.Pinakas.Phases, cable.Circuit.Pinakas.Voltage)

                Case Elements.Circuit.Roles.ExtraIncomer
                    Me.Text = String.Format("{0} , {1} : {2}, {3}~{4:N0} V", origTitle, Me("SuplyCableFromACSource"), cable.Circuit.Load.FeedingSource.ShortName, cable.Circuit.Pinakas.Phases, cable.Circuit.Pinakas.Voltage)

                Case Else
                    Me.Text = String.Format("{0} , {1} {2} , {3}~{4:N0} V", origTitle, Me("CircuitNo"), cable.Circuit.SingleLineNo, cable.Circuit.Load.Phases, cable.Voltage)
            End Select

            ' The protective device is added to the title only when the feeder circuit has
            ' overcurrent material. MCCB and ACB show both In and I1 from the feeder circuit.
            ' Fuses and MCBs label the circuit's I1 as In.
            If (ActiveCable.FeederCircuit.OvercurrentMaterial IsNot Nothing) Then
                With ActiveCable.FeederCircuit.OvercurrentMaterial
                    Select Case .ProtectiveDevice
                        Case Material.ProtectiveDeviceTypes.Fuse
                            Me.Text &= String.Format(", Fuse, In={0:N0} A", ActiveCable.Circuit.I1)
                        Case Material.ProtectiveDeviceTypes.MCB
                            Me.Text &= String.Format(", MCB, In={0:N0} A", ActiveCable.Circuit.I1)
                        Case Material.ProtectiveDeviceTypes.MCCB, Material.ProtectiveDeviceTypes.ACB
                            Me.Text &= String.Format(", MCCB/ACB, In={0:N0} A , I1={1:N0} A", ActiveCable.FeederCircuit.In, ActiveCable.FeederCircuit.I1)

                        Case Else
                            Me.Text &= String.Format(", In/I1={0:N0} A", ActiveCable.Circuit.In)
                    End Select
                End With
            End If

            ' The title ends with the minimum section to one decimal, for example 2.5 gives
            ' "Smin=2.5 mm²".
            Me.Text &= String.Format(", Smin={0:N1} mm²", ActiveCable.Minmm2)
            ButtonLib.Image = VelmeMex.Imaging.Utils.GetImage("common\LibraryBrowse16.png")

            ' ElotForm and Imax are extra grid columns that get their values in
            ' GridCables_InitializeRow rather than from the Cable objects.
            _xGridCables = New XGrid(GridCables, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Editable, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, New String() {"ElotForm", "Imax"}, 1)
            _xGridCables.SetInitiateGridMethod(AddressOf InitializeGridCables)
            FillComboBoxes()
            _ThreePolesFilter = Libraries.Cable.GetThreePolesCablesFilter(cable.Circuit.Phases)

            ' The four-pole filter depends on whether the neutral is reduced and whether PE is not
            ' a separate conductor.
            _FourPolesFilter = Libraries.Cable.GetFourPolesCablesFilter(ActiveCable.ReducedNeutralFlag, Not cable.Grouping.PESeparateConductorCheck)

            Dim cables As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Libraries.Cable) = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, _ThreePolesFilter)

            ' When a four-core query finds nothing, the two reduced-neutral filters are relaxed to
            ' their non-reduced forms with every three-pole filter allowed. If the list is still
            ' empty, or the filter was some other value, all four-pole cables of the type are
            ' loaded.
            If _Grouping.CablePoles = 4 AndAlso cables.Count = 0 Then 'application for no separate N
                Select Case _FourPolesFilter
                    Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                        _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                        cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)

                    Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                        _FourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                        cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, _FourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)
                End Select

                If cables.Count = 0 Then
                    cables = _Grouping.CableType.GetCables(_Grouping.CablePoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
                End If
            End If

            _Controls.SetDatasource(ActiveCable, "Cable")
            ' Binding the data source can activate a row, so the flag keeps that activation from
            ' being recorded as an undo step or snapped back.
            _lRowActivateByCode = True
            _xGridCables.Datasource = cables

            _lRowActivateByCode = False
            ' Imprint-only projects show the parallel-cables group. All other project scopes show
            ' the sizing group.
            If _settings.ProjectScope = ScopeOfProject.ImprintOnly Then
                GroupCableNoOfParallel.BringToFront()
            Else
                GroupCableSizing.BringToFront()
            End If
            UpdateControls()
        End Sub

#End Region


        ''' <summary>
        ''' Collects one command per manual cable choice made in this dialog. GetChanges reads these
        ''' commands back.
        ''' </summary>
        Private _UndoController As New VelmeMex.Undo.UndoController("", "")

        Private _Initiallized As Boolean = False
        Private _lRowActivateByCode As Boolean = False
        Private _lChangeByCode As Boolean = False
        Private _lGridMustByVisuallyUpadated As Boolean = True

        Private WithEvents _Controls As WindowsForms.XControlList

        Private WithEvents _Grouping As Elements.GroupingIEC60364

        ''' <summary>
        ''' Default property, so Me("key", args) returns the merged localized string for the key.
        ''' </summary>
        Default Friend ReadOnly Property _Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
            Get
                If _Controls IsNot Nothing Then
                    Return _Controls.GetMergedString(p1, param)
                Else
                    Return p1 & " not found"
                End If
            End Get
        End Property

        Public ReadOnly Property ResxFiles() As List(Of String) Implements ILocalizable.ResxFiles
            Get
                Return ResourceFiles.GetResxFiles(Me.Name)
            End Get
        End Property

        Private WithEvents _xGridCables As WindowsForms.XGrid

        ''' <summary>
        ''' Layout callback for the XGrid: two-line headers, no row selection, a wider ElotForm
        ''' column, and then localized headers.
        ''' </summary>
        Private Sub InitializeGridCables(ByVal layout As UltraGridLayout)
            With layout.Bands(0)
                .ColHeaderLines = 2
                .Override.SelectTypeRow = SelectType.None
                .Columns("ElotForm").Width = 160
            End With
            _xGridCables.Localize(VelmeMex.Applications.Application.Current.Language, True)
        End Sub

        Private Sub GridCable_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridCables.AfterRowActivate

            ' Row activations caused by code are ignored.
            If _lRowActivateByCode Then Exit Sub

            ' In manual mode the change stores the active row's cable as the new libCable and the
            ' current one as the old value. It is executed through the undo controller, and then
            ' the cable is recalculated.
            If ActiveCable.ManuallyFlag Then
                Dim undoCommand As New VelmeMex.Undo.Command()

                undoCommand.Changes.Add(New UndoableChange(ActiveCable.Grouping, "libCable", GridCables.ActiveRow.ListObject, ActiveCable.Grouping.libCable, Nothing, ""))
                _UndoController.AddExecute(undoCommand)
                ActiveCable.CalculateCable(True, False)
                UpdateControls()
            Else
                ' In automatic mode the user cannot override the choice. The grid is put back on
                ' the grouping's library cable, with the flag set so this handler does not run
                ' again for it.
                _lRowActivateByCode = True
                Grids.ActivateGridRow(GridCables, _Grouping.libCable)
                _lRowActivateByCode = False
            End If

        End Sub


        Private Sub GridCables_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridCables.InitializeRow
            Dim rowCable As Libraries.Cable = DirectCast(e.Row.ListObject, Libraries.Cable)
            ' Imax shows the cable's per-cable current rating for that library cable. Rows whose
            ' rating is zero are hidden.
            e.Row.Cells("Imax").Value = ActiveCable.GetIr_per_cable(rowCable)
            If ActiveCable.GetIr_per_cable(rowCable) = 0 Then e.Row.Hidden = True

            ' The ElotForm column is filled only for NYY cables when the setting to use NYY
            ' instead of E1VV is on.
            If _Grouping.CableType.ID = CableTypeIndex.NYY AndAlso _settings.NYY_instead_E1VVCheck Then
                e.Row.Cells("ElotForm").Value = Trim(rowCable.Form)
            End If
        End Sub

        Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
            _Controls.Localize(Language)
        End Sub


        Public ReadOnly Property GetChanges() As List(Of VelmeMex.Undo.UndoableChange)
            Get
                Dim l As New List(Of UndoableChange)
                ' Flattens every command's changes into one list, in the order the commands were
                ' added.
                _UndoController.Commands.ForEach(Sub(z) l.AddRange(z.Changes))
                Return l
            End Get
        End Property

    End Class
End Namespace
