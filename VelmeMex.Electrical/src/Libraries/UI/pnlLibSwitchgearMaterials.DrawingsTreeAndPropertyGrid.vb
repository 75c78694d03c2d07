' A browser panel for a switchgear material library. It builds a tree of voltage categories,
' material categories, subcategories and materials, and choosing a node binds the matching grid.
' For a material it also fills the property grid and redraws the single-line, multi-line and
' dimensional CAD previews. The fields _ActiveCategory, _ActiveSubcategory and _ActiveMaterial are
' cleared and set again on every selection, and later handlers read them. Edits reach the host
' only as undo Commands raised through DataChanged. Image-related edits then refresh the image
' previews.
Option Strict On

Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Infragistics.Win
Imports Infragistics.Win.Extras
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Electrical.Libraries.RPC.RPCAPI
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.Serialization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.LibraryBrowser
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants


Namespace Libraries.UI
Partial Public Class pnlLibSwitchgearMaterials
    Inherits System.Windows.Forms.UserControl
    Implements IPanelWithVdraw

#Region "Form Events"
    ''' <summary>
    ''' Clears the dimension document on every call and treats BlockName as a full file path, so
    ''' when the file is missing the view is simply redrawn empty.
    ''' </summary>
    Private Sub UpdateVDDimensionalDrawing(ByVal BlockName As String)
        vdDimension.ActiveDocument.ShowUCSAxis = False
        vdDimension.ActiveDocument.Model.Entities.RemoveAll()
        vdDimension.ActiveDocument.PenCapsSquare = True
        ' The block is inserted at the origin, and the view settings are reset only when the file
        ' exists; otherwise the cleared model stays blank.
        If System.IO.File.Exists(BlockName) Then
            vdUtil.Blocks.AddBlockFromFileAndInsert(vdDimension.ActiveDocument, BlockName, New gPoint(0, 0), 0, 1, Nothing, "", Nothing, True)
            vdDimension.ActiveDocument.SnapMode = False
            ' ZoomExtents fits the inserted block first and ZoomScale(1.1) then changes that
            ' fitted view; in the other order ZoomExtents would undo the scale.
            vdDimension.ActiveDocument.ZoomExtents()
            vdDimension.ActiveDocument.GridMode = False
            vdDimension.ActiveDocument.ZoomScale(1.1)
            vdDimension.ActiveDocument.ShowUCSAxis = False
        End If
        ' Runs on both paths, so a drawing from the previously selected material never lingers.
        vdDimension.ActiveDocument.Redraw(True)
    End Sub


    ''' <summary>
    ''' Both symbol views are always emptied first; a Nothing material leaves them blank and returns
    ''' before any material property is read.
    ''' </summary>
    Private Sub UpdateVDSymbolSingleline(ByVal Material As Material)
        vdSingleLine.ActiveDocument.Model.Entities.RemoveAll()
        vdMultiLine.ActiveDocument.Model.Entities.RemoveAll()
        If Material Is Nothing Then
            vdSingleLine.ActiveDocument.Redraw(True)
            vdMultiLine.ActiveDocument.Redraw(True)
            Exit Sub
        End If

        Dim SingleFilePath As String = Material.FullPathName_SinglelineSymbol
        Dim MultiFilePath As String = Material.FullPathName_MultilineSymbol

        ' Both symbols are inserted only when the single-line symbol file exists; otherwise both
        ' views stay empty after the final redraws.
        If System.IO.File.Exists(SingleFilePath) Then

            'Create Dictionary to hold the AttDef Value by Tag
            Dim AttDefValueDictionary As New Dictionary(Of String, String)
            ' The dictionary keys are block attribute tags and Add throws on a repeated key, so
            ' each tag is added once; an ItemDesignation of "Q1" shows as "Q1...".
            AttDefValueDictionary.Add("ITEM_NO", String.Format("{0}...", Material.ItemDesignation))

            ' VALUE is filled only for surge protection devices that have details, and it shows
            ' the RatedValue of the first and last detail as a range.
            If Material.MaterialDetails.Count > 0 Then
                Select Case Material.ApplicationField
                    Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice
                        Select Case Material.SPDType
                            Case Material.SPDTypes.Type1, Material.SPDTypes.Type1plusType2
                                ' With details rated 12.5 and 25 and GroupUnit "kA", a Type1
                                ' device gets "Iimp=12.5 - 25kA"; a single detail gives both ends
                                ' the same value.
                                AttDefValueDictionary.Add("VALUE", String.Format("Iimp={0} - {1}{2}", Material.MaterialDetails(0).RatedValue, Material.MaterialDetails(Material.MaterialDetails.Count - 1).RatedValue, Material.GroupUnit))
                            Case Else
                                AttDefValueDictionary.Add("VALUE", String.Format("Imax={0} - {1}{2}", Material.MaterialDetails(0).RatedValue, Material.MaterialDetails(Material.MaterialDetails.Count - 1).RatedValue, Material.GroupUnit))
                        End Select
                    Case Else
                End Select
            Else
            End If

            ' THERMAL is a fixed text and doesn't come from the material.
            AttDefValueDictionary.Add("THERMAL", "Ith1 - Ith2 A")
            AttDefValueDictionary.Add("ICN", Material.I_cnFullName)
            ' N0 formats with group separators and no decimals, so an I_cu of 25.4 becomes "25kA".
            AttDefValueDictionary.Add("ICU", String.Format("{0:N0}kA", Material.I_cu))
            AttDefValueDictionary.Add("RC_Type", Material.RCDType.ToString)
            ' An RCDIdn of 30 becomes "30mA", which matches the milliampere choices offered in the
            ' property grid.
            AttDefValueDictionary.Add("RC_IDn", String.Format("{0}mA", Material.RCDIdn))
            AttDefValueDictionary.Add("ATTRIBUTE3", Material.SPDType.ToString)

            'Singleline Symbol To vdSingleLine 
            vdUtil.Blocks.AddBlockFromFileAndInsert(vdSingleLine.ActiveDocument, SingleFilePath, New gPoint(0, 0), 0, 1, Nothing, "", AttDefValueDictionary, False)
            ' The same view settings are applied to both symbol documents after their blocks are
            ' inserted, so the two previews behave alike.
            vdSingleLine.ActiveDocument.ShowUCSAxis = False
            vdSingleLine.ActiveDocument.SnapMode = False
            vdSingleLine.ActiveDocument.ZoomExtents()
            vdSingleLine.ActiveDocument.GridMode = False
            vdSingleLine.ActiveDocument.ZoomScale(1.1)

            'Multiline Symbol To vdMultiLine
            vdUtil.Blocks.AddBlockFromFileAndInsert(vdMultiLine.ActiveDocument, MultiFilePath, New gPoint(0, 0), 0, 1, Nothing, "", AttDefValueDictionary, False)
            vdMultiLine.ActiveDocument.ShowUCSAxis = False
            vdMultiLine.ActiveDocument.SnapMode = False
            vdMultiLine.ActiveDocument.ZoomExtents()
            vdMultiLine.ActiveDocument.GridMode = False
            vdMultiLine.ActiveDocument.ZoomScale(1.1)
        End If

        ' Redrawn on every path, including when the symbol file is missing.
        vdSingleLine.ActiveDocument.Redraw(True)
        vdMultiLine.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Acts only when a Material node is selected. The dialog opens in the folder where the current
    ''' image is located, and only the chosen file's name is recorded, not its folder.
    ''' </summary>
    Private Sub BrowseFiles()
        If (MyTree.SelectedNode Is Nothing) OrElse (TypeOf (MyTree.SelectedNode.Tag) IsNot Material) Then Exit Sub
        Dim Mat As Material = DirectCast(MyTree.SelectedNode.Tag, Material)
        Dim f As New OpenFileDialog
        f.Multiselect = False
        f.InitialDirectory = System.IO.Path.GetDirectoryName(VelmeMex.Imaging.Utils.LocateImageFile(CombinePaths("Pictures\SwitchgearMaterials", Mat.Image)))
        Dim dr As DialogResult = f.ShowDialog()
        ' Any other result, such as Cancel, leaves the material and tree untouched.
        If dr = Windows.Forms.DialogResult.OK Or dr = Windows.Forms.DialogResult.Yes Then
            Dim ChangesList As New System.Collections.Generic.List(Of UndoableChange)
            ' Records the change of the Image property, pairing the new file name with the current
            ' Image value.
            ChangesList.Add(New UndoableChange(Mat, "Image", System.IO.Path.GetFileName(f.FileName), Mat.Image, Nothing, ""))
            ' The command carries LoadTreeAndSelect and the selected node's material, so replaying
            ' it can rebuild the tree around that material.
            Dim Cmd As New Command(ChangesList, "Image Changed",
                                   AddressOf LoadTreeAndSelect, MyTree.SelectedNode.Tag)
            ' Nothing in this method assigns Mat.Image; the change travels only inside the command
            ' raised through DataChanged.
            RaiseEvent DataChanged(Cmd, Me)
            LoadTreeAndSelect(Mat)
            UpdateImages(Mat)
        End If

    End Sub
#End Region

#Region "Implements IPanelWithVdraw"

    ''' <summary>
    ''' Stops any running command action in all three CAD views. Turning Capture on and then off
    ''' releases any mouse capture held by the action control. Each view has its own Try, so a
    ''' failure in one still lets the others be cancelled, and the exceptions are discarded.
    ''' </summary>
    Public Sub EndVDAction() Implements IPanelWithVdraw.EndVDAction
        Try
            vdSingleLine.ActiveDocument.CommandAction.Cancel()
            vdSingleLine.ActiveDocument.ActionControl.Capture = True
            vdSingleLine.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception
        End Try
        Try
            vdMultiLine.ActiveDocument.CommandAction.Cancel()
            vdMultiLine.ActiveDocument.ActionControl.Capture = True
            vdMultiLine.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception
        End Try
        Try
            vdDimension.ActiveDocument.CommandAction.Cancel()
            vdDimension.ActiveDocument.ActionControl.Capture = True
            vdDimension.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "TreeView"

    ''' <summary>
    ''' Recursive loader. Called with no node, it rebuilds the whole tree. Called with a node, it
    ''' adds that node's children by the exact type of its Tag: voltage category, then material
    ''' category, then subcategory, then material. Material nodes are leaves and get no recursion.
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal Node As TreeNode = Nothing)
        If Node Is Nothing Then
            MyTree.BeginUpdate()
            MyTree.Nodes.Clear()
            ' The two image paths double as the image keys passed to Nodes.Add below.
            MyTree.ImageList = WindowsForms.Treeview.GetImageList("Common\folder_16.png", "Common\switch.png")

            'Load the Voltage Applications
            Dim v As VelmeMex.Models.CategoryMultilingual
            Dim VoltNode As TreeNode
            ' Every root gets the same key "V:1", so voltage nodes are told apart only by their
            ' Tag.
            For Each v In VoltageCategories.SharedLib.VoltageCategories
                VoltNode = MyTree.Nodes.Add("V:1",
                                            If(VelmeMex.Applications.Application.Current.Language = "Greek", CType(v, VelmeMex.Models.Category).Name, v.NameEnglish), "Common\folder_16.png", "Common\folder_16.png")
                VoltNode.Tag = v
                ' All recursion happens between BeginUpdate and EndUpdate, so the whole tree is
                ' built before it repaints.
                LoadMyTree(VoltNode)
                VoltNode.Expand()
            Next
            MyTree.EndUpdate()
            If MyTree.Nodes.Count > 0 Then
                ' Setting SelectedNode raises AfterSelect, which fills the category grid for the
                ' first voltage category.
                MyTree.SelectedNode = MyTree.Nodes.Item(0)
            End If
            Exit Sub
        End If

        'For a VoltageApplication Node we load the relevant MaterialCategories for this VoltageApplication
        If Node.Tag.GetType Is GetType(VelmeMex.Models.CategoryMultilingual) Then
            Dim s As VelmeMex.Models.CategoryMultilingual = DirectCast(Node.Tag, VelmeMex.Models.CategoryMultilingual)
            For Each m As MaterialCategory In _libSwitchgearMaterials.MaterialCategories.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
                ' Dummy categories appear only to users who can edit.
                If m.IsDummy AndAlso (Not CanEdit) Then Continue For
                If m.VoltageCategory.Equals(s) Then
                    Dim TVN As TreeNode = Node.Nodes.Add(m.guid.ToString, m.Name, "Common\folder_16.png", "Common\folder_16.png")
                    TVN.Tag = m
                    LoadMyTree(TVN)
                End If
            Next
            Exit Sub
        End If

        'For a MaterialCategory Node we load the relevant MaterialSubCategories for this MaterialCategory 
        If Node.Tag.GetType Is GetType(MaterialCategory) Then
            Dim s As MaterialCategory = DirectCast(Node.Tag, MaterialCategory)
            ' A category whose name contains "(ACB)", such as "Breakers (ACB)", sorts its
            ' subcategories by ItemNo; all other categories sort them by Name.
            For Each m As MaterialSubCategory In s.SubCategories.Sort(If(s.Name.Contains("(ACB)"), "ItemNo", "Name"), System.ComponentModel.ListSortDirection.Ascending)
                Dim TVN As TreeNode = Node.Nodes.Add(m.guid.ToString, m.Name, "Common\folder_16.png", "Common\folder_16.png")
                TVN.Tag = m
                LoadMyTree(TVN)
            Next
            Exit Sub
        End If


        'For a MaterialSubCategory Node we load the relevant Materials for this MaterialSubCategory 
        If Node.Tag.GetType Is GetType(MaterialSubCategory) Then
            Dim s As MaterialSubCategory = DirectCast(Node.Tag, MaterialSubCategory)
            ' Materials sort by Code and show their ToString text; no further recursion happens,
            ' so they stay leaf nodes.
            For Each m As Material In s.Materials.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)
                Dim TVN As TreeNode = Node.Nodes.Add(m.guid.ToString, m.ToString, "Common\switch.png", "Common\switch.png")
                TVN.Tag = m
            Next
            Exit Sub
        End If


    End Sub


    ''' <summary>
    ''' Resets all three active fields and then fills only those the node's level supplies. It swaps
    ''' the grid shown and the split-panel layout, and it auto-fits columns on every selection. Only
    ''' the material branch opens Panel2 of SplitTopGridsAndPGrid.
    ''' </summary>
    Private Sub MyTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyTree.AfterSelect
        Me._ActiveCategory = Nothing
        Me._ActiveSubcategory = Nothing
        Me._ActiveMaterial = Nothing

        'Now if the user selects a VoltageApplication Node we show the relevant MaterialCategories for this VoltageApplication
        If e.Node.Tag.GetType Is GetType(VelmeMex.Models.CategoryMultilingual) Then
            Dim Voltage As VelmeMex.Models.CategoryMultilingual = DirectCast(e.Node.Tag, VelmeMex.Models.CategoryMultilingual)
            ' The category grid is filled by a library query for this voltage rather than from the
            ' node's tree children.
            Me._xGridCategories.Datasource = _libSwitchgearMaterials.GetMaterialCategories(Voltage)
            Me.GridCategories.Text = e.Node.Text
            Me.pnlGrids.BringToFront()
            Me.GridCategories.BringToFront()
            Me.SplitLowerVDImageAndURLS.Panel1Collapsed = True
            Me.SplitLowerVDImageAndURLS.Panel2Collapsed = False
            Me.SplitTopGridsAndPGrid.Panel2Collapsed = True
        End If

        'Now when the user selects a Category
        If e.Node.Tag.GetType Is GetType(MaterialCategory) Then
            Me._ActiveCategory = DirectCast(e.Node.Tag, MaterialCategory)
            Me._xGridSubCategories.Datasource = Me._ActiveCategory.SubCategories
            ' The caption joins the parent and node texts, so parent "A" and node "B" give "A ,B".
            Me.GridSubCategories.Text = String.Format("{0} ,{1}", e.Node.Parent.Text, e.Node.Text)
            Me.pnlGrids.BringToFront()
            Me.GridSubCategories.BringToFront()
            Me.SplitLowerVDImageAndURLS.Panel1Collapsed = True
            Me.SplitLowerVDImageAndURLS.Panel2Collapsed = False
            Me.SplitTopGridsAndPGrid.Panel2Collapsed = True
        End If

        'Now if the user selects a SubCategory Node we show the relevant Materials for this SubCategory 
        If e.Node.Tag.GetType Is GetType(MaterialSubCategory) Then
            Me._ActiveSubcategory = DirectCast(e.Node.Tag, MaterialSubCategory)
            ' The category is taken from the subcategory so that both active fields stay
            ' consistent.
            Me._ActiveCategory = Me._ActiveSubcategory.Category
            Me._xGridMaterials.Datasource = Me._ActiveSubcategory.Materials
            ' The URL list follows the subcategory; selecting a material shows its subcategory's
            ' URLs too.
            Me._UrlList.SetSource(Me._ActiveSubcategory.URLs)
            Me.GridMaterials.Text = String.Format("{0} ,{1}", e.Node.Parent.Text, e.Node.Text)
            Me.pnlGrids.BringToFront()
            Me.GridMaterials.BringToFront()
            Me.SplitLowerVDImageAndURLS.Panel1Collapsed = False
            Me.SplitLowerVDImageAndURLS.Panel2Collapsed = False
            Me.SplitTopGridsAndPGrid.Panel2Collapsed = True
        End If

        'Now when the user selects a Material
        If e.Node.Tag.GetType Is GetType(Material) Then
            Me._ActiveMaterial = DirectCast(e.Node.Tag, Material)
            ' Walks the back-references from material to subcategory to category, which requires a
            ' material to have a subcategory.
            Me._ActiveSubcategory = Me._ActiveMaterial.SubCategory
            Me._ActiveCategory = Me._ActiveSubcategory.Category

            ' The details grid is bound before its columns are shown or hidden, and enabling and
            ' disabling columns happens only in the intermediate version.
            Me._Controls.SetDatasource(Me._ActiveMaterial, "SwitchgearMaterials")
            Me._xGridDetails.Datasource = Me._ActiveMaterial.MaterialDetails
            Me.ShowHideMaterialDetailGridColumns(Me._ActiveMaterial)
            If Me.SeldevoIntermediateVersion Then Me.EnableDisableMaterialDetailGridColumns()
            Me._UrlList.SetSource(Me._ActiveMaterial.SubCategory.URLs)
            Me.GridDetails.Text = e.Node.Text
            Me.SplitDetails.BringToFront()
            Me.UpdateControls()

            ' The images and the property grid are rebuilt from scratch for each material
            ' selected.
            Me.UpdateImages(Me._ActiveMaterial)
            Me.SplitLowerVDAndImage.BringToFront()
            Me.InitiatePropertyGrid(Me._ActiveMaterial)
            Me.SplitTopLower.Panel2Collapsed = False
            Me.SplitLowerVDImageAndURLS.Panel1Collapsed = False
            Me.SplitLowerVDImageAndURLS.Panel2Collapsed = False
            Me.SplitTopGridsAndPGrid.Panel2Collapsed = False

            ' Surge protection devices get a fixed RatedValue caption with the unit. For other
            ' fields the unit is appended on a new line to the column's current caption; a
            ' GroupUnit of "A" adds a line "(A)".
            Select Case _ActiveMaterial.ApplicationField
                Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice
                    Select Case _ActiveMaterial.SPDType
                        Case Material.SPDTypes.Type1, Material.SPDTypes.Type1plusType2
                            Me.GridDetails.DisplayLayout.Bands(0).Columns("RatedValue").Header.Caption = String.Format("Ρεύμα{0}Iimp(10/350){1}({2})", vbCrLf, vbCrLf, Me._ActiveMaterial.GroupUnit)
                        Case Else
                            Me.GridDetails.DisplayLayout.Bands(0).Columns("RatedValue").Header.Caption = String.Format("Ρεύμα{0}Imax(8/20){1}({2})", vbCrLf, vbCrLf, Me._ActiveMaterial.GroupUnit)
                    End Select
                Case Else
                    Me.GridDetails.DisplayLayout.Bands(0).Columns("RatedValue").Header.Caption = String.Format("{0}{1}({2})", Me.GridDetails.DisplayLayout.Bands(0).Columns("RatedValue").Header.Caption, vbCrLf, Me._ActiveMaterial.GroupUnit)
            End Select
        End If

        ' Runs after every selection, whatever the node's level.
        Me.Action("columnautofit", Nothing)
    End Sub

    ''' <summary>
    ''' Fires for any mouse button, so a right click also selects the node and runs AfterSelect.
    ''' </summary>
    Private Sub MyTree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        Me.MyTree.SelectedNode = e.Node
    End Sub
#End Region

#Region "Edit"

    ''' <summary>
    ''' Builds the list of property paths for the property grid. Dotted entries such as
    ''' "Category.Name" reach into related objects. NameEnglish is listed whenever CanEdit is True,
    ''' or when the language is neither Greek nor English.
    ''' </summary>
    Private Function GetPropertyNames() As String()
        Dim mylist As List(Of String) = {"Code",
                                         "Name"
                                        }.ToList
        If (Not Me.IsGreekOrEnglishLanguage) OrElse (Me.CanEdit) Then mylist.Add("NameEnglish")
        mylist.AddRange({"Category.Name",
                         "SubCategory.Name"})
        ' The generic Image property is left out in the Seldevo build.
        If Not Me.IsSeldevo Then mylist.Add("Image")
        ' The loop and the CanEdit branch below exclude each other, so every manufacturer's
        ' "<name>Image" path is added exactly once; an enum value Bravotix gives "BravotixImage"
        ' either way.
        For Each m As Material.Manufacturers In Me.GetManufacturerNames()
            If Not Me.CanEdit Then mylist.Add(m.ToString & "Image")
        Next
        If (Me.CanEdit) Then mylist.AddRange(Me.GetManufacturerNames.Select(Function(m As Material.Manufacturers) String.Format("{0}Image", m)))
        mylist.AddRange({"Standards",
                         "ApplicationField",
                         "SecondaryApplicationField",
                         "Poles",
                         "PlusNeutralFlag",
                         "UN_AC",
                         "UN_DC",
                         "PrimaryVoltage",
                         "SecondaryVoltage",
                         "RCDType",
                         "RCDIdn",
                         "eRCDIdn_Range",
                         "eRCDDt_Range",
                         "SPDType",
                         "SPD_Technology",
                         "SPD_EarthingSystem",
                         "SPD_Ue",
                         "SPD_Uc",
                         "SPD_Up",
                         "SPD_RemoteSignaling",
                         "SPD_PluggableCartridges",
                         "SPD_IntegratedProtection",
                         "AccessoryType",
                         "ProtectiveDevice",
                         "CharacteristicsGroup",
                         "I_cn",
                         "I_cu",
                         "SingleLineBlock_IEC",
                         "MultiLineBlock_IEC",
                         "ItemDesignation",
                         "GroupUnit",
                         "Multiplier",
                         "AmmeterConnection",
                         "VoltmeterConnection",
                         "CircuitPhases",
                         "PhaseAlternative",
                         "PhaseAlternativeIncomer",
                         "GUID"})

        Return mylist.ToArray
    End Function

    ''' <summary>
    ''' Initializes the grid with the property paths and locks the identifying fields when editing.
    ''' It then sets up the combo editors and hides every technical category before showing the ones
    ''' that fit the material. Source is assigned only after all this setup.
    ''' </summary>
    Private Sub InitiatePropertyGrid(ByVal Material As Material)
        Me._xPGrid.Initialize(Me.GetPropertyNames(), Me.CanEdit, True)
        If Me.CanEdit Then
            Me._xPGrid.Properties("Code").AllowEdit = False
            Me._xPGrid.Properties("Name").AllowEdit = False
            ' NameEnglish is always in the list when CanEdit is True, so this lookup is valid
            ' inside the If.
            Me._xPGrid.Properties("NameEnglish").AllowEdit = False
            Me._xPGrid.Properties("Category.Name").AllowEdit = False
            Me._xPGrid.Properties("SubCategory.Name").AllowEdit = False
        End If
        If Me.SeldevoIntermediateVersion Then Me._xPGrid.Properties("BravotixImage").AllowEdit = True

        Me._xPGrid.Properties("SingleLineBlock_IEC").Category = "Cat_Symbol"
        Me._xPGrid.Properties("Category.Name").Category = "Cat_GeneralData"
        Me._xPGrid.Properties("SubCategory.Name").Category = "Cat_GeneralData"

        ' An undefined secondary field is hidden from viewers, but editors always see it so they
        ' can set it.
        Me._xPGrid.Properties("SecondaryApplicationField").Visible = (Me.CanEdit) OrElse (Not Material.SecondaryApplicationField = Material.ApplicationsFieldSecond.NotDefined)
        ' RCDType moves into the eRCD category, which is shown further down for this same
        ' application field.
        If Material.ApplicationField = Material.ApplicationsField.ElectronicResidualCurrentProtection Then
            Me._xPGrid.Properties("RCDType").Category = "Cat_eRCDProperties"
        End If
        ' Offers every material in the same subcategory, the current one included; without a
        ' subcategory the list stays empty. Unlike PhaseAlternativeIncomer, there is no "-" entry
        ' for clearing the value.
        With Me._xPGrid.Properties("PhaseAlternative")
            .EditorType = EditorTypes.ComboBox
            .ComboBoxStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            .ComboBoxItems.Clear()
            .ValueType = GetType(Material)
            .Category = "Cat_Application"
            If Material.SubCategory IsNot Nothing Then
                For Each m As Material In Material.SubCategory.Materials
                    .ComboBoxItems.Add(New XComboItem(m.ToString, m))
                Next
            End If
        End With
        With Me._xPGrid.Properties("PhaseAlternativeIncomer")
            .EditorType = EditorTypes.ComboBox
            .ComboBoxStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            .ComboBoxItems.Clear()
            .ValueType = GetType(Material)
            .Category = "Cat_Application"
            If Material.SubCategory IsNot Nothing Then
                .ComboBoxItems.Add(New XComboItem("-", Nothing))
                For Each m As Material In Material.SubCategory.Materials
                    .ComboBoxItems.Add(New XComboItem(m.ToString, m))
                Next
            End If
        End With

        ' The Simple style lets the range be typed freely, with "0.03-30A" as the one suggestion.
        With Me._xPGrid.Properties("eRCDIdn_Range")
            .EditorType = EditorTypes.ComboBox
            .ComboBoxStyle = Windows.Forms.ComboBoxStyle.Simple
            .ComboBoxItems.Clear()
            .ComboBoxItems.Add(New XComboItem("0.03-30A", "0.03-30A"))
        End With

        ' The values are milliamperes, matching the "mA" suffix used for the RC_IDn symbol
        ' attribute.
        With Me._xPGrid.Properties("RCDIdn")
            .ComboBoxStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            .ComboBoxItems.Clear()
            .ComboBoxItems.Add(New XComboItem("10", 10))
            .ComboBoxItems.Add(New XComboItem("30", 30))
            .ComboBoxItems.Add(New XComboItem("100", 100))
            .ComboBoxItems.Add(New XComboItem("300", 300))
            .ComboBoxItems.Add(New XComboItem("500", 500))
        End With


        With Me._xPGrid.Properties("CharacteristicsGroup")
            .Category = "Cat_OvercurrentProperties"
            .EditorType = EditorTypes.ComboBox
            .ComboBoxStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            .ComboBoxItems.Clear()
            ' The "-" item maps to Nothing, so the group can be cleared.
            .ComboBoxItems.Add(New XComboItem("-", Nothing))
            For Each item As CharacteristicsGroup In Characteristics.SharedLib().Groups
                .ComboBoxItems.Add(New XComboItem(item.Name, item))
            Next
        End With

        ' Every technical category is hidden first, so only the ones shown below stay visible for
        ' this material.
        Me._xPGrid.HideCategory("Cat_OvercurrentProperties")
        Me._xPGrid.HideCategory("Cat_TrafoProperties")
        Me._xPGrid.HideCategory("Cat_MeasuringDeviceProperties")
        Me._xPGrid.HideCategory("Cat_RCDProperties")
        Me._xPGrid.HideCategory("Cat_eRCDProperties")
        Me._xPGrid.HideCategory("Cat_AmmeterProperties")
        Me._xPGrid.HideCategory("Cat_VoltmeterProperties")
        Me._xPGrid.HideCategory("Cat_SPDProperties")
        Me._xPGrid.HideCategory("Cat_Accessories")

        ' For accessories the application field is ignored: only the accessory category shows, and
        ' the general technical data is hidden.
        If Material.IsAccessory Then
            Me._xPGrid.ShowCategory("Cat_Accessories")
            Me._xPGrid.HideCategory("Cat_TechnicalData")
        Else
            Select Case Material.ApplicationField
                Case Material.ApplicationsField.NotDefined
                Case Material.ApplicationsField.OverCurrentProtection
                    Me._xPGrid.ShowCategory("Cat_OvercurrentProperties")
                Case Material.ApplicationsField.Transformers
                    Me._xPGrid.ShowCategory("Cat_TrafoProperties")
                Case Material.ApplicationsField.MeasuringGeneral
                    Me._xPGrid.ShowCategory("Cat_MeasuringDeviceProperties")
                Case Material.ApplicationsField.ResidualCurrentProtection
                    Me._xPGrid.ShowCategory("Cat_RCDProperties")
                Case Material.ApplicationsField.ElectronicResidualCurrentProtection
                    Me._xPGrid.ShowCategory("Cat_eRCDProperties")
                Case Material.ApplicationsField.MeasuringCurrent, Material.ApplicationsField.MeasuringCurrentOnBusbar
                    Me._xPGrid.ShowCategory("Cat_AmmeterProperties")
                Case Material.ApplicationsField.LowVoltageMeasuringVoltage, Material.ApplicationsField.Indication, Material.ApplicationsField.IndicationLampPlusMCB
                    Me._xPGrid.ShowCategory("Cat_VoltmeterProperties")
                ' Surge protection devices show the voltmeter category as well as their own SPD
                ' category.
                Case Material.ApplicationsField.LowVoltageSurgeProtectionDevice
                    Me._xPGrid.ShowCategory("Cat_VoltmeterProperties")
                    Me._xPGrid.ShowCategory("Cat_SPDProperties")
            End Select
        End If

        'Anixneusti Peteximatos gia Diaforiko instance auto pou paizetai me to eRCD kai CycleTest gia secondarycategory
        Select Case Material.SecondaryApplicationField
            ' These secondary fields show the RCD category whatever the primary field is, and this
            ' check runs even for accessories.
            Case Material.ApplicationsFieldSecond.DiffernatialRelayPlusCircuitBrPediki,
                    Material.ApplicationsFieldSecond.DiffernatialRelayPlusCircuitBrYpsilo
                Me._xPGrid.ShowCategory("Cat_RCDProperties")
            Case Else
        End Select

        Me._xPGrid.Source = Material
    End Sub

    ''' <summary>
    ''' Forwards the command to the undo manager first, then checks only the first change in it,
    ''' which assumes the command holds at least one change.
    ''' </summary>
    Private Sub XPropertyGrid_ChangedData(ByVal sender As VelmeMex.WindowsForms.XControl,
                                          ByVal cmd As Undo.Command, ByVal PropertyItem As VelmeMex.WindowsForms.PropertiesGrid.PropData,
                                          ByVal BoundObject As Object) Handles _xPGrid.ChangedData
        RaiseEvent DataChanged(cmd, sender) 'Raise Event to Update Undo Manager 
        Dim chage As UndoableChange = cmd.Changes(0)
        If chage.ChangeType = UndoableChange.ChangeTypes.PropertyChange Then
            ' EndsWith catches both Image and the per-manufacturer names such as
            ' BravotixImage.
            If chage.PropertyName.EndsWith("Image") Then UpdateImages(Me._ActiveMaterial)
        End If
    End Sub

    ''' <summary>
    ''' Handles properties that aren't bound to the material. "UNBOUND_URLs" passes its value to
    ''' Process.Start so the shell can open it. Any failure there, including a Nothing value, is
    ''' caught and ignored.
    ''' </summary>
    Private Sub XPropertyGrid_UnboundPropertyChanged(ByVal sender As WindowsForms.XControl,
                                                     ByVal PropertyItem As VelmeMex.WindowsForms.PropertiesGrid.PropData, ByVal NewValue As Object) Handles _xPGrid.UnboundPropertyChanged
        Select Case PropertyItem.Path
            Case "Image"
                UpdateImages(Me._ActiveMaterial)
            Case "UNBOUND_URLs"
                Try
                    System.Diagnostics.Process.Start(NewValue.ToString)
                Catch ex As Exception
                End Try
        End Select
    End Sub
#End Region

End Class
End Namespace
