' Reads a legacy project database and defines the base for converting it into a Project. The
' constructor loads the whole database file into a DataSet once, and CheckDBToConvert,
' getDBVersion and AddDataTable all work on that cached copy. Subclasses supply the supported
' version, the project ID field, the file list and the export itself. getDBVersion relies on the
' VERSION table having a row, which only CheckDBToConvert checks. Progress goes out through the
' BackgroundWorker held in Worker, so that property must be assigned before ReportProgress is
' called.
Imports VelmeMex.Applications.Application
Imports VelmeMex.Data
Imports VelmeMex.Drawings

Public Enum ProjectConversionError
  NoError
  WrongApplication
  NotSupportedVersion
  CannotCreateNewProject
End Enum

Public MustInherit Class ProjectConverterBase

#Region "Declarations"

  Private _worker As ComponentModel.BackgroundWorker
  Private _dbFile As String

  ''' <summary>
  ''' Whole database loaded by the constructor; every read in this class goes through this in-memory
  ''' copy, not the file.
  ''' </summary>
  Dim _ds As DataSet

#End Region

#Region "Abstract Definitions"

  ''' <summary>
  ''' Lowest database version, major and minor only, that CheckDBToConvert accepts; anything older
  ''' yields NotSupportedVersion.
  ''' </summary>
  Public MustOverride ReadOnly Property SUPPORTED_VERSION As Version
  Public MustOverride ReadOnly Property ProjectIDField As String

  Public MustOverride Function ExportProject(exportFolder As String, projectID As Integer) As Project
  Public MustOverride Function GetFiles() As String()

#End Region


#Region "Helper methods"

  Public Class VB6Paths
    ''' <summary>
    ''' Uses the registry value Database when it is set, and otherwise SetupFolder with a different
    ''' suffix; if both are empty the result is an empty string. Example: Database = D:\Shared gives
    ''' D:\Shared\Database\TSCommonLibraries.MDB.
    ''' </summary>
    Public Shared Function GetCommonLibrariesDatabasePath() As String
      Dim sKeyName As String = "HKEY_LOCAL_MACHINE\Software\VelmeMex\Common\Paths"
      Dim sReturn = ""

      Dim filename As String = Win32.Registry.GetRegistryValue(sKeyName, "Database")

      If filename <> "" Then
        'New method reading the proper database path
        sReturn = filename + "\Database\TSCommonLibraries.MDB"
      Else
        'Old method using the setup folder to locate the common library database
        filename = Win32.Registry.GetRegistryValue(sKeyName, "SetupFolder")

        If filename <> "" Then
          sReturn = filename + "\Common\Database\TSCommonLibraries.MDB"
        End If
      End If

      Return sReturn
    End Function

    ''' <summary>
    ''' Builds the folder from the server path when one is registered, otherwise from the
    ''' application's own PATHS key. A non-empty result always ends with a backslash. Example:
    ''' server path D:\Srv\ becomes D:\Srv\&lt;application name&gt;\Database\.
    ''' </summary>
    Public Shared Function GetProjectDatabasePath() As String
      Dim dir As String = ""

      'The method returns an empty string when the database folder is not present

      'New method, using Server folder... Note that this can't be an hardcoded 
      'path, but we must read it from registry...
      If ServerPathHasBeenSet() Then
        'Add the Application Name value
        dir = GetServerPath()

        'Remove trailing backslash, if any
        If dir.EndsWith("\") Then dir = dir.Substring(0, dir.Length - 1)
        dir += "\" + Current.Name + "\Database\"
      Else
        Dim sKeyName As String = "HKEY_LOCAL_MACHINE\Software\VelmeMex\" + Current.Name + "\PATHS"
        dir = Win32.Registry.GetRegistryValue(sKeyName, "Databases")

        'Ensure trailing backslash
        If dir <> "" AndAlso Not dir.EndsWith("\") Then dir += "\"
      End If

      ' Both branches end here, so an unset registry value and a folder missing on disk both come
      ' back as an empty string.
      If IO.Directory.Exists(dir) Then
        Return dir
      Else
        Return ""
      End If
    End Function

    Public Shared Function ServerPathHasBeenSet() As Boolean
      'Check the main server path
      Dim path As String = Win32.Registry.GetRegistryValue("HKEY_LOCAL_MACHINE\Software\VelmeMex\Server\Paths", "MainPath")

      If path = "" Then
        Return False
      Else
        Return True
      End If
    End Function

    Public Shared Function GetServerPath() As String
      Return Win32.Registry.GetRegistryValue("HKEY_LOCAL_MACHINE\Software\VelmeMex\Server\Paths", "MainPath").ToString
    End Function

  End Class

#End Region

#Region "Events and Properties"

  ''' <summary>
  ''' Payload handed to BackgroundWorker.ReportProgress. -1 is the default for each numeric field
  ''' not given, and Processed is the flag ReportProgress waits on.
  ''' </summary>
  Public Class ProgressData
    Public Text As String
    Public OverallProgress As Integer
    Public ProjectCode As String
    Public ProjectText As String
    Public ProjectMaxProgress As Integer
    Public ProjectCurProgress As Integer
    Public Processed As Boolean = False
    Public Pause As Boolean = False
    Public Sub New(text As String, Optional projectCode As String = "", Optional overallProgress As Integer = -1, Optional projText As String = "", Optional projMax As Integer = -1, Optional projCur As Integer = -1)
      Me.Text = text
      Me.ProjectCode = projectCode
      Me.OverallProgress = overallProgress
      Me.ProjectText = projText
      Me.ProjectMaxProgress = projMax
      Me.ProjectCurProgress = projCur
    End Sub
  End Class

  Public Event ConversionProgress(sender As Object, nProgressMax As Integer, nProgressCurrent As Integer, Text As String)
  Public Property Worker() As System.ComponentModel.BackgroundWorker
    Get
      Return _worker
    End Get
    Set(value As System.ComponentModel.BackgroundWorker)
      _worker = value
    End Set
  End Property

  ''' <summary>
  ''' Requires Worker to be set. The text goes into ProjectText with Text left empty, and the
  ''' percentage passed to the worker is always -1. With doItNow the call blocks until the progress
  ''' handler sets Processed on this same object, so it never returns if the handler doesn't. With
  ''' doItNow False it returns at once.
  ''' </summary>
  Public Sub ReportProgress(Text As String, Optional MaxProgress As Integer = -1, Optional CurrentProgress As Integer = -1, Optional doItNow As Boolean = True)
    If doItNow Then
      Dim p As New ProgressData("", "", -1, Text, MaxProgress, CurrentProgress)
      _worker.ReportProgress(-1, p)
      While p.Processed = False
        ' On the worker's own thread this only waits for the form's handler: Mono's DoEvents
        ' there reads the form's X events and hangs both threads.
        If Threading.Thread.CurrentThread.IsBackground Then Threading.Thread.Sleep(1) Else Application.DoEvents()
      End While

    Else
      _worker.ReportProgress(-1, New ProgressData("", "", -1, Text, MaxProgress, CurrentProgress))
    End If

  End Sub

  Public ReadOnly Property DBFile As String
    Get
      Return _dbFile
    End Get
  End Property
  Public ReadOnly Property ProjectData As DataSet
    Get
      Return _ds
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Loads every table of the file up front, so later checks and copies don't reopen the database;
  ''' the path is kept only for DBFile.
  ''' </summary>
  Public Sub New(dbFile As String)
    _dbFile = dbFile
    'Cache the whole database...
    _ds = Data.MDBDataAccess.GetDatasetFromMDB(dbFile)
  End Sub

  ''' <summary>
  ''' Reads Major and Minor from the first VERSION row; build and revision are always 0.
  ''' </summary>
  Public Function getDBVersion() As Version
    Dim dr As DataRow = _ds.Tables("VERSION").Rows(0)

    Dim dbVersion As New Version(CInt(dr("Major")), CInt(dr("Minor")), 0, 0)
    Return dbVersion
  End Function

#Region "Error checking methods"
  ''' <summary>
  ''' Checks in order: a VERSION table with a row, APPLICATION_ID equal to the running application's
  ''' Id, then a version not below SUPPORTED_VERSION. Example: with SUPPORTED_VERSION 2.3, a
  ''' matching database at 2.1 returns NotSupportedVersion, and one at 2.3 or 3.0 returns NoError.
  ''' </summary>
  Public Overridable Function CheckDBToConvert() As ProjectConversionError
    Dim dr As DataRow
    Dim appID As Integer

    If Not _ds.Tables.Contains("VERSION") OrElse _ds.Tables("VERSION").Rows.Count = 0 Then Return ProjectConversionError.WrongApplication

    dr = _ds.Tables("VERSION").Rows(0)
    appID = CInt(dr("APPLICATION_ID"))
    If appID = Current.Id Then
      Dim dbVersion As New Version(CInt(dr("Major")), CInt(dr("Minor")), 0, 0)
      If dbVersion < SUPPORTED_VERSION Then Return ProjectConversionError.NotSupportedVersion
    Else
      Return ProjectConversionError.WrongApplication
    End If

    Return ProjectConversionError.NoError
  End Function

#End Region

#Region "Conversion methods"
  ''' <summary>
  ''' Shifts the index down by one and maps anything outside 0..255 to 0. Examples: 1 gives 0, 256
  ''' gives 255, and both 0 and 300 give 0.
  ''' </summary>
  Protected Function ConvertVDColorIndex(oldColorIndex As Integer) As Short
    oldColorIndex -= 1 '<-- Converts from VB6 indexing (MS VDraw) to C++ indexing, used by XPansion/P2D and VelmeMex Win32
    If oldColorIndex < 0 Or oldColorIndex > 255 Then oldColorIndex = 0

    Return CShort(oldColorIndex)
  End Function

  ''' <summary>
  ''' Codes 100 to 123 map to the line type numbered code minus 100, so 105 gives Type05_Continuous
  ''' and 120 gives Type20_RECTANGLE. 998 maps to Type26 and 999 to Type25, and any other code gives
  ''' TypeUnknown.
  ''' </summary>
  Protected Function ConvertVDLineType(oldIndex As Integer) As Constants.LineTypes
    Select Case oldIndex
      Case 105
        Return Constants.LineTypes.Type05_Continuous
      Case 106
        Return Constants.LineTypes.Type06_DASHX2
      Case 107
        Return Constants.LineTypes.Type07_LOGM
      Case 100
        Return Constants.LineTypes.Type00_DOTLONG
      Case 108
        Return Constants.LineTypes.Type08_DOTSHORT
      Case 109
        Return Constants.LineTypes.Type09_DOTER15
      Case 101
        Return Constants.LineTypes.Type01_DOTSHORT
      Case 110
        Return Constants.LineTypes.Type10_DOTER20
      Case 111
        Return Constants.LineTypes.Type11_DOTER20
      Case 102
        Return Constants.LineTypes.Type02_DASH05
      Case 112
        Return Constants.LineTypes.Type12_DASHER20
      Case 113
        Return Constants.LineTypes.Type13_DASHER15
      Case 114
        Return Constants.LineTypes.Type14_DASHER11
      Case 115
        Return Constants.LineTypes.Type15_DASH10
      Case 116
        Return Constants.LineTypes.Type16_DASH15
      Case 117
        Return Constants.LineTypes.Type17_DASH20
      Case 118
        Return Constants.LineTypes.Type18_DASH24
      Case 119
        Return Constants.LineTypes.Type19_DASH26
      Case 103
        Return Constants.LineTypes.Type03_DASH10
      Case 104
        Return Constants.LineTypes.Type04_DASHER10
      Case 120
        Return Constants.LineTypes.Type20_RECTANGLE
      Case 121
        Return Constants.LineTypes.Type21_SOLIBEAM
      Case 122
        Return Constants.LineTypes.Type22_SEWAGEPIPE
      Case 123
        Return Constants.LineTypes.Type23_MANHOLE
      Case 998
        Return Constants.LineTypes.Type26_PLINE
      Case 999
        Return Constants.LineTypes.Type25_FLOWSYMBOLS
      Case Else
        Return Constants.LineTypes.TypeUnknown
    End Select
  End Function

  ''' <summary>
  ''' Adds a row to TableTarget for each row of the source's DefaultView, so any filter or sort on
  ''' that view decides which rows are copied and in what order. Each row first gets a plain copy,
  ''' and then the target's field maps are applied on top.
  ''' </summary>
  Protected Sub AddDataTable(TableSource As DataTable, TableTarget As DataTable, Optional ByRef sError As String = "")
    Dim nextRow As DataRow
    Dim fields As List(Of Data.Datatables.FieldMap) = Data.Datatables.GetFieldMaps(TableTarget)

    For Each drv As DataRowView In TableSource.DefaultView
      nextRow = TableTarget.NewRow
      Data.Datatables.CopyDataRow(drv.Row, nextRow)
      Data.Datatables.CopyMappedFields(drv.Row, nextRow, fields)

      TableTarget.Rows.Add(nextRow)

    Next
  End Sub
#End Region

End Class
