' Describes a project template, built either from a name and description or from a template file
' whose Code, Description and Image elements are read. GetTemplates collects one instance per file
' in the built-in or the user template folder. The image is stored as bytes and decoded on each
' read.
Imports System.Drawing.Imaging
Imports System.IO
Imports VelmeMex.Applications.Application
Imports VelmeMex.DataTypes
Imports VelmeMex.Serialization

''' <summary>
''' Class that holds template information
''' </summary>
Public Class ProjectTemplate

#Region "Declarations"


  Public Property Name As String
  Public Property Description As String
  ''' <summary>
  ''' Starts with a single byte, which the Image getter treats as no image, the same as the empty
  ''' array the setter stores for Nothing.
  ''' </summary>
  Private _Image As New TByteArray(New Byte(0) {}, True)
  ''' <summary>
  ''' Decodes a new Image on every get, and bytes that fail to decode give Nothing. The setter
  ''' always re-encodes as JPEG.
  ''' </summary>
  Public Property Image As Drawing.Image
    Get
      Dim bImg() As Byte = _Image.Value

      If bImg.Length > 1 Then
        Dim ims As New MemoryStream(bImg)
        Try
          Return Drawing.Image.FromStream(ims)
        Catch ex As Exception
          ims.Close()
          Return Nothing
        End Try
      Else
        Return Nothing
      End If


    End Get
    Set(value As Drawing.Image)
      If value Is Nothing = False Then
          Dim ms As New MemoryStream
          value.Save(ms, ImageFormat.Jpeg)
          _Image.Value = ms.ToArray
          ms.Close()
          ms.Dispose()
      Else
        'Empty image...
        _Image.Value = New Byte(-1) {}
      End If

    End Set
  End Property
  Public Property File As String

#End Region

#Region "Constructors"
  Enum Types
    VelmeMex
    User
  End Enum

  Public Sub New(name As String, description As String)
    Me.Name = name
    Me.Description = description
  End Sub

  ''' <summary>
  ''' A missing Code or Description becomes an empty string. The Image element is Base64, and a
  ''' malformed value throws, which GetTemplates catches.
  ''' </summary>
  Public Sub New(file As String)
    Dim elements As Dictionary(Of String, String) = XMLUtil.ReadXMLElementFromPaths(file, {"Code", "Description", "Image"})
    Me.Name = If(elements.ContainsKey("Code"), elements("Code"), "")
    Me.Description = If(elements.ContainsKey("Description"), elements("Description"), "")
    If elements.ContainsKey("Image") Then Me._Image.Value = Convert.FromBase64String(elements("Image"))
    Me.File = file
  End Sub


#End Region

#Region "Methods"
  ''' <summary>
  ''' VelmeMex reads the startup Templates\Customized folder and User reads the application data
  ''' Templates folder. Only files with the application's extension are read, and a missing folder
  ''' gives an empty list. A file that fails to load is reported in a message box and skipped.
  ''' </summary>
  Public Shared Function GetTemplates(type As Types) As List(Of ProjectTemplate)
    Dim templatesList As New List(Of ProjectTemplate)

    Dim sPath As String = If(type = Types.VelmeMex, Current.Folders.StartupPath("Templates\Customized"), Current.Folders.GetAppDataFolder("Templates"))

    If Directory.Exists(sPath) Then
      Dim di As New DirectoryInfo(sPath)
      Dim fi = di.GetFiles(String.Format("*{0}", Current.FileExtension))

      For Each f As FileInfo In fi
        Try
          templatesList.Add(New ProjectTemplate(f.FullName))
        Catch ex As Exception
          MsgBox(String.Format("Error reading template file: {0}{1}", vbCrLf, f.FullName), MsgBoxStyle.Critical)
        End Try
      Next

    End If

    Return templatesList
  End Function
#End Region
End Class
