' An exception that reduces failures when handling XML library files to an XMLError code. One
' constructor takes the code directly, and the other derives it from the wrapped exception's type
' and message. Message combines the code with the inner exception's text.
Imports System.Xml
Imports System.IO

Public Class LibXMLError
    Inherits Exception

    ''' <summary>
    ''' No message or inner exception is passed, so Message shows only the code.
    ''' </summary>
    Public Sub New(ByVal ErrorCode As XMLError)
        _errorCode = ErrorCode
    End Sub

    Public Sub New(ByVal innerException As Exception)
        MyBase.New("", innerException)
        ' Matches exact types only, so subclasses such as FileNotFoundException, which derives
        ' from IOException, fall through to Unknown.
        Select Case True
            Case innerException.GetType Is GetType(XmlException)
                _errorCode = XMLError.NotValidXMLFile
            Case innerException.GetType Is GetType(IOException)
                Dim exMsg As String = innerException.Message
                ' A locked file is recognised only by this English message fragment; any other
                ' IOException maps to DeserializeError.
                If exMsg.ToLowerInvariant.Contains("being used by another") Then
                    _errorCode = XMLError.FileLocked
                Else
                    _errorCode = XMLError.DeserializeError
                End If
            Case Else
                _errorCode = XMLError.Unknown
        End Select
    End Sub

    Private _errorCode As XMLError
    ReadOnly Property ErrorCode As XMLError
        Get
            Return _errorCode
        End Get
    End Property

    Public Overrides ReadOnly Property Message As String
        Get
            ' Joining the enum with & gives its numeric value, for example "Error: 2" for
            ' FileLocked.
            Dim msg As String = "XML error!" & System.Environment.NewLine &
                                        "Error: " & _errorCode
            If InnerException IsNot Nothing Then
                msg &= System.Environment.NewLine & InnerException.Message
            End If
            Return msg
        End Get
    End Property

    Public Enum XMLError
        NotCreatedWithThisApplication = 1
        FileLocked = 2
        FileNotFound = 3
        UpgradeFailed = 4
        NotValidXMLFile = 5
        CannotCreateLibrary = 6
        DeserializeError = 7
        Unknown = 9999
    End Enum
End Class
