' Holds a gallery-style tool: a list of GalleryItem entries, a separate Tools list, column counts,
' a preview flag and one Value slot. Each GalleryItem carries a key, title, description, tooltip
' texts, an optional tag and an image. Items are found by a linear scan that returns the first
' match or Nothing, either by case-insensitive key or by tag reference. Value is stored as given,
' and nothing here checks it against the items.
Imports System
Imports System.Collections.Generic
Imports System.Drawing

Public Class PopupGallery
    Inherits Tool

    Private _Items As New List(Of GalleryItem)
    Private _Tools As New List(Of Tool)
    Private _Value As [Object]

    Public Sub New(ByVal Key As String,
                   ByVal Caption As String,
                   ByVal Items As List(Of GalleryItem))
        MyBase.New(Key, Caption)
        ' The caller's list becomes the backing list, so later changes through either reference
        ' are shared; a Nothing argument makes Items return Nothing.
        _Items = Items
    End Sub

    Public Sub New(ByVal Key As String,
                   ByVal Caption As String)
        MyBase.New(Key, Caption)
    End Sub

    Public Property PreviewColumns As Integer = 2
    Public Property DropDownColumns As Integer = 2

    Public Property ShowPerview As Boolean = True

    Public ReadOnly Property Items As List(Of GalleryItem)
        Get
            Return _Items
        End Get
    End Property

    Public ReadOnly Property ItemByKey(ByVal key As String) As GalleryItem
        Get
            For Each item In _Items
                ' Both sides are lowered with the invariant culture, so "Main" matches "MAIN"; key
                ' and every item's Key must not be Nothing.
                If item.Key.ToLowerInvariant = key.ToLowerInvariant Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ItemByTag(ByVal tag As Object) As GalleryItem
        Get
            For Each item In _Items
                ' Is compares references, so a separately boxed number or an equal but distinct
                ' string does not match; only the same object instance does.
                If item.Tag Is tag Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Tools As List(Of Tool)
        Get
            Return _Tools
        End Get
    End Property

    Public Property Value As [Object]
        Get
            Return _Value
        End Get
        Set(ByVal value As [Object])
            _Value = value
        End Set
    End Property

    Public Class GalleryItem
        Public Sub New(ByVal Key As String,
                       ByVal Title As String,
                       ByVal Description As String,
                       ByVal Image As String,
                       Optional ByVal TooltipTitle As String = "",
                       Optional ByVal TooltipText As String = "")
            Me.Key = Key
            Me.Title = Title
            Me.Description = Description
            Me.TooltipTitle = TooltipTitle
            TootltipText = TooltipText
            ' VB's <> treats a Nothing string as empty, so both Nothing and "" skip GetImage and
            ' leave Image as Nothing.
            If Image <> "" Then Me.Image = VelmeMex.Imaging.Utils.GetImage(Image)
        End Sub

        Public Sub New(ByVal Key As String,
                       ByVal Title As String,
                       ByVal Description As String,
                       ByVal Image As Image,
                       Optional ByVal TooltipTitle As String = "",
                       Optional ByVal TooltipText As String = "")
            ' Chaining with an empty image name skips GetImage; the given Image object is then
            ' stored directly.
            Me.New(Key, Title, Description, "", TooltipTitle, TooltipText)
            Me.Image = Image
        End Sub

        Public Key As String
        Public Title As String
        Public Description As String
        Public TooltipTitle As String
        Public TootltipText As String
        Public Tag As [Object]
        Public Image As Image
    End Class
End Class
