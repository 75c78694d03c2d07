' Pastes, translates, exports and favourites items of a switchgear material library that is shown
' as a tree, and routes toolbar and menu command strings to these and other handlers through
' Action. The type of MyTree.SelectedNode.Tag sets the level being worked on, and with it which
' child type is pasted, which grid row is translated and which materials are exported. Most edits
' are gathered into UndoableChange lists, wrapped in a Command, announced through DataChanged, and
' then shown by rebuilding the tree with LoadTreeAndSelect. LoadTreeAndSelect is also handed to
' each Command as its callback. The _IsClipboard flag chooses between the XML clipboard serializer
' and raw clipboard data deserialized with XMLDeserializer, and it also decides whether pasted
' names get the "Copy of " prefix.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Libraries
Imports VelmeMex.Applications
Imports VelmeMex.Reports
Imports VelmeMex.Models
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.ComponentModel

#End Region

Namespace Libraries.UI

Partial Public Class pnlLibSwitchgearMaterials
    Inherits UserControl
    Implements IDataChanger, IHasHelp, IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions, IPanelWithVdraw

#Region " Clipboard "

    ''' <summary>
    ''' Pastes one object whose type is the child type of the selected tree node: a MaterialCategory
    ''' under a category node, a subcategory under a category, a material under a subcategory, and
    ''' material details under a material. Every change goes into one Command, so a single undo
    ''' reverses the whole paste.
    ''' </summary>
    Private Sub ClipboardPaste()

        ' ClipboardCanPaste is relied on to make sure data of the expected format is present
        ' before the type-name lookups below read it.
        If ClipboardCanPaste() = False Then Exit Sub

        ' Stays empty when deserialization gives Nothing, and then the command, event and tree
        ' reload at the end are all skipped.
        Dim UndoCommands As Generic.List(Of UndoableChange) = New Generic.List(Of UndoableChange)
        Dim SelectedRowLO As Object = Nothing
        Dim CopiedRowLO As Object = Nothing
        ' Despite its name, this text is placed in front of the pasted Name or Code. For example,
        ' a material with Code "M1" becomes "Copy of M1".
        Dim appNameSuffix As String = ""
        If _IsClipboard = True Then appNameSuffix = "Copy of "

        'Paste serialized object from clipboard
        Dim ds As New XMLDeserializer(Nothing, True)
        ' The order of the cases matters. The first one uses TypeOf, so it also matches any type
        ' derived from Category. The other cases compare exact runtime types.
        Select Case True
            Case TypeOf MyTree.SelectedNode.Tag Is Category
                'Paste Category

                Dim NewCategory As MaterialCategory
                If _IsClipboard = True Then
                    ' Both branches look up the clipboard entry by the type's short name, so the
                    ' copy side has to store the data under the same name.
                    NewCategory = _xmlClipboardSer.GetObjectFromClipboard(Of MaterialCategory)(GetType(MaterialCategory).Name)
                Else
                    NewCategory = CType(ds.Deserialize(WindowsForms.Util.ClipboardGetData(GetType(MaterialCategory).Name).ToString, Nothing), MaterialCategory)
                End If
                If NewCategory IsNot Nothing Then
                    ' The node tag is cast to CategoryMultilingual, so only that kind of Category
                    ' node can take a pasted category.
                    Dim parentCatML As CategoryMultilingual = CType(MyTree.SelectedNode.Tag, CategoryMultilingual)
                    NewCategory.VoltageCategory = parentCatML
                    'AppSuffix
                    UndoCommands.Add(New UndoableChange(NewCategory, "Name", String.Format("{0}{1}", appNameSuffix, NewCategory.Name), appNameSuffix, Nothing, ""))
                    'Paste new category to the shared library.
                    UndoCommands.Add(UndoableChange.AddToList(NewCategory, SwitchgearMaterials.SharedLib.MaterialCategories, Nothing, "", -1))
                End If
                ' Set even when NewCategory is Nothing. In that case the undo list is empty, so
                ' the value is never used.
                SelectedRowLO = NewCategory
            Case MyTree.SelectedNode.Tag.GetType Is GetType(MaterialCategory)
                'Paste Subcategory

                Dim NewSubCategory As MaterialSubCategory
                If _IsClipboard = True Then
                    NewSubCategory = _xmlClipboardSer.GetObjectFromClipboard(Of MaterialSubCategory)(GetType(MaterialSubCategory).Name)
                Else
                    NewSubCategory = CType(ds.Deserialize(WindowsForms.Util.ClipboardGetData(GetType(MaterialSubCategory).Name).ToString, Nothing), MaterialSubCategory)
                End If
                If NewSubCategory IsNot Nothing Then
                    Dim parentCat As MaterialCategory = CType(MyTree.SelectedNode.Tag, MaterialCategory)
                    'AppSuffix
                    NewSubCategory.Name = String.Format("{0}{1}", appNameSuffix, NewSubCategory.Name)
                    'Paste new Sub category to category.
                    UndoCommands.Add(UndoableChange.AddToList(NewSubCategory, parentCat.SubCategories, Nothing, "", -1))
                End If
                SelectedRowLO = NewSubCategory
            Case MyTree.SelectedNode.Tag.GetType Is GetType(MaterialSubCategory)
                'Paste Material

                Dim NewMaterial As Material
                If _IsClipboard = True Then
                    NewMaterial = _xmlClipboardSer.GetObjectFromClipboard(Of Material)(GetType(Material).Name)
                Else
                    NewMaterial = CType(ds.Deserialize(WindowsForms.Util.ClipboardGetData(GetType(Material).Name).ToString, Nothing), Material)
                End If
                If NewMaterial IsNot Nothing Then
                    Dim parentSubcat As MaterialSubCategory = CType(MyTree.SelectedNode.Tag, MaterialSubCategory)
                    NewMaterial.Code = String.Format("{0}{1}", appNameSuffix, NewMaterial.Code)
                    NewMaterial.Name = String.Format("{0}{1}", appNameSuffix, NewMaterial.Name)
                    UndoCommands.Add(UndoableChange.AddToList(NewMaterial, parentSubcat.Materials, Nothing, "", -1))
                End If
                SelectedRowLO = NewMaterial
            Case MyTree.SelectedNode.Tag.GetType Is GetType(Material)
                'Paste MaterialDetails

                Dim NewMaterialDet As MaterialDetails
                If _IsClipboard = True Then
                    NewMaterialDet = _xmlClipboardSer.GetObjectFromClipboard(Of MaterialDetails)(GetType(MaterialDetails).Name)
                Else
                    NewMaterialDet = CType(ds.Deserialize(WindowsForms.Util.ClipboardGetData(GetType(MaterialDetails).Name).ToString, Nothing), MaterialDetails)
                End If
                If NewMaterialDet IsNot Nothing Then
                    ' The dimension block is cleared so that the pasted details never keep the one
                    ' that came from the clipboard.
                    NewMaterialDet.DimensionBlock = Nothing
                    Dim parentMat As Material = CType(MyTree.SelectedNode.Tag, Material)
                    'Paste new mater detail to parend data node.
                    UndoCommands.Add(UndoableChange.AddToList(NewMaterialDet, parentMat.MaterialDetails, Nothing, "", -1))
                End If
                ' The material stays selected in the tree, and CopiedRowLO is later used to
                ' activate the new row in the details grid.
                SelectedRowLO = MyTree.SelectedNode.Tag
                CopiedRowLO = NewMaterialDet
        End Select

        If UndoCommands.Count > 0 Then
            ' LoadTreeAndSelect and the current tag are given to the Command so that undo and redo
            ' can rebuild the tree and restore this selection.
            Dim cmd As New Command(UndoCommands, "PasteItems", AddressOf LoadTreeAndSelect, MyTree.SelectedNode.Tag)
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            ' Reloading after DataChanged selects the pasted object, or the parent material when
            ' details were pasted.
            LoadTreeAndSelect(SelectedRowLO)
            If CopiedRowLO IsNot Nothing Then WindowsForms.Infragistics.Grids.ActivateGridRow(GridDetails, CopiedRowLO)
        End If
        ' Set after every paste that gets past the first check, so later pastes read from the
        ' clipboard serializer and add the prefix.
        _IsClipboard = True

    End Sub

#End Region

#Region " Favorites "

    ''' <summary>
    ''' Adds the active material to the user library's favourites as an undoable change. A material
    ''' that is already a favourite is skipped, so the list never gets duplicates from this path.
    ''' </summary>
    Public Sub AddToFavorites()
        If _ActiveMaterial Is Nothing Then Exit Sub
        If _libUserMaterials.IsMaterialFavorite(_ActiveMaterial) = True Then Exit Sub

        'Add selected Material as Favorite
        Dim newFav As New Favorite(Of Material)
        newFav.LibType = _libSwitchgearMaterials.Type
        ' The GUID is kept as text next to the live Reference, so the favourite still identifies
        ' its material when it is stored apart from the object.
        newFav.ReferenceGuid = _ActiveMaterial.guid.ToString
        newFav.Reference = _ActiveMaterial
        newFav.Description = _ActiveMaterial.Name
        'Undo / Redo
        Dim cmd As New Command(UndoableChange.AddToList(newFav, _libUserMaterials.Favorites), "UndoAddedMaterialToFavorites")
        cmd.Execute()
        RaiseEvent DataChanged(cmd, Me)
        ' The user library is marked dirty so that the "save" action writes the new favourite.
        _libUserMaterials.Dirty = True
        'End Undo/Redo
        _xFavorites.Datasource = _libUserMaterials.Favorites
    End Sub

    ''' <summary>
    ''' Removes the favourite behind the active grid row through an undoable Command. Group-by and
    ''' other non-data rows are ignored because they have no ListObject that belongs to the list.
    ''' </summary>
    Private Sub RemoveFavorite()
        If DBGridFavorites.ActiveRow Is Nothing Then Exit Sub
        If DBGridFavorites.ActiveRow.IsDataRow = False Then Exit Sub

        'Undo / Redo
        Dim cmd As New Command(UndoableChange.RemoveFromList(DBGridFavorites.ActiveRow.ListObject, _libUserMaterials.Favorites, Nothing, "", -1), "Deleted favorite", Nothing, Nothing)
        cmd.Execute(False)
        RaiseEvent DataChanged(cmd, Me)
        ' Called because the favourites grid's active row may have changed after the removal.
        EnableDisableTools()
        'End Undo/Redo

        _xFavorites.Datasource = _libUserMaterials.Favorites
    End Sub

#End Region

#Region " Updates "

    Private Sub UpdateControls()
        UpdateVDSymbolSingleline(_ActiveMaterial)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree and then selects the node whose Tag is SelectedTag. If no node has
    ''' that tag, for example after an undo removed the object, it falls back to the first root
    ''' node, so the tree needs at least one root node.
    ''' </summary>
    Private Sub LoadTreeAndSelect(ByVal SelectedTag As Object)
        LoadMyTree(Nothing)
        MyTree.SelectedNode = WindowsForms.Treeview.GetTreeNodeByTag(SelectedTag, MyTree.Nodes)
        If MyTree.SelectedNode Is Nothing Then MyTree.SelectedNode = MyTree.Nodes(0)
    End Sub

#End Region

#Region " Smart Tabs "

    ''' <summary>
    ''' A new array is built on each read from the tab controls of the designer's picture pages.
    ''' </summary>
    Private ReadOnly Property NonSeldevoTabPages() As UltraTab()
        Get
            ' These tabs are removed for the Seldevo edition. The Bravotix tab is not in this
            ' list, so it stays for that edition.
            Return New UltraTab() _
                                {tabIndicativePicture.Tab,
                                 tabCHINTPicture.Tab,
                                 tabEATONPicture.Tab,
                                 tabGEWISSPicture.Tab,
                                 tabGEYERPicture.Tab,
                                 tabHAGERPicture.Tab,
                                 tabLEGRANDPicture.Tab,
                                 tabSCHNEIDERPicture.Tab,
                                 tabSCHRACKPicture.Tab,
                                 tabSIEMENSPicture.Tab,
                                 tabABBPicture.Tab}
        End Get
    End Property

    ''' <summary>
    ''' Removes the image tabs that do not apply to the running edition. The Contains checks make
    ''' repeated calls harmless, because a tab that is already gone is not removed a second time.
    ''' </summary>
    Private Sub EnableDisableTabs()
        If IsSeldevo = True Then
            NonSeldevoTabPages.ToList.ForEach(Sub(t)
                                                     If UltraTabControlImages.Tabs.Contains(t) Then UltraTabControlImages.Tabs.Remove(t)
                                                 End Sub)
        Else
            'Bravotix tab should be removed for other editions
            If UltraTabControlImages.Tabs.Contains(tabBravotixPicture.Tab) Then UltraTabControlImages.Tabs.Remove(tabBravotixPicture.Tab)
        End If
    End Sub

#End Region

#Region " Implements IReceivesActions "

    ''' <summary>Executes commands</summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        ' With nothing selected, no command runs and False is returned. Otherwise every path
        ' returns True except a failed save permission check.
        If MyTree.SelectedNode Is Nothing Then Return False

        Dim cc As Command = Nothing

        ' Matching is case-insensitive because both the command and the labels are lowercased.
        ' Some cases also accept the name of the matching context-menu item. An unknown command
        ' falls through and still returns True.
        Select Case cmd.ToLowerInvariant

            Case "BravotixImportStatus".ToLowerInvariant
                Dim report As New BravotixReporter
                Try
                    report.ProduceReport()
                    ' Opens the report's folder with its first file selected. Any failure in
                    ' producing the report is only shown in a message box.
                    FileSystem.OpenFolderFocusFile(report.FirstReportFilePath)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

            Case "addtofavorites",
                 cmnuAddToFavorites.Name.ToLowerInvariant
                AddToFavorites()

            Case "removefavorite",
                 cmnuFavoriteRemove.Name.ToLowerInvariant
                RemoveFavorite()

            Case "addmaterialcategory"
                AddMaterialCategoryOrSubCategory()

            Case "removematerialcategory"
                RemoveMaterialCategoryOrSubCategory()

            Case "addmaterial"
                AddMaterial()

            Case "removematerial"
                RemoveMaterial()

            Case "addurl"
                AddURL()

            Case "editurl"
                EditURL()

            Case "deleteurl"
                ' The URL edits need both edit rights and an active category. If either is
                ' missing, they do nothing and still return True.
                If CanEdit = True AndAlso _ActiveCategory IsNot Nothing Then UrlDelete()

            Case "cuturllist"
                If CanEdit = True AndAlso _ActiveCategory IsNot Nothing Then UrlClipCopy(True)

            Case "copyurllist"
                If CanEdit = True AndAlso _ActiveCategory IsNot Nothing Then UrlClipCopy(False)

            Case "pasteurllist"
                If CanEdit = True AndAlso _ActiveCategory IsNot Nothing Then
                    If UrlClipCanPaste() = True Then UrlClipPaste()
                End If

            Case "translaterow"
                'Translate the selected row (category, subcategory or material)
                If MyTree.SelectedNode Is Nothing Then Exit Select
                ' Material nodes are skipped because their grid shows material details, which are
                ' not translated here.
                If TypeOf MyTree.SelectedNode.Tag Is Material Then Exit Select

                'Get the listobject for active row 
                Dim ro As Object = Nothing
                ' The grid that holds the row matches the tree level. For example, a
                ' MaterialCategory node shows its subcategories in GridSubCategories, so that
                ' grid's active row is the one translated.
                Select Case True
                    Case TypeOf MyTree.SelectedNode.Tag Is CategoryMultilingual
                        If GridCategories.ActiveRow IsNot Nothing Then ro = GridCategories.ActiveRow.ListObject
                    Case TypeOf MyTree.SelectedNode.Tag Is MaterialCategory
                        If GridSubCategories.ActiveRow IsNot Nothing Then ro = GridSubCategories.ActiveRow.ListObject
                    Case TypeOf MyTree.SelectedNode.Tag Is MaterialSubCategory
                        If GridMaterials.ActiveRow IsNot Nothing Then ro = GridMaterials.ActiveRow.ListObject
                End Select

                If ro Is Nothing Then Exit Select

                Dim translator As New Localization.Translator
                Dim undoCommands As New Generic.List(Of UndoableChange)
                ' The translator returns one triple for each property to change, starting from
                ' "Name". The triple's fields go into UndoableChange in the order A, C, B.
                Dim sPropertiesToTranslate As Generic.List(Of VelmeMex.TSystem.Triple(Of String, String, String)) = translator.ObjectPropertiesTranslate(ro, "Name")
                For Each prop As VelmeMex.TSystem.Triple(Of String, String, String) In sPropertiesToTranslate
                    undoCommands.Add(New UndoableChange(ro, prop.A, prop.C, prop.B))
                Next

                ' The command name is left to its default. The callback restores the current tree
                ' selection on undo and redo.
                cc = New Command(undoCommands, , AddressOf LoadTreeAndSelect, MyTree.SelectedNode.Tag)
                RaiseEvent DataChanged(cc, Me)
                LoadTreeAndSelect(MyTree.SelectedNode.Tag)

            ' Translates every row shown at the current level in one Command, so one undo reverts
            ' the whole table.
            Case "translatetable"
                'Translate the Material table
                If MyTree.SelectedNode Is Nothing Then Exit Select
                If TypeOf MyTree.SelectedNode.Tag Is Material Then Exit Select

                Dim lo As New Generic.List(Of Object)
                Select Case True
                    Case TypeOf MyTree.SelectedNode.Tag Is CategoryMultilingual
                        Dim ActiveCategoryML As CategoryMultilingual = CType(MyTree.SelectedNode.Tag, CategoryMultilingual)
                        ' Categories are taken from the shared library and filtered by the
                        ' selected multilingual category, not read from the node itself.
                        For Each cat As MaterialCategory In SwitchgearMaterials.SharedLib.GetMaterialCategories(ActiveCategoryML)
                            lo.Add(cat)
                        Next
                    Case TypeOf MyTree.SelectedNode.Tag Is MaterialCategory
                        ' These two branches use _ActiveCategory and _ActiveSubcategory, which are
                        ' expected to match the selected node.
                        For Each subcat As MaterialSubCategory In _ActiveCategory.SubCategories
                            lo.Add(subcat)
                        Next
                    Case TypeOf MyTree.SelectedNode.Tag Is MaterialSubCategory
                        For Each mat As Material In _ActiveSubcategory.Materials
                            lo.Add(mat)
                        Next
                End Select

                Dim undoCommands As New Generic.List(Of UndoableChange)
                For Each rowLO As Object In lo
                    ' A new Translator is made for each row. Triples from all rows go into the
                    ' same undo list.
                    Dim translator As New Localization.Translator
                    Dim sPropertiesToTranslate As Generic.List(Of VelmeMex.TSystem.Triple(Of String, String, String)) = translator.ObjectPropertiesTranslate(rowLO, "Name")
                    For Each prop As VelmeMex.TSystem.Triple(Of String, String, String) In sPropertiesToTranslate
                        undoCommands.Add(New UndoableChange(rowLO, prop.A, prop.C, prop.B))
                    Next
                Next

                cc = New Command(undoCommands, , AddressOf LoadTreeAndSelect, MyTree.SelectedNode.Tag)
                RaiseEvent DataChanged(cc, Me)
                LoadTreeAndSelect(MyTree.SelectedNode.Tag)

            Case "browsefiles"
                BrowseFiles()

            Case "save"
                ' The shared library is saved only for editors or the intermediate Seldevo
                ' version, and only after the file permission check passes. A failed check returns
                ' False before the user library is saved.
                If CanEdit = True OrElse SeldevoIntermediateVersion = True Then
                    If CheckFilePermissionsForVelmeMexLibrary() = False Then Return False
                    _libSwitchgearMaterials.Save()
                End If
                ' The user library, which holds the favourites, is saved whenever this line is
                ' reached, even when the shared library is not.
                _libUserMaterials.Save()

            Case "cut"
                ClipboardCopy(True)

            Case "copy"
                ClipboardCopy(False)

            Case "paste"
                ClipboardPaste()

            ' Auto-sizes the grid of each level that has an active object. The categories grid is
            ' auto-sized only when no category, subcategory or material is active.
            Case "columnautofit"
                If _ActiveMaterial IsNot Nothing Then GridDetails.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None, True)
                If _ActiveSubcategory IsNot Nothing Then GridMaterials.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None, True)
                If _ActiveCategory IsNot Nothing Then GridSubCategories.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None, True)
                If _ActiveMaterial Is Nothing AndAlso _ActiveSubcategory Is Nothing AndAlso _ActiveCategory Is Nothing Then GridCategories.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None, True)

            Case "exportexcel"
                If MyTree.SelectedNode Is Nothing Then Exit Select
                If MyTree.SelectedNode.Tag Is Nothing Then Exit Select 'just for safeness
                If TypeOf MyTree.SelectedNode.Tag Is Material = False Then Exit Select
                WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridDetails, "")

            ' All three commands produce the same PDF and open it through ProduceView. They differ
            ' only in the command name.
            Case "exportpdf",
                 "print", "printpreview"

                Dim materials As New ExtendedList(Of Material)
                If MyTree.SelectedNode.Tag.GetType Is GetType(Material) Then
                    materials.Add(CType(MyTree.SelectedNode.Tag, Material))
                ElseIf MyTree.SelectedNode.Tag.GetType Is GetType(MaterialSubCategory) Then
                    Dim mSubCat As MaterialSubCategory = CType(MyTree.SelectedNode.Tag, MaterialSubCategory)
                    ' Materials of a subcategory are listed in Code order. Those of a category
                    ' come in the order that GetMaterials returns.
                    For Each mat As Material In mSubCat.Materials.Sort("Code")
                        materials.Add(mat)
                    Next
                ElseIf MyTree.SelectedNode.Tag.GetType Is GetType(MaterialCategory) Then
                    Dim mCat As MaterialCategory = CType(MyTree.SelectedNode.Tag, MaterialCategory)
                    For Each mat As Material In mCat.GetMaterials
                        materials.Add(mat)
                    Next
                Else
                    ' Nodes at other levels, such as the multilingual category root, produce no
                    ' report. This return skips EnableDisableTools.
                    Return True
                End If

                Dim ReportTitle As String = MyTree.SelectedNode.Text

                Dim doc As New Documents.Document("", Documents.Template.Reports(""), "VelmeMex", , , Date.Now)
                Dim rs As VelmeMex.Reports.Settings = VelmeMex.Reports.Settings.Load
                ' Neutral unless the application label marks the Bravotix edition.
                Dim mAndMan As Material.Manufacturers = Material.Manufacturers.Neutral 'unsupported manufacturer
                If ForBravotix = True Then mAndMan = Material.Manufacturers.Bravotix
                doc.Sections.Add(New Reports.SwitchgearMaterialList(doc, materials, mAndMan, rs.GetDefaultProductReportFooter))
                ' The document title comes from the first section, which is the material list
                ' added just above.
                doc.Title = doc.Sections.Item(0).Title
                doc.Sections.Item(0).ForceEvenPageCount = False
                Dim c As Documents.PDFConverter_UI = New Documents.PDFConverter_UI
                ' The file name is the document title, a space and the node text, cleaned of
                ' characters that are invalid in file names, with ".pdf" added. It is saved in the
                ' user's My Documents folder, where an earlier report with the same name and title
                ' is overwritten.
                Dim pdfFileName As String = FileSystem.RemoveBadCharactersFromFileName(String.Format("{0} {1}", doc.Title, ReportTitle)) & ".pdf"
                Dim pdfFile As String = Applications.Application.Current.Folders.MyDocumentsFolder(pdfFileName)
                c.ProduceView(doc, pdfFile)

        End Select

        EnableDisableTools()
        Return True

    End Function

    ''' <summary>
    ''' Decides the edition from the application label without regard to case. It is Shared because
    ''' it depends only on the running application.
    ''' </summary>
    Private Shared ReadOnly Property ForBravotix() As Boolean
        Get
            Return (Applications.Application.Current.Label.ToLowerInvariant.Contains("alvara"))
        End Get
    End Property

    ''' <summary>
    ''' Loads one picture for each PictureBox, taking the file name from the material column whose
    ''' name is the control name minus its first three characters. For example, picABB reads column
    ''' "ABB".
    ''' </summary>
    Private Sub UpdateImages(ByVal Material As Material)

        Dim pbs As List(Of PictureBox) = New List(Of PictureBox) From {picFile,
                                                                       picABB, picCHINT, picEATON, picGEWISS, picGEYER, picHAGER, picLEGRAND, picSCHNEIDER, picSCHRACK, picSIEMENS,
                                                                       picBravotix}

        For Each p As PictureBox In pbs
            ' Mid is 1-based, so position 4 is the first character after the three-letter prefix.
            Dim strColName As String = Mid(p.Name, 4)
            Dim fileName As String = CStr(Material(strColName))
            ' The old image is cleared first, so a file that fails to load leaves an empty box and
            ' not the last material's picture.
            p.Image = Nothing
            Try
                ' File names are taken as relative to a SwitchgearMaterials folder. Any load error
                ' is swallowed, so missing files just show nothing.
                p.Image = Imaging.Utils.GetImage("SwitchgearMaterials\" & fileName)
            Catch ex As Exception
            End Try
        Next
    End Sub

#End Region


End Class

End Namespace
