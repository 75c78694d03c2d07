' A control that stacks zoomed picture boxes, one per image, vertically or horizontally and tracks
' which one is active. SetImages reuses existing boxes, creates more when needed and never removes
' any, so boxes without an image count as unused. The in-use set is the leading run of boxes that
' have an image. UpdateArrangement hides the rest and splits the control's size evenly among the
' in-use boxes, with the last one taking whatever space remains. Resizing or changing the layout
' style reruns the arrangement, and a click makes a box active before the click event is raised.
Imports VelmeMex.TSystem

Public Class ImageStrip

    Inherits Control

#Region "Public Members"

    ''' <summary>
    ''' Every picture box ever created, in creation order; this list only grows.
    ''' </summary>
    Private _PictureBoxes As New List(Of PictureBox)
    Private _ActivePictureBox As PictureBox
    ''' <summary>
    ''' Gets one tooltip for each box when the box is created, so every box made by SetImages has an
    ''' entry here.
    ''' </summary>
    Private _Tooltips As New Dictionary(Of PictureBox, System.Windows.Forms.ToolTip)
    Private _LayoutStyle As LayoutStyles

    Public Sub New(
                Optional ByVal Images As IList(Of Image) = Nothing,
                Optional ByVal ParentControl As Control = Nothing,
                Optional ByVal nDock As DockStyle = DockStyle.Fill,
                Optional ByVal LayoutStyle As LayoutStyles = LayoutStyles.Vertical)
        If ParentControl IsNot Nothing Then ParentControl.Controls.Add(Me)
        Me.Dock = nDock
        _LayoutStyle = LayoutStyle
        ' Images are set last so the layout style is already stored when UpdateArrangement first
        ' runs.
        If Not Images Is Nothing Then Me.SetImages(Images)
    End Sub

    Public Enum LayoutStyles
        Vertical = 0
        Horizontal = 1
    End Enum

    Public Event ActivePictureBoxChangled(sender As Object, picBox As PictureBox)
    Public Event After_ImageClicked(sender As Object, picBox As PictureBox, e As EventArgs)


    ''' <summary>
    ''' Places boxes from the top-left corner, advancing a running offset by one box size per box,
    ''' and sizes the last box to fill the remainder so rounding leaves no gap. Example: in Vertical
    ''' layout with height 100 and three images, boxes at Y 0 and 33 are 33 high, and the last, at Y
    ''' 66, is 100 - 66 = 34 high.
    ''' </summary>
    Public Sub UpdateArrangement()

        Dim runningSum As New Point(0, 0)
        ' Taken once because _PictureBoxesInUse builds a new list on every access.
        Dim picBoxesInUse As List(Of PictureBox) = _PictureBoxesInUse
        For Each myPicBox As PictureBox In Me._PictureBoxes
            Dim inUse As Boolean = picBoxesInUse.Contains(myPicBox)
            myPicBox.Visible = inUse
            If inUse Then
                myPicBox.Location = runningSum
                ' The last box's size is summed from sizes already set on earlier boxes in this
                ' loop, so those boxes must be handled before it.
                If Me._IsLast(myPicBox) Then
                    myPicBox.Width = Me._LastPicBoxWidth
                    myPicBox.Height = Me._LastPicBoxHeight
                Else
                    myPicBox.Width = Me._PicBoxWidth
                    myPicBox.Height = Me._PicBoxHeight
                    Select Case _LayoutStyle
                        Case LayoutStyles.Vertical
                            runningSum.Y += Me._PicBoxHeight
                        Case LayoutStyles.Horizontal
                            runningSum.X += Me._PicBoxWidth
                        ' This case is reached only if the layout style holds a value outside the
                        ' two enum members, and it then advances diagonally.
                        Case Else
                            runningSum.Y += Me._PicBoxHeight
                            runningSum.X += Me._PicBoxWidth
                    End Select
                End If

            End If
        Next


    End Sub

    Public Property LayoutStyle As LayoutStyles
        Get
            Return _LayoutStyle
        End Get
        Set(value As LayoutStyles)
            ' The strip is rearranged only when the style actually changes.
            If _LayoutStyle <> value Then
                _LayoutStyle = value
                Me.UpdateArrangement()
            Else
                _LayoutStyle = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clears all images first, so boxes beyond the new count leave the in-use set and are hidden;
    ''' an empty list hides every box.
    ''' </summary>
    Public Sub SetImages(ByVal Images As IList(Of Image))

        Dim index As Integer = 0

        For Each pb In _PictureBoxes
            pb.Image = Nothing
        Next

        For Each img In Images
            ' A box is created only when the index reaches the current count, so existing boxes
            ' are reused in order.
            If _PictureBoxes.Count = index Then
                Dim NewPicBox As New PictureBox
                NewPicBox.SizeMode = PictureBoxSizeMode.Zoom
                AddHandler NewPicBox.Click, AddressOf picBox_click
                _PictureBoxes.Add(NewPicBox)
                Me.Controls.Add(NewPicBox)
                Me._Tooltips.Add(NewPicBox, New System.Windows.Forms.ToolTip)
            End If
            _PictureBoxes(index).Image = img
            ' The first image's box becomes active. With no images, the active box is left as it
            ' was.
            If index = 0 Then Me.ActivePictureBox = _PictureBoxes(index)
            index += 1
        Next

        Me.UpdateArrangement()

    End Sub

    Public Sub ClearImages()
        Me.SetImages(New List(Of Image))
    End Sub

    Public Property ActivePictureBox As PictureBox
        Get
            Return _ActivePictureBox
        End Get
        Set(ByVal value As PictureBox)
            ' Reassigning the current box returns here, so no border change and no event.
            If _ActivePictureBox Is value Then Return
            _ActivePictureBox = value
            ' Only the active box gets a single-line border and all others lose theirs, so passing
            ' Nothing clears every border.
            For Each mypicbox In Me._PictureBoxes
                If mypicbox Is value Then
                    mypicbox.BorderStyle = BorderStyle.FixedSingle
                Else
                    mypicbox.BorderStyle = BorderStyle.None
                End If
            Next
            RaiseEvent ActivePictureBoxChangled(Me, value)
        End Set
    End Property

    ''' <summary>
    ''' Returns a freshly built list of the in-use boxes, so changes to it don't affect the strip.
    ''' </summary>
    Public ReadOnly Property GetPictureBoxes As List(Of PictureBox)
        Get
            Return _PictureBoxesInUse
        End Get
    End Property

    ''' <summary>
    ''' Matches by reference identity of Tag across all boxes, used or not, and returns Nothing when
    ''' none matches; a boxed value type equal in value won't match.
    ''' </summary>
    Public Function GetPictureBox(ByVal Tag As Object) As PictureBox
        For Each pb In _PictureBoxes
            If pb.Tag Is Tag Then Return pb
        Next
        Return Nothing
    End Function

    Public Sub AddTooltip(ByVal picBox As PictureBox,
                   ByVal ToolTipCaption As String,
                   Optional ByVal RemoveExisting As Boolean = True,
                   Optional ByVal AutoPopDelay As Integer = 5000,
                   Optional ByVal InitialDelay As Integer = 1000,
                   Optional ByVal ReshowDelay As Integer = 500,
                   Optional ByVal Active As Boolean = True,
                   Optional ByVal ShowAlways As Boolean = True)

        ' With RemoveExisting, RemoveTooltip indexes the dictionary directly, so picBox must
        ' already be a key or a KeyNotFoundException is thrown. Any old tooltip is then disposed
        ' before a new one replaces it.
        If RemoveExisting Then Me.RemoveTooltip(picBox)
        If Me._Tooltips.ContainsKey(picBox) Then Me._Tooltips(picBox).Dispose()
        Me._Tooltips(picBox) = AddToolTipI(picBox, ToolTipCaption, AutoPopDelay, InitialDelay, ReshowDelay, Active, ShowAlways)

    End Sub

    Private Function AddToolTipI(ByVal c As Control, ByVal ToolTipCaption As String,
                                     Optional ByVal AutoPopDelay As Integer = 5000,
                                     Optional ByVal InitialDelay As Integer = 1000,
                                     Optional ByVal ReshowDelay As Integer = 500,
                                     Optional ByVal Active As Boolean = True,
                                     Optional ByVal ShowAlways As Boolean = True) As System.Windows.Forms.ToolTip

        ' Delays are in milliseconds. Active is set after the caption, so a tooltip created
        ' inactive still keeps its text.
        Dim t As New System.Windows.Forms.ToolTip
        t.AutoPopDelay = AutoPopDelay
        t.InitialDelay = InitialDelay
        t.ReshowDelay = ReshowDelay
        t.ShowAlways = ShowAlways
        'set up the ToolTip text for the Control
        t.SetToolTip(c, ToolTipCaption)
        t.Active = Active
        Return t

    End Function

    Public Sub AddLabel(ByVal picBox As PictureBox, ByVal Text As String)
        ' Only stores the text in the box's Text property; no label control is created.
        picBox.Text = Text
    End Sub


    Public Sub RemoveTooltip(ByVal picBox As PictureBox)

        ' Requires picBox to be a key in _Tooltips, which holds for boxes created by SetImages.
        Me._Tooltips(picBox).RemoveAll()
        Me._Tooltips(picBox).Active = False

    End Sub

    Public Sub ClearTooltips()
        ' Empties and deactivates every tooltip, but does not dispose them or remove their
        ' entries.
        For Each kvp As KeyValuePair(Of PictureBox, System.Windows.Forms.ToolTip) In Me._Tooltips
            kvp.Value.RemoveAll()
            kvp.Value.Active = False
        Next
    End Sub
#End Region

#Region "Private Members"
    Private ReadOnly Property _PictureBoxesInUse As List(Of PictureBox)
        Get
            Dim PicBoxesInUse As New List(Of PictureBox)
            For Each PicBox In Me._PictureBoxes
                ' Stops at the first box without an image, so the in-use set is always a prefix of
                ' _PictureBoxes. SetImages fills images from the start, so no box with an image is
                ' skipped.
                If PicBox.Image Is Nothing Then Exit For
                PicBoxesInUse.Add(PicBox)
            Next
            Return PicBoxesInUse
        End Get
    End Property

    Private ReadOnly Property _PicBoxWidth As Integer
        Get
            Select Case Me.LayoutStyle
                Case LayoutStyles.Vertical : Return Me.Width
                ' Splits the width evenly among in-use boxes: width 100 over 3 boxes gives 33.
                ' UpdateArrangement evaluates this only for an in-use box, so the count is at
                ' least one there.
                Case LayoutStyles.Horizontal : Return Me.Width / _PictureBoxesInUse.Count
                Case Else : Return Me.Width / _PictureBoxesInUse.Count
            End Select
        End Get
    End Property

    Private ReadOnly Property _PicBoxHeight As Integer
        Get
            Select Case Me.LayoutStyle
                Case LayoutStyles.Vertical : Return Me.Height / _PictureBoxesInUse.Count
                Case LayoutStyles.Horizontal : Return Me.Height
                Case Else : Return Me.Height / _PictureBoxesInUse.Count
            End Select
        End Get
    End Property

    Private ReadOnly Property _LastPicBoxWidth As Integer
        Get
            Select Case Me.LayoutStyle
                Case LayoutStyles.Vertical : Return Me.Width
                Case LayoutStyles.Horizontal
                    ' The remainder is the control width minus the widths already given to the
                    ' boxes before the last.
                    Dim CumW As Integer = 0
                    For Each PicBox In _PictureBoxesInUse
                        If _IsLast(PicBox) Then Exit For
                        CumW += PicBox.Width
                    Next
                    Return CInt(Me.Width - CumW)
                Case Else
                    Dim CumW As Integer = 0
                    For Each PicBox In _PictureBoxesInUse
                        If _IsLast(PicBox) Then Exit For
                        CumW += PicBox.Width
                    Next
                    Return CInt(Me.Width - CumW)
            End Select
        End Get
    End Property

    Private ReadOnly Property _LastPicBoxHeight As Integer
        Get
            Select Case Me.LayoutStyle
                Case LayoutStyles.Vertical : Dim CumH As Integer = 0
                    For Each PicBox In _PictureBoxesInUse
                        If _IsLast(PicBox) Then Exit For
                        CumH += PicBox.Height
                    Next
                    Return CInt(Me.Height - CumH)
                Case LayoutStyles.Horizontal : Return Me.Height
                Case Else : Dim CumH As Integer = 0
                    For Each PicBox In _PictureBoxesInUse
                        If _IsLast(PicBox) Then Exit For
                        CumH += PicBox.Height
                    Next
                    Return CInt(Me.Height - CumH)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' True when the box is the final entry of the in-use list; each call rebuilds that list.
    ''' </summary>
    Private Function _IsLast(ByVal PictureBox As PictureBox) As Boolean
        Return _PictureBoxesInUse(_PictureBoxesInUse.Count - 1) Is PictureBox
    End Function

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Keeps the layout in step with the control's size.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.UpdateArrangement()
    End Sub

    Private Sub picBox_click(sender As Object, e As EventArgs)
        ' The box is made active before the click event is raised, so click handlers see it as
        ' active. ActivePictureBoxChangled fires first, and only when the box changed.
        Me.ActivePictureBox = DirectCast(sender, PictureBox)
        RaiseEvent After_ImageClicked(Me, Me.ActivePictureBox, e)
    End Sub

#End Region

End Class
