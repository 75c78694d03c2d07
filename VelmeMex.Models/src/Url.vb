' Describes a linked resource: a target location, a thumbnail kept as base64 JPEG text, a
' language, a company, page counts and a kind, under a Guid identity. ThumbImage converts between
' the stored text and an Image on every get and set, and Kind maps the stored integer to the Kinds
' enum.
Imports VelmeMex.DataTypes

Public Class Url
    Implements ISerializable

    Private _GUID As Guid = Guid.NewGuid

    Private _Target As TString = New TString()
    Private _ThumbString As TString = New TString("", , "Preview thumb of link's target")
    Private _Language As TString = New TString("English")
    Private _Company As TString = New TString()
    Private _NoOfPages As TInteger = New TInteger(1)
    Private _ReferencePage As TInteger = New TInteger(1)
    Private _Kind As TInteger = New TInteger(1)

    Public Sub New()
    End Sub

    Public Sub New(Location As String, Optional Thumb As System.Drawing.Image = Nothing)
        Target = Location
        ThumbImage = Thumb
    End Sub


    ''' <summary>
    ''' Numbered from 1, so Catalog is 1 and Other is 7; the default _Kind of 1 means a new Url is a
    ''' Catalog.
    ''' </summary>
    Public Enum Kinds
        Catalog = 1
        Theory
        Article
        Video
        Pamphlet
        Html
        Other
    End Enum

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(value As Guid)
            _GUID = value
        End Set
    End Property

    Property Target As String
        Get
            Return _Target.Value
        End Get
        Set(value As String)
            _Target.Value = value
        End Set
    End Property

    Property ThumbString As String
        Get
            Return _ThumbString.Value
        End Get
        Set(value As String)
            _ThumbString.Value = value
        End Set
    End Property

    Property ThumbImage As System.Drawing.Image
        Get
            ' Each get decodes the text again and returns a new Bitmap that the caller owns; text
            ' that is not valid base64 makes Convert throw.
            If _ThumbString.Value = "" Then
                Return Nothing
            End If
            Dim imgBuffer() As Byte = Convert.FromBase64String(_ThumbString.Value)
            Dim ms As New System.IO.MemoryStream(imgBuffer)
            Dim src As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
            ' Copying into a new Bitmap lets the source image and its stream be released, because
            ' an image loaded from a stream depends on that stream staying open.
            Dim img As System.Drawing.Image = New System.Drawing.Bitmap(src)
            src.Dispose()
            ms.Close()
            Return img
        End Get
        Set(value As System.Drawing.Image)
            ' Nothing clears the thumbnail. Any other image is re-encoded as JPEG, so transparency
            ' and any quality lost in encoding do not come back on the next get.
            If value Is Nothing Then
                _ThumbString.Value = ""
            Else
                Dim ms As New System.IO.MemoryStream
                value.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim arr() As Byte = ms.ToArray
                ms.Close()
                Dim base64String As String = Convert.ToBase64String(arr, 0, arr.Length)
                _ThumbString.Value = base64String
            End If
        End Set
    End Property

    Property Language As String
        Get
            Return _Language.Value
        End Get
        Set(value As String)
            _Language.Value = value
        End Set
    End Property

    Property Company As String
        Get
            Return _Company.Value
        End Get
        Set(value As String)
            _Company.Value = value
        End Set
    End Property
    Property NoOfPages As Integer
        Get
            Return _NoOfPages.Value
        End Get
        Set(value As Integer)
            _NoOfPages.Value = value
        End Set
    End Property
    Property ReferencePage As Integer
        Get
            Return _ReferencePage.Value
        End Get
        Set(value As Integer)
            _ReferencePage.Value = value
        End Set
    End Property

    Property Kind As Kinds
        Get
            ' CType does not check the range, so a stored 9 comes back as a Kinds value with no
            ' name.
            Return CType(_Kind.Value, Kinds)
        End Get
        Set(value As Kinds)
            _Kind.Value = value
        End Set
    End Property

End Class
