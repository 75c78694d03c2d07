' Runs a calculation and check pass over every distribution board under one root node, in a dialog
' with three localized grids for warnings, errors and calculated boards. The constructor collects
' all Pinakas objects below the root and the ones with no sub-nodes. Pressing Start calculates
' boards level by level from those leaves upward, then runs the low-voltage DUTotal step and walks
' every board's busbar elements to fill the error and warning lists. The lists are BindingLists
' bound to XGrid wrappers, so each addition appears after the grid's Update call.
Imports System.ComponentModel
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications

Namespace UI
Public Class frmCalculateAndCheckProject

    ''' <summary>
    ''' Root node passed in; every board processed later is found beneath it.
    ''' </summary>
    Private _PPCNode As VelmeMex.Electrical.Elements.DistributionNode
    Private _ES As Settings
    ''' <summary>
    ''' These three lists are the grids' data sources and only grow during a run; nothing here
    ''' clears them.
    ''' </summary>
    Private _Warnings As New BindingList(Of Warning)
    Private _Errors As New BindingList(Of DistributionError)
    Private _Calculations As New BindingList(Of Elements.Pinakas)
    Private _Controls As XControlList
    Private _xGridWarnings As XGrid
    Private _xGridErrors As XGrid
    Private _xGridCalculations As XGrid
    ''' <summary>
    ''' Filled once in the constructor and reused by the depth count, the DUTotal step and the check
    ''' loop.
    ''' </summary>
    Private _AllPinakes As ExtendedList(Of Elements.Pinakas)
    ''' <summary>
    ''' Starting set for the bottom-up calculation: boards whose SubNodes collection is empty.
    ''' </summary>
    Private _PinakesWithoutSubNodes As New ExtendedList(Of Elements.Pinakas)

#Region "Constructor/destructor"

    Public Sub New(pPCNode As Elements.DistributionNode, electricalSettings As Settings)
        InitializeComponent()
        _PPCNode = pPCNode
        _ES = electricalSettings
        ' The control list must exist before any Me(...) lookup, since the default property falls
        ' back to a "not found" text without it.
        _Controls = New XControlList(Me, String.Format("electrical\{0}", Name), False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        SetIcons()

        LabelMessage.Text = ""

        Text = Me("Title")

        'warnings grid
        _xGridWarnings = New XGrid(GridWarnings, GridMode.Normal, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, New String() {"Pinakas.ShortName", "BusbarElement.Name", "Message"}, 2)
        ' Each grid's layout callback runs InitiateGrids, so all three grids share one look.
        _xGridWarnings.SetInitiateGridMethod(AddressOf InitiateGrids)
        _xGridWarnings.Datasource = _Warnings

        'errors grid
        _xGridErrors = New XGrid(GridErrors, GridMode.Normal, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, New String() {"Pinakas.ShortName", "Message"}, 2)
        _xGridErrors.SetInitiateGridMethod(AddressOf InitiateGrids)
        _xGridErrors.Datasource = _Errors

        'calculations grid
        _xGridCalculations = New XGrid(GridCalculations, GridMode.Normal, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Me.Name, New String() {"ShortName", "kWFinalAbsorbed"}, 2)
        _xGridCalculations.SetInitiateGridMethod(AddressOf InitiateGrids)
        _xGridCalculations.Datasource = _Calculations

        _AllPinakes = _PPCNode.GetSubPinakesRecursive()

        'kataskevi pinaka xwris ypoPinakes
        For Each instPinakas As Pinakas In _AllPinakes
            If instPinakas.SubNodes.Count = 0 Then
                _PinakesWithoutSubNodes.Add(instPinakas)
            End If
        Next
    End Sub

    Private Sub SetIcons()
        tabCalculations.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Electrical\lightning_16.png")
        tabErrors.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\data_error_16x16.png")
        tabWarnings.Tab.Appearance.Image = VelmeMex.Imaging.Utils.GetImage("Common\information_16.png")

        picCurvesInfo.Image = VelmeMex.Imaging.Utils.GetImage("common\information_32.png")
        LabelCurvesInfo.Text = Me("PressStartToBegin")

    End Sub

#End Region

    ''' <summary>
    ''' Default property, so Me("Key") fetches a merged translated string; without a control list it
    ''' returns "Key not found".
    ''' </summary>
    Default Public ReadOnly Property Strings(p1 As String, ParamArray param As String()) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found", p1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Start handler: locks both buttons during the run and re-enables only Close at the end, so a
    ''' finished run cannot be started again.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Start_Button.Click
        Close_Button.Enabled = False
        Start_Button.Enabled = False
        picCurvesInfo.Visible = False
        LabelCurvesInfo.Visible = False
        LabelMessage.Text = Me("InitMessage")
        Util.Wait(1)

        ' The outer bar counts levels; each pass of the while loop below advances it by one.
        ProgressBar1.Maximum = MaxPinakesDepth
        Dim CurrentPinakesList As New List(Of Elements.Pinakas)
        CurrentPinakesList.AddRange(Me._PinakesWithoutSubNodes.ToArray)

        ' Each pass calculates one level, then moves to the list GetUniqueParentPinakes returns
        ' for it, so a level runs only after the level below it; the loop ends when that list is
        ' empty.
        While CurrentPinakesList.Count > 0
            ProgressBar1.Value += 1

            ProgressBar2.Value = 0
            ProgressBar2.Maximum = CurrentPinakesList.Count

            For Each paPinakas As Elements.Pinakas In CurrentPinakesList
                If paPinakas.ParentPinakas IsNot Nothing Then
                    LabelUnitPanelName.Text = String.Format("{0} / {1}", paPinakas.ShortName, paPinakas.ParentPinakas.ShortName)
                Else
                    LabelUnitPanelName.Text = paPinakas.ShortName
                End If
                LabelUnitPanelName.Update()

                ProgressBar2.Value += 1

                ' Per board: kW and incomer cable first, then circuits, then materials, with the
                ' flags passed as shown.
                paPinakas.CalculatekWAndIncomerCable(True)
                paPinakas.CalculateCircuits(False)
                paPinakas.CalculateMaterials()

                ' A board is added once per pass that includes it, so the Calculations tab count
                ' is the number of calculations made.
                _Calculations.Add(paPinakas)
                _xGridCalculations.Update(Nothing)

            Next

            CurrentPinakesList = ElectricalProject.GetUniqueParentPinakes(CurrentPinakesList)

        End While 'loop

        'end of list check for DUTotal

        For Each paPinakas As Elements.Pinakas In Me._AllPinakes
            ' Exit For stops at the first low-voltage board in _AllPinakes; the DUTotal step is
            ' called on that board alone.
            If paPinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                paPinakas.CalculateLowVoltagePinakesDUTotal()
                Exit For
            End If
        Next


        'Deltau calculation

        For Each paPinakas As Elements.Pinakas In Me._AllPinakes
            LabelMessage.Text = String.Format("{0} ({1})", paPinakas.ShortName, paPinakas.Name)
            ' A board not connected to its parent gets an error entry.
            If paPinakas.IsConnectedToParent = False Then
                AddError(paPinakas)
            End If

            ' Every busbar element is visited, but only those that cast to Circuit get the
            ' sub-panel and voltage-drop checks; the material check runs for all.
            For Each paBusbarElement As Elements.BusbarElement In paPinakas.MainBusbar.GetBusBarElementsRecursive()
                Dim paCircuit As Elements.Circuit = TryCast(paBusbarElement, Elements.Circuit)

                If paCircuit IsNot Nothing AndAlso paCircuit.Load.LoadType = LoadTypes.SubPanel Then
                    If paCircuit.Load.SubNode Is Nothing Then
                        AddMissingSubNodeConnection(paCircuit)
                    End If
                End If

                ' The limit depends on the load type. Example: a lighting circuit with
                ' Cable.DUtotal 3.20 against a DUmaxTotal_light of 3.00 gives a warning.
                Dim limitDU As Double = _ES.DUmaxTotal_other
                If paCircuit IsNot Nothing AndAlso paCircuit.Load.LoadType = LoadTypes.Lighting Then
                    limitDU = _ES.DUmaxTotal_light
                End If
                ' Capacitor and metering-device circuits are never checked against the limit.
                If paCircuit IsNot Nothing AndAlso paCircuit.Load.LoadType <> LoadTypes.Capacitor AndAlso paCircuit.Load.LoadType <> LoadTypes.Metering_Devices AndAlso paCircuit.Cable.DUtotal > limitDU Then
                    AddCircuitDUTotalOverMax(paCircuit)
                End If

                For Each paMaterial As Elements.SwitchgearMaterial In paBusbarElement.Materials
                    If paMaterial.LibMaterialDetails Is Nothing Then
                        AddUnableToFindMaterial(paMaterial)
                    End If
                Next
            Next

            ' Grids and tab counts are refreshed after each board, so the counts grow while the
            ' loop runs.
            _xGridErrors.Update(Nothing)
            _xGridWarnings.Update(Nothing)
            _xGridCalculations.Update(Nothing)

            tabErrors.Text = String.Format("{0} ({1})", Me("tabErrors"), _Errors.Count())
            tabWarnings.Text = String.Format("{0} ({1})", Me("tabWarnings"), _Warnings.Count())
            tabCalculations.Text = String.Format("{0} ({1})", Me("tabCalculations"), _Calculations.Count())
        Next

        LabelMessage.Text = Me("Finished")

        Close_Button.Enabled = True

    End Sub

#Region "circuitdutest"

    ''' <summary> Επιστρέφει το μάξιμουμ βάθος των πινάκων στο έργο. </summary>
    ''' <returns> Όρθή τιμή απόλυτα ακέραια </returns>
    Private ReadOnly Property MaxPinakesDepth() As Integer
        Get
            ' Longest chain of Pinakas ancestors, counting the board itself. Example: board, then
            ' a non-Pinakas node, then a Pinakas, gives 2.
            Dim max As Integer = 0
            Dim counter As Integer = 0
            For Each paPinakas As Elements.Pinakas In Me._AllPinakes
                counter = 0
                Dim paTempNode As Elements.DistributionNode = paPinakas
                Do Until paTempNode Is Nothing
                    ' The exact type test means nodes of a type derived from Pinakas are not
                    ' counted.
                    If paTempNode.GetType() Is GetType(VelmeMex.Electrical.Elements.Pinakas) Then
                        counter += 1
                    End If
                    paTempNode = paTempNode.ParentNode
                Loop
                If counter > max Then max = counter
            Next
            Return max
        End Get
    End Property

    Private Sub AddError(p As Elements.Pinakas)
        Dim _Message As String = Strings("IncomerCircuitMissing")
        Dim _Error As DistributionError = New DistributionError(_Message, p)
        _Errors.Add(_Error)
    End Sub

    Private Sub AddMissingSubNodeConnection(c As Elements.Circuit)
        ' "@" in the translated template is replaced by the circuit name; the warning records the
        ' circuit's board and the circuit.
        Dim _Message As String = Strings("MissingSubPanel").Replace("@", c.Name)
        Dim _Warning As Warning = New Warning(_Message, Warning.Issues.MissingFeedingNode, c.Pinakas, c, Nothing)
        _Warnings.Add(_Warning)
    End Sub

    Private Sub AddCircuitDUTotalOverMax(c As Elements.Circuit)
        ' Same limit choice as in the check loop, so the shown limit matches the one that
        ' triggered the warning.
        Dim limitDU As Double = _ES.DUmaxTotal_other
        If c IsNot Nothing AndAlso c.Load.LoadType = LoadTypes.Lighting Then
            limitDU = _ES.DUmaxTotal_light
        End If
        ' "#1" becomes the circuit's DUtotal and "#2" the limit, both formatted N2, e.g. "3.20"
        ' and "3.00".
        Dim _Message As String = Strings("CableDUGreaterThanLimit").Replace("@", c.Name).Replace("#1", c.Cable.DUtotal.ToString("N2")).Replace("#2", limitDU.ToString("N2"))
        Dim _Warning As New Warning(_Message, Warning.Issues.CableDUGreaterThanLimit, c.Pinakas, c, Nothing)
        _Warnings.Add(_Warning)
    End Sub

    Private Sub AddUnableToFindMaterial(m As Elements.SwitchgearMaterial)
        Dim _Message As String = Strings("IncompatibleIn").Replace("@", m.Name)
        ' The warning links back to the element that owns the material and to that element's
        ' board.
        Dim _Warning As New Warning(_Message, Warning.Issues.UnableToSelectMaterial, m.ItemWithMaterials.Pinakas, m.ItemWithMaterials, m)
        _Warnings.Add(_Warning)
    End Sub

    ''' <summary>
    ''' Saves the form's control settings before closing with DialogResult Abort, even after a
    ''' completed run.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Close_Button.Click
        VelmeMex.Applications.WindowsForms.ControlsSettings.SaveSettings(Me)
        DialogResult = System.Windows.Forms.DialogResult.Abort
        Close()
    End Sub

    Private Sub InitiateGrids(ByVal layout As UltraGridLayout)

        With layout
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.RowSelectorNumberStyle = RowSelectorNumberStyle.SequentialWithinGroup
            .Override.AllowDelete = DefaultableBoolean.False
            .Override.HeaderClickAction = HeaderClickAction.Select
            .AutoFitStyle = AutoFitStyle.ExtendLastColumn
            ' Only one band level is shown, so the bound objects' child collections do not open as
            ' nested rows.
            .MaxBandDepth = 1
        End With

    End Sub

    Private Sub GridWearnings_InitializeRow(sender As Object, e As InitializeRowEventArgs)

    End Sub


#End Region

    ''' <summary>
    ''' Restores the control settings saved when the dialog last closed.
    ''' </summary>
    Private Sub frmCalculateAndCheckProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Fonts.SetFont(Me, True)
        VelmeMex.Applications.WindowsForms.ControlsSettings.LoadSettings(Me)
    End Sub
End Class
End Namespace
