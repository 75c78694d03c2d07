' Shows a dialog for editing the building's composite wall settings: a base wall with four
' optional thermal bridges, a beam, and left and right columns. The constructor fills the controls
' from the settings and only then attaches change handlers. From then on, every control edit
' writes straight into the matching settings value and calls Resketch, which rebuilds the preview
' in the drawing control from the whole settings object. Left column edits are copied to the right
' column controls while the same-as-left box is ticked.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render

Namespace UI
Public Class frmCompositeWallSettings
    Public Sub New(ByVal building As Elements.Building)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.building = building
        ' Localization runs first, so the values loaded below are never replaced by label text.
        LocalizeControls()
        ' The flag is raised while the controls are filled from settings and lowered again before
        ' handlers are attached.
        changeByCode = True
        building.ToolSettings.CompositeWallSettings.Initialize(building)
        ' UpdateControls must run before AddHandlers; otherwise each value set here would write
        ' back into the settings and rebuild the sketch once per control.
        UpdateControls(building.ToolSettings.CompositeWallSettings)
        changeByCode = False
        AddHandlers()
    End Sub

    ''' <summary>
    ''' Shared building whose ToolSettings.CompositeWallSettings object is both the source of the
    ''' initial values and the target of every edit.
    ''' </summary>
    Private building As Elements.Building
    Private changeByCode As Boolean = False

#Region "Localization"
    Private Sub LocalizeControls()
        Me.Text = SimpleLocalization.L("Composite wall settings", "Ρυθμίσεις σύνθετου τοίχου")
        LocalizeThermalBridgeControls()
        LocalizeBeamAndColumnControls()
    End Sub

    ''' <summary>
    ''' Leaves the designer text in place when the application language is "English", and otherwise
    ''' replaces the control's text with the given string.
    ''' </summary>
    Private Sub G(control As Control, greekText As String)
        If Applications.Application.Current.Language = "English" Then Return
        control.Text = greekText
    End Sub

    Private Sub LocalizeThermalBridgeControls()
        G(GroupBaseWall, "")
        G(CheckTop, "")
        G(CheckBottom, "")
        G(CheckLeft, "")
        G(CheckRight, "")
        G(TextCodeTop, "")
        G(TextCodeBottom, "")
        G(TextCodeLeft, "")
        G(TextCodeRight, "")
    End Sub

    Private Sub LocalizeBeamAndColumnControls()
        G(GroupBeam, "")
        G(LabelBeamHeight, "")
        G(CheckAddBeamThermalBridge, "")
        G(LabelBeamThermalBridgeCode, "")
        G(GroupLeftColumn, "")
        G(LabelLeftColumnWidth, "")
        G(CheckAddLeftColumnThermalBridge, "")
        G(LabelLeftColumnThermalBridgeCode, "")
        G(GroupRightColumn, "")
        G(CheckRightColumnSameAsLeft, "")
        G(LabelRightColumnWidth, "")
        G(CheckAddRightColumnThermalBridge, "")
        G(LabelRightColumnThermalBridgeCode, "")
    End Sub
#End Region

#Region "Update Controls"
    ''' <summary>
    ''' Adds the same construction types to all four combos, so a later SelectedItem assignment can
    ''' match one of the building's construction types. Each call appends again, which is why it
    ''' runs only once, from UpdateControls.
    ''' </summary>
    Private Sub FillComboControls()
        Me.building.ConstructionTypes.ToList().ForEach(Sub(c)
                                                           Me.ComboWallConstructionType.Items.Add(c)
                                                           Me.ComboBeamConstructionType.Items.Add(c)
                                                           Me.ComboLeftColumnConstructionType.Items.Add(c)
                                                           Me.ComboRightColumnConstructionType.Items.Add(c)
                                                       End Sub)
    End Sub

    Private Sub UpdateControls(s As Elements.CompositeWallSettings)
        FillComboControls()
        UpdateBaseWallControls(s)
        UpdateBeamAndColumnControls(s)
    End Sub

    Private Sub UpdateBaseWallControls(s As Elements.CompositeWallSettings)
        ' NumericUpDown.Value throws ArgumentOutOfRangeException if a stored value lies outside
        ' the control's Minimum and Maximum, so those ranges must cover every saved value.
        Me.ComboWallConstructionType.SelectedItem = s.WallConstructionType.Obj
        Me.CheckTop.Checked = s.AddWallTopThermalBridge.Value
        Me.CheckBottom.Checked = s.AddWallBottomThermalBridge.Value
        Me.CheckLeft.Checked = s.AddWallLeftThermalBridge.Value
        Me.CheckRight.Checked = s.AddWallRightThermalBridge.Value
        Me.nmPsiTop.Value = s.TopThermalBridgePsi.Value
        Me.nmPsiBottom.Value = s.BottomThermalBridgePsi.Value
        Me.nmPsiLeft.Value = s.LeftThermalBridgePsi.Value
        Me.nmPsiRight.Value = s.RightThermalBridgePsi.Value
        Me.TextCodeTop.Text = s.TopThermalBridgeCode.Value
        Me.TextCodeBottom.Text = s.BottomThermalBridgeCode.Value
        Me.TextCodeLeft.Text = s.LeftThermalBridgeCode.Value
        Me.TextCodeRight.Text = s.RightThermalBridgeCode.Value
    End Sub

    Private Sub UpdateBeamAndColumnControls(s As Elements.CompositeWallSettings)
        Me.nmBeamHeight.Value = s.BeamHeight.Value
        Me.ComboBeamConstructionType.SelectedItem = s.BeamConstructionType.Obj
        Me.CheckAddBeamThermalBridge.Checked = s.AddBeamThermalBridge.Value
        Me.nmBeamThermalBridgePsi.Value = s.BeamThermalBridgePsi.Value
        Me.TextBeamThermalBridgeCode.Text = s.BeamThermalBridgeCode.Value

        Me.nmLeftColumnWidth.Value = s.LeftColumnWidth.Value
        Me.CheckAddLeftColumnThermalBridge.Checked = s.AddLeftColumnThermalBridge.Value
        Me.ComboLeftColumnConstructionType.SelectedItem = s.LeftColumnConstructionType.Obj
        Me.nmLeftColumnThermalBridgePsi.Value = s.LeftColumnThermalBridgePsi.Value
        Me.TextLeftColumnThermalBridgeCode.Text = s.LeftColumnThermalBridgeCode.Value

        ' The Handles-wired same-as-left handler is already attached, so ticking this box copies
        ' the left values into the right controls. The right column assignments that follow then
        ' overwrite those copies with the stored right column values.
        Me.CheckRightColumnSameAsLeft.Checked = s.RightColumnSameAsLeft.Value
        Me.nmRightColumnWidth.Value = s.RightColumnWidth.Value
        Me.CheckAddRightColumnThermalBridge.Checked = s.AddRightColumnThermalBridge.Value
        Me.ComboRightColumnConstructionType.SelectedItem = s.RightColumnConstructionType.Obj
        Me.nmRightColumnThermalBridgePsi.Value = s.RightColumnThermalBridgePsi.Value
        Me.TextRightColumnThermalBridgeCode.Text = s.RightColumnThermalBridgeCode.Value
    End Sub
#End Region

#Region "Form Control Clicks"
    ''' <summary>
    ''' Sets up the drawing control's cursor, render settings, background and perspective camera
    ''' before the first sketch. LookAt aims the camera from the first point toward the second.
    ''' </summary>
    Private Sub frmCompositeWallSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        vd.SetCursor(CursorType.Arrow_Cross)
        vd.ActiveDocument.GlobalRenderProperties.CustomRenderTypeName = ""
        vd.ActiveDocument.RenderingQuality = CType(2, vdRender.RenderingQualityMode)
        vd.ActiveDocument.EnableAutoGripOn = False
        vd.ActiveDocument.ShowUCSAxis = False
        vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vd.ActiveDocument.PerspectiveMod = CType(1, vdRender.VdConstPerspectiveMod)
        vd.ActiveDocument.LensAngle = 40
        vd.ActiveDocument.RenderMode = CType(5, vdRender.Mode)
        vd.ActiveDocument.CommandAction.LookAt(New Geometry.Point(3, -8, 3, -1, -1).TogPoint(), New Geometry.Point(3, 0, 2, -1, -1).TogPoint())
        Resketch()
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
        ' Edits are written to the settings as they happen, so the dialog result only tells the
        ' caller which button closed the form.
        Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        ' Cancel does not restore earlier values by itself, because each change was already stored
        ' in the shared settings.
        Close()
    End Sub
#End Region

#Region "Button thermal bridgs clicks"
    ''' <summary>
    ''' Opens the thermal bridge library picker and copies the chosen code and psi into the given
    ''' controls. Their handlers then store those values and resketch. If the picker is not closed
    ''' with OK, nothing changes.
    ''' </summary>
    Private Sub SelectThermalBridge(textCode As TextBox, nmPsi As NumericUpDown)
        Dim form As New frmSelectLibThermalBridge()
        If form.ShowDialog() <> DialogResult.OK Then Return
        textCode.Text = form.SelectedBridge.Code
        nmPsi.Value = form.SelectedBridge.Psi
    End Sub
#End Region

#Region "Add Handlers"
    ''' <summary>
    ''' Runs once, after the controls hold their initial values, so only user edits and the
    ''' code-driven copies made afterwards reach the settings.
    ''' </summary>
    Private Sub AddHandlers()
        AddWallHandlers()
        AddBeamHandlers()
        AddLeftColumnHandlers()
        AddRightColumnHandlers()
    End Sub

    ''' <summary>
    ''' Read again on every use, so handlers and Resketch always work with whatever object the
    ''' building holds at that moment.
    ''' </summary>
    Private ReadOnly Property s As Elements.CompositeWallSettings
        Get
            Return building.ToolSettings.CompositeWallSettings
        End Get
    End Property

    Private Sub AddWallHandlers()
        h(ComboWallConstructionType, s.WallConstructionType)
        ' The extra action runs after the checkbox value is stored, whether the box was ticked or
        ' cleared. When no code is stored for that edge yet, the library picker opens.
        h(CheckTop, s.AddWallTopThermalBridge,
            Sub()
                If String.IsNullOrWhiteSpace(s.TopThermalBridgeCode.Value) Then SelectThermalBridge(TextCodeTop, nmPsiTop)
            End Sub)
        h(CheckBottom, s.AddWallBottomThermalBridge,
            Sub()
                If String.IsNullOrWhiteSpace(s.BottomThermalBridgeCode.Value) Then SelectThermalBridge(TextCodeBottom, nmPsiBottom)
            End Sub)
        h(CheckLeft, s.AddWallLeftThermalBridge,
            Sub()
                If String.IsNullOrWhiteSpace(s.LeftThermalBridgeCode.Value) Then SelectThermalBridge(TextCodeLeft, nmPsiLeft)
            End Sub)
        h(CheckRight, s.AddWallRightThermalBridge,
            Sub()
                If String.IsNullOrWhiteSpace(s.RightThermalBridgeCode.Value) Then SelectThermalBridge(TextCodeRight, nmPsiRight)
            End Sub)
        h(nmPsiTop, s.TopThermalBridgePsi)
        h(nmPsiBottom, s.BottomThermalBridgePsi)
        h(nmPsiLeft, s.LeftThermalBridgePsi)
        h(nmPsiRight, s.RightThermalBridgePsi)
        h(TextCodeTop, s.TopThermalBridgeCode)
        h(TextCodeBottom, s.BottomThermalBridgeCode)
        h(TextCodeLeft, s.LeftThermalBridgeCode)
        h(TextCodeRight, s.RightThermalBridgeCode)
        ' Inside these lambdas, s is the event sender and hides the settings property of the same
        ' name.
        AddHandler Me.ButtonSelectTopThermalBridge.Click, Sub(s As Object, e As EventArgs) SelectThermalBridge(Me.TextCodeTop, Me.nmPsiTop)
        AddHandler Me.ButtonSelectBottomThermalBridge.Click, Sub(s As Object, e As EventArgs) SelectThermalBridge(Me.TextCodeBottom, Me.nmPsiBottom)
        AddHandler Me.ButtonSelectLeftThermalBridge.Click, Sub(s As Object, e As EventArgs) SelectThermalBridge(Me.TextCodeLeft, Me.nmPsiLeft)
        AddHandler Me.ButtonSelectRightThermalBridge.Click, Sub(s As Object, e As EventArgs) SelectThermalBridge(Me.TextCodeRight, Me.nmPsiRight)
    End Sub

    Private Sub AddLeftColumnHandlers()
        ' Each left column action runs only while same-as-left is ticked. Setting the right
        ' control fires that control's own handler, which stores the right column value and
        ' resketches again.
        h(ComboLeftColumnConstructionType, s.LeftColumnConstructionType, Sub()
                                                                             If Me.CheckRightColumnSameAsLeft.Checked Then Me.ComboRightColumnConstructionType.SelectedItem = Me.ComboLeftColumnConstructionType.SelectedItem
                                                                         End Sub)
        h(nmLeftColumnWidth, s.LeftColumnWidth, Sub()
                                                    If Me.CheckRightColumnSameAsLeft.Checked Then Me.nmRightColumnWidth.Value = Me.nmLeftColumnWidth.Value
                                                End Sub)
        h(CheckAddLeftColumnThermalBridge, s.AddLeftColumnThermalBridge,
            Sub()
                ' The picker runs first, so a newly chosen left code has already been copied into
                ' the right code box before the right checkbox is changed.
                If String.IsNullOrWhiteSpace(s.LeftColumnThermalBridgeCode.Value) Then SelectThermalBridge(TextLeftColumnThermalBridgeCode, nmLeftColumnThermalBridgePsi)
                If CheckRightColumnSameAsLeft.Checked Then Me.CheckAddRightColumnThermalBridge.Checked = Me.CheckAddLeftColumnThermalBridge.Checked
            End Sub)
        h(nmLeftColumnThermalBridgePsi, s.LeftColumnThermalBridgePsi, Sub()
                                                                          If Me.CheckRightColumnSameAsLeft.Checked Then Me.nmRightColumnThermalBridgePsi.Value = Me.nmLeftColumnThermalBridgePsi.Value
                                                                      End Sub)
        h(TextLeftColumnThermalBridgeCode, s.LeftColumnThermalBridgeCode, Sub()
                                                                              If Me.CheckRightColumnSameAsLeft.Checked Then Me.TextRightColumnThermalBridgeCode.Text = Me.TextLeftColumnThermalBridgeCode.Text
                                                                          End Sub)
    End Sub

    ''' <summary>
    ''' These handlers are plain, because the right column never copies its values anywhere else.
    ''' </summary>
    Private Sub AddRightColumnHandlers()
        h(ComboRightColumnConstructionType, s.RightColumnConstructionType)
        h(nmRightColumnWidth, s.RightColumnWidth)
        ' This box has two handlers. The Handles-wired method below was attached when the designer
        ' created the control, so it runs first and copies the left values before this one stores
        ' the flag and resketches.
        h(CheckRightColumnSameAsLeft, s.RightColumnSameAsLeft)
        h(CheckAddRightColumnThermalBridge, s.AddRightColumnThermalBridge,
          Sub()
              If String.IsNullOrWhiteSpace(s.RightColumnThermalBridgeCode.Value) Then SelectThermalBridge(TextRightColumnThermalBridgeCode, nmRightColumnThermalBridgePsi)
          End Sub)
        h(nmRightColumnThermalBridgePsi, s.RightColumnThermalBridgePsi)
        h(TextRightColumnThermalBridgeCode, s.RightColumnThermalBridgeCode)
    End Sub


    Private Sub AddBeamHandlers()
        h(ComboBeamConstructionType, s.BeamConstructionType)
        h(nmBeamHeight, s.BeamHeight)
        h(CheckAddBeamThermalBridge, s.AddBeamThermalBridge,
          Sub()
              If String.IsNullOrWhiteSpace(s.BeamThermalBridgeCode.Value) Then SelectThermalBridge(TextBeamThermalBridgeCode, nmBeamThermalBridgePsi)
          End Sub)
        h(nmBeamThermalBridgePsi, s.BeamThermalBridgePsi)
        h(TextBeamThermalBridgeCode, s.BeamThermalBridgeCode)
    End Sub

    ''' <summary>
    ''' Each h overload follows the same order for its control type. It stores the control's value
    ''' in the settings value, runs the optional extra action, and then redraws. The extra action
    ''' therefore sees the new value already stored.
    ''' </summary>
    Private Sub h(nm As NumericUpDown, v As DataTypes.TDouble, Optional extraAction As Action = Nothing)
        AddHandler nm.ValueChanged, Sub(s As Object, e As EventArgs)
                                        v.Value = nm.Value
                                        If extraAction IsNot Nothing Then extraAction()
                                        Resketch()
                                    End Sub
    End Sub

    ''' <summary>
    ''' Raised on both checking and unchecking, so extra actions tied to a checkbox run in both
    ''' directions.
    ''' </summary>
    Private Sub h(ch As CheckBox, v As DataTypes.TBoolean, Optional extraAction As Action = Nothing)
        AddHandler ch.CheckedChanged, Sub(s As Object, e As EventArgs)
                                          v.Value = ch.Checked
                                          If extraAction IsNot Nothing Then extraAction()
                                          Resketch()
                                      End Sub
    End Sub

    Private Sub h(t As TextBox, v As DataTypes.TString, Optional extraAction As Action = Nothing)
        AddHandler t.TextChanged, Sub(s As Object, e As EventArgs)
                                      v.Value = t.Text
                                      If extraAction IsNot Nothing Then extraAction()
                                      Resketch()
                                  End Sub
    End Sub

    ''' <summary>
    ''' SelectedItem is stored as an object reference, so the combo items must be the building's
    ''' construction type instances added by FillComboControls.
    ''' </summary>
    Private Sub h(c As ComboBox, v As DataTypes.ObjectReference, Optional extraAction As Action = Nothing)
        AddHandler c.SelectedIndexChanged, Sub(s As Object, e As EventArgs)
                                               v.Obj = c.SelectedItem
                                               If extraAction IsNot Nothing Then extraAction()
                                               Resketch()
                                           End Sub
    End Sub


#End Region

#Region "Right Column Same As Left"
    ''' <summary>
    ''' The right column inputs that are disabled while it mirrors the left column. A new right
    ''' column control belongs in this array if it should be locked too.
    ''' </summary>
    Private ReadOnly Property RightColumnControls As Control()
        Get
            Return {Me.nmRightColumnWidth, Me.ComboRightColumnConstructionType, Me.nmRightColumnThermalBridgePsi,
                    Me.TextRightColumnThermalBridgeCode, Me.CheckAddRightColumnThermalBridge, Me.ButtonSelectRightColumnThermalBridge}
        End Get
    End Property

    Private Sub CheckRightColumnSameAsLeft_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRightColumnSameAsLeft.CheckedChanged
        ' Disabling follows the box in both directions, so clearing it enables the right column
        ' controls again but keeps the values copied into them.
        Me.RightColumnControls.ToList().ForEach(Sub(c) c.Enabled = Not Me.CheckRightColumnSameAsLeft.Checked)
        If Me.CheckRightColumnSameAsLeft.Checked Then
            ' Each assignment below raises that control's change event, once its handlers are
            ' attached, so the right column settings get the left values one by one, with a redraw
            ' after each.
            Me.ComboRightColumnConstructionType.SelectedItem = Me.ComboLeftColumnConstructionType.SelectedItem
            Me.nmRightColumnWidth.Value = Me.nmLeftColumnWidth.Value
            Me.TextRightColumnThermalBridgeCode.Text = Me.TextLeftColumnThermalBridgeCode.Text
            Me.nmRightColumnThermalBridgePsi.Value = Me.nmLeftColumnThermalBridgePsi.Value
            Me.CheckAddRightColumnThermalBridge.Checked = Me.CheckAddLeftColumnThermalBridge.Checked
        End If
    End Sub
#End Region

#Region "Sketches"
    ''' <summary>
    ''' A new sketcher is built on every call. The model is cleared and refilled from the full
    ''' settings object, so a redraw never depends on the previous sketch. The cost is one full
    ''' rebuild per control change.
    ''' </summary>
    Private Sub Resketch()
        Dim sketcher As New Sketches.CompositeWallSketcher(vd.ActiveDocument)
        vd.ActiveDocument.Model.Entities.removeAll()
        Dim list As vdFigure() = sketcher.GetSketch(s)
        vd.ActiveDocument.Model.Entities.AddItems(list)
        ' The true argument asks the drawing control to redraw at once, so the preview follows
        ' each edit.
        vd.ActiveDocument.Redraw(True)
    End Sub
#End Region
End Class
End Namespace
