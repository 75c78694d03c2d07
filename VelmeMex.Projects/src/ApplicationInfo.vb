Imports VelmeMex.DataTypes

''' <summary>
''' The application a project was made with, saved in the project file: its ID (which
''' Project.ApplicationCanOpenProject checks on opening), name and version, and the licences
''' revoked for the project.
''' </summary>
Public Class ApplicationInfo
  Implements ISerializable

#Region "Declarations"

  ''' <summary>
  ''' Each instance gets a new identity for ISerializable unless the guid setter replaces it.
  ''' </summary>
  Private _guid As Guid = Guid.NewGuid
  Private _ID As New TInteger(-1)
  Private _Name As New TString("", True)
  Private _Version As New TString("", True)
  Private _RevokedLicenses As New TList(Of String)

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

  ''' <summary>
  ''' The application's Id; -1 until a project is stamped.
  ''' </summary>
  Public Property ID As Integer
    Get
      Return _ID.Value
    End Get
    Set(value As Integer)
      _ID.Value = value
    End Set
  End Property

  Public Property Name As String
    Get
      Return _Name.Value
    End Get
    Set(value As String)
      _Name.Value = value
    End Set
  End Property

  Public Property Version As String
    Get
      Return _Version.Value
    End Get
    Set(value As String)
      _Version.Value = value
    End Set
  End Property

  ''' <summary>
  ''' Read and set as a whole: getting gives a copy, setting copies the given list (Nothing
  ''' empties it).
  ''' </summary>
  Public Property RevokedLicenses As List(Of String)
    Get
      Return _RevokedLicenses.ToList()
    End Get
    Set(value As List(Of String))
      _RevokedLicenses = New TList(Of String)(If(value, New List(Of String)))
    End Set
  End Property

#End Region

End Class
