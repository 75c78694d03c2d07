' Converts the shared symbol set into a multilingual symbol library file and checks the result,
' and can also write each symbol's property values into its drawing. Export walks the categories,
' then the groups whose category ID matches, then each group's symbols, and builds folders named
' in Greek and English. It saves them to symbols.lib in the temp directory. Verify reopens that
' same file, so it needs Export to have run first. SetProps reuses one document component, opening
' and resaving each drawing in turn.
Imports VelmeMex.Architectural.Libraries
Imports VectorDraw.Generics
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Database
Imports vdFramedControl.vdBaseControl

Namespace Libraries
Public Class SymbolExporter

    Public Sub SetProps()
        Dim dwg As New vdDocumentComponent
        Dim [lib] As New Symbols
        [lib].Symbols.ToList.ForEach(
            Sub(s)

                Dim basePath = "C:\develop\Net\Code\ElectricalInstallations\ElectricalInstallations\bin\Greek\"
                ' Moves each block path from the build output folder to the shared resources
                ' folder; if basePath does not occur in the path, the path stays unchanged and
                ' that drawing is opened and saved where it is.
                Dim path = s.BlockFullPath.Replace(basePath, "C:\develop\Net\SharedResources\")
                Dim o = vdxFcnv.ConversionUtilities.OpenDwg(dwg.Document, path)

                ' The Subject ends up as comma-separated Name=Value pairs, such as "Weight=2,
                ' SnapOnWalls=True".
                Dim txt = String.Join(", ", GetSymbolProperties(s))
                dwg.Document.FileProperties.Subject = txt
                dwg.Document.SaveAs(path)

            End Sub)
    End Sub

    Public Sub Export()
        Dim s = Symbols.SharedLib
        Dim l = New SymbolsLibrary

        For Each cat In s.SymbolCategories
            Dim f = GetFolder(cat)
            l.Folders.Add(f)

            ' Groups are matched to a category only by ID, so a group whose category is not in
            ' SymbolCategories is left out of the file, and Verify then reports a count mismatch.
            For Each subfolder In s.SymbolGroups.Where(Function(g) g.Category.ID = cat.ID).ToList
                Dim ff = GetFolder(subfolder)
                f.Subfolders.Add(ff)

                For Each symbol In subfolder.Symbols
                    ff.Symbols.Add(GetSymbol(symbol))
                Next
            Next
        Next

        l.SaveAs(IO.Path.Combine(IO.Path.GetTempPath, "symbols.lib"))

    End Sub

    Private Function GetFolder(category As VelmeMex.Models.CategoryMultilingual) As SymbolFolder
        Dim l As New SymbolFolder
        l.Names.Add("Greek", category.NameGreek)
        l.Names.Add("English", category.NameEnglish)
        Return l
    End Function

    Private Function GetFolder(group As SymbolGroup) As SymbolFolder
        Dim l As New SymbolFolder
        l.Names.Add("Greek", group.NameGreek)
        l.Names.Add("English", group.NameEnglish)
        Dim qqq = group.Symbols.ToList
        Return l
    End Function

    Private Function GetSymbol(b As Symbol) As VelmeMex.Architectural.Libraries.Symbol
        Dim l As New VelmeMex.Architectural.Libraries.Symbol
        l.Names.Add("English", b.NameEnglish)
        l.Names.Add("Greek", b.NameGreek)
        l.AutoRotateOnWall = b.AutoRotateOnWall
        l.BlockLX = b.BlockLX
        l.BlockName = b.BlockName
        l.BlockRX = b.BlockRX
        l.BlockY = b.BlockY
        l.Comments = b.Comments
        l.ConnectionHeight = b.ConnectionHeight
        l.DimensionDepth = b.DimensionDepth
        l.DimensionHeight = b.DimensionHeight
        l.DimensionWidth = b.DimensionWidth
        l.HeightAboveFloor = b.HeightAboveFloor
        l.IEC_No = b.IEC_No
        l.NoOfAttributes = b.NoOfAttributes
        l.SnapOnCables = b.SnapOnCables
        l.SnapOnWalls = b.SnapOnWalls
        l.Weight = b.Weight
        Return l
    End Function

    Private Function GetSymbolProperties(b As Symbol) As List(Of String)
        Dim fields = b.GetType().GetProperties.ToList
        Dim excludedPropertyNames As New List(Of String) From {"guid", "Group", "BlockName", "BlockFullPath", "ResourceFile"}
        ' Uses reflection over every public property of the symbol; excluded names must match
        ' exactly, including case, and a null value leaves nothing after the "=".
        Return b.GetType.GetProperties.Where(Function(p) Not excludedPropertyNames.Contains(p.Name)).Where(Function(p) KeepName(p.Name)).Select(Function(p) $"{p.Name}={p.GetValue(b)?.ToString}").ToList
    End Function

    Private Function KeepName(name As String) As Boolean
        ' Keeps every property not starting with "Name", but of the Name* properties it keeps only
        ' NameGreek and NameEnglish.
        If Not name.StartsWith("Name") Then Return True
        If name = "NameGreek" OrElse name = "NameEnglish" Then Return True
        Return False
    End Function

    Public Sub Verify()
        Dim symbolSet = Symbols.SharedLib
        Dim counts = symbolSet.Symbols.Count
        Dim l = New SymbolsLibrary With {.Filename = IO.Path.Combine(IO.Path.GetTempPath, "symbols.lib")}
        SymbolsLibrary.Open(l)
        ' Counts only symbols in second-level folders, which is where Export places them; the cast
        ' assumes every subfolder is a SymbolFolder.
        Dim symbolCount = l.Folders.SelectMany(Function(f) f.Subfolders).SelectMany(Function(s) DirectCast(s, SymbolFolder).Symbols).ToList.Count
        If Not counts = symbolCount Then Throw New Exception("count mismatch")
    End Sub
End Class
End Namespace
