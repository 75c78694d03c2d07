' Keeps a file's bytes in compressed form, together with the path it came from and a
' caller-supplied timestamp, user and machine, under a Guid identity. The file constructor reads
' and compresses the whole file at once. Data decompresses on its first call and caches the
' result.
Imports VelmeMex.DataTypes

Public Class EmbeddedFile
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid

    Private _Filename As TString = New TString()
    Private _Data As TByteArray = New TByteArray
    Private _Timestamp As TDate = New TDate
    Private _User As TString = New TString()
    Private _Machine As TString = New TString()

    ''' <summary>
    ''' Decompression cache filled by Data; it is a plain array, not a wrapped field like the stored
    ''' values.
    ''' </summary>
    Private _DecompressedData() As Byte = Nothing

    Public Sub New(Filename As String, dTimeStamp As DateTime, sUser As String, sMachine As String)
        Dim arrData() As Byte = System.IO.File.ReadAllBytes(Filename)
        Dim arrCmpFile() As Byte = Compression.Compress(arrData)
        _Data.Value = arrCmpFile
        _Filename.Value = Filename
        _User.Value = sUser
        _Timestamp.Value = dTimeStamp
        _Machine.Value = sMachine
    End Sub

    Public Sub New()
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return System.IO.Path.GetFileName(Filename)
        End Get
    End Property

    ''' <summary>
    ''' Passes the compressed length, not the original file size, to the formatter.
    ''' </summary>
    Public ReadOnly Property Size As String
        Get
            Return FileSystem.GetFileSize(_Data.Value.Length)
        End Get
    End Property


    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    ReadOnly Property Filename As String
        Get
            Return _Filename.Value
        End Get
    End Property

    ''' <summary>
    ''' Returns the same cached array on every later call, so changes a caller makes to it show up
    ''' in subsequent calls.
    ''' </summary>
    Function Data() As Byte()
        If _DecompressedData Is Nothing Then
            _DecompressedData = Compression.Decompress(_Data.Value)
        End If
        Return _DecompressedData
    End Function

    ReadOnly Property Timestamp As DateTime
        Get
            Return _Timestamp.Value
        End Get
    End Property

    ReadOnly Property User As String
        Get
            Return _User.Value
        End Get
    End Property

    ReadOnly Property Machine As String
        Get
            Return _Machine.Value
        End Get
    End Property

End Class
