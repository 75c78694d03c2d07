' Writes four numbered text reports from a BravotixValidator into an app-data folder. The public
' ProduceReport creates the folder if it is missing, deletes every file in it, then hands each
' validator list to the private overload, which saves it as "<title>.txt". FirstReportFilePath
' reads back whichever file the folder lists first.
Imports System.IO
Imports VelmeMex.Applications

Public Class BravotixReporter

    Private validator As New BravotixValidator

    Public Sub ProduceReport()
        If Not Directory.Exists(ReportFolder) Then
            Directory.CreateDirectory(ReportFolder)
        End If

        ' This removes every file in the folder, not only earlier reports.
        DeleteAllFiles()

        ProduceReport("Unreferenced pictures", validator.GetUnreferencedPictures())

        ProduceReport("Material families and their picture", validator.GetAllMaterialFamiliesWithTheirPicture())

        ProduceReport("Material families with picture", validator.GetAllMaterialFamiliesWithPicture())

        ProduceReport("Material families without picture", validator.GetAllMaterialFamiliesWithOutPicture())
    End Sub

    Private Sub DeleteAllFiles()
        Dim d = New DirectoryInfo(ReportFolder)
        For Each fileInfo In d.GetFiles()
            File.Delete(fileInfo.FullName)
        Next
    End Sub

    Private Sub ProduceReport(reportName As String, lines As IEnumerable(Of String))
        Dim filePath = Path.Combine(ReportFolder, String.Format("{0}.txt", reportName))
        If (File.Exists(filePath)) Then
            File.Delete(filePath)
        End If

        ' Select's index starts at zero, so the lines "a" and "b" are written as "1. a" and "2.
        ' b"; an empty list writes an empty file.
        File.WriteAllLines(filePath, lines.Select(Function(s, i) String.Format("{0}. {1}", i + 1, s)).ToArray())
    End Sub

    Public ReadOnly Property ReportFolder As String
        Get
            Return VelmeMex.Applications.Application.Current.Folders.GetAppDataFolder("BravotixReport")
        End Get
    End Property

    Public ReadOnly Property FirstReportFilePath As String
        Get
            ' First throws if the folder holds no files, and GetFiles promises no order.
            Return (New System.IO.DirectoryInfo(ReportFolder)).GetFiles().First().FullName
        End Get
    End Property

    Private ReadOnly Property ImagesFolder As String
        Get
            Return System.IO.Path.Combine(VelmeMex.Applications.Application.Current.ExecutingFolder, "Pictures", "SwitchgearMaterials", "Bravotix")
        End Get
    End Property

End Class
