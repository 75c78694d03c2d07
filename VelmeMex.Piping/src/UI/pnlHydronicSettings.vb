' A settings panel that edits a project's pipe settings through controls bound to its PipeSettings
' object. The constructor keeps the project's settings and units, localizes the panel, fills the
' combo boxes, binds them, and then refreshes both bound and unbound controls. Edits made in a
' bound control are passed on as DataChanged, and the panel then refreshes itself. The Action
' method does the same refresh after undo and redo. Unbound visibility comes from the viscosity
' sizing mode and from the current application id.
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.Undo
Imports VelmeMex.Imaging
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.UI
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports ComboBoxItem = VelmeMex.WindowsForms.ComboBoxItem

Namespace UI

    Public Class pnlHydronicSettings
        Implements IDataChanger, IHasHelp, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions
        ''' <summary>
        ''' Set once from the project in the constructor; UpdateUnboundControls reads it each time
        ''' it runs.
        ''' </summary>
        Private _PipeSettings As PipeSettings
        ''' <summary>
        ''' Project units, used both to localize unit descriptions and to relabel unit captions in
        ''' UpdateControls.
        ''' </summary>
        Private _Units As Units

        Public Event DataChanged(sender As Command, arg As Object) Implements IDataChanger.DataChanged
        Public Event GenericEvent As VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements VelmeMex.WindowsForms.IRaisesGenericEvent.GenericEvent

        Public Event GetTool As VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.GetTool
        Public Event UpdateVisualisedToolset As VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
        Public Event DeleteRibbonGroup As VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools
        Public Event FocusRibbonTab As VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab


        Public Sub UpdateMyToolset(ToolKey As String, e As VelmeMex.WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
            Me._toolset.UpdateToolState(ToolKey, e)
        End Sub

        ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
            Get
                Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
            End Get
        End Property
        Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
            Get
                Return Me._HelpTopic
            End Get
        End Property
        Private WithEvents _xControls As VelmeMex.WindowsForms.XControlList
        ''' <summary>
        ''' Yields "" when _xControls is still Nothing or the merge returns Nothing, so callers
        ''' never receive Nothing.
        ''' </summary>
        Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
            Get
                Return If(Me._xControls?.GetMergedString(p1, param), "")
            End Get
        End Property
        Private WithEvents _toolset As VelmeMex.WindowsForms.Toolsets.Toolset
        ReadOnly Property ToolSet As VelmeMex.WindowsForms.Toolsets.Toolset Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet.ToolSet
            Get
                ' Created on first read and cached, so later reads return the same Toolset
                ' instance.
                If Me._toolset Is Nothing Then

                    Me._toolset = Toolsets.Toolset.GetToolset(
                       "TabGeneral", Me._Strings("TabGeneral"), "")
                End If
                Return Me._toolset
            End Get
        End Property
        Sub New(project As IProjectWithPiping)

            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            _PipeSettings = project.PipeSettings
            _Units = project.Units

            'set fonts
            Fonts.SetFont(Me, True)
            'set icons
            seticons()

            ' Must be created before Localize, which dereferences _xControls directly.
            Me._xControls = New XControlList(Me, Me.Name, Application.Current.Language, False)
            Me.Localize(Application.Current.Language)

            ' The combo item lists are filled before SetDatasource, so they already exist when the
            ' binding is made.
            FillComboControls()

            Me._xControls.SetDatasource(project.PipeSettings, "PipeSettings")
            ' Bound controls are refreshed first, then the visibility that depends on the bound
            ' values.
            Me.UpdateControls()
            UpdateUnboundControls()

            ' This text is set directly and is not handled by the _xControls localization.
            Me.LabelInformatiomFireProtection.Text =
                 "Σύμφωνα με το ΕΛΟΤ ΕΝ 12845.13.2.1" & vbCrLf &
                 "Η πτώση πίεσης στους σωλήνες υπολογίζεται αποκλειστικά από " & vbCrLf &
                 "την εξίσωση Hazen-Williams" & vbCrLf & vbCrLf &
                 "Ετσι δεν χρειζόμαστε το κινηματικό ιξώδες του ρευστού"


        End Sub


        Public Sub Localize(Language As String) Implements ILocalizable.Localize
            Me._xControls.Localize(Language)
            ' Unit descriptions are reloaded on every Localize call, so they follow the current
            ' language.
            Me._xControls.CurrentUnits = Me._Units.GetUnitDescriptions(False)
        End Sub


        Private Sub seticons()
            Me.LabelInformatiomFireProtection.Image = Utils.GetImage("Common\information_32.png")
        End Sub

        Public Sub UpdateControls(Optional arg As Object = Nothing)
            ' Unit labels are switched to project units before _xControls.Update refreshes the
            ' bound values.
            UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
            Me._xControls.Update("")
        End Sub

        Public Sub UpdateUnboundControls()
            ' At most one viscosity group shows: Auto shows the calculated group, ByUser shows the
            ' user group, and any other value hides both.
            Me.GroupViscosityCalculated.Visible = _PipeSettings.Water_v_sizing = Piping.Elements.Sizing.Auto
            Me.GroupViscosityByUser.Visible = _PipeSettings.Water_v_sizing = Piping.Elements.Sizing.ByUser
            ' The label and the fluid panel are complements: when the id is 29 the label shows and
            ' the panel hides, and every other id gives the reverse.
            Me.LabelInformatiomFireProtection.Visible = Application.Current.Id = 29
            Me.pnlFluidProperties.Visible = Not Application.Current.Id = 29
        End Sub

        Private Sub FillComboControls()

            ' Each item pairs display text with a Sizing value, and that value is what
            ' UpdateUnboundControls compares against.
            With Me.cbViscositySizing
                .Items.Clear()
                .Items.Add(New ComboBoxItem("Από την μέση θερμοκρασία του ρευστού", Elements.Sizing.Auto))
                .Items.Add(New ComboBoxItem("Χειροκίνητα", Elements.Sizing.ByUser))
            End With
            With Me.cbFrictionFactor
                .Items.Clear()

                .Items.Add(New ComboBoxItem("Colebrook", PipeSettings.FrictionFactorEquation.Colebrook))
                .Items.Add(New ComboBoxItem("Churchill", PipeSettings.FrictionFactorEquation.Churchill))

            End With

        End Sub
        Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
            ' Commands match without regard to case, so "AfterUndo" becomes "afterundo" and hits
            ' the first case.
            Dim c As String = cmd.ToLowerInvariant
            Select Case c
                Case "afterundo", "afterredo"

                    ' Undo and redo refresh the bound controls, then unbound visibility.
                    Me.UpdateControls()
                    UpdateUnboundControls()
                Case Else
            End Select
            ' Returns True for every command, including ones that fall to Case Else.
            Return True
        End Function
        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        End Sub

        ''' <summary>
        ''' The value returned by the HelpTopic property.
        ''' </summary>
        Private _HelpTopic As String = "project/parameters/hydronic-settings"

        ''' <summary>
        ''' For any edit in a bound control, the Command is raised as DataChanged with the control
        ''' as its argument. The panel then refreshes, so a new sizing mode immediately shows the
        ''' matching viscosity group.
        ''' </summary>
        Private Sub _xControls_ControlChangedData(sender As WindowsForms.XControl, cmd As Command) Handles _xControls.ControlChangedData

            RaiseEvent DataChanged(cmd, sender)
            Me.UpdateControls(False)
            UpdateUnboundControls()

        End Sub
    End Class

End Namespace
