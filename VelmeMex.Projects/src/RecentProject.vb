' Holds one recent-project entry: filename, customer, code, extra data, open date and a string
' dictionary. Each value is kept in a wrapper field and exposed through a plain property.
' RecentList creates and updates these entries. Folder, Name and FileSize are derived from
' Filename on each read, and DateComparer orders entries by open date, oldest first.
Imports VelmeMex.DataTypes
Imports System.IO

''' <summary>
''' Class that defines a recent project element, used to save and restore the recently opened files.
''' </summary>
Public Class RecentProject
  Implements ISerializable

#Region "Declarations"

  ''' <summary>
  ''' A new Guid for each instance, kept until the guid property is set.
  ''' </summary>
  Private _guid As Guid = Guid.NewGuid
  Private _Filename As New TString("", True)
  Private _Customer As New TString("", True)
  Private _Code As New TString("", True)
  Private _ExtraData As New TString("", True)
  Private _OpenDate As New TDate(Date.MinValue, True)

  Private _ExtraInfo As New TDictionary(Of String, String)
#End Region

#Region "Constructors"

  ''' <summary>
  ''' Default contructor for this class
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Constructor that fills the data of a RecentProject
  ''' </summary>
  ''' <param name="sFilename">Project filename</param>
  ''' <param name="sCustomer">Customer name</param>
  ''' <param name="sCode">Project code</param>
  ''' <param name="sExtraData">Any extra data, in string format</param>
  Public Sub New(sFilename As String, sCustomer As String, sCode As String, sExtraData As String, dOpenDate As DateTime, Optional dExtraInfo As Dictionary(Of String, String) = Nothing)
    Me.Filename = sFilename
    Me.Customer = sCustomer
    Me.Code = sCode
    Me.ExtraData = sExtraData
    Me.Opendate = dOpenDate
    Me.ExtraInfo = dExtraInfo
  End Sub
#End Region

#Region "Properties"

  Public Property guid As Guid Implements ISerializable.guid
    Get
      Return _guid
    End Get
    Set(value As Guid)
      _guid = value
    End Set
  End Property

  Public Property Filename As String
    Get
      Return _Filename.Value
    End Get
    Set(value As String)
      _Filename.Value = value
    End Set
  End Property

  Public Property Customer As String
    Get
      Return _Customer.Value
    End Get
    Set(value As String)
      _Customer.Value = value
    End Set
  End Property

  Public Property Code As String
    Get
      Return _Code.Value
    End Get
    Set(value As String)
      _Code.Value = value
    End Set
  End Property

  Public Property ExtraData As String
    Get
      Return _ExtraData.Value
    End Get
    Set(value As String)
      _ExtraData.Value = value
    End Set
  End Property

  ''' <summary>
  ''' Nothing leaves the current entries untouched. Any other dictionary replaces them with a copy
  ''' of its pairs, so later changes to the caller's dictionary do not reach this entry. The getter
  ''' returns the internal dictionary itself.
  ''' </summary>
  Public Property ExtraInfo As Dictionary(Of String, String)
    Set(value As Dictionary(Of String, String))
      If value Is Nothing = False Then
        Me._ExtraInfo.Clear()
        For Each kv As KeyValuePair(Of String, String) In value
          Me._ExtraInfo(kv.Key) = kv.Value
        Next
      End If
    End Set
    Get
      Return _ExtraInfo
    End Get
  End Property


  Public Property Opendate As DateTime
    Get
      Return _OpenDate.Value
    End Get
    Set(value As DateTime)
      _OpenDate.Value = value
    End Set
  End Property

  ''' <summary>
  ''' Paths starting with \\ return - without touching the file system, and so does a file that no
  ''' longer exists.
  ''' </summary>
  Public ReadOnly Property FileSize As String
    Get
      If Filename.StartsWith("\\") Then
        Return "-"
      Else
        If File.Exists(Filename) Then
          Return FileSystem.GetFileSize(Filename)
        Else
          Return "-"
        End If
      End If

    End Get
  End Property

  ''' <summary>
  ''' Example: C:\Work\a.prj gives Folder C:\Work and Name a.prj.
  ''' </summary>
  Public ReadOnly Property Folder As String
    Get
      Return Path.GetDirectoryName(Filename)
    End Get
  End Property
  Public ReadOnly Property Name As String
    Get
      Return Path.GetFileName(Filename)
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return Name
  End Function

#End Region

#Region "Sorting methods"

  ''' <summary>
  ''' Compares the open dates directly, giving ascending order with the oldest first; the nested
  ''' class reads the private date fields.
  ''' </summary>
  Public Class DateComparer
    Implements Collections.Generic.IComparer(Of RecentProject)

    Public Function Compare(x As RecentProject, y As RecentProject) As Integer Implements Collections.Generic.IComparer(Of RecentProject).Compare
      Return x._OpenDate.Value.CompareTo(y._OpenDate.Value)
    End Function
  End Class

#End Region


End Class
