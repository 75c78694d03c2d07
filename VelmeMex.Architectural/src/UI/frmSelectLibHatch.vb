' Shows every hatch pattern of a Hatches library as a flat thumbnail button in FlowHatches and
' lets the user pick one. Clicking a button sets the OK result and closes the form, and
' SelectedHatch then holds the pattern found by looking up that button's caption. Constructor
' options add an "Empty Hatch" button first and move SOLID ahead of the other hatches. Cancel
' leaves SelectedHatch as Nothing.
Imports VelmeMex.Libraries

Namespace UI
Public Class frmSelectLibHatch
    Private _HatchesLib As Architectural.Libraries.Hatches
    Private _SelectedHatch As HatchPattern
    ''' <summary>
    ''' Buttons appear in the order they are added. With both flags set and library order A, SOLID,
    ''' B, the result is Empty Hatch, SOLID, A, B.
    ''' </summary>
    Sub New(Optional ByVal lAddEmpty As Boolean = False, Optional ByVal lBringSolidToFront As Boolean = False)
        InitializeComponent()

        _HatchesLib = New Architectural.Libraries.Hatches
        If lAddEmpty Then
            Dim _button As New Button
            _button.Image = Imaging.Utils.GetEmptyImage(100, 100, Drawing.Color.White)
            _button.Width = 120
            _button.Height = 150
            ' Button_Click looks this caption up with GetHatchByName like any other button, so
            ' what SelectedHatch becomes here depends on what the library returns for this name.
            _button.Text = "Empty Hatch"
            _button.TextAlign = ContentAlignment.BottomCenter
            _button.ImageAlign = ContentAlignment.TopCenter
            _button.FlatStyle = FlatStyle.Flat
            _button.FlatAppearance.BorderSize = 0
            FlowHatches.Controls.Add(_button)
            AddHandler _button.Click, AddressOf Button_Click
        End If

        Dim _solID As HatchPattern = _HatchesLib.GetHatchByName("SOLID")
        If lBringSolidToFront Then
            AddHatchButton(_solID)
        End If

        For Each _hatc In _HatchesLib
            ' The upper-case comparison also skips names such as "Solid", which were already added
            ' at the front.
            If lBringSolidToFront AndAlso _hatc.Name.ToUpper = "SOLID" Then
                Continue For
            End If
            AddHatchButton(_hatc)
        Next
    End Sub
    ''' <summary>
    ''' Each button's caption is also its lookup key in Button_Click, so the text must stay exactly
    ''' the hatch name.
    ''' </summary>
    Private Function AddHatchButton(ByVal h As HatchPattern) As Button
        Dim _button As New Button
        _button.Image = h.Thumbnail(False, h.DefaultThumbnailScale)
        _button.Width = 120
        _button.Height = 150
        _button.Text = h.Name
        _button.TextAlign = ContentAlignment.BottomCenter
        _button.ImageAlign = ContentAlignment.TopCenter
        _button.FlatStyle = FlatStyle.Flat
        _button.FlatAppearance.BorderSize = 0
        FlowHatches.Controls.Add(_button)
        AddHandler _button.Click, AddressOf Button_Click
        Return _button
    End Function
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Dim _b As Button = DirectCast(sender, Button)
        ' The pattern is looked up again by caption rather than kept per button.
        _SelectedHatch = _HatchesLib.GetHatchByName(_b.Text)
        Close()
    End Sub


    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stays Nothing until a hatch button is clicked.
    ''' </summary>
    Public ReadOnly Property SelectedHatch As HatchPattern
        Get
            Return _SelectedHatch
        End Get
    End Property
End Class
End Namespace
