' Small dialog for editing an image's width and height. The constructor fills two number inputs
' with starting values and switches labels and caption to Greek when the language is "greek" in
' any letter case. After the form closes, the caller reads ImageWidth and ImageHeight, using
' DialogResult to tell OK from Cancel.
Namespace Drawings.UI
    Public Class frmEditImageResolution

        Sub New(language As String, width As Integer, height As Integer)

            ' This call is required by the designer.
            InitializeComponent()
            If language.ToLowerInvariant = "greek" Then
                LabelWidth.Text = "Πλάτος"
                LabelHeight.Text = "Ύψος"
                Me.Text = "Μέγεθος εικόνας"
            End If
            ' Add any initialization after the InitializeComponent() call.

            nmWidth.Value = width
            nmHeight.Value = height
        End Sub
        Public ReadOnly Property ImageWidth As Integer
            Get
                ' CInt rounds any fractional value to the nearest whole number, with ties going to
                ' even, so 2.5 gives 2.
                Return CInt(nmWidth.Value)
            End Get
        End Property

        Public ReadOnly Property ImageHeight As Integer
            Get
                Return CInt(nmHeight.Value)
            End Get
        End Property

        Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
            ' Setting DialogResult is what a ShowDialog caller checks to decide whether to read
            ' the two properties.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End Sub

        Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End Sub
    End Class
End Namespace
