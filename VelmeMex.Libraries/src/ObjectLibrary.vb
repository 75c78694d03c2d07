' A base for libraries that persist themselves as XML files, tracking a Guid, the file name, a
' dirty flag and the schema version written into the file. SaveAs stamps the current schema
' version, lets the subclass record its dependencies' versions, backs up any existing file,
' serializes the object and clears Dirty. Open compares the file's stored schema version with
' CurrentSchemaVersion, runs UpdateSchema when the file is older, and then deserializes into the
' given instance, so Filename must already be set. A semaphore file per library type, held open in
' a shared dictionary, marks that type as in use by this process.
Imports System.IO
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.TSystem

Partial Public MustInherit Class ObjectLibrary
    Implements ISerializable

#Region " Implementation of ISerializable "

    ''' <summary>
    ''' Each instance starts with a fresh Guid, and the setter can replace it.
    ''' </summary>
    Protected _guid As Guid = System.Guid.NewGuid()
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property

#End Region

#Region " Properties "

    Private _dirty As Boolean
    ''' <summary>
    ''' Setting True raises LibraryChanged and setting False raises LibrarySaved on every
    ''' assignment, even when the value is unchanged. The events fire before the field is updated,
    ''' so a handler reading Dirty still sees the old value.
    ''' </summary>
    Public Property Dirty As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal value As Boolean)
            If value Then
                RaiseEvent LibraryChanged()
            End If
            If Not value Then
                RaiseEvent LibrarySaved
            End If
            _dirty = value
        End Set
    End Property

    ''' <summary>
    ''' Only the LibraryType constructor sets this; the parameterless constructor leaves the enum's
    ''' default.
    ''' </summary>
    Private _type As LibraryType

    Private _filename As String
    Public Property Filename As String
        Get
            Return _filename
        End Get
        Set(ByVal value As String)
            _filename = value
        End Set
    End Property

    Private _filestream As FileStream

#End Region

#Region " Specific Application Properties "

    Protected _ApplicationVersion As New TString
    Protected _ApplicationName As New TString

#End Region

#Region " Schema Versioning "

    ''' <summary>
    ''' The starting value before any file is read or saved; SaveAs overwrites it with
    ''' CurrentSchemaVersion.
    ''' </summary>
    Protected _SchemaVersion As New TString("1.0.0.0")


    ''' <summary>
    ''' The current version of the library. This indicates if the user was using an old library and a new...
    ''' </summary>
    Public Property SchemaVersion As String
        Get
            Return _SchemaVersion.Value
        End Get
        Set(ByVal value As String)
            _SchemaVersion.Value = value
        End Set
    End Property

    Default Protected ReadOnly Property LibraryFolder(ByVal type As LibraryType) As String
        Get
            Dim libFolder As String = ""
            Select Case type
                Case LibraryType.VelmeMex
                    libFolder = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "libraries")
                Case LibraryType.User
                    If UnitTestsUtil.InUnitTests Then
                        Dim currentWorkingDrectory As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
                        libFolder = Path.Combine(currentWorkingDrectory, "tests", "userlibraries")
                    Else
                        libFolder = Folders.GetAppDataRootVelmeMexFolder("Libraries")
                    End If
            End Select

            Return libFolder
        End Get
    End Property

    Public ReadOnly Property Type As LibraryType
        Get
            Return _type
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal type As LibraryType)
        _type = type
    End Sub


    ''' <summary>
    ''' Stamps the running application's name and version, then writes to the current Filename.
    ''' </summary>
    Public Overridable Sub Save()
        _ApplicationVersion.Value = Application.Current.Version.ToString
        _ApplicationName.Value = Application.Current.Name
        SaveAs(Filename)
    End Sub

    Public Overridable Sub SaveAs(ByVal fileName As String)
        ' Set before serializing, so the written file carries the version that Open later compares
        ' against.
        SchemaVersion = CurrentSchemaVersion.ToString
        SaveDependenciesSchemaVersion()

        Try
            If Not Directory.Exists(Path.GetDirectoryName(fileName)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(fileName))
            End If

            'backup
            If File.Exists(fileName) Then
                Dim errors As String = ""
                ' The backup keeps the library's own file name with no date prefix, and File.Copy
                ' overwrites the previous backup. Backup failures only fill errors, so saving goes
                ' on.
                BackUpLibFile(fileName, "", False, False, errors)
            End If

            XMLSerializer.SerializeToXml(fileName, Me)

            ' Filename changes only after serialization succeeds.
            _filename = fileName

            ' Clearing Dirty raises LibrarySaved.
            Dirty = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Sub Open(ByVal library As ObjectLibrary)
        Try
            Dim readSchemaVersion As System.Version = library.ReadSchemaVersionFromFile
            If readSchemaVersion < library.CurrentSchemaVersion Then
                'need to update/convert the library
                Dim updateErrors As String = ""
                If Not library.UpdateSchema(updateErrors) Then
                    ' A failed update aborts the open before any deserialization, with the
                    ' collected error text as the message.
                    Throw New Exception(updateErrors)
                End If
            End If

            'convert successful or old version is the same as the new version
            Dim deserializer As New XMLDeserializer()
            ' Fills the existing instance rather than creating a new one.
            deserializer.DeserializeFromXml(library.Filename, DirectCast(library, ISerializable))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Make a backup of the lib file to the backup folder. Return True/False for sucess of the action and report any errors in case of no success.
    ''' </summary>
    Protected Shared Function BackUpLibFile(ByVal libFile As String, Optional ByVal newFilename As String = "", Optional ByVal AddDate As Boolean = True, Optional ByVal MakeHidden As Boolean = False, Optional ByRef errors As String = "") As Boolean
        ' The result starts as success, and only an exception in the body switches it to False.
        BackUpLibFile = True

        Try
            'make the backup folder if it is missing
            Dim backUpRootFolder As String = Application.Current.Folders.GetAppDataFolder()
            ' The Backup subfolder of the application's app-data folder is created on demand.
            If Not Directory.Exists(Application.Current.Folders.GetAppDataFolder("Backup")) Then
                Directory.CreateDirectory(Application.Current.Folders.GetAppDataFolder("Backup"))
            End If

            Dim fileName As String = newFilename
            If newFilename = "" Then fileName = FileSystem.GetFileName(libFile, True)

            If AddDate Then
                ' Prefixes a timestamp of the form yyyy-MM-dd_HH-mm-ss plus three underscores, so
                ' backups of the same file made in different seconds get distinct names.
                fileName = Date.Now.ToString("yyyy-MM-dd_HH-mm-ss") & "___" & fileName
            End If
            Dim backupFile As String = Application.Current.Folders.GetAppDataFolder(Path.Combine("Backup", fileName))

            ' Overwrites any existing backup with the same name.
            File.Copy(libFile, backupFile, True)

            If MakeHidden Then
                File.SetAttributes(backupFile, FileAttributes.Hidden)
            End If
        Catch ex As Exception
            BackUpLibFile = False

            ' Messages accumulate one per line after any text the caller passed in.
            If errors <> "" Then errors &= System.Environment.NewLine
            errors &= ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Open compares against this value and SaveAs writes it, so an override changes both.
    ''' </summary>
    Public Overridable ReadOnly Property CurrentSchemaVersion As System.Version
        Get
            Return New System.Version(1, 0, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Read the version on the Xml file to see which version of the library this is...
    ''' </summary>
    Protected ReadOnly Property ReadSchemaVersionFromFile As System.Version
        Get
            Dim result As String = XMLUtil.ReadXMLElementFromPath(Filename, "/SchemaVersion/")
            Dim version As New System.Version(0, 0, 0, 0)
            If result.Trim <> "" Then
                version = New System.Version(result)
            End If
            Return version
        End Get
    End Property


    ''' <summary>
    ''' This should convert the current library to the new format...
    ''' </summary>
    Protected Overridable Function UpdateSchema(Optional ByRef errors As String = "") As Boolean
        ' The base implementation reports success without changing anything, so Open goes straight
        ' on to deserialization.
        Return True
    End Function
#End Region

#Region " Semaphore "

    ''' <summary>
    ''' One temp file per type, named after the type's full name with this assembly's name and dot
    ''' removed; for example, Asm.X.Lib with assembly Asm gives X.Lib.
    ''' </summary>
    Private Shared ReadOnly Property SemaphoreFilepath(ByVal t As Type) As String
        Get
            Dim assName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
            Return Application.Current.Folders.GetTempFilepath("sem", t.FullName.Replace(assName & ".", ""), True)
        End Get
    End Property

    ''' <summary>
    ''' The semaphore files this program holds, one per library type, open until the program ends.
    ''' </summary>
    Private Shared ReadOnly _Semaphores As New Dictionary(Of Type, FileStream)

    ''' <summary>
    ''' Returns True when the semaphore opens for writing and the application name is written; the
    ''' file then stays open, so another instance cannot open it for writing. If opening fails,
    ''' UsedByApplication gets the first line of the file ("Unknown application" if it cannot be
    ''' read) and the result is False.
    ''' </summary>
    Protected Shared Function MarkInUse(ByVal t As Type, ByRef UsedByApplication As String) As Boolean
        MarkInUse = True

        'use of semaphore
        Dim FSem As FileStream
        Try
            ' Opening for write with FileShare.Read fails while another process holds the file
            ' open for writing, which is how an existing user is detected; readers are still
            ' allowed.
            FSem = New FileStream(SemaphoreFilepath(t), FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
        Catch ex As Exception
            FSem = Nothing
        End Try
        If FSem IsNot Nothing Then
            Dim w As StreamWriter = Nothing
            Try
                w = New StreamWriter(FSem)
                w.WriteLine(Application.Current.Name)
                w.Flush()
            Catch ex As Exception
                MarkInUse = False
            Finally
                ' On success the writer stays open, because closing it would close FSem and
                ' release the lock.
                If w IsNot Nothing AndAlso Not MarkInUse Then
                    w.Close()
                End If
            End Try

            ' Storing the stream in _Semaphores keeps the write handle, and so the lock, open for
            ' the rest of the process.
            If MarkInUse Then _Semaphores(t) = FSem Else FSem.Close()
        Else
            Dim FSem2 As FileStream = Nothing
            Dim FRead As StreamReader = Nothing
            Try
                ' Opened read-only with FileShare.ReadWrite so it can coexist with the holder's
                ' write handle.
                FSem2 = New FileStream(SemaphoreFilepath(t), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                FRead = New StreamReader(FSem2)
                UsedByApplication = FRead.ReadLine
            Catch ex As Exception
                UsedByApplication = "Unknown application"
            Finally
                If FRead IsNot Nothing Then
                    FRead.Close()
                End If
                If FSem2 IsNot Nothing Then
                    FSem2.Close()
                End If
            End Try

            MarkInUse = False
        End If
    End Function

#End Region

End Class
