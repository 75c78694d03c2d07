' Part of a panel user control that hosts a drawing control. Its Load handler sets up the drawing
' control first, wraps its active document in a single-line sketcher, and then reloads the action.
' Other handlers open a help page for the active material's subcategory, cancel any running
' drawing command, and refresh the bill-of-quantities or materials-list control when the panel's
' visibility changes.
Imports VelmeMex.Common
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Math
Imports VelmeMex.Projects.UI
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Professional.ActionCollection
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.Graph
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render

Namespace UI
Partial Public Class pnlDistribution
    Inherits System.Windows.Forms.UserControl
    Implements Undo.IDataChanger, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions, ISetsHistoryCheckPoints, IHasHelp, IPanelWithVdraw


    ''' <summary>
    ''' The values start at 1, so a zero value is not a named member.
    ''' </summary>
    Public Enum RestrictionTypes
        Nodes = 1
        Circuits = 2
        Inverters = 3
    End Enum

    Public Delegate Sub MaterialActivatedEventHandler(Material As Elements.SwitchgearMaterial, ActiveControl As IDistributionControl)


    Private Sub cmnuMaterialCategoryTopic_Click(sender As Object, e As System.EventArgs) Handles cmnuMaterialCategoryTopic.Click
        ' ActiveMaterial, its LibMaterial and its SubCategory must all be set here, because the
        ' address is built outside the Try.
        Dim HelpAddress As String = String.Format("https://www.velmemex.com/el/support/help/electricaldesign/{0}", ActiveMaterial.LibMaterial.SubCategory.HelpTopic)
        Try
            ' Process.Start with an address opens it in the default handler; any failure is caught
            ' and ignored, so a click never raises an error.
            Process.Start(HelpAddress)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Ends any active vdraw action
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            Me.Document.CommandAction.Cancel()
            ' Setting Capture to True and then False leaves the mouse released, whatever state the
            ' cancelled action left it in.
            Me.Document.ActionControl.Capture = True
            Me.Document.ActionControl.Capture = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pnlDistribution_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Only the bill-of-quantities and materials-list controls are refreshed on a visibility
        ' change.
        If Me.ActiveIDistributionControl Is Me.PinakasBOQInterface Or Me.ActiveIDistributionControl Is Me.PinakasLOMInterface Then
            Me.ActiveIDistributionControl.UpdateControls()
        End If
    End Sub

    Private Sub pnlDistribution_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The drawing control must be set up first, because the sketcher wraps VD.ActiveDocument.
        InitiateVDraw()
        _Sketcher = New Sketches.Singleline(New VelmeMex.Drawings.Document(Me.VD.ActiveDocument),
                                            Project.ElectricalSettings,
                                            Sketches.Singleline.FormatModes.SplitInForms)

        ReloadAction()

    End Sub

    Private Sub MyTree_NodeMouseHover(sender As Object, e As TreeNodeMouseHoverEventArgs) Handles MyTree.NodeMouseHover

    End Sub
End Class
End Namespace
