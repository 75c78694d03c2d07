Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()>
Public Class LocalizedStringsTests

    ''' <summary>
    ''' A translation file in the langres folder beside the program is read by its base name and
    ''' language; placeholders take the values given, and a key it lacks reads "&lt;key&gt; not found".
    ''' </summary>
    <TestMethod()>
    Public Sub ReadsStringsFromLangresResx()
        Dim resx As String = ResourceFiles.GetResxFile("LocalizedStringsTest", "English")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(resx))
        Assert.IsTrue(ResourceFiles.Save(resx, New Dictionary(Of String, String) From {
            {"Title", "Heat losses"},
            {"Msg_Copied", "{0} rooms copied to {1}"}
        }))

        Dim strings As New LocalizedStrings("LocalizedStringsTest_English")
        Assert.AreEqual("Heat losses", strings("Title"))
        Assert.AreEqual("3 rooms copied to Level 2", strings("Msg_Copied", "3", "Level 2"))
        Assert.AreEqual("Missing_Key not found", strings("Missing_Key"))
    End Sub

    ''' <summary>
    ''' The program's texts mark their placeholders with @, filled in order.
    ''' </summary>
    <TestMethod()>
    Public Sub FillsTheAtPlaceholdersOfTheProgramsTexts()
        Dim resx As String = ResourceFiles.GetResxFile("LocalizedStringsAtTest", "English")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(resx))
        Assert.IsTrue(ResourceFiles.Save(resx, New Dictionary(Of String, String) From {
            {"AddedToLibrary", "@ engineers were added to the library"},
            {"Msg_Moved", "@ moved to @"}
        }))

        Dim strings As New LocalizedStrings("LocalizedStringsAtTest_English")
        Assert.AreEqual("3 engineers were added to the library", strings("AddedToLibrary", "3"))
        Assert.AreEqual("W1 moved to Level 2", strings("Msg_Moved", "W1", "Level 2"))
    End Sub

    ''' <summary>
    ''' A translator, marked by translator.ti in the application-data VelmeMex folder, may edit
    ''' the strings.
    ''' </summary>
    <TestMethod()>
    Public Sub TranslatorMarkerAllowsEditing()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "VelmeMex")
        Dim marker As String = IO.Path.Combine(folder, "translator.ti")
        If IO.File.Exists(marker) Then Assert.Inconclusive("A translator marker is already there")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(marker, "")
        Try
            Assert.IsTrue(ResourceFile.AllowEdit)
        Finally
            IO.File.Delete(marker)
        End Try
    End Sub

End Class
End Namespace
