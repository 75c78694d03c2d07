' Abstract base for a project that is stored as an XML file. It holds the header data every
' project shares (code, description, image, comments, contact, customer, application identity,
' dates, report settings) in typed serializable fields. Shared routines open a file into an
' instance that the caller passes in: they check the stored application ID, check the schema
' version, let the subclass upgrade the file after making a backup, deserialize it, and then hold
' the file with an exclusive stream. Save releases that stream, backs up any existing file, writes
' the file and locks it again. Subclasses supply the upgrade logic and may override export,
' location and copy behaviour.
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.Models
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Data
Imports VelmeMex.Units
Imports VelmeMex.StringFunctions
Imports VelmeMex.FileSystem
Imports System.Xml
Imports System.Xml.XPath
Imports System.Reflection
Imports System.IO
Imports VelmeMex.TSystem.IO

Public MustInherit Class Project
    Implements DataTypes.ISerializable

    ''' <summary>
    ''' A new Guid is generated for every instance, and the public setter can replace it.
    ''' </summary>
    Protected _guid As Guid = System.Guid.NewGuid()
    Public Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property
    '
    Public MustOverride Function ProjectNeedsUpgrade(version As Version) As Boolean
    Public MustOverride Function UpgradeProjectFile(projectFile As String, Optional ByRef errors As String = "") As Boolean

    '
    Public Shared ReadOnly Property Strings(key As String, ParamArray params() As String) As String
        Get
            ' The catalogue is loaded on first use only, and the language is read at that moment.
            ' A later language change does not reload this shared cache.
            If _Strings Is Nothing Then _Strings = New LocalizedStrings("Projects\NewOpen_" & Application.Current.Language)
            Return _Strings.LocalizedString(key, params)
        End Get
    End Property
    Private Shared _Strings As LocalizedStrings

    ''' <summary>
    ''' Result is ByRef, so a handler can write the user's answer back to the code that raised the
    ''' event.
    ''' </summary>
    Public Event NotifyUser(Message_Code As String, MsgParameters() As String, Message_Style As MsgBoxStyle,
                          title As String, ByRef Result As MsgBoxResult)
    ''' <summary>
    ''' A VB event can only be raised by the class that declares it, so subclasses raise NotifyUser
    ''' through this method.
    ''' </summary>
    Protected Sub RaiseNotifyUser(ByVal Message_Code As String,
                                ByVal MsgParameters() As String,
                                ByVal Message_Style As MsgBoxStyle,
                                ByVal title As String,
                                ByRef Result As MsgBoxResult)
        RaiseEvent NotifyUser(Message_Code, MsgParameters, Message_Style, title, Result)
    End Sub

    '************************************
    ' Common data (all projects have this)
    '************************************
    Protected _SchemaVersion As New DataTypes.TString("0.0.0.0", True)
    Protected _Code As New DataTypes.TString("", True)
    Protected _Description As New DataTypes.TString("", True)
    ''' <summary>
    ''' A single-byte array is the "no image" state; the Image getter treats a length of 1 or less
    ''' as empty.
    ''' </summary>
    Protected _Image As New DataTypes.TByteArray({0}, True)
    Protected _Comments As New DataTypes.TString("", True)
    Protected _PrintCommentsFlag As New DataTypes.TBoolean(False, True, "", "", "", SchemaInfo.PropType.YesNo, "YesNo")
    '
    Protected _ContactInfo As New ContactInfo
    Protected _Customer As New Person
    Protected _ApplicationInfo As New ApplicationInfo
    ''' <summary>
    ''' Defaults to the construction time. OpenProjectTemplate sets it to Now again, so a project
    ''' made from a template gets its own creation date.
    ''' </summary>
    Protected _CreationDate As New DataTypes.TDate(Date.Now, True, "PROJDATE")
    ''' <summary>
    ''' Only Save changes this value, stamping it just before the file is written.
    ''' </summary>
    Protected _RevisionDate As New DataTypes.TDate(Date.Now, True)
    '
    Private _dirty As Boolean = False
    ''' <summary>
    ''' Save is the only code here that clears this flag. Callers are expected to set it when they
    ''' edit data.
    ''' </summary>
    Public Property Dirty As Boolean
        Get
            Return _dirty
        End Get
        Set(value As Boolean)
            _dirty = value
        End Set
    End Property
    ''' <summary>
    ''' An empty value means the project has no file of its own, as for a new or template-based
    ''' project. OpenProject and a successful Save set it, and Lock opens this path.
    ''' </summary>
    Public Property FileName As String
    '
    Public ReadOnly Property NotSavedToFile As Boolean
    '
    Public Property SchemaVersion As String
        Get
            Return _SchemaVersion.Value
        End Get
        Set(value As String)
            _SchemaVersion.Value = value
        End Set
    End Property
    '
    Public Property Code As String
        Get
            Return _Code.Value
        End Get
        Set(value As String)
            _Code.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the same field as Code, so Name and Code are always equal.
    ''' </summary>
    Public Property Name As String
        Get
            Return _Code.ToString
        End Get
        Set(value As String)
            _Code.Value = value
        End Set
    End Property
    Public Property Description As String
        Get
            Return _Description.ToString
        End Get
        Set(value As String)
            _Description.Value = value
        End Set
    End Property
    Public Overridable ReadOnly Property ExtraData As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property ExtraInfo As Dictionary(Of String, String)
        Get
            Return New Dictionary(Of String, String)
        End Get
    End Property
    ''' <summary>
    ''' Example: Name "P1" with Description "" gives "P1"; Name "" with Description "Roof" gives
    ''' "Roof"; both set gives "P1 - Roof".
    ''' </summary>
    Public ReadOnly Property FullName As String
        Get
            If Name = "" Then
                Return Description
            ElseIf Description = "" Then
                Return Name
            Else
                Return $"{Name} - {Description}"
            End If
        End Get
    End Property
    '
    Public ReadOnly Property PriorityExportFolder As String
        Get
            ' The report settings' export folder wins when it is set and exists. Otherwise the
            ' folder of the project file is used if it exists, and the user's documents folder is
            ' the last choice.
            If Not String.IsNullOrWhiteSpace(ReportSettings.ExportFolder.Trim) AndAlso System.IO.Directory.Exists(ReportSettings.ExportFolder) Then
                Return ReportSettings.ExportFolder
            ElseIf Not String.IsNullOrWhiteSpace(FileName) AndAlso System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(FileName)) Then
                Return System.IO.Path.GetDirectoryName(FileName)
            Else
                Return Application.Current.Folders.MyDocumentsFolder
            End If
        End Get
    End Property

    ''' <summary>
    ''' Empty parts are skipped. Example: Address "Main 1", City "" and Zip "123" give "Main 1 ,
    ''' 123".
    ''' </summary>
    Public ReadOnly Property FullAddress As String
        Get
            Dim s As String = If(ContactInfo.Address = "", "", $"{ContactInfo.Address}")
            s &= If(ContactInfo.City = "", "", $" , {ContactInfo.City}")
            s &= If(ContactInfo.Zip = "", "", $" , {ContactInfo.Zip}")
            Return s
        End Get
    End Property

    Public ReadOnly Property Image As System.Drawing.Image
        Get
            Dim imagebytes As Byte() = _Image.Value
            ' Length 0 or 1 (the initial {0}) means no image. Bytes that cannot be decoded give
            ' Nothing instead of an exception. The stream stays open, as the image reads from it
            ' for as long as it lives.
            If imagebytes.Length > 1 Then
                Dim ms As New System.IO.MemoryStream(imagebytes)
                Try
                    Return System.Drawing.Image.FromStream(ms)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' A path that does not exist clears the image to an empty array, which the Image getter
    ''' returns as Nothing.
    ''' </summary>
    Public Sub SetImage(ByVal file As String)
        If System.IO.File.Exists(file) Then
            _Image.Value = System.IO.File.ReadAllBytes(file)
        Else
            _Image.Value = {}
        End If
    End Sub
    ''' <summary>
    ''' The image is always re-encoded as JPEG, whatever its source format. Nothing clears the
    ''' stored bytes.
    ''' </summary>
    Public Sub SetImage(ByVal Img As System.Drawing.Image)
        If Img IsNot Nothing Then
            Dim ms As New System.IO.MemoryStream
            Img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
            _Image.Value = ms.ToArray
            ms.Close()
            ms.Dispose()
        Else
            _Image.Value = {}
        End If
    End Sub

    Public Property Comments As String
        Get
            Return _Comments.ToString
        End Get
        Set(value As String)
            _Comments.Value = value
        End Set
    End Property
    Public Property PrintCommentsFlag As Boolean
        Get
            Return _PrintCommentsFlag.Value
        End Get
        Set(value As Boolean)
            _PrintCommentsFlag.Value = value
        End Set
    End Property
    Public ReadOnly Property ContactInfo As ContactInfo
        Get
            Return _ContactInfo
        End Get
    End Property
    Public ReadOnly Property Customer As Person
        Get
            Return _Customer
        End Get
    End Property
    Public ReadOnly Property ApplicationInfo As ApplicationInfo
        Get
            Return _ApplicationInfo
        End Get
    End Property
    ''' <summary>
    ''' A pass-through to ApplicationInfo, so this property has no storage of its own.
    ''' </summary>
    Public Property RevokedLicenses As List(Of String)
        Get
            Return ApplicationInfo.RevokedLicenses
        End Get
        Set(value As List(Of String))
            ApplicationInfo.RevokedLicenses = value
        End Set
    End Property
    Public Property CreationDate As Date
        Get
            Return _CreationDate.Value
        End Get
        Set(value As Date)
            _CreationDate.Value = value
        End Set
    End Property
    Public ReadOnly Property RevisionDate As Date
        Get
            Return _RevisionDate.Value
        End Get
    End Property

    ''' <summary>
    ''' Stamps the running application's ID, name and version so that a new project records which
    ''' application created it.
    ''' </summary>
    Public Sub New()
        FileName = ""
        ApplicationInfo.ID = Application.Current.Id
        ApplicationInfo.Name = Application.Current.Name
        ApplicationInfo.Version = Application.Current.Version.ToString
    End Sub

    ''' <summary>
    ''' Uses the application's configured default template file.
    ''' </summary>
    Public Shared Sub OpenProjectTemplate(newProjectName As String, project As Project, ByRef ret As OpenProjectResult)
        OpenProjectTemplate(newProjectName, Application.Current.ProjectTemplateFile, project, ret)
    End Sub
    ''' <summary>
    ''' The template is opened like any project, including the lock. On success it is detached from
    ''' the template path: the lock is released, FileName is cleared, NotSavedToFile is set, and the
    ''' dates, schema and application identity are refreshed. A Save then has to be given a new
    ''' path. A non-OK result is thrown as an exception after ret has already been set.
    ''' </summary>
    Public Shared Sub OpenProjectTemplate(newProjectName As String, templateFile As String, project As Project, ByRef ret As OpenProjectResult)
        OpenProject(templateFile, project, ret)
        If ret <> OpenProjectResult.OK Then
            Throw New Exception($"Error creating new project:{vbCrLf}{ret}")
        Else
            ' Releases the exclusive stream that OpenProject placed on the template file, so the
            ' template is not left locked.
            project.Unlock()
            project.FileName = ""
            project._NotSavedToFile = True
            project.CreationDate = Date.Now
            project.SchemaVersion = Application.Current.ProjectSchemaVersion.ToString
            project.ApplicationInfo.ID = Application.Current.Id
            project.ApplicationInfo.Name = Application.Current.Name
            project.ApplicationInfo.Version = Application.Current.Version.ToString
            ' An empty newProjectName keeps the code that came from the template.
            If newProjectName <> "" Then project.Name = newProjectName
        End If
    End Sub
    ''' <summary>
    ''' Fills the passed-in project in place and reports the outcome through ret. The checks run in
    ''' a fixed order: file exists, application ID, schema version, upgrade, deserialize. Each
    ''' failure exits early with its own result code and skips the locking at the end.
    ''' </summary>
    Public Shared Sub OpenProject(projectFileName As String, project As Project, ByRef ret As OpenProjectResult)
        ' Cleared first; only OpenProjectTemplate sets it back to True, after this method returns.
        project._NotSavedToFile = False
        If Not System.IO.File.Exists(projectFileName) Then
            ret = OpenProjectResult.FileNotFound
            Exit Sub
        End If
        Try
            'Check if the project has been created with the same app
            Dim projectAppID As Integer = -1  'Create an ID that doesn't exist
            ' When the element is missing or not numeric, TryParse stores 0 in projectAppID, and
            ' that value is what ApplicationCanOpenProject receives.
            Integer.TryParse(ReadXMLElementFromPath(projectFileName, "/ApplicationInfo/ID/"), projectAppID)
            If Not ApplicationCanOpenProject(Application.Current.Id, projectAppID) Then
                ret = OpenProjectResult.NotCreatedWithThisApplication
                Exit Sub
            End If
            'Check if the project´s schema version is valid for this app
            Dim sProjectSchemaVersion = ReadXMLElementFromPath(projectFileName, "/SchemaVersion/")
            Dim projectSchemaVersion As New Version(0, 0, 0, 0)
            If sProjectSchemaVersion.Trim <> "" Then projectSchemaVersion = New Version(sProjectSchemaVersion)

            ' Example: a file at 2.1 with the application at 2.0 gives LaterSchemaVersion. An
            ' equal or lower version goes on to the upgrade check.
            If projectSchemaVersion > Application.Current.ProjectSchemaVersion Then
                ret = OpenProjectResult.LaterSchemaVersion
                Exit Sub
            End If
            'Check if project needs upgrade
            Dim errors As String = ""
            Dim upgradeOK As Boolean = True
            If project.ProjectNeedsUpgrade(projectSchemaVersion) Then
                ' The backup gets a timestamp prefix and is not hidden. The upgrade runs only if
                ' the copy succeeded, so the untouched file is kept before UpgradeProjectFile
                ' rewrites it.
                upgradeOK = BackUpProjectFile(projectFileName, "", True, False, errors)
                If upgradeOK Then upgradeOK = project.UpgradeProjectFile(projectFileName, errors)
                If Not upgradeOK Then
                    MsgBox($"Cannot upgrade project: {vbCrLf}{projectFileName}{vbCrLf}{errors}", MsgBoxStyle.Critical)
                    ret = OpenProjectResult.UpgradeFailed
                    Exit Sub
                End If
            End If
            'Deserialize
            Dim des As New XMLDeserializer(Application.Current.GetAppSpecificTypeNameReplacements, True)
            des.DeserializeFromXml(projectFileName, DirectCast(project, DataTypes.ISerializable))
            If des.Errors.Any Then
                Dim msg = String.Join(Environment.NewLine, des.Errors)
                ' Deserialization errors are shown as a Yes/No question. Yes aborts with
                ' DeserializeError; No keeps the partly loaded project and goes on to the OK path.
                If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                    ret = OpenProjectResult.DeserializeError
                    Exit Sub
                End If
            End If
        Catch xmlex As XmlException
            ret = OpenProjectResult.NotValidXMLFile
            Exit Sub
        Catch ioex As IOException
            Dim msg As String = ioex.Message
            If msg.ToLowerInvariant.Contains("being used by another") OrElse ioex.HResult = &H80070020 Then
                ret = OpenProjectResult.FileLocked
                Exit Sub
            Else
                MsgBox(ioex.Message)
            End If
            ret = OpenProjectResult.UnknownError
            Exit Sub
        Catch des As XMLDeserializeException
            MsgBox($"Cannot open project. {vbCrLf}{des.Message}", MsgBoxStyle.Critical)
            ret = OpenProjectResult.DeserializeError
            Exit Sub
        Catch ex As Exception
            MsgBox($"Cannot open project. {vbCrLf}{ex.Message}", MsgBoxStyle.Critical)
            ret = OpenProjectResult.UnknownError
            Exit Sub
        End Try
        '
        project.SchemaVersion = Application.Current.ProjectSchemaVersion.ToString
        ' After a successful load, the in-memory schema and application version are raised to the
        ' current ones so the next Save writes them. A failure of Lock is ignored and ret is still
        ' OK.
        project.ApplicationInfo.Version = Application.Current.Version.ToString
        project.FileName = projectFileName
        project.Lock()
        ret = OpenProjectResult.OK
    End Sub

    ''' <summary>
    ''' Values start at 1 and rise by one, so Undefined is 13. Succeeded, Loaded and Success are
    ''' aliases with the value 1, so comparing against any of them matches OK.
    ''' </summary>
    Public Enum OpenProjectResult
        OK = 1
        UnknownError
        NotCreatedWithThisApplication
        FileLocked
        FileNotFound
        DeserializeError
        FileAlreadyOpen
        NotValidXMLFile
        UpgradeFailed
        LaterVersion
        LaterSchemaVersion
        ProjectFeaturesNotSupportedByLicense
        Undefined
        ''' <summary>Opened: the same result as OK.</summary>
        Succeeded = OK
        Loaded = OK
        Success = OK
        ''' <summary>The opening was stopped before the file was read.</summary>
        Abort = Undefined + 1
        ''' <summary>Another running instance holds the file.</summary>
        OtherInstanceLocked
        ''' <summary>No file path was given or it cannot be resolved.</summary>
        UnknownFilePath
        ''' <summary>
        ''' Numbering continues from Abort (14): OtherInstanceLocked is 15, UnknownFilePath is 16
        ''' and UserCanceled is 17.
        ''' </summary>
        UserCanceled
    End Enum

    ''' <summary>
    ''' Success and Done share the value of OK (1), and Cancelled shares that of SaveAsCancelled
    ''' (4).
    ''' </summary>
    Public Enum SaveProjectResult
        OK = 1
        UnknownError
        FileLocked
        SaveAsCancelled
        NoFilenameSpecified
        EvaluationEditionCannotSave
        ''' <summary>Saved: the same result as OK.</summary>
        Success = OK
        Done = OK
        Cancelled = SaveAsCancelled
        ''' <summary>The licence in use does not allow saving over this project.</summary>
        CannotOverWorkLicense
    End Enum

    ''' <summary>
    ''' Opens FileName for reading with FileShare.None, so no other process can open the file while
    ''' the project holds it. Any failure, such as an empty name, a missing file or a file already
    ''' held, returns False. The stream stays in _filestream until Unlock.
    ''' </summary>
    Public Function Lock() As Boolean
        Try
            _filestream = New FileStream(_FileName, FileMode.Open, FileAccess.Read, FileShare.None)
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Closes the held stream. It returns False when no stream was ever opened. Any write to the
    ''' same file must come after this call, as in Save.
    ''' </summary>
    Public Function Unlock() As Boolean
        Try
            If _filestream IsNot Nothing Then
                _filestream.Close()
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The result is built by assigning to the function name, starting from UnknownError. The
    ''' revision date is stamped before serializing so the file records it. On failure FileName and
    ''' Dirty stay unchanged.
    ''' </summary>
    Public Overridable Function Save(ByVal sFilename As String) As SaveProjectResult
        _RevisionDate.Value = Date.Now
        Save = SaveProjectResult.UnknownError
        ' The project's own file is held with FileShare.None, so writing over it would fail
        ' without this call.
        Unlock()    ' Now save to "path" overwriting the same project file if exists
        If System.IO.File.Exists(sFilename) Then
            'If the project already existed, replace it but makes backup
            Dim errors As String = ""
            ' There is no date prefix, so each save replaces the previous backup that has the same
            ' file name. The backup result is not checked, and the save continues either way.
            BackUpProjectFile(sFilename, , False, False, errors)
        End If
        Try
            XMLSerializer.SerializeToXml(sFilename, Me)

            Save = SaveProjectResult.OK
            _FileName = sFilename
            _dirty = False
        Catch xmlex As XmlException
            Save = SaveProjectResult.UnknownError
            MsgBox(xmlex.Message, MsgBoxStyle.Critical)
        Catch ioex As IOException
            ' Reported as FileLocked without a message box, unlike the other failures.
            Save = SaveProjectResult.FileLocked
        Catch ex As Exception
            Save = SaveProjectResult.UnknownError
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Runs on every path. After success it locks the new path; after a failure _FileName is
        ' unchanged, so the previous file is locked again.
        Lock()
    End Function
    ''' <summary>
    ''' Code and Description are swapped only for the length of the CopyTo call and then restored.
    ''' FileName, Dirty and the lock are not touched.
    ''' </summary>
    Public Overridable Function SaveAsTemplate(newCode As String, newDescription As String, filename As String) As Boolean
        'Save a copy of a project, like a template.
        'This overridable function changes code and description to allow 
        'saving the template under a different name.
        Dim prevCode As String = Code
        Dim prevDescription As String = Description
        Code = newCode
        Description = newDescription
        Dim ret As Boolean = CopyTo(filename)
        Code = prevCode
        Description = prevDescription
        '
        Return ret
    End Function
    ''' <summary>
    ''' Writes the current state to another path without changing FileName, Dirty or the lock. Any
    ''' exception returns False, including a target that is the project's own locked file.
    ''' </summary>
    Public Overridable Function CopyTo(filename As String) As Boolean
        'Just copy the project into another file.
        'Can be overridden to duplicate other objects or change paths
        Try
            XMLSerializer.SerializeToXml(filename, Me)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Shows the reflection tree in a maximized modal window, for inspection.
    ''' </summary>
    Public Sub ShowProjectTree()
        Dim Form As New System.Windows.Forms.Form
        Dim Tree As System.Windows.Forms.TreeView = ProjectTree()
        Form.Controls.Add(Tree)
        Tree.Dock = System.Windows.Forms.DockStyle.Fill
        Form.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Tree.Dock = System.Windows.Forms.DockStyle.Fill
        Form.ShowDialog()
    End Sub
    ''' <summary>
    ''' Without a node, it resets the visited list, creates the root node tagged with this project,
    ''' and recurses. With a node, it lists the tag's instance fields by kind. Null fields are
    ''' skipped. Guid and simple serializable values are shown as text. Nested serializable objects
    ''' and list items are expanded. Object references show only the target's guid and are not
    ''' followed.
    ''' </summary>
    Public Function ProjectTree(Optional ByVal Node As System.Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeView
        ' A Static local keeps its value between calls, so the whole recursion shares one list,
        ' and each top-level call starts a new one.
        Static visited As List(Of DataTypes.ISerializable)

        If Node Is Nothing Then
            visited = New List(Of DataTypes.ISerializable)

            Dim tree As New System.Windows.Forms.TreeView
            Dim thenode As System.Windows.Forms.TreeNode = tree.Nodes.Add(String.Format("Project: {0}", Me.Name))
            thenode.Tag = Me
            ProjectTree(thenode)
            Return tree
        Else
            ' Add subitems found as fields
            Dim t As Type = Node.Tag.GetType
            Dim fields() As System.Reflection.FieldInfo = t.GetFields(System.Reflection.BindingFlags.IgnoreCase Or
                                                               System.Reflection.BindingFlags.Instance Or
                                                               System.Reflection.BindingFlags.Public Or
                                                               System.Reflection.BindingFlags.NonPublic Or
                                                               System.Reflection.BindingFlags.FlattenHierarchy)

            ' The node is recorded before its fields are walked, so a child that points back to an
            ' ancestor is not expanded again and the recursion ends.
            visited.Add(Node.Tag)
            For Each f As System.Reflection.FieldInfo In fields
                Dim FieldName As String = f.Name.TrimStart("_"c)
                Dim v = f.GetValue(Node.Tag)
                If v Is Nothing Then
                ElseIf v.GetType Is GetType(Guid) Then
                    Node.Nodes.Add($"{FieldName}: {v}")
                ElseIf TypeOf v Is DataTypes.ISerializableType Then
                    Node.Nodes.Add(FieldName & ": " & CType(v, DataTypes.ISerializableType).SerializedValue.ToString)
                ElseIf TypeOf v Is DataTypes.ISerializable Then
                    Dim obj = Node.Nodes.Add(f.Name)
                    obj.Tag = v
                    If Not visited.Contains(DirectCast(v, DataTypes.ISerializable)) Then
                        ProjectTree(obj)
                    End If
                ElseIf TypeOf v Is DataTypes.ObjectReference Then
                    Dim orep As DataTypes.ObjectReference = v
                    If orep.Obj Is Nothing Then
                        Node.Nodes.Add(String.Format("{0}-> Nothing", FieldName))
                    Else
                        Node.Nodes.Add(String.Format("{0}-> {1}", FieldName, orep.Obj.guid))
                    End If
                ElseIf TypeOf v Is DataTypes.ISerializableList Then
                    Dim list As IList = DirectCast(DirectCast(v, DataTypes.ISerializableList).InnerList, IList)
                    ' Example: a list field "_Items" holding 3 entries gives the node "_Items (3
                    ' Items)", with one child per entry labelled by index and ToString.
                    Dim listnode As System.Windows.Forms.TreeNode = Node.Nodes.Add(String.Format("{0} ({1} Items)", f.Name, list.Count))
                    For Each obj In list
                        Dim subnode As System.Windows.Forms.TreeNode = listnode.Nodes.Add(String.Format("{0}. {1}", list.IndexOf(obj), obj))
                        subnode.Tag = obj
                        If TypeOf obj Is DataTypes.ISerializable Then
                            If Not visited.Contains(DirectCast(obj, DataTypes.ISerializable)) Then ProjectTree(subnode)
                        End If
                    Next
                End If
            Next
        End If
    End Function

#Region "Backup"
    ''' <summary>
    ''' Backup current version of the project
    ''' in the Backup folder of the application data
    ''' </summary>
    Private Shared Function BackUpProjectFile(ByVal projectFile As String,
                                         Optional ByVal newFilename As String = "",
                                         Optional AddDate As Boolean = True,
                                         Optional MakeHidden As Boolean = False,
                                         Optional ByRef errors As String = "") As Boolean
        ' Copies into the Backup folder under the application data, creating the folder first if
        ' needed. Any exception returns False and puts its message in errors.
        BackUpProjectFile = True
        Dim bckFilename As String
        Try
            If Not Directory.Exists(Application.Current.Folders.GetAppDataFolder("Backup")) Then
                Directory.CreateDirectory(Application.Current.Folders.GetAppDataFolder("Backup"))
            End If
            bckFilename = newFilename
            If newFilename = "" Then bckFilename = GetFileName(projectFile)
            ' The prefix has one-second resolution, so two backups of the same file within the
            ' same second get the same name, and the later copy replaces the earlier one.
            If AddDate Then bckFilename = $"{Now.ToString("yyyy-MM-dd_HH-mm-ss")}___" & bckFilename
            '
            Dim dest = Application.Current.Folders.GetAppDataFolder($"Backup\{bckFilename}")
            ' The True argument overwrites an existing backup with the same name.
            System.IO.File.Copy(projectFile, dest, True)
            If MakeHidden Then System.IO.File.SetAttributes(dest, FileAttributes.Hidden)
        Catch ex As Exception
            BackUpProjectFile = False
            If errors <> "" Then errors &= vbCrLf
            errors = ex.Message
        End Try
    End Function
#End Region

    Protected _ReportSettings As New Reports.Settings
    ''' <summary>
    ''' PriorityExportFolder reads its preferred folder from these settings.
    ''' </summary>
    Public ReadOnly Property ReportSettings As Reports.Settings
        Get
            Return _ReportSettings
        End Get
    End Property

    ''' <summary>
    ''' The defaults for location, export and import do nothing: an empty name, latitude 0, False
    ''' and no action. Subclasses override them when they have such data.
    ''' </summary>
    Public Overridable Function GetLocationName() As String
        Return String.Empty
    End Function
    Public Overridable Function GetLocationLatitude() As Double
        Return 0.0
    End Function
    '
    Public Overridable Function Export(ByVal filename As String, fileType As FileType) As Boolean
        Return False
    End Function
    Public Overridable Sub ImportFrom(ByVal filename As String)

    End Sub
    '
    Private _filestream As FileStream
    '
    Public Overridable Sub ClearForSerializationTests()
    End Sub

End Class
