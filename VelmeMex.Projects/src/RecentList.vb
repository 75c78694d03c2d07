' Keeps the user's recently opened projects as a list of RecentProject and persists it as XML at
' Filename. Load either deserializes that file or starts an empty list. Update, both Remove
' overloads and RemoveAll each save the whole list straight away, so the file follows the last
' change. FullList and FileNamesList sort the stored list in place, newest open date first.
Imports VelmeMex.DataTypes
Imports VelmeMex.Serialization
Imports System.IO
Imports System.Xml.Serialization
Imports VelmeMex.TSystem.ComponentModel
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Applications.Application
''' <summary>
''' Class that defines a list of RecentProject
''' </summary>
''' <remarks></remarks>
Public Class RecentList
  Implements ISerializable

#Region "Declarations"

  Private _guid As Guid = Guid.NewGuid
  ''' <summary>
  ''' Path used both by Save and by Load for the XML file.
  ''' </summary>
  Public Shared ReadOnly Property Filename As String
    Get
      Dim s As String = Current.Folders.GetAppDataFolder("recentprojects")
      Return s
    End Get
  End Property

  Private _Projects As New TList(Of RecentProject)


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
  ''' Sorts the stored list itself rather than a copy and returns the live list, so changes made
  ''' through it affect what Save writes.
  ''' </summary>
  Public ReadOnly Property FullList As TList(Of RecentProject)
    Get
      Me._Projects.Sort("OpenDate", ListSortDirection.Descending)
      Return _Projects
    End Get
  End Property

  ''' <summary>
  ''' Filenames are matched case-insensitively. A match gets a new open date and the given code,
  ''' customer, extra data and extra info; otherwise a new entry is added with the current time.
  ''' </summary>
  Public Sub Update(ProjectFilename As String, Code As String, Description As String, Customer As String, ExtraData As String, Optional extraInfo As Dictionary(Of String, String) = Nothing)
    Dim exists As Boolean = False
    For Each proj As RecentProject In _Projects
      If proj.Filename.ToLowerInvariant = ProjectFilename.ToLowerInvariant Then
        exists = True
        proj.Opendate = Date.Now
        proj.Code = Code
        proj.ExtraData = ExtraData
        proj.Customer = Customer
        proj.ExtraInfo = extraInfo
        Exit For
      End If
    Next

    If Not exists Then
      'The project to update was not in the list of projects, so add it to the list..
      _Projects.Add(New RecentProject(ProjectFilename, Customer, Code, ExtraData, Date.Now, extraInfo))
    End If
    Me.Save()
  End Sub

  ''' <summary>
  ''' Saves even when no entry matched.
  ''' </summary>
  Public Sub Remove(ProjectFilename As String)
    Dim recProj As RecentProject = Nothing

    For Each proj As RecentProject In _Projects
      If proj.Filename.ToLowerInvariant = ProjectFilename.ToLowerInvariant Then
        recProj = proj
        Exit For
      End If
    Next

    If recProj IsNot Nothing Then
      _Projects.Remove(recProj)
    End If
    Me.Save()
  End Sub

  Public Sub Remove(proj As RecentProject)
    _Projects.Remove(proj)
    Me.Save()
  End Sub


  Public Sub RemoveAll()
    _Projects.Clear()
    Me.Save()
  End Sub

  Public Sub Save()
    Serialization.XMLSerializer.SerializeToXml(RecentList.Filename, Me)
  End Sub

  ''' <summary>
  ''' When the loader returns Nothing, a new empty list is built instead, so callers never get
  ''' Nothing.
  ''' </summary>
  Public Shared Function Load() As RecentList
    Dim rec As RecentList = XMLDeserializer.LoadSettingsFile(Of RecentList)(RecentList.Filename, "Recent projects")
    If rec Is Nothing Then
      'Build a NEW list of recent files
      rec = New RecentList
    End If

    Return rec
  End Function

  Public Function Contains(filename As String) As Boolean
    Return False
  End Function

  Public ReadOnly Property FileNamesList As List(Of String)
    Get
      _Projects.Sort("OpenDate", ListSortDirection.Descending)
      Dim fn As New List(Of String)
      For Each p As RecentProject In _Projects
        fn.Add(p.Filename)
      Next
      Return fn
    End Get
  End Property

  ''' <summary>
  ''' Lists at most 20 entries whose files still exist, newest first, each with its size and open
  ''' date. lg counts from 1 and the loop stops once it passes 20. Any exception ends the list early
  ''' and returns what was built so far.
  ''' </summary>
  Public ReadOnly Property ShortDescription As String
    Get
      Dim description As String = ""
      Try
        Dim lg As Integer = 1

        For Each p As RecentProject In FullList
          If File.Exists(p.Filename) Then
            description += String.Format("{0} ({1}), OpenDate:{2}{3}", p.Filename, FileSystem.GetFileSize(p.Filename), p.Opendate, vbCrLf)
            lg += 1
            If lg > 20 Then Exit For
          End If
        Next
      Catch ex As Exception
      End Try

      Return description
    End Get
  End Property

#End Region
End Class
