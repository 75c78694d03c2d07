' Pages through an IList one item at a time, showing a one-based "position / count" label and the
' current item's text. Setting ContainerControl docks the toolbar at the top of that control, and
' setting BoundItems resets the position to the first item. Each button click moves the index,
' raises CurrentItemChanged, then refreshes the labels through UpdateUI.
Imports System.Windows.Forms

Public Class ToolbarObjectNavigator
  Private _container As Control
  Private _boundItems As IList
  ''' <summary>
  ''' Zero-based position in _boundItems, kept within range by the clamps in UpdateUI and the click
  ''' handler.
  ''' </summary>
  Private indx As Integer

  Public Sub New(ByVal container As Control)
    InitializeComponent()
    SetIcons()
    Me.ContainerControl = container
    Me.Size = New Drawing.Size(Me.Size.Width, ToolbarNavigator.Size.Height)
  End Sub

  Public Property ContainerControl As Control
    Get
      Return _container
    End Get
    Set(ByVal value As Control)
      _container = value
      _container.Controls.Add(Me)
      Me.Dock = DockStyle.Top
    End Set
  End Property

  Private Sub SetIcons()
    TBMoveFirst.Image = Imaging.Utils.GetImage("Common\moveFirst.png")
    TBMovePrevious.Image = Imaging.Utils.GetImage("Common\movePrevious.png")
    TBMoveNext.Image = Imaging.Utils.GetImage("Common\moveNext.png")
    TBMoveLast.Image = Imaging.Utils.GetImage("Common\moveLast.png")
  End Sub

  Private Sub UpdateUI()
    If _boundItems Is Nothing OrElse
       _boundItems.Count - 1 < indx Then indx = 0
    If _boundItems IsNot Nothing AndAlso
       _boundItems.Count > 0 Then
      Me.Enabled = True
      ' Adds one for display, so indx 0 of 3 items shows "1 / 3".
      tlblNofM.Text = indx + 1 & " / " & _boundItems.Count
      tblText.Text = If(CurrentItem Is Nothing, "", CurrentItem.ToString)
    Else
      Me.Enabled = False
      tlblNofM.Text = "0 / 0"
      tblText.Text = ""
    End If
  End Sub

  Public Event CurrentItemChanged(ByVal sender As Object, ByVal item As Object)

  Private Sub ToolbarNavigator_Click(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs) Handles TBMoveFirst.Click,
                                                                          TBMovePrevious.Click,
                                                                          TBMoveNext.Click,
                                                                          TBMoveLast.Click
    If _boundItems.Count > 0 Then
      Select Case True
        Case sender Is TBMoveFirst : indx = 0
        ' Previous and Next stop at the ends instead of wrapping around.
        Case sender Is TBMovePrevious : If indx > 0 Then indx -= 1
        Case sender Is TBMoveNext : If indx < _boundItems.Count - 1 Then indx += 1
        Case sender Is TBMoveLast : indx = _boundItems.Count - 1
      End Select
      ' Raised before UpdateUI and even when the index did not change, e.g. Next on the last item.
      RaiseEvent CurrentItemChanged(Me, CurrentItem)
      UpdateUI()
    End If
  End Sub

  Private Sub ToolbarObjectNavigator_VisibleChanged(ByVal sender As Object,
                                                    ByVal e As System.EventArgs) Handles Me.VisibleChanged
    If Me.Visible Then UpdateUI()
  End Sub

  Public Property BoundItems As IList
    Get
      Return _boundItems
    End Get
    Set(ByVal list As IList)
      _boundItems = list
      indx = 0
      UpdateUI()
    End Set
  End Property

  Public ReadOnly Property CurrentItem As Object
    Get
      ' Returns Nothing for an index past the end instead of letting Item throw.
      If indx > _boundItems.Count - 1 Then
        Return Nothing
      Else
        Return _boundItems.Item(indx)
      End If
    End Get
  End Property

End Class
