Imports System.IO
Imports VelmeMex.TSystem
Imports VelmeMex.Data
Imports System.Data

Namespace Conversion
Public Class VB6LibConverter
    ''' <summary>
    ''' Read database and check if it can be converted
    ''' </summary>
    Public Shared Function getLibraryDataset(ByVal mdbFile As String) As DataSet
        ' CheckDBToConvert throws ConversionException, so the dataset is returned only when the
        ' checks pass.
        Dim ds As DataSet = MDBDataAccess.GetDatasetFromMDB(mdbFile)
        CheckDBToConvert(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Returns the library schema version that is required for the current application version in order for the library being opened... 
    ''' </summary>
    ''' <remarks>
    ''' Each version of the application uses a definite library version. When opening an older or newer library if will be automatically converted to the required version...
    ''' </remarks>
    Private Shared Function SupportedVersion() As System.Version
        ' Only TiTool has a supported version (11.0). Every other application gets Nothing.
        Select Case Applications.Application.Current.Id
            Case Applications.IDs.TiTool
                Return New System.Version(11, 0)
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Check basic tables and version row
    ''' </summary>
    Public Shared Sub CheckDBToConvert(ByVal ds As DataSet)
        'check if version table exists and contains the current application version
        'only one row indicating the db file release version should be in this table
        If Not ds.Tables.Contains("VERSION") OrElse ds.Tables("VERSION").Rows.Count = 0 Then
            ' A missing VERSION table and an empty one raise the same error code.
            Throw New ConversionException("Cannot find [VERSION] table", ConversionError.NoVersionTable)
        End If
        ' The current application id is concatenated into the row filter. Only the existence of a
        ' matching row is checked, not its contents.
        Dim row As DataRow = Datatables.GetDataRow(ds.Tables("VERSION"), "APPLICATION_ID = " & VelmeMex.Applications.Application.Current.Id, False)
        If row Is Nothing Then
            Throw New ConversionException("Cannot find application version row",
                                   ConversionError.NoAppVersionRow)
        End If
    End Sub

    ''' <summary>
    ''' Returns the full path to the database common libraries.
    ''' </summary>
    Public Shared Function GetCommonLibrariesDatabasePath() As String
        ' The Database value is tried first and SetupFolder second. With Database = D the result
        ' is D\Database\TSCommonLibraries.MDB. If both values are empty, an empty string is
        ' returned.
        Dim key As String = "HKEY_LOCAL_MACHINE\Software\VelmeMex\Common\Paths"
        Dim path As String = ""
        Dim temp As String = Win32.Registry.GetRegistryValue(key, "Database", "")
        If temp <> "" Then
            path = temp & "\Database\TSCommonLibraries.MDB"
        Else
            temp = Win32.Registry.GetRegistryValue(key, "SetupFolder", "")
            If temp <> "" Then
                path = temp & "\Common\Database\TSCommonLibraries.MDB"
            End If
        End If
        Return path
    End Function
End Class
End Namespace
