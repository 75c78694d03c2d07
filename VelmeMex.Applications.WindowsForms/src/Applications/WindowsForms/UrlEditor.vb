' A modal dialog that edits one Url record: its target text, thumbnail image, language, company,
' page count, reference page and kind. The constructor localizes the form and fills the choice
' lists. When a Url is given, it then copies that Url's values into the controls through the
' public properties, which read and write the controls directly. Callers get the result in one of
' two ways: as old/new pairs from GetPropertyValueChanges, or through the Url property with
' ApplyChanges set, which writes the control values back into the same object. The stored Url is
' not modified until that property is read with ApplyChanges true.
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Namespace Applications.WindowsForms
''' <summary>
''' Represents the Url Editor.
''' </summary>
Public Class UrlEditor
    ''' <summary>
    ''' Stays Nothing for a new entry, which makes FillComboboxes apply defaults and makes
    ''' GetPropertyValueChanges return an empty list.
    ''' </summary>
    Private _Url As Url = Nothing
    Private _Language As String
    ''' <summary>
    ''' Supplies the translated strings for the kind items and the messages, so it must exist before
    ''' FillComboboxes runs.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    ''' <summary>
    ''' Creates a new dialog for project URL editing with the specified url.
    ''' </summary>
    ''' <param name="Url">url to edit</param>
    Sub New(ByVal Language As String, Optional ByVal Url As Url = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Language = Language
        _Controls = New XControlList(Me, "common\" & Name, _Language, False)
        _Controls.Localize()
        Fonts.SetFont(Me, True)

        ' Stored before FillComboboxes because that method checks _Url to decide whether to apply
        ' the default language and kind.
        _Url = Url
        SetIcons()
        FillComboboxes()

        ' Values go through the properties so each reaches its control; Kind selects the matching
        ' combo item rather than setting text.
        If Url IsNot Nothing Then
            Me.Target = Url.Target
            Me.ThumbImage = Url.ThumbImage
            Me.Language = Url.Language
            Me.Company = Url.Company
            Me.NoOfPages = Url.NoOfPages
            Me.ReferencePage = Url.ReferencePage
            Me.Kind = Url.Kind
        End If

        _Controls.Localize(Language)
        Me.ActiveControl = TextBoxTarget
    End Sub

    ''' <summary>
    ''' Returns a list of properties that have changed.
    ''' </summary>
    ''' <value>list of changed properties</value>
    Public ReadOnly Property GetPropertyValueChanges() As List(Of Triple(Of String, Object, Object))
        Get
            ' All seven triples are added whether or not the values differ, so callers compare the
            ' second and third items themselves; for example, 4 pages in the Url and 6 in the
            ' spinner gives ("NoOfPages", 4, 6).
            Dim Result As New List(Of Triple(Of String, Object, Object))
            If _Url Is Nothing Then Return Result
            Result.Add(New Triple(Of String, Object, Object)("Target", _Url.Target, Me.Target))
            Result.Add(New Triple(Of String, Object, Object)("ThumbImage", _Url.ThumbImage, Me.ThumbImage))
            Result.Add(New Triple(Of String, Object, Object)("Language", _Url.Language, Me.Language))
            Result.Add(New Triple(Of String, Object, Object)("Company", _Url.Company, Me.Company))
            Result.Add(New Triple(Of String, Object, Object)("NoOfPages", _Url.NoOfPages, Me.NoOfPages))
            Result.Add(New Triple(Of String, Object, Object)("ReferencePage", _Url.ReferencePage, Me.ReferencePage))
            Result.Add(New Triple(Of String, Object, Object)("Kind", _Url.Kind, Me.Kind))
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Gets the dialog's url, optionally writing the edited values into it first.
    ''' </summary>
    ''' <returns>
    ''' The url being edited.
    ''' </returns>
    Public ReadOnly Property Url(Optional ByVal ApplyChanges As Boolean = False) As Url
        Get
            ' With no Url given to the constructor this returns Nothing even when ApplyChanges is
            ' true, so a new entry's values must be read from the individual properties.
            If ApplyChanges AndAlso _Url IsNot Nothing Then
                _Url.Target = Me.Target
                _Url.ThumbImage = Me.ThumbImage
                _Url.Language = Me.Language
                _Url.Company = Me.Company
                _Url.NoOfPages = Me.NoOfPages
                _Url.ReferencePage = Me.ReferencePage
                _Url.Kind = Me.Kind
            End If
            Return _Url
        End Get
    End Property

    Public Property Target() As String
        Get
            ' ButtonGo opens this same text, so what is shown here is what gets launched.
            Return TextBoxTarget.Text
        End Get
        Set(ByVal Value As String)
            TextBoxTarget.Text = Value
        End Set
    End Property

    Public Property ThumbImage() As System.Drawing.Image
        Get
            Return PictureThumb.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            PictureThumb.Image = Value
        End Set
    End Property

    Public Property Language() As String
        Get
            ' Uses Text rather than SelectedItem, so a value that is not in the list is returned
            ' unchanged.
            Return ComboBoxLanguage.Text
        End Get
        Set(ByVal Value As String)
            ComboBoxLanguage.Text = Value
        End Set
    End Property

    Public Property Company() As String
        Get
            Return ComboBoxCompany.Text
        End Get
        Set(ByVal Value As String)
            ComboBoxCompany.Text = Value
        End Set
    End Property

    Public Property Kind() As Url.Kinds
        Get
            ' Reads the enum value stored in the selected XComboItem; this assumes an item is
            ' selected, which the constructor arranges by setting Kind either from the Url or to
            ' Other.
            Return CType(CType(ComboBoxKind.SelectedItem, XComboItem).Item, Url.Kinds)
        End Get
        Set(ByVal Value As Url.Kinds)
            XComboBox.SetSelectedItem(ComboBoxKind, Value)
        End Set
    End Property

    Public Property NoOfPages() As Integer
        Get
            ' NumericUpDown.Value is Decimal; CInt rounds it to the nearest whole number.
            Return CInt(NumericNoOfPages.Value)
        End Get
        Set(ByVal Value As Integer)
            ' NumericUpDown throws ArgumentOutOfRangeException for values outside its Minimum and
            ' Maximum.
            NumericNoOfPages.Value = Value
        End Set
    End Property

    Public Property ReferencePage() As Integer
        Get
            Return CInt(NumericReferencePage.Value)
        End Get
        Set(ByVal Value As Integer)
            NumericReferencePage.Value = Value
        End Set
    End Property

    Private Sub FillComboboxes()
        ComboBoxLanguage.Items.Clear()
        ' The list follows the key order of Localization.Base.LanguagesLocalized.
        For Each item As String In Localization.Base.LanguagesLocalized.Keys
            ComboBoxLanguage.Items.Add(item)
        Next

        ' These entries are only suggestions; Company returns the combo's Text, so any string set
        ' through the property is kept.
        ComboBoxCompany.Items.Clear()
        ComboBoxCompany.Items.Add("abb")
        ComboBoxCompany.Items.Add("Hager")
        ComboBoxCompany.Items.Add("Legrand")
        ComboBoxCompany.Items.Add("Siemens")
        ComboBoxCompany.Items.Add("Schneider-Electric")
        ComboBoxCompany.Items.Add("VelmeMex")

        ComboBoxKind.Items.Clear()
        ' Each item pairs a localized label with a Url.Kinds value, and the Kind getter reads back
        ' only the value, so the labels can change with the language without affecting what is
        ' stored.
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Article"), Url.Kinds.Article))
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Catalog"), Url.Kinds.Catalog))
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Html"), Url.Kinds.Html))
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Video"), Url.Kinds.Video))
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Pamphlet"), Url.Kinds.Pamphlet))
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Theory"), Url.Kinds.Theory))
        ComboBoxKind.Items.Add(New XComboItem(_Controls.GetString("Other"), Url.Kinds.Other))

        ' Defaults apply only to a new entry; for an existing Url, the constructor overwrites
        ' these values afterwards.
        If _Url Is Nothing Then
            Me.Language = "English"
            Me.Kind = Url.Kinds.Other
        End If
    End Sub

    Private Sub SetIcons()
        Me.Icon = Imaging.Utils.GetIcon("Common\link_16.png", -1)
        ButtonPaste.Image = Imaging.Utils.GetImage("Common\paste.png")
        ButtonBrowse.Image = Imaging.Utils.GetImage("Common\folder_open.png")
        ButtonGo.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
    End Sub

    ''' <summary>
    ''' Closing with OK does not apply any edits; the caller applies them through Url(True) or
    ''' GetPropertyValueChanges.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGo.Click
        Try
            ' Hands the target text to the shell, which opens it with its default handler; any
            ' exception is caught and nothing is shown.
            Process.Start(TextBoxTarget.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        Dim FN As String = Dialogs.SelectFile(_Controls.GetString("BrowseImage"), "", "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
        ' An empty file name ends the handler and leaves the current thumbnail as it is.
        If FN = "" Then Return

        Dim I As Image = Bitmap.FromFile(FN)
        ' Uses the same 200 by 300 resize as the paste button, so thumbnails from both sources are
        ' treated alike.
        I = Imaging.Utils.Resize(I, 200, 300, True)
        PictureThumb.Image = I
    End Sub

    Private Sub ButtonPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPaste.Click
        Dim Img As Image = VelmeMex.WindowsForms.Util.ClipboardGetImage()
        ' When the clipboard holds no image, a localized message is shown and the current
        ' thumbnail is kept.
        If Img IsNot Nothing Then
            Img = Imaging.Utils.Resize(Img, 200, 300, True)
            PictureThumb.Image = Img
        Else
            MessageBox.Show(_Controls.GetString("EmptyClipboardMsg"), _Controls.GetString("EmptyClipboardTitle"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

End Class
End Namespace
