''' <summary>
''' One entry of a Combobox tool: the value it stands for and the text shown for it.
''' </summary>
Public Class ComboboxItem

    Public Property Value As Object
    Public Property Caption As String
    Public Property Image As Image
    ''' <summary>
    ''' Color.Empty (the default) keeps the list's own colors.
    ''' </summary>
    Public Property BackColor As Color
    Public Property ForeColor As Color

    ''' <summary>
    ''' An empty image path leaves Image as Nothing.
    ''' </summary>
    Public Sub New(Value As Object, Caption As String, Optional Image As String = "",
                   Optional BackColor As Color = Nothing, Optional ForeColor As Color = Nothing)
        Me.Value = Value
        Me.Caption = Caption
        If Image <> "" Then Me.Image = VelmeMex.Imaging.Utils.GetImage(Image)
        Me.BackColor = BackColor
        Me.ForeColor = ForeColor
    End Sub

    Public Overrides Function ToString() As String
        Return Caption
    End Function
End Class
