' Loads a library from an XML file, reshapes it onto the subclass schema from getSchema, and wraps
' each table in a DataTableU keyed by table name so unit conversions can run over all tables
' together. Filename must be set before Open; until Open succeeds the table dictionary is Nothing,
' so Table and the conversion methods cannot run. Saving converts every table to base units,
' writes the XML with its schema, then converts back, so the file holds base units while memory
' holds current ones.
Imports VelmeMex.Data
Imports VelmeMex.Applications

Public MustInherit Class DataTableLibrary
    Dim _dirty As Boolean

    Public Event LibraryChanged()
    Public Event LibrarySaved()

    Dim _Data As DataSet
    Dim _Tables As Dictionary(Of String, DataTableU)
    Dim _type As LibraryType

    Protected MustOverride Function getSchema() As DataSet

    Dim _filename As String
    Dim _filestream As System.IO.FileStream
    ''' <summary>
    ''' Opens at once, so a missing or unreadable file throws LibXMLError from the constructor.
    ''' </summary>
    Sub New(filename As String, type As LibraryType)
        _type = type
        _filename = filename
        Open()
    End Sub
    ''' <summary>
    ''' Reads nothing; Filename must be set and Open called before any tables exist.
    ''' </summary>
    Sub New(type As LibraryType)
        _type = type
    End Sub

    Public Property Dirty As Boolean
        Get
            Return _dirty
        End Get
        Set(value As Boolean)
            ' Events fire on every assignment, even when the value is unchanged, and before the
            ' field is updated, so a handler reading Dirty still sees the old value.
            If value = True Then
                RaiseEvent LibraryChanged()
            End If
            If value = False Then
                RaiseEvent LibrarySaved()
            End If
            _dirty = value
        End Set
    End Property
    Public Property Filename As String
        Get
            Return _filename
        End Get
        Set(value As String)
            _filename = value
        End Set
    End Property
    ''' <summary>
    ''' Any library type other than VelmeMex or User yields an empty string.
    ''' </summary>
    Default Protected ReadOnly Property LibraryFolder(type As LibraryType, ByVal [file] As String) As String
        Get
            Dim s As String = ""
            Select Case type
                Case LibraryType.VelmeMex
                    ' Supplied libraries live in a libraries subfolder of the startup path.
                    s = Application.Current.Folders.StartupPath(IO.Path.Combine("libraries", file))
                Case LibraryType.User
                    s = Application.Current.Folders.UserLibrariesFolder(file)
            End Select
            Return s
        End Get
    End Property
    Public ReadOnly Property Type As LibraryType
        Get
            Return _type
        End Get
    End Property
    Public ReadOnly Property Dataset As DataSet
        Get
            Return _Data
        End Get
    End Property
    Public Function Table(name As String) As DataTableU
        If _Tables.ContainsKey(name) Then
            Return _Tables(name)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Imports records from a dataset 
    ''' </summary>
    Public Overridable Sub AddFromDataset(ds As DataSet, lReplaceExisting As Boolean)

    End Sub

    Public Overridable Sub AddFromVB6Dataset(ds As DataSet, lReplaceExisting As Boolean)

    End Sub
    Public Sub ConvertAllUnits(rowUnits As DataRow)
        For Each d As DataTableU In _Tables.Values
            d.ConvertAllUnits(rowUnits)
        Next
    End Sub
    Public Sub ConvertUnit(ToUnit As Int32)
        For Each d As DataTableU In _Tables.Values
            d.ConvertColumns(ToUnit)
        Next
    End Sub

    Private Sub AllValuesToBaseUnits()
        For Each d As DataTableU In _Tables.Values
            d.AllColumnsToDBUnit()
        Next
    End Sub
    Private Sub AllValuesToCurrentUnits()
        For Each d As DataTableU In _Tables.Values
            d.AllColumnsToCurrentUnit()
        Next
    End Sub

    Protected Sub InitializeUnits()
        _Tables = New Dictionary(Of String, DataTableU)
        For Each t As DataTable In _Data.Tables
            Dim ds As New DataTableU(t)
            ' Each table is converted from its stored units to those in the current unit settings,
            ' which are loaded again for each table.
            ds.ConvertAllUnits(UnitSettings.Load.Units.ToDataRow)
            _Tables.Add(t.TableName, ds)
        Next
    End Sub
    Public Sub Save()
        ' Outside the debugger, supplied VelmeMex libraries are never written; Save returns
        ' without raising any event.
        If Not Diagnostics.Debugger.IsAttached Then
            If _type = LibraryType.VelmeMex Then Return
        End If
        Try
            AllValuesToBaseUnits()
            Try
                ' Finally restores current units even when writing fails, so in-memory values
                ' never stay in base units.
                _Data.WriteXml(_filename, XmlWriteMode.WriteSchema)
            Finally
                AllValuesToCurrentUnits()
            End Try
            ' Row states are accepted only after a successful write.
            _Data.AcceptChanges()
            RaiseEvent LibrarySaved()
            ' Sets the field rather than Dirty, so LibrarySaved is raised once, not twice.
            _dirty = False
        Catch ex As Exception
            Throw New LibXMLError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the given path without changing Filename, raising LibrarySaved or clearing Dirty.
    ''' </summary>
    Public Sub SaveAs(ByVal FileName As String)
        If Not Diagnostics.Debugger.IsAttached Then
            If _type = LibraryType.VelmeMex Then Return
        End If
        Try
            AllValuesToBaseUnits()
            Try
                _Data.WriteXml(FileName, XmlWriteMode.WriteSchema)
            Finally
                AllValuesToCurrentUnits()
            End Try
            _Data.AcceptChanges()
        Catch ex As Exception
            Throw New LibXMLError(ex)
        End Try
    End Sub

    Public Sub Open()

        If Not System.IO.File.Exists(_filename) Then
            Throw New LibXMLError(LibXMLError.XMLError.FileNotFound)
        End If

        Dim tempDataset As New DataSet
        Try
            ' The file is read into a separate dataset first, and _Data is replaced only if
            ' ConvertDataset succeeds.
            tempDataset.ReadXml(_filename)
        Catch ex As Exception
            Throw New LibXMLError(ex)
        End Try

        Try
            _Data = Datatables.ConvertDataset(getSchema(), tempDataset)
        Catch ex As Exception
            ' The inner exception is discarded; callers only see UpgradeFailed.
            Throw New LibXMLError(LibXMLError.XMLError.UpgradeFailed)
        End Try

        InitializeUnits()
    End Sub

End Class
