' Tests block insertion and the block gallery. InsertArchBlocks places every gallery block through
' the main form and compares element counts; the second test uses FolderBlockTool, a BlockTool
' reading block files from a temporary folder, to check which gallery tools show after a block
' file appears.
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests

Namespace Tests
  <TestClass> Public Class Blocks

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
      TestBed.Initialize(tc, True)
    End Sub

    <TestMethod>
    Public Sub InsertArchBlocks()
      Dim main = TestBed.Current.mainForm
      main.ClickRibbonTab("TabModel")
      main.ClickRibbonButton("BlockTool")
      Dim blocks = main.GetGalleryItems("Blocks").Select(Function(i) i.Tag).ToList
      Dim pnl = TryCast(main.FocusedPanel, UI.pnlBuildingModel)
      Dim count = 0
      ' A first click at the origin precedes the loop; each block then goes to (count, 0), so
      ' successive blocks land at x = 0, 1, 2 and so on.
      pnl.Editor2dClick(0, 0, MouseButtons.Left, Keys.None)
      blocks.ForEach(Sub(block)
                       Dim proj As IProjectWithBuilding = main.Project
                       Dim before = proj.Building.Elements.Count
                       main.SelectGalleryItem("Blocks", block)
                       pnl.Editor2dClick(count, 0, MouseButtons.Left, Keys.None)
                       count += 1
                       ' The elements added by one insertion must equal the number the block
                       ' itself holds.
                       Dim after = proj.Building.Elements.Count
                       Dim bl = CType(block, Block)
                       Assert.AreEqual(bl.Elements.Count, after - before)
                     End Sub)
    End Sub

    ''' <summary>
    ''' A block tool made while there is no block file shows its gallery, and no longer the
    ''' no-blocks label, once a block has been saved and the tool is activated again.
    ''' </summary>
    <TestMethod>
    Public Sub BlockToolMadeWithNoBlocks_ShowsTheGalleryOnceABlockIsSaved()
      FolderBlockTool.Folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString)
      IO.Directory.CreateDirectory(FolderBlockTool.Folder)
      Try
        Dim tool As New FolderBlockTool(New vdControls.vdFramedControl, New Building, New Label, Nothing)
        Dim block As New Block("Block name", "Block description") With {.Building = New Building}
        ' A 2x2 PNG is Base64-encoded as the thumbnail, then the block is written as an .archblock
        ' file, the pattern GetBlockFiles looks for.
        Using thumb As New Drawing.Bitmap(2, 2), ms As New IO.MemoryStream
          thumb.Save(ms, Drawing.Imaging.ImageFormat.Png)
          block.ThumbBase64 = Convert.ToBase64String(ms.ToArray)
        End Using
        VelmeMex.Serialization.XMLSerializer.SerializeToXml(IO.Path.Combine(FolderBlockTool.Folder, "b.archblock"), block)
        tool.Activate()
        Assert.IsTrue(tool.Toolset.GetTool("Blocks").Visible)
        Assert.IsFalse(tool.Toolset.GetTool("NoBlocks").Visible)
      Finally
        ' Runs even when an assertion fails, removing the folder and its file.
        IO.Directory.Delete(FolderBlockTool.Folder, True)
      End Try
    End Sub

    Private Class FolderBlockTool
      Inherits Tools.BlockTool
      ''' <summary>
      ''' Shared, so it must point at the folder before the tool is activated.
      ''' </summary>
      Public Shared Folder As String
      Public Sub New(vd As vdControls.vdFramedControl, building As Building, statusLabel As Label, extraTools As Tools.IEditingTools)
        MyBase.New(vd, building, statusLabel, extraTools)
      End Sub
      Protected Overrides Function GetBlockFiles() As IO.FileInfo()
        Return New IO.DirectoryInfo(Folder).GetFiles("*.archblock")
      End Function
    End Class

  End Class
End Namespace
