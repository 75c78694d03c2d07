' Shows and edits the incoming supply of the active distribution panel, hosted inside a parent
' pnlDistribution that supplies the active node, tree view, drawing and photo areas. The
' constructor stores the host, builds an XControlList tied to this control, localizes and styles
' it, then sets icons, cursors and combo box contents. UpdateControls binds that list to the
' active panel and project settings, then refreshes tabs, enabled states, tree info, the mini
' drawing tab, the circuit drawing and the protective devices in sequence. The capability members
' answer the host's questions from its active node, the selected tab and the running application.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Imaging
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
Partial Public Class pnlIncomer
    Inherits System.Windows.Forms.UserControl
	Implements IDistributionControl, IDataChanger, IHasToolSet
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements VelmeMex.WindowsForms.IRaisesGenericEvent
    Implements VelmeMex.WindowsForms.IReceivesActions

    ''' <summary>
    ''' Host control; every clipboard check and every refresh in UpdateControls reads or writes
    ''' through it.
    ''' </summary>
    Private WithEvents _pnlDistribution As pnlDistribution
    ''' <summary>
    ''' Binding list created in the constructor; Localize and UpdateControls depend on that having
    ''' run.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    Public Sub New(ParentControl As pnlDistribution)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Systhmatikes parametroi
        _UserFeeders = New Feeders(VelmeMex.Libraries.LibraryType.User, Nothing)
        ' After the user feeder library is built, ResolveFavorites is called on it with the shared
        ' library Feeders.SharedLib.
        _UserFeeders.ResolveFavorites(Feeders.SharedLib)

        ' Assigned before any member that reads the host, such as CanCopy or UpdateControls, can
        ' be called.
        _pnlDistribution = ParentControl

        ' The resource path comes from this control's Name, so a control named pnlIncomer gives
        ' "electrical\pnlIncomer".
        Me._Controls = New XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
        Me._Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' Icons, cursors and combo boxes are set only after localization and fonts have been
        ' applied.
        Me.SetIcons()
        Me.SetLabelsCursors()
        Me.FillComboBoxes()

    End Sub

    Private Sub SetIcons()
        ' Information and exclamation images are assigned in pairs for each area of the panel.
        Me.Label14.Image = Imaging.Utils.GetImage("Common\information_32.png")
        Me.LabelExclamationMainPanel.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")
        Me.LabelInfoSPDTypeForMainPanel.Image = Imaging.Utils.GetImage("Common\information_32.png")
        Me.LabelErrorSPDTypeForMainPanel.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")
        Me.LabelBoundInfoSubPanel.Image = Imaging.Utils.GetImage("Common\information_32.png")
        Me.LabelBoundExclamationSubPanel.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")
        Me.LabelInfoSPDTypeForSubPanel.Image = Imaging.Utils.GetImage("Common\information_32.png")
        Me.LabelErrorSPDTypeForSubPanel.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")
        Me.LabelInfoSPDConnection.Image = Imaging.Utils.GetImage("Common\information_32.png")
        Me.LabelErrorSPDConnection.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")
        Me.LabelSPDConnectionGreenLed.Image = Imaging.Utils.GetImage("Common\led_green_on.png")
        Me.LabelInfoSPDBackupOCPD.Image = Imaging.Utils.GetImage("Common\information_32.png")
        Me.LabelSPDImax.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelSPDIimp.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelSPDUp.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.LabelSPDUc.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
        Me.tabDemand.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\watermeter_16.png")
        Me.tabProtection.Tab.Appearance.Image = Imaging.Utils.GetImage("Electrical\curves-fuse.png")
        Me.tabSPD.Tab.Appearance.Image = Imaging.Utils.GetImage("Electrical\panel_yellow.png")
        Me.tabIncomer.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\ArrowBlueDown16.png")
        Me.tabSecondaryIncomer.Tab.Appearance.Image = Imaging.Utils.GetImage("Common\ArrowDown_16x16.png")

        Me.ButtonCableDataSheet.Image = Imaging.Utils.GetImage("Common\PDF.png")
        Me.ButtonExtraCableDataSheet.Image = Imaging.Utils.GetImage("Common\PDF.png")

    End Sub

    Private Sub SetLabelsCursors()
        ' The hand cursor marks these four SPD value labels as clickable.
        Me.LabelSPDImax.Cursor = Cursors.Hand
        Me.LabelSPDIimp.Cursor = Cursors.Hand
        Me.LabelSPDUc.Cursor = Cursors.Hand
        Me.LabelSPDUp.Cursor = Cursors.Hand
    End Sub

    Public ReadOnly Property HelpTopic As String Implements IDistributionControl.HelpTopic
        Get
            ' The help topic follows the top tab; any tab other than the three checked falls back
            ' to "incomer".
            If Me.UltraTabControlTop.SelectedTab Is Me.tabDemand.Tab Then
                Return "incomer/absorbed_power"
            ElseIf Me.UltraTabControlTop.SelectedTab Is Me.tabProtection.Tab Then
                Return "incomer/incomer_cable_protection"
            ElseIf Me.UltraTabControlTop.SelectedTab Is Me.tabSPD.Tab Then
                Return "incomer/surge_arrester"
            Else
                Return "incomer"
            End If
        End Get
    End Property

    Public ReadOnly Property HasControlsArea As Boolean Implements IDistributionControl.HasControlsArea
        Get
            Return Me._HasControlsArea
        End Get
    End Property
    ''' <summary>
    ''' This flag and the two like it start as True and are only read in this code, so the host
    ''' always sees all three areas.
    ''' </summary>
    Private _HasControlsArea As Boolean = True

    Public ReadOnly Property HasVectorDrawingArea As Boolean Implements IDistributionControl.HasVectorDrawingArea
        Get
            Return Me._HasVectorDrawingArea
        End Get
    End Property
    Private _HasVectorDrawingArea As Boolean = True

    Public ReadOnly Property HasPicturesArea As Boolean Implements IDistributionControl.HasPicturesArea
        Get
            Return Me._HasPicturesArea
        End Get
    End Property
    Private _HasPicturesArea As Boolean = True

    ''' <summary>
    ''' Default widths are 730 and 200; PicturesAreaWidth has no initializer and starts at 0.
    ''' </summary>
    Public Property ControlAreaWidth As Integer = 730 Implements IDistributionControl.ControlAreaWidth

    Public Property VectorDrawingAreaWidth As Integer = 200 Implements IDistributionControl.VectorDrawingAreaWidth

    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth

    Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
        ' Cut is allowed in exactly the cases where copy is.
        Return Me.CanCopy()
    End Function

    Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
        ' Copying needs an active panel or an active transformer in the host.
        Return _pnlDistribution.ActivePinakas IsNot Nothing OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
    End Function

    Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
        Try
            ' Paste also needs "DistributionNodeData" on the clipboard and additionally accepts an
            ' active PPC node; clipboard access can throw, and any exception makes the answer
            ' False.
            Return (WindowsForms.Util.ClipboardContainsData("DistributionNodeData") AndAlso (_pnlDistribution.ActivePinakas IsNot Nothing OrElse _pnlDistribution.ActiveTransformer IsNot Nothing OrElse _pnlDistribution.IsPPCNodeActive))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
        ' Printing and PDF output are offered only when the running application is
        ' ElectricalDesign; DWG output is never offered.
        Return Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
    End Function

    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
        Return Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign
    End Function

    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
        Return False
    End Function

    Public Sub Calculate() Implements IDistributionControl.Calculate
        ' Recalculation runs only when a panel is active.
        If ActivePinakas IsNot Nothing Then _
			ActivePinakas.CalculateCircuits(True)
    End Sub

    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls

        ' Used only when the active incomer circuit is an extra incomer.
        Dim PinakasNode As Source

        ' Without an active panel the whole refresh is skipped, but the last selected node below
        ' is still recorded.
        If ActivePinakas IsNot Nothing Then
            ' The names "Pinakes", "Settings" and "SurgeSettings" identify each source inside the
            ' list; all three are set before Update("") pushes values to the controls.
            Me._Controls.SetDatasource(ActivePinakas, "Pinakes")
            Me._Controls.SetDatasource(ActiveProject.ElectricalSettings, "Settings")
            Me._Controls.SetDatasource(ActiveProject.SurgeProtectionSettings, "SurgeSettings")


            ' Bound values are refreshed first so that the tab, enable and drawing steps after it
            ' work from current data.
            Me._Controls.Update("")

            Me.UpdateTabSecondaryIncomer()

            ' ENABLES - DISABLES 
            Me.EnableDisableTools()
            Me.EnableDisableControls()
            ' DENDRO - TREEVIEW
            If ActiveIncomerCircuit.Role = Circuit.Roles.ExtraIncomer Then
                ' For an extra incomer the tree info concerns the node reached through the load's
                ' SubNode; TryCast yields Nothing when that node is not a Source, and then the
                ' tree is left as is.
                PinakasNode = TryCast(ActiveIncomerCircuit.Load.SubNode, Source)
                If PinakasNode IsNot Nothing Then
                    Me._pnlDistribution.UpdateTreeNodeInfo(PinakasNode)
                End If
            Else
                ' For any other role the host gets a Nothing node list, cast so the call resolves
                ' to the list overload.
                Me._pnlDistribution.UpdateTreeNodeInfo(DirectCast(Nothing, List(Of Windows.Forms.TreeNode)))
            End If
            If Me.UltraTabControlBottom.SelectedTab Is Me.tabIncomer.Tab Then
                ' The mini drawing tab reads as the panel's short name, a comma and a localized
                ' suffix that depends on which bottom tab is selected.
                Me._pnlDistribution.miniVD.TabText = ActivePinakas.ShortName & ", " & Me.Strings("MiniVDTabText")
            Else
                Me._pnlDistribution.miniVD.TabText = ActivePinakas.ShortName & ", " & Me.Strings("ExtraMiniVDTabText")
            End If

            ' VECTORDRAW
            Me._pnlDistribution.UpdateCircuitDrawing(Me.ActiveIncomerCircuit)
            ' Drawing and photos both follow the active incomer circuit, so they match whichever
            ' incomer the tabs show.
            Me._pnlDistribution.UpdateBusbarElementPhotos(Me.ActiveIncomerCircuit)

            'Refresh SPD
            Me.RefreshFeederCircuitProtectiveDevice()

            'Refresh Backup SPD
            Me.RefreshBackupProtectiveDevice()

            ' UPDATE CONTROLS NOT UPDATED OR PARTIALLY UPDATED
            Me.UpdateUnboundControls()
        End If

        ' Recorded on every call, including when no panel is active.
        Me._LastSelectedNode = Me._pnlDistribution.ActiveNode
    End Sub

    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            ' The control counts as active whenever it is visible.
            Return Me.Visible
        End Get
    End Property

    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        ' Language changes are delegated to the binding list created in the constructor.
        Me._Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resource file list is looked up by this control's Name, the same name used for
            ' the binding list path.
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

End Class
End Namespace
