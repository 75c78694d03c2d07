' Lets the user save the selected elements of a building as reusable blocks on disk and place
' saved blocks back into the active floor. Blocks are XML-serialized `.archblock` files in a user
' library folder, and they are listed in a ribbon gallery that is built when the tool is
' constructed and rebuilt on Activate when the file count changes. MakeBlock writes a new file,
' together with a PNG thumbnail, from the current selection. Picking a gallery item goes through
' UpdateMyToolset to BlockSelected, which fills the preview figures and the center point that
' ActionDraw then draws at the cursor. MouseUp pastes a copy of the block at the clicked point
' through an undoable command.
Imports VelmeMex.Applications
Imports VelmeMex.Compression
Imports VelmeMex.Debugging
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Toolsets
Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports VelmeMex.Architectural.Commands
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Extensions
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Drawings
Imports VelmeMex.Reflection
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.FileSystem
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render

Namespace Tools
''' <summary>
''' Preview state is shared between members: BlockSelected fills actionDrawResult and
''' actionFiguresCenterPoint, and ActionDraw reads them on every frame, so nothing is previewed
''' until a block has been picked in the gallery.
''' </summary>
Public Class BlockTool
   Implements ITool

#Region "Members region"

   ''' <summary>
   ''' The control supplies the initial active document and receives all cursor changes made by
   ''' SetCursor.
   ''' </summary>
   Private _vd As vdControls.vdFramedControl
   ''' <summary>
   ''' Starts as the control's active document and can later be replaced through SetDocument.
   ''' Redraws, sketches and point lookups all use whichever document is current here.
   ''' </summary>
   Private document As vdDocument

   Private _Building As Building
   Private _extraTools As IEditingTools

   Private _StatusLabel As System.Windows.Forms.Label

   Private _MouseCursor As VelmeMex.Drawings.CursorType = CursorType.Cross

   Private _ContextMenu As ContextMenuStrip
   Private _CMArrow As ToolStripMenuItem
   ''' <summary>
   ''' Set by a right-button MouseUp that opens the menu, and cleared by the next MouseUp, so the
   ''' click that dismisses the menu does not also place a block.
   ''' </summary>
   Private _ContextMenuIsVisible As Boolean

   Private _Strings As LocalizedStrings

   Private _Toolset As Toolset

   Private blocksGallery As PopupGallery

#End Region

#Region "Events"

   Public Event Deactivate(selectedElements As List(Of Elements.Element)) Implements ITool.Deactivate

   Public Event UndoableCommand(c As Command) Implements ITool.UndoableCommand
   Public Event UpdateVisualisedToolset(t As Object, DeleteExisting As Boolean) Implements ITool.UpdateVisualisedToolset

#End Region

#Region "Properties region"

   Public Overridable ReadOnly Property Name As String Implements ITool.Name
      Get
         Return "BlockTool"
      End Get
   End Property

   Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
      Get
         Return _ContextMenu
      End Get
   End Property

   Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
      Get
         Return _Toolset
      End Get
   End Property

   ''' <summary>
   ''' When the document is in a view action, ActionDraw and MouseUp/MouseDown skip all block work.
   ''' </summary>
   Private ReadOnly Property ViewAction As Boolean
      Get
         Return Util.IsInViewAction(document)
      End Get
   End Property

#End Region

#Region "ITool implementation"

   ''' <summary>
   ''' The single command name this tool reports to its host.
   ''' </summary>
   Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
      Get
         Return New List(Of String) From {"makeblock"}
      End Get
   End Property

   ''' <summary>
   ''' The toolset and gallery are built here, so by the time this runs the block folder has already
   ''' been read once.
   ''' </summary>
   Public Sub New(vd As vdControls.vdFramedControl, Building As Building, StatusLabel As System.Windows.Forms.Label, extraTools As IEditingTools)
      _vd = vd
      document = vd.BaseControl.ActiveDocument


      _Building = Building

      _StatusLabel = StatusLabel

      _extraTools = extraTools

      ' Only the "Finish" entry of these strings is read, by the context menu.
      _Strings = New LocalizedStrings("Architectural\CircleTool_" & VelmeMex.Applications.Application.Current.Language)

      InitializeToolset()
      InitializeContextMenu()

      If Not Directory.Exists(UserBlocksFolder) Then
         Directory.CreateDirectory(UserBlocksFolder)
      End If
   End Sub

   Private Shared ReadOnly Property UserBlocksFolder As String
      Get
         If UnitTestsUtil.InUnitTests Then
            Dim folder = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
            Return Path.Combine(folder, "tests", "userlibraries", "archblocks")
         Else
            Return VelmeMex.Applications.Application.Current.Folders.UserLibrariesFolder("archblocks")
         End If
      End Get
   End Property

   ''' <summary>
   ''' The gallery is rebuilt only when its item count differs from the number of block files. For
   ''' example, 3 items and 4 files triggers a full clear and reload of all 4. A file replaced while
   ''' the count stays the same is not picked up.
   ''' </summary>
   Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
      SetCursor(CursorType.Pencil)
      Dim blocksFromDisk As FileInfo() = GetBlockFiles()
      If blocksGallery.Items.Count <> blocksFromDisk.Length Then
         blocksGallery.Items.Clear()
         LoadBlocksGallery()
         blocksGallery.Visible = blocksGallery.Items.Any
         Dim noBlocksLabel = _Toolset.GetTool("NoBlocks")
         ' The "NoBlocks" label exists only if the gallery was empty at construction, hence the
         ' null check.
         If noBlocksLabel IsNot Nothing Then noBlocksLabel.Visible = Not blocksGallery.Items.Any
      End If
   End Sub

   Public Sub Reset() Implements ITool.Reset
      SetCursor(CursorType.Pencil)
   End Sub

   ''' <summary>
   ''' Deactivate is raised with Nothing, so the tool hands back no selection.
   ''' </summary>
   Public Sub DeactivateTool() Implements ITool.DeactivateTool
      Reset()
      RedrawDocument()
      RaiseEvent Deactivate(Nothing)
   End Sub

   Private Sub RedrawDocument()
      document.Redraw(True)
   End Sub


   ''' <summary>
   ''' Builds a Model tab holding a Block group that contains the gallery. The explanatory "no
   ''' blocks" label is added only when the folder yields no blocks at this point.
   ''' </summary>
   Private Sub InitializeToolset()
      _Toolset = New Toolset("BlockTool")
      Dim modelTab = New RibbonTab("TabModel", "Model", "", True)
      _Toolset.Ribbon.Tabs.Add(modelTab)

      Dim blockGroup = New RibbonGroup("GroupBlock", "Block")
      modelTab.Groups.Add(blockGroup)

      blocksGallery = New PopupGallery("Blocks", "Blocks")
      blocksGallery.PreviewColumns = 3
      blockGroup.Tools.Add(blocksGallery)
      LoadBlocksGallery()
      blocksGallery.Visible = blocksGallery.Items.Any

      If blocksGallery.Items.Any Then
         Return
      End If

      Dim col = New LocalizedStringsGrEn(VelmeMex.Applications.Application.Current.Language)
      col.Add("NoBlocksFound", "No blocks found", "Δε βρέθηκαν μπλοκ")
      col.Add("CreateBlocks", "You can create a block by selecting one or more elements and the click 'Create block'", "Μπορείτε να δημιουργήσετε μπλοκ επιλέγοντας ένα ή περισσότερα αντικείμενα και κάνοντας κλικ στο 'Δημιουργία μπλοκ'")
      Dim noBlocksLabel = New VelmeMex.WindowsForms.Toolsets.Label("NoBlocks", col.Get("NoBlocksFound"), col.Get("CreateBlocks"), "", "", Tool.ToolSize.Default, "")
      blockGroup.Tools.Add(noBlocksLabel)
   End Sub

   ''' <summary>
   ''' Each block's ThumbBase64 text is decoded back into image bytes, the reverse of
   ''' GetThumbnailBase64. The gallery item key is the block's guid, and the Tag carries the Block
   ''' itself.
   ''' </summary>
   Private Sub LoadBlocksGallery()
      Dim blocks As List(Of Block) = GetBlocksFromDisk()
      For Each galleryBlock In blocks
         Dim bytes As Byte() = Convert.FromBase64String(galleryBlock.ThumbBase64)
         Dim thumb As System.Drawing.Image
         Using ms = New MemoryStream(bytes)
            thumb = System.Drawing.Image.FromStream(ms)
         End Using
         Dim item = New PopupGallery.GalleryItem(galleryBlock.guid.ToString, galleryBlock.Name, galleryBlock.Description, thumb, galleryBlock.Name, galleryBlock.Description)
         item.Tag = galleryBlock
         blocksGallery.Items.Add(item)
      Next
   End Sub

   ''' <summary>
   ''' Every file is fully deserialized. A file that cannot be read or deserialized raises out of
   ''' this method, because only the sort below is guarded.
   ''' </summary>
   Private Function GetBlocksFromDisk() As List(Of Block)
      Dim myBlocks = New List(Of Block)

      Dim files As FileInfo() = GetBlockFiles()

      Dim xmlread As New XMLDeserializer(VelmeMex.Applications.Application.Current.GetAppSpecificTypeNameReplacements, False)
      For Each blockFile In files
         Dim m As Block = DirectCast(xmlread.Deserialize(File.ReadAllText(blockFile.FullName), Nothing), Block)
         ' The source path is recorded on the block so it stays tied to its file.
         m.Filename = blockFile.FullName()
         myBlocks.Add(m)
      Next

      Try
         ' The comparer returns only 1 or -1, never 0. For example, "Door" vs "Window" gives -1,
         ' so Door sorts first. Any exception from the sort is swallowed and the list keeps its
         ' load order.
         myBlocks.Sort(Function(x As Block, y As Block) IIf(x.Name > y.Name, 1, -1))
      Catch ex As Exception
      End Try

      Return myBlocks
   End Function

   ''' <summary>
   ''' Creating the folder first (a no-op if it exists) keeps GetFiles from failing on a missing
   ''' directory. Only top-level *.archblock files are returned.
   ''' </summary>
   Protected Overridable Function GetBlockFiles() As FileInfo()
      System.IO.Directory.CreateDirectory(UserBlocksFolder)
      Return New DirectoryInfo(UserBlocksFolder).GetFiles("*.archblock")
   End Function

   Private Sub ArrowClick(sender As Object, e As EventArgs)
      DeactivateTool()
   End Sub

   ''' <summary>
   ''' A one-item menu whose "Finish" entry deactivates the tool, the same as pressing Escape.
   ''' </summary>
   Private Sub InitializeContextMenu()
      _ContextMenu = New ContextMenuStrip
      _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"),
                                   Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
      _ContextMenu.Items.Add(_CMArrow)
      AddHandler _CMArrow.Click, AddressOf ArrowClick
   End Sub

   Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Elements.Element)) Implements ITool.InitializePropertyGrid
   End Sub

   Private Sub SetCursor(newCursor As VelmeMex.Drawings.CursorType)
      _vd.SetCursor(newCursor)
   End Sub

   Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
   End Sub


   ''' <summary>
   ''' Requires at least one selected element on the active floor, since Selection(0) is read. The
   ''' new Building gets that element's floor, every construction and opening type of the current
   ''' building, and the whole selection.
   ''' </summary>
   Public Sub MakeBlock()
      Dim newBlock As New Block("Block name", "Block description")
      newBlock.Building = New Building()
      newBlock.Building.Floors.Add(_Building.ActiveFloor.Selection(0).Floor)
      _Building.ConstructionTypes.ToList.ForEach(Sub(c) newBlock.Building.ConstructionTypes.Add(c))
      _Building.OpeningTypes.ToList.ForEach(Sub(o) newBlock.Building.OpeningTypes.Add(o))
      _Building.ActiveFloor.Selection.ForEach(Sub(e) newBlock.Building.Elements.Add(e))

      ' The thumbnail is rendered before the dialog so the dialog can show it. The same image is
      ' then stored as the block's thumbnail.
      Dim blockImage As System.Drawing.Image = GetBlockImage(newBlock, _extraTools)

      Dim blockDialog As New frmMakeBlock(blockImage, newBlock.Name, newBlock.Description)
      Dim res As DialogResult = blockDialog.ShowDialog()
      ' Only Cancel aborts; any other dialog result goes on to write the file.
      If res = DialogResult.Cancel Then
         Return
      End If
      newBlock.ThumbBase64 = GetThumbnailBase64(blockImage)
      newBlock.Name = blockDialog.BlockName
      newBlock.Description = blockDialog.BlockDescription
      ' A fresh GUID name means an existing block file is never overwritten. The gallery is not
      ' refreshed here; the next Activate sees the higher file count and reloads.
      Dim fileName As String = GetNewBlockFilename()

      Dim success As Boolean = XMLSerializer.SerializeToXml(fileName, newBlock)
      If success Then
         MessageBox.Show("Block created successfully", "Make block", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Else
         MessageBox.Show("Block creation failed!", "Make block", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If

   End Sub

   ''' <summary>
   ''' Produces a path such as &lt;UserBlocksFolder&gt;\&lt;new guid&gt;.archblock.
   ''' </summary>
   Private Shared Function GetNewBlockFilename() As String
      Return Path.Combine(UserBlocksFolder, $"{Guid.NewGuid.ToString}.archblock")
   End Function

   ''' <summary>
   ''' Only gallery events whose selected item is a Block are handled. Any other event returns
   ''' before Toolset.UpdateToolState, so the toolset state is not updated for it.
   ''' </summary>
   Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
      If TypeOf e IsNot GaleryToolChangedEventArgs Then Return
      Dim galEventArgs As GaleryToolChangedEventArgs = DirectCast(e, GaleryToolChangedEventArgs)
      If TypeOf galEventArgs.SelectedItem IsNot Block Then Return
      Dim chosenBlock As Block = DirectCast(galEventArgs.SelectedItem, Block)
      BlockSelected(chosenBlock)
      Toolset.UpdateToolState(toolkey, e)
   End Sub

   ''' <summary>
   ''' Deserialized blocks need their back-links restored: every floor gets the block's building,
   ''' and every element is put on floor 0. That relies on the block holding at least one floor,
   ''' which MakeBlock always stores.
   ''' </summary>
   Private Sub BlockSelected(chosenBlock As Block)
      chosenBlock.Building.Floors.ToList.ForEach(Sub(f) f.Building = chosenBlock.Building)
      chosenBlock.Building.Elements.ToList.ForEach(Sub(l) l.Floor = chosenBlock.Building.Floors(0))
      ' Geometry is rebuilt before the bounding boxes below are read, so the center reflects the
      ' restored links.
      chosenBlock.Building.Elements.ToList.ForEach(Sub(l) l.UpdateGeometry(Nothing))
      Dim bboxElems As New Box
      chosenBlock.Elements.ToList.ForEach(Sub(e) bboxElems.ExpandToInclude(e.BoundingBox))
      ' The center of the union of all element bounding boxes is the anchor that ActionDraw moves
      ' to the cursor.
      actionFiguresCenterPoint = bboxElems.Center
      ' Preview figures are built once per selection. Each element's own preview sketch is used
      ' first, then the editing tools' sketch; an element with neither contributes nothing.
      actionDrawResult.Figures = chosenBlock.Elements.SelectMany(Function(e)
                                                                    Dim elementSketch As Sketch = e.GetSketch(document, False, Sketcher2D.SketchType.Preview, Nothing)
                                                                    If elementSketch Is Nothing Then elementSketch = _extraTools.GetSketch(document, e, False, _Building.ActiveFloor, Sketcher2D.SketchType.Preview)
                                                                    If elementSketch Is Nothing Then Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
                                                                    Return elementSketch.Figures
                                                                 End Function).ToList()
   End Sub

   ''' <summary>
   ''' Reads the gallery's current value straight from the toolset.
   ''' </summary>
   Private ReadOnly Property SelectedBlock As Block
      Get
         Return CType(_Toolset.GetTool("Blocks"), PopupGallery).Value
      End Get
   End Property


   Private actionDrawResult As New ActionDrawResult
   Private actionFiguresCenterPoint As VelmeMex.Geometry.Point

   ''' <summary>
   ''' The matrix moves the block center onto the cursor point. For example, with center (5,3) and
   ''' cursor (12,7) the translation is (7,4), so a figure point at (5,3) is drawn at (12,7).
   ''' </summary>
   Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
      If ViewAction Then Return New ActionDrawResult()

      Dim baseAct As BaseAction = CType(action, ActionManager)
      Dim p As aPoint = GetCurrentPoint()
      If p IsNot Nothing Then
         _StatusLabel.Text = p.ToString
         SetCursor(CursorType.Pencil)
      Else
         SetCursor(CursorType.NoSnap)
      End If

      If SelectedBlock Is Nothing Then Return New ActionDrawResult()

      Dim m = New VectorDraw.Geometry.Matrix()
      m.TranslateMatrix(-1 * actionFiguresCenterPoint.TogPoint)
      m.TranslateMatrix(p.TogPoint())
      ' Under unit tests, returns before any rendering happens.
      If UnitTestsUtil.InUnitTests Then
         Return New ActionDrawResult()
      End If
      For Each figure In actionDrawResult.Figures
         ' Figures are cloned each frame so the stored preview figures keep their original
         ' coordinates for the next frame.
         Dim clonedFig = CType(figure.Clone(document), vdFigure)
         clonedFig.Transformby(m)
         clonedFig.Draw(baseAct.Render)
      Next

      Return actionDrawResult
   End Function

   Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
      If e.Button <> MouseButtons.Left Then Return
      If ViewAction Then Return
      If _ContextMenuIsVisible Then
      End If
   End Sub

   ''' <summary>
   ''' The context-menu check comes first so the dismissing click is consumed. The right-button
   ''' check comes before the view-action check, so the menu opens even during a view action.
   ''' </summary>
   Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
      If _ContextMenuIsVisible Then
         _ContextMenuIsVisible = False
         Return
      End If

      If e.Button = MouseButtons.Right Then
         _ContextMenuIsVisible = True
         _ContextMenu.Show(Cursor.Position)
         Return
      End If

      If ViewAction Then Return

      If SelectedBlock Is Nothing Then Return

      Dim p As aPoint = GetCurrentPoint()

      Dim clickedBlock As Block = CType(_Toolset.GetTool("Blocks"), PopupGallery).Value
      If clickedBlock Is Nothing Then Return
      Dim bboxElems As New Box
      clickedBlock.Building.Elements.ToList.ForEach(Sub(l) bboxElems.ExpandToInclude(l.BoundingBox))
      ' The copy is taken relative to the block's bounding-box center and pasted at the clicked
      ' point. The block therefore lands centered where the preview was drawn.
      Dim buildingClone As List(Of VelmeMex.DataTypes.ISerializable) = Copier.CutCopyElements(clickedBlock.Building, clickedBlock.Building.Elements.ToList, _extraTools, Nothing, bboxElems.Center)

      ' The tool does not add elements itself; the paste command is handed to the host through
      ' UndoableCommand, which makes placement undoable.
      Dim asa As ArchElementCommand = Copier.GetPasteCommand(_Building, _extraTools, p, buildingClone)
      RaiseEvent UndoableCommand(asa)
   End Sub

   ''' <summary>
   ''' Takes the ortho point of the active action, which must be an ActionManager, converted with
   ''' the building's length unit.
   ''' </summary>
   Private Function GetCurrentPoint() As aPoint
      Dim p As New aPoint(CType(document.ActiveLayOut.ActiveAction, ActionManager).OrthoPoint, _Building.LengthUnit)
      Dim pointProximityThreshold = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
      ' The raw position is kept as UnsnappedPoint before any grid snapping changes X and Y.
      p.UnsnappedPoint = New Geometry.Point(p.X, p.Y, 0, -1, -1)
      If _Building.SnapSettings.SnapToGrid Then p.SnapToGrid(_Building.SnapSettings.GridStep)

      Return p
   End Function


   ''' <summary>
   ''' Escape deactivates the tool only when Alt, Ctrl and Shift are all released.
   ''' </summary>
   Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
      If Not lAlt And Not lCtrl And Not lShift Then
         If KeyCode = Keys.Escape Then
            DeactivateTool()
            Return
         End If
      End If
   End Sub

   Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
   End Sub

   Public Sub PrefilterCommand(cmd As Undo.Command) Implements ITool.PrefilterCommand
   End Sub

   ''' <summary>
   ''' Renders into a throwaway white document. Each element's normal sketch is tried first, then
   ''' the editing tools' preview sketch on their building's active floor, and elements without a
   ''' sketch are skipped. The result is exported as a 50×50 image.
   ''' </summary>
   Private Shared Function GetBlockImage(sourceBlock As Block, extraTools As IEditingTools) As System.Drawing.Image
      Dim blockDoc = New Drawings.Document
      blockDoc.vdDoc.Background = Color.White
      Dim elements As List(Of Elements.Element) = sourceBlock.Elements.OfType(Of Elements.Element).ToList()
      For Each elem In elements
         Dim elementSketch = elem.GetSketch(blockDoc.vdDoc, False, Sketcher2D.SketchType.Normal, Nothing)
         If elementSketch Is Nothing Then
            elementSketch = extraTools.GetSketch(blockDoc.vdDoc, elem, False, extraTools.Building.ActiveFloor, Sketcher2D.SketchType.Preview)
         End If
         If elementSketch Is Nothing Then Continue For
         For Each fig In elementSketch.Figures
            blockDoc.vdDoc.Model.Entities.AddItem(fig)
         Next
      Next

      Dim imageBlock As System.Drawing.Image = Drawings.Export.DocumentToImage(blockDoc.vdDoc, 50, 50, False)

      Return imageBlock
   End Function

   ''' <summary>
   ''' Encodes the image as PNG and then Base64, the text form that LoadBlocksGallery decodes.
   ''' </summary>
   Public Shared Function GetThumbnailBase64(image As System.Drawing.Image) As String
      Dim blockThumbBytes As Byte() = ImageToByteArray(image)
      Dim blockThumbBase64 As String = Convert.ToBase64String(blockThumbBytes)
      Return blockThumbBase64
   End Function

   Private Shared Function ImageToByteArray(img As System.Drawing.Image) As Byte()
      Using ms = New MemoryStream()
         img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
         Return ms.ToArray()
      End Using
   End Function

   Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
      Get
         Return GetType(Block)
      End Get
   End Property

   ''' <summary>
   ''' Swaps the document used by redraws, sketches and point lookups; the control given to the
   ''' constructor stays the same.
   ''' </summary>
   Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
      Me.document = document
   End Sub

   Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave
   End Sub

#End Region

End Class
End Namespace
