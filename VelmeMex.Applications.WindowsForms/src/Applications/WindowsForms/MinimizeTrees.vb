' Lets a control hosted in one panel of a SplitContainer collapse to a narrow vertical tab and
' expand again. The constructor records the control, splitter, caption and panel number.
' MakeMinimizable then builds two Infragistics tab strips inside that panel: a horizontal one
' above the control, shown while it is expanded, and a hidden vertical one at the left edge, shown
' while it is collapsed. Clicking the top tab calls MinimizeControl, which hides the control,
' shrinks the panel and stores the old SplitterDistance in the left tab's Tag. Clicking the left
' tab calls RestoreControl, which reads that value back. Toggle and Minimized rely on the
' _Minimized flag that those two methods set.
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTabs

Namespace Applications.WindowsForms
    Public Class MinimizeTrees
        ''' <summary>
        ''' Height in pixels of the top tab strip; the control is pushed down by this amount and the
        ''' panel's minimum size is set to it.
        ''' </summary>
        Private Const TopTabHeight = 20
        ''' <summary>
        ''' Width the collapsed panel shrinks to, matching the vertical tab strip.
        ''' </summary>
        Private Const LeftTabWidth = 20
        Private _TopTab As UltraTabControl
        Private _LeftTab As UltraTabControl

        Private _ControlToMinimize As Control
        Private _Splitter As SplitContainer
        Private _TabText As String
        ''' <summary>
        ''' 1 selects Panel1 and 2 selects Panel2; any other value makes every Select Case below
        ''' skip, so no sizing or tab hosting happens.
        ''' </summary>
        Private _Panel As Integer
        ''' <summary>
        ''' The created tab controls are handed back through the ByRef parameters so the caller can
        ''' reach them.
        ''' </summary>
        Public Sub New(ControlToMinimize As Control, Splitter As SplitContainer, TabText As String, Optional Panel As Integer = 1, Optional ByRef LeftTab As UltraTabControl = Nothing, Optional ByRef TobTab As UltraTabControl = Nothing)
            _ControlToMinimize = ControlToMinimize
            _Splitter = Splitter
            _TabText = TabText
            _Panel = Panel
            MakeMinimizable(LeftTab, TobTab)
        End Sub

        Public Sub MakeMinimizable(Optional ByRef LeftTab As UltraTabControl = Nothing, Optional ByRef TobTab As UltraTabControl = Nothing)
            ' Returns early once the tabs exist, so a repeated call does not add a second pair of
            ' tabs to the panel.
            If _TopTab IsNot Nothing Then Return
            If _TopTab IsNot Nothing Then Return

            _TopTab = New UltraTabControl
            _LeftTab = New UltraTabControl
            _TopTab.ShowToolTips = True
            _LeftTab.ShowToolTips = True

            Dim tt As New System.Windows.Forms.ToolTip
            tt.SetToolTip(_TopTab, "Click to hide")
            Dim tt2 As New System.Windows.Forms.ToolTip
            tt2.SetToolTip(_LeftTab, "Click to show")

            Try
                TobTab = _TopTab
                LeftTab = _LeftTab
            Catch ex As Exception
            End Try

            ' The control leaves docking and is placed by hand below the top tab; the four-side
            ' anchor set afterwards keeps it stretching with the panel.
            _ControlToMinimize.Dock = DockStyle.None
            _ControlToMinimize.Top = TopTabHeight
            _ControlToMinimize.Left = 0
            Select Case _Panel
                Case 1
                    ' Example: a 200x400 Panel1 gives the control a top of 20, a width of 200 and
                    ' a height of 380, and the panel can never shrink below 20.
                    _ControlToMinimize.Width = _Splitter.Panel1.Width
                    _ControlToMinimize.Height = _Splitter.Panel1.Height - TopTabHeight
                    _Splitter.Panel1MinSize = TopTabHeight
                    _TopTab.Width = _Splitter.Panel1.Width
                Case 2
                    _ControlToMinimize.Width = _Splitter.Panel2.Width
                    _ControlToMinimize.Height = _Splitter.Panel2.Height - TopTabHeight
                    _Splitter.Panel2MinSize = TopTabHeight
                    _TopTab.Width = _Splitter.Panel2.Width
            End Select
            _ControlToMinimize.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            _TopTab.Height = TopTabHeight
            _TopTab.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            _TopTab.Top = 0
            _TopTab.Left = 0
            _TopTab.Visible = True
            ' Each strip gets exactly one tab, and TabText, MinimizeControl and RestoreControl all
            ' address it as Tabs(0).
            _TopTab.Tabs.Add("Tab", _TabText)
            _TopTab.Tabs(0).TabPage.Name = "TopMinimizeTab"
            _TopTab.Style = UltraTabControlStyle.Excel
            _TopTab.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
            AddHandler _TopTab.Click, AddressOf TopTabClicked
            Select Case _Panel
                Case 1
                    _Splitter.Panel1.Controls.Add(_TopTab)
                Case 2
                    _Splitter.Panel2.Controls.Add(_TopTab)
            End Select

            Select Case _Panel
                Case 1
                    _LeftTab.Height = _Splitter.Panel1.Height
                Case 2
                    _LeftTab.Height = _Splitter.Panel2.Height
            End Select
            _LeftTab.Width = LeftTabWidth
            _LeftTab.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            _LeftTab.Top = 0
            _LeftTab.Left = 0
            _LeftTab.Tabs.Add("Tab", _TabText)
            _LeftTab.Tabs(0).TabPage.Name = "LeftMinimizeTab"
            ' The left tab stays hidden until MinimizeControl shows it in place of the top tab.
            _LeftTab.Visible = False
            _LeftTab.Style = UltraTabControlStyle.Excel
            _LeftTab.TabOrientation = TabOrientation.LeftTop
            _LeftTab.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007
            AddHandler _LeftTab.Click, AddressOf LeftTabClicked
            Select Case _Panel
                Case 1
                    _Splitter.Panel1.Controls.Add(_LeftTab)
                Case 2
                    _Splitter.Panel2.Controls.Add(_LeftTab)
            End Select
        End Sub
        Private Sub TopTabClicked(sender As Object, e As EventArgs)
            MinimizeControl()
        End Sub
        Private Sub LeftTabClicked(sender As Object, e As EventArgs)
            RestoreControl()
        End Sub
        Public Sub MinimizeControl()
            _ControlToMinimize.Visible = False
            _TopTab.Visible = False
            _LeftTab.Visible = True
            ' Captured before the splitter moves so that RestoreControl can return to it.
            Dim CurrentWidth = _Splitter.SplitterDistance
            Select Case _Panel
                Case 1
                    ' The distance only changes inside the allowed range Panel1MinSize to Width
                    ' minus Panel2MinSize. Example: with a width of 600, Panel1MinSize 20 and
                    ' Panel2MinSize 25, the range is 20..575, so the distance becomes 20. Outside
                    ' the range the splitter stays put, but the control is still hidden.
                    If LeftTabWidth >= _Splitter.Panel1MinSize And LeftTabWidth <= _Splitter.Width - _Splitter.Panel2MinSize Then
                        _Splitter.SplitterDistance = LeftTabWidth
                    End If
                Case 2
                    ' For Panel2 the splitter moves to the far side so that Panel2 keeps only the
                    ' tab width; a width of 600 gives a distance of 580.
                    Dim NewWidth = _Splitter.Width - LeftTabWidth
                    If NewWidth >= _Splitter.Panel1MinSize And NewWidth <= _Splitter.Width - _Splitter.Panel2MinSize Then
                        _Splitter.SplitterDistance = NewWidth
                    End If
            End Select
            ' The Tag both stores the pre-collapse distance and marks that a minimize has
            ' happened, which RestoreControl checks.
            _LeftTab.Tabs(0).Tag = CurrentWidth
            _Minimized = True
        End Sub
        Public Sub RestoreControl()
            ' With no stored distance the control was never minimized, so there is nothing to
            ' restore.
            If _LeftTab.Tabs(0).Tag Is Nothing Then Return
            _ControlToMinimize.Visible = True
            _TopTab.Visible = True
            _LeftTab.Visible = False
            Dim RestoreDistance As Integer = 200
            ' The stored distance is clamped into the splitter's allowed range. Example: with a
            ' width of 600 and Panel2MinSize 25, a stored 300 stays 300 and a stored 700 becomes
            ' 575.
            Integer.TryParse(_LeftTab.Tabs(0).Tag.ToString, RestoreDistance)
            Dim MinValue = _Splitter.Panel1MinSize
            Dim MaxValue = _Splitter.Width - _Splitter.Panel2MinSize
            If MinValue > RestoreDistance Then RestoreDistance = MinValue
            If MaxValue < RestoreDistance Then RestoreDistance = MaxValue
            ' The control and tabs are shown regardless, but _Minimized is cleared only when a
            ' positive distance is applied.
            If RestoreDistance > 0 Then
                _Splitter.SplitterDistance = RestoreDistance
                _Minimized = False
            End If
        End Sub
        ''' <summary>
        ''' The setter writes into both tab strips, so it needs MakeMinimizable to have created
        ''' them.
        ''' </summary>
        Public Property TabText As String
            Get
                Return _TabText
            End Get
            Set(value As String)
                _TabText = value
                _TopTab.Tabs(0).Text = _TabText
                _LeftTab.Tabs(0).Text = _TabText
            End Set
        End Property

        ''' <summary>
        ''' Chooses restore or minimize from the flag the last successful call left behind.
        ''' </summary>
        Public Sub Toggle()
            If _Minimized Then
                RestoreControl()
            Else
                MinimizeControl()
            End If
        End Sub
        Private _Minimized As Boolean
        Public ReadOnly Property Minimized As Boolean
            Get
                Return _Minimized
            End Get
        End Property
    End Class
End Namespace
