' Handles the events of a floor heating system panel that runs in either library or project mode.
' Clicking the cover button opens a floating list of floor covers at the mouse. Double-clicking a
' row copies its values into the cover fields, and clicking any construction group hides the list.
' Pipe selection draws from the library or the project depending on the mode, then applies the
' choice as an undoable command. Control edits are forwarded as DataChanged events and refresh
' dependent displays. A child library panel obtains the current units through a generic event.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Libraries
Imports VelmeMex.Piping.Products
Imports VelmeMex.Projects
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Undo
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Data
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win.Appearance
Imports VelmeMex.Piping
Imports VelmeMex.Libraries.UI
Imports System.ComponentModel.Design

Namespace Libraries.UI
    Partial Public Class pnlFloorHeatingSystem
        Inherits System.Windows.Forms.UserControl
        Implements VelmeMex.Undo.IDataChanger, VelmeMex.WindowsForms.Toolsets.IHasToolSet, VelmeMex.WindowsForms.IHasHelp, VelmeMex.WindowsForms.IReceivesActions, VelmeMex.WindowsForms.ILocalizable, VelmeMex.WindowsForms.IRaisesGenericEvent

        #Region "Private variables"

        ''' <summary>
        ''' The mode decides where covers and pipes are taken from: the library or the current
        ''' project.
        ''' </summary>
        Public Enum Modes
            Library = 0
            Project = 1
        End Enum

        Private Sub btnSelectCover_Click(sender As Object, e As EventArgs) Handles btnSelectCover.Click
            ' In project mode the cover list is rebuilt on every click; in library mode it is
            ' built once and then reused.
            If _LibCovers Is Nothing Or _mode = Modes.Project Then
                LibCovers = New FloorHeatingCovers(LibraryType.Dual, _Units)
            End If
            Dim pt As Point = MousePosition
            ' The mouse position is in screen coordinates, so it is converted to this control's
            ' coordinates to place the list under the cursor.
            pnlListFloorCovers.Location = PointToClient(pt)
            pnlListFloorCovers.BringToFront()
            pnlListFloorCovers.Visible = True
            GridFloorCovers.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
            UpdateUnboundControls()
        End Sub

        Private Sub grpFloorCover_Enter(sender As Object, e As EventArgs) Handles _
            tabFloorConstruction.Click,
            grpScreed.Click,
            grpInsulation.Click,
            grpPipe.Click,
            grpFloorCover.Click,
            grpConductingDevice.Click
            pnlListFloorCovers.Visible = False
        End Sub

        Private Sub GridFloorCovers_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridFloorCovers.DoubleClickRow
            ' Double-clicks are ignored while the lChangeByCode flag is set.
            If lChangeByCode Then Exit Sub
            ' Only data rows copy values and close the list; other rows leave the list open.
            If e.Row.IsDataRow Then
                ' Each value is copied only when its checkbox is ticked; unticked fields keep
                ' their current values.
                If checkR.Checked Then textRb.Value = CType(e.Row.Cells("Rb").Value, Decimal)
                If checkDescription.Checked Then textFLOOR_COVER_NAME.Text = e.Row.Cells("Name").Value.ToString
                pnlListFloorCovers.Visible = False
            End If
        End Sub

        Private Sub btnSelectPipe_Click(sender As Object, e As EventArgs) Handles btnSelectPipe.Click
            Dim PM As PipeModel = Nothing
            If _mode = Modes.Library Then
                PM = SelectTubeFromLibrary()
            Else
                PM = SelectPipeFromProject()
            End If
            If PM IsNot Nothing Then
                ' The change records both the new model and the current TubeModel, so undoing it
                ' restores the previous pipe.
                Dim cmdPipe As New Command(New UndoableChange(CurrentFSystem, "TubeModel", PM, CurrentFSystem.TubeModel, Nothing, ""), "", Nothing, Nothing)
                cmdPipe.Execute(False)
                RaiseEvent DataChanged(cmdPipe, Me)
                ' The controls are refreshed only after the command has run, so they show the new
                ' pipe.
                _Controls.Update("")
                UpdateControls()
            End If
        End Sub

        #End Region

        #Region "Controls"

        ''' <summary>
        ''' Declared WithEvents so that its ControlChangedData event reaches the handler below.
        ''' </summary>
        Private WithEvents _Controls As XControlList

        Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
            ' Forward any data change
            RaiseEvent DataChanged(cmd, sender)
            Dim lChanged As Boolean = False
            ' Property names are lower-cased before lookup, so matching ignores case.
            Dim propertiesToRefresh As List(Of String) = New List(Of String) From {"iscoolingsystem", "va", "rb", "su", "lamda_e", "tcm", "thita_v", "thita_r", "thita_i", "qa"}
            ' The refresh runs once per matching change; for example, a command that changes both
            ' "Rb" and "Su" refreshes twice.
            For Each c As UndoableChange In cmd.Changes
                If propertiesToRefresh.Contains(c.PropertyName.ToLowerInvariant()) Then
                    _Controls.Update("")
                    UpdateControls()
                End If
            Next
        End Sub

        #End Region

        #Region "_pnlLibFSystems_GenericEvent"

        ''' <summary>
        ''' Because arg is ByRef, the units are handed back to the raising panel; any other event
        ''' name leaves arg unchanged.
        ''' </summary>
        Private Sub _pnlLibFSystems_GenericEvent(sender As Object, name As String, ByRef arg As Object) Handles _pnlLibFSystems.GenericEvent
            Select Case name.ToLowerInvariant()
                Case "getunits"
                    arg = _Units
                Case Else
            End Select
        End Sub

        #End Region

    End Class
End Namespace
