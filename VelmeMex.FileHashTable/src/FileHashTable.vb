' Keeps a tab-separated index of file paths and MD5 hashes inside a root folder and uses it to
' find and delete files with identical content. From lists every file under the root, reads any
' existing index, appends paths not yet indexed, hashes only the unhashed entries whose file still
' exists, and writes the index back. Entries is the shared state: LoadEntries creates it,
' UpdateEntries appends to it, and Save, GetDuplicates and DeleteDuplicates read or shrink it.
' Hashes from earlier runs are reused unchanged, so a file edited after hashing keeps its old
' hash.
Imports System.IO
Imports System.Globalization
Imports System.Security.Cryptography

Public Class FileHashTable
    ''' <summary>
    ''' Runs discovery, index load, merge, hashing and save in that order; the merge needs the path set built
    ''' by the load. Returns Nothing when the folder is missing.
    ''' </summary>
    Public Shared Function From(rootDir As String, logger As Action(Of String, ConsoleColor?)) As FileHashTable
        If Not Directory.Exists(rootDir) Then
            logger($"Directory not found: {rootDir}", ConsoleColor.Red)
            Return Nothing
        End If

        Dim tables As New FileHashTable(rootDir)
        tables.DiscoverFiles(logger)
        tables.LoadEntries(logger)
        tables.UpdateEntries(logger)
        tables.HashEntries(logger)
        tables.Save()
        Return tables
    End Function

    Public ReadOnly Property IndexFilePath As String 'Get
        Get
            Return Path.Combine(rootDirectory, "hashEntries.txt")
        End Get
    End Property
    Private Sub DiscoverFiles(logger As Action(Of String, ConsoleColor?))
        logger($"Discovering all files in {rootDirectory} recursively...", Nothing)
        discoveredFiles = FileSystem.GetFilesAndDirsRecursively_(rootDirectory, "").Item1.Select(Function(f) f.FullName).ToArray()
        logger($"Found {discoveredFiles.Count()} in {rootDirectory}", Nothing)
    End Sub

    Private Sub LoadEntries(logger As Action(Of String, ConsoleColor?))
        If Not File.Exists(IndexFilePath) Then
            Entries = New List(Of Entry)
            entryNames = New HashSet(Of String)
            logger($"No index file not found ({IndexFilePath}). It will be created.", ConsoleColor.Yellow)
            Return
        End If

        logger($"Reading index file {IndexFilePath}...", Nothing)
        Dim lines = File.ReadAllLines(IndexFilePath)
        ' Every line must contain at least two tabs, as Save writes them; a line with fewer, such
        ' as an empty one, makes FromString throw and the whole load fails.
        Entries = lines.Select(Function(l) Entry.FromString(l)).ToList()
        ' A path listed twice in the file becomes one set member here, while Entries keeps both
        ' lines.
        entryNames = Entries.Select(Function(h) h.Path).ToHashSet()
        logger($"Loaded {Entries.Count} entries from {IndexFilePath}", Nothing)
    End Sub

    Private Sub UpdateEntries(logger As Action(Of String, ConsoleColor?))
        logger("Updating the hash entries list...", Nothing)
        Dim count As Integer = 0
        ' The match is exact and case-sensitive, so a path whose letter case differs from the
        ' index is added as a new, unhashed entry.
        For Each f In discoveredFiles
            If entryNames.Contains(f) Then
                Continue For
            End If

            ' New entries go after the loaded ones, so indexed files come first, which decides
            ' which copy DeleteDuplicates keeps.
            Entries.Add(New Entry(f))
            count += 1
        Next
        logger($"Added {count} entries to the entries list", Nothing)
    End Sub

    ''' <summary>
    ''' Hashes every entry that has no hash yet and whose file is still there, so duplicates can
    ''' be found; entries already hashed keep their stored hash and date.
    ''' </summary>
    Private Sub HashEntries(logger As Action(Of String, ConsoleColor?))
        ' Entries whose file has vanished stay unhashed in the list and keep counting as to be
        ' hashed in Status.
        Dim toHash = Entries.Where(Function(e) Not e.IsHashed AndAlso File.Exists(e.Path)).ToList()
        logger($"Hashing {toHash.Count} entries...", Nothing)
        For Each e In toHash
            e.UpdateHash()
        Next
    End Sub

    Private Sub New(directory As String)
        rootDirectory = directory
    End Sub

    Public ReadOnly Property Status As String 'Get
        Get
            Dim lines As New List(Of String)
            lines.Add($"The table contains {Entries.Count} entries")

            Dim alreadyHashed = Entries.Where(Function(e) e.IsHashed).Count()
            Dim toBeHashed = Entries.Count - alreadyHashed
            lines.Add($"{alreadyHashed} entries have already been hashed")
            lines.Add($"{toBeHashed} entries must be hashed")
            lines.Add($"{GetDuplicatesCount()} duplicates found")

            Return String.Join(Environment.NewLine, lines)
        End Get
    End Property

    Public Sub Save()
        Using sw As New StreamWriter(IndexFilePath)
            For Each h In Entries
                sw.WriteLine(h.Serialize())
            Next
        End Using
    End Sub

    Public Function GetDuplicatesCount() As Integer
        ' Counts every member of each group, the kept copy included: three identical files give 3,
        ' of which DeleteDuplicates removes 2.
        Return GetDuplicates().Sum(Function(g) g.Count())
    End Function

    Public Function GetDuplicates() As List(Of IGrouping(Of String, Entry))
        ' Unhashed entries are left out so their empty hashes don't form one group; GroupBy keeps
        ' list order, so each group starts with its earliest entry.
        Dim duplicates = Entries.Where(Function(e) e.IsHashed).GroupBy(Function(f) f.Hash).Where(Function(g) g.Count() > 1).ToList()
        Return duplicates
    End Function

    Public Sub DeleteDuplicates(logger As Action(Of String, ConsoleColor?))
        Dim duplicates = Me.GetDuplicates()
        logger($"Deleting {GetDuplicatesCount()} files...", Nothing)

        Dim filesDeleted As Integer = 0
        Dim bytesDeleted As Long = 0

        For Each dup In duplicates
            Dim files = dup.Skip(1).ToList
            For Each dupFile In files
                ' The entry leaves the list even if its file is already gone; Remove matches this
                ' same Entry object.
                Entries.Remove(dupFile)

                If File.Exists(dupFile.Path) Then
                    bytesDeleted += New FileInfo(dupFile.Path).Length
                    File.Delete(dupFile.Path)
                    filesDeleted += 1
                End If
            Next
        Next
        Dim size = FileSystem.GetFileSize(bytesDeleted)
        logger($"Deleted {filesDeleted} files ({size})", Nothing)
        Me.Save()
    End Sub

    Public Class Entry
        ''' <summary>
        ''' Empty hash and date text give an unhashed entry with no HashDate; a non-blank date must
        ''' match DateFormat exactly or ParseExact throws.
        ''' </summary>
        Public Sub New(filePath As String, Optional fileHash As String = "", Optional hashDateText As String = "")
            Me.Path = filePath
            Me.Hash = fileHash
            If Not String.IsNullOrWhiteSpace(hashDateText) Then
                Me.HashDate = DateTime.ParseExact(hashDateText, DateFormat, CultureInfo.InvariantCulture)
            End If
        End Sub

        ''' <summary>
        ''' Used with the invariant culture on both write and read, so the colon stays a colon
        ''' whatever the thread culture; month and day have no leading zero.
        ''' </summary>
        Private Const DateFormat As String = "yyyy-M-d HH:mm:ss"
        Public Function Serialize() As String
            ' An unhashed entry becomes the path followed by two tabs, which FromString reads back
            ' as an empty hash and no date.
            Return $"{Path}{Chr(9)}{Hash}{Chr(9)}{HashDateSerialized}"
        End Function

        Private ReadOnly Property HashDateSerialized As String 'Get
            Get
                If Not HashDate.HasValue Then
                    Return String.Empty
                Else
                    Return HashDate.Value.ToString(DateFormat, CultureInfo.InvariantCulture)
                End If
            End Get
        End Property
        Public Shared Function FromString(line As String) As Entry
            Dim words = line.Split({Chr(9)})
            Return New Entry(words(0), words(1), words(2))
        End Function

        Public ReadOnly Property IsHashed As Boolean 'Get
            Get
                Return Not String.IsNullOrWhiteSpace(Hash)
            End Get
        End Property

        Public Sub UpdateHash()
            Using hasher As MD5 = MD5.Create()
                Using stream = File.OpenRead(Path)
                    Dim hashBytes As Byte() = hasher.ComputeHash(stream)
                    ' The 16 hash bytes come out of BitConverter as dash-joined upper-case pairs;
                    ' dropping the dashes and lowering gives the 32-character hex key that
                    ' GetDuplicates groups on.
                    Me.Hash = BitConverter.ToString(hashBytes).Replace("-", String.Empty).ToLowerInvariant()
                    Me.HashDate = DateTime.Now
                End Using
            End Using
        End Sub

        Public Function GetNamePadded(length As Integer) As String
            Dim name = IO.Path.GetFileName(Me.Path)
            ' A long name is cut: length 5 turns report.txt into repor, while b.c becomes b.c plus
            ' two spaces.
            If name.Length > length Then Return name.Substring(0, length).PadRight(length)
            Return name.PadRight(length)
        End Function

        Public ReadOnly Path As String
        Public Hash As String
        Public HashDate As Nullable(Of DateTime)
    End Class

    Public Entries As List(Of FileHashTable.Entry)
    Private rootDirectory As String
    Private discoveredFiles() As String
    Private entryNames As HashSet(Of String)
End Class
