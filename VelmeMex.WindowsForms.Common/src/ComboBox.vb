Imports System.Windows.Forms

''' <summary>
''' An entry of a ComboBox or of a toolset's Combobox tool: the text shown and the value behind
''' it. ItemData is the value as a number, for lists keyed by numbers or enums.
''' </summary>
Public Class ComboBoxItem

    Public Property Text As String
    Public Property Value As Object
    Public Property Image As Image
    ''' <summary>
    ''' Color.Empty (the default) keeps the list's own colors.
    ''' </summary>
    Public Property BackColor As Color
    Public Property ForeColor As Color

    ''' <summary>
    ''' The same as Text.
    ''' </summary>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' The value as a number; -1 when it is not one.
    ''' </summary>
    Public Property ItemData As Long
        Get
            If Value Is Nothing OrElse Not (IsNumeric(Value) OrElse TypeOf Value Is [Enum]) Then Return -1
            Return Convert.ToInt64(Value)
        End Get
        Set(value As Long)
            Me.Value = value
        End Set
    End Property

    Public Sub New(text As String, itemData As Long)
        Me.Text = text
        Me.ItemData = itemData
    End Sub

    ''' <summary>
    ''' An empty image path leaves Image as Nothing.
    ''' </summary>
    Public Sub New(value As Object, caption As String, Optional image As String = "",
                   Optional backColor As Color = Nothing, Optional foreColor As Color = Nothing)
        Me.Value = value
        Me.Text = caption
        If image <> "" Then Me.Image = VelmeMex.Imaging.Utils.GetImage(image)
        Me.BackColor = backColor
        Me.ForeColor = foreColor
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class

''' <summary>
''' An entry of a ComboBox or list: the text shown, a string ID and, optionally, the object it stands for.
''' </summary>
Public Class ComboBoxIDItem

    Public Property Text As String
    Public Property ID As String
    Public Property Tag As Object

    Public Sub New(text As String, id As String, Optional tag As Object = Nothing)
        Me.Text = text
        Me.ID = id
        Me.Tag = tag
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
