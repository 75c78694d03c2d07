' Shows the shared library of net-metering packages as a tree of manufacturer, phase category and
' package, and lets the user browse and edit it. The selected tree node decides which view comes
' to the front: the manufacturer property grid, the package property grid, or the packages grid
' filtered by manufacturer and phase count. Each edit is built from UndoableChange items, run as
' one Command and announced through DataChanged. Tree nodes are then patched in place rather than
' rebuilt. The host supplies edit rights through GenericEvent "CanEditLibraries" and sends ribbon
' commands back through Action; tool states follow the type of the selected node.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Graphs
Imports VelmeMex.Electrical.Installations.Reports
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Models
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.WindowsForms.PropertiesGrid

Namespace Libraries.UI
''' <summary>
''' The implemented interfaces let the host route ribbon commands, keystrokes, help lookups and
''' localization into this panel. GenericEvent is how the panel asks the host for settings.
''' </summary>
Public Class pnlLibNetMeteringPackages : Implements IDataChanger
    Implements IHasHelp
    Implements IHasToolSet
    Implements IReceivesActions
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements IRaisesGenericEvent

    ''' <summary>
    ''' Raised after a Command has run, carrying that Command so the host can track it. The sender
    ''' is either this panel or the property grid that produced the change.
    ''' </summary>
    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool(ToolKey As String, ByRef MyTool As Tool) Implements IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    ''' <summary>
    ''' Writes to _Toolset directly, so it relies on the ToolSet getter having already built the
    ''' toolset.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub
    ''' <summary>
    ''' Works as a request channel: the panel raises it with arg set to Nothing, and a handler
    ''' answers by assigning arg through ByRef.
    ''' </summary>
    Public Event GenericEvent(sender As Object, id As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    Private WithEvents _Controls As XControlList
    Private WithEvents _Toolset As Toolsets.Toolset
    Private WithEvents _xGridPackages As XGrid
    Private WithEvents _XPGPackage As XPropertyGrid
    Private WithEvents _XPGManufacturer As XPropertyGrid
    Private _OnlyForSelection As Boolean
    Private _units As Units
    ''' <summary>
    ''' The shared library instance. Indexing it by (manufacturer) or by (manufacturer, phase count)
    ''' returns the matching package lists used by the tree, the grid and the delete checks.
    ''' </summary>
    Private _libPackages As NetMeteringPackages
    ''' <summary>
    ''' Set by tree selection and by grid row activation. The Add and Delete commands, UpdateImages
    ''' and the property-button handler all read it.
    ''' </summary>
    Private _ActivePackage As NetMeteringPackage = Nothing
    Private _ActiveManufacturer As VelmeMex.Libraries.Manufacturer = Nothing

    Public ReadOnly Property HelpTopic As String = "libraries/netmeteringpackages" Implements IHasHelp.HelpTopic

    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements IHasToolSet.ToolSet
        Get
            ' Built only once, on first access. CanEdit is asked at that moment, so the visibility
            ' of the editing groups reflects the edit rights at first access.
            If _Toolset Is Nothing Then
                _Toolset = New Toolsets.Toolset(Name)
                Dim MyTab As New RibbonTab("pnlLibNetMeteringPackages", "", "", True)
                Dim GroupSupplier As New RibbonGroup("SupplierEdit", "Προμηθευτής")
                GroupSupplier.AddTool("AddManufacturer", "Νέος", "", Tool.ToolType.Button, "Common\company_add_32x32.png", "Common\company_add_32x32.png", Tool.ToolSize.Large, True)
                GroupSupplier.AddTool("DeleteManufacturer", "Αφαίρεση", "", Tool.ToolType.Button, "Common\company_delete_32x32.png", "Common\company_delete_32x32.png", Tool.ToolSize.Large, True)
                GroupSupplier.Visible = CanEdit
                Dim GroupPackage As New RibbonGroup("Package", "Πακέτο")
                GroupPackage.AddTool("AddPackage", "Νέος", "", Tool.ToolType.Button, "Common\helmet_add_32.png", "Common\helmet_add_32.png", Tool.ToolSize.Large, True)
                GroupPackage.AddTool("DeletePackage", "Αφαίρεση", "", Tool.ToolType.Button, "Common\helmet_remove_32.png", "Common\helmet_remove_32.png", Tool.ToolSize.Large, True)
                GroupPackage.Visible = CanEdit
                ' The tab holds the standard library export group first, then the manufacturer
                ' group, then the package group.
                MyTab.Groups.AddRange({RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False), GroupSupplier, GroupPackage})
                _Toolset.Ribbon.AddTabs({MyTab})
            End If
            Return _Toolset
        End Get
    End Property

    ''' <summary>
    ''' Tool states depend only on the Tag type of the selected node. For example, a Category node
    ''' enables DeleteManufacturer and AddPackage but not DeletePackage. With no selection the tools
    ''' keep their current state.
    ''' </summary>
    Private Sub EnableDisableTools()
        If MyTree.SelectedNode Is Nothing Then Exit Sub
        ' A category node counts as its manufacturer here, which matches DeleteManufacturer
        ' climbing from a category node to its parent.
        ToolSet.GetTool("DeleteManufacturer").Enabled = TypeOf MyTree.SelectedNode.Tag Is VelmeMex.Libraries.Manufacturer Or TypeOf MyTree.SelectedNode.Tag Is Category
        ToolSet.GetTool("AddPackage").Enabled = TypeOf MyTree.SelectedNode.Tag Is Category Or TypeOf MyTree.SelectedNode.Tag Is NetMeteringPackage
        ToolSet.GetTool("DeletePackage").Enabled = TypeOf MyTree.SelectedNode.Tag Is NetMeteringPackage
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    ''' <summary>
    ''' Asks the host on every read. If no handler answers, arg stays Nothing and the panel is
    ''' read-only; any other answer is converted with CBool.
    ''' </summary>
    Private Readonly Property CanEdit As Boolean
        Get
            Dim Edit As Object = Nothing
            RaiseEvent GenericEvent(Me, "CanEditLibraries", Edit)
            If Edit IsNot Nothing Then
                Return CBool(Edit)
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Looks up localized text through _Controls. Until _Controls exists it returns a placeholder
    ''' built from the key, e.g. "Group_PVModules not found".
    ''' </summary>
    Private Readonly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return $"{p1} not found"
            End If
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resource files are located by the control's Name under the
            ' ElectricalInstallations folder.
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles("ElectricalInstallations\" & Name)
        End Get
    End Property

    ''' <summary>
    ''' Order matters: InitializeComponent creates the designer controls that are used below, and
    ''' _Controls must exist before the XGrid because the grid receives _Controls.Translations.
    ''' </summary>
    Public Sub New(units As Units, Optional OnlyForSelection As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()
        _OnlyForSelection = OnlyForSelection
        _units = units
        _Controls = New XControlList(Me, $"ElectricalInstallations\{Name}")
        _Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' Both property grids are docked to fill the same panel and sit on top of each other.
        ' MyTree_AfterSelect brings the relevant one to the front.
        _XPGPackage = New XPropertyGrid(Application.Current.Language)
        With _XPGPackage
            .Control.Dock = DockStyle.Fill
            Me.SplitGridAndImages.Panel1.Controls.Add(.Control)
        End With


        _XPGManufacturer = New XPropertyGrid(Application.Current.Language)
        With _XPGManufacturer
            .Control.Dock = DockStyle.Fill
            Me.SplitGridAndImages.Panel1.Controls.Add(.Control)
        End With

        _libPackages = NetMeteringPackages.SharedLib
        Dim gMode As GridMode = GridMode.Selection
        ' When the panel is used only to pick packages, the grid allows several rows to be
        ' selected.
        If OnlyForSelection Then
            gMode = GridMode.SelectionWithMultipleSelection
        End If

        _xGridPackages = New XGrid(GridPackages, gMode, Application.Current.Language, _Controls.Translations, "ElectricalInstallations\" & Name, GridPackagesVisibleColumns)
        ' The XGrid calls InitiateGrid back whenever it sets up its layout, which applies the
        ' column groups and row numbering.
        _xGridPackages.SetInitiateGridMethod(AddressOf InitiateGrid)
        ' The two caption labels are stored in _label1 and _label2 so that UpdateImages can
        ' rewrite their text for the active package.
        Dim Lbl As System.Windows.Forms.Label = VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(L("PV panel indicative image", "Ενδεικτική εικόνα Φ/Β πανέλου"), SplitTwoImages.Panel1, picImage1)
        Lbl.Font = New Drawing.Font(Lbl.Font, FontStyle.Bold)
        _label1 = Lbl
        Lbl = VelmeMex.Applications.WindowsForms.Controls.AddCaptionLabel(L("PV inverter indicative image", "Ενδεικτική εικόνα Φ/Β αντιστροφέα"), SplitTwoImages.Panel2, picImage2)
        Lbl.Font = New Drawing.Font(Lbl.Font, FontStyle.Bold)
        _label2 = Lbl
    End Sub

    ''' <summary>
    ''' Building the tree selects the first manufacturer, which raises AfterSelect and sets the
    ''' initial view before the tool states are computed.
    ''' </summary>
    Private Sub panel_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadMyTree()
        EnableDisableTools()
    End Sub

    Private Sub panel_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            Reload()
        Else
        End If
    End Sub

    Private Sub Reload()
    End Sub

    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
        _xGridPackages.Localize(Language, True)
    End Sub

    Public ReadOnly Property SelectedPackage As NetMeteringPackage
        Get
            Return _ActivePackage
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the whole tree. Manufacturers are sorted by name; categories and packages keep
    ''' library order. Other methods rely on this fixed depth (manufacturer, then category, then
    ''' package) and on each node's Tag holding the object it shows. Node keys are the objects'
    ''' guids.
    ''' </summary>
    Private Sub LoadMyTree()
        Dim ImList As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        With ImList
            .Images.Add("Manufacturer", Imaging.Utils.GetImage("Common\company_16x16.png"))
            .Images.Add("Phases", Imaging.Utils.GetImage("Common\folder_16_locked.png"))
            .Images.Add("Package", Imaging.Utils.GetImage("Common\helmet.png"))
        End With

        MyTree.BeginUpdate()
        MyTree.Nodes.Clear()
        MyTree.ImageList = ImList

        For Each manu As VelmeMex.Libraries.Manufacturer In _libPackages.Manufacturers.Sort("Name", ComponentModel.ListSortDirection.Ascending)
            Dim nodeMan = MyTree.Nodes.Add(key:=$"{manu.guid}", text:=manu.Name, imageKey:="Manufacturer", selectedImageKey:="Manufacturer")
            nodeMan.Tag = manu
            nodeMan.Expand()
            For Each cat As Category In manu.Categories
                Dim node = nodeMan.Nodes.Add(key:=$"{cat.guid}", text:=L(cat.Name_English, cat.Name), imageKey:="Phases", selectedImageKey:="Phases")
                node.Tag = cat
                ' The category ID doubles as the phase count used to index the library, e.g. 1 for
                ' single-phase and 3 for three-phase in AddManufacturer.
                Dim Phases As Integer = cat.ID
                node.Expand()
                For Each MyPackage As NetMeteringPackage In _libPackages(manu, Phases)
                    Dim node1 = node.Nodes.Add(key:=$"{MyPackage.guid}", text:=MyPackage.FullName, imageKey:="Package", selectedImageKey:="Package")
                    node1.Tag = MyPackage
                Next
            Next
        Next

        MyTree.EndUpdate()

        ' Setting SelectedNode raises AfterSelect, so the first manufacturer's property grid is
        ' shown at load.
        If MyTree.Nodes.Count > 0 Then
            MyTree.SelectedNode = MyTree.Nodes(0)
        End If


    End Sub

    ''' <summary>
    ''' With no active package the method returns at once, so the labels and pictures keep whatever
    ''' they last showed.
    ''' </summary>
    Private Sub UpdateImages()
        If _ActivePackage Is Nothing Then Return
        _label1.Text = $"{_ActivePackage.PVModuleBrandName} {_ActivePackage.PVModuleModelName} , Ενδεικτική εικόνα"
        _label2.Text = $"{_ActivePackage.PVInverterBrandName} {_ActivePackage.PVInverterModelName} , Ενδεικτική εικόνα"

        ' The null-conditional gives Nothing when a package has no linked model, which clears the
        ' picture box.
        picImage1.Image = _ActivePackage.libPVModuleModel?.PVModuleTable.ImageBitmap
        picImage2.Image = _ActivePackage.libPVinverterModel?.PVInverterTable.ImageBitmap

    End Sub

    ''' <summary>
    ''' Chooses the front view from the selected node's Tag type. Selecting a manufacturer clears
    ''' _ActivePackage. Selecting a category leaves _ActivePackage as it was until a grid row is
    ''' activated.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Select Case True
            Case TypeOf e.Node.Tag Is VelmeMex.Libraries.Manufacturer
                _ActiveManufacturer = DirectCast(e.Node.Tag, VelmeMex.Libraries.Manufacturer)
                _XPGManufacturer.Control.BringToFront()
                InitializePGManufacturer(_ActiveManufacturer)
                _ActivePackage = Nothing
                UpdateImages()

            Case TypeOf e.Node.Tag Is NetMeteringPackage
                _ActivePackage = DirectCast(e.Node.Tag, NetMeteringPackage)
                ' A package node's grandparent is its manufacturer node, because the tree is built
                ' three levels deep.
                _ActiveManufacturer = DirectCast(e.Node.Parent.Parent.Tag, VelmeMex.Libraries.Manufacturer)

                _XPGPackage.Control.BringToFront()
                InitializePGPackage(_ActivePackage)
                UpdateImages()

            Case TypeOf e.Node.Tag Is Category
                _ActiveManufacturer = CType(e.Node.Parent.Tag, VelmeMex.Libraries.Manufacturer)
                UpdateGridPackages()
                GridPackages.BringToFront()
                ' The grid caption joins the manufacturer node text and the category node text,
                ' e.g. "Brand name 2 , Single-phase PV net metering packages".
                GridPackages.Text = $"{MyTree.SelectedNode.Parent.Text} , {MyTree.SelectedNode.Text}"
        End Select

        EnableDisableTools()
    End Sub

    ''' <summary>
    ''' Saves the whole shared library, not only the selected item. A failure is reported in a
    ''' message box and swallowed, so the cursor is restored on both paths.
    ''' </summary>
    Private Sub SaveChanges()
        Me.Cursor = Cursors.WaitCursor

        Try
            _libPackages.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Commands are matched without regard to case. Unknown commands do nothing, and the function
    ''' always returns True. Tool states are refreshed after every command.
    ''' </summary>
    Public Function Action(cmd As String, Optional ByVal arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "addmanufacturer"
                AddManufacturer()
            Case "deletemanufacturer"
                DeleteManufacturer()
            Case "addpackage"
                AddPackage()
            Case "deletepackage"
                DeletePackage()
            Case "save"
                SaveChanges()
            Case "print", "printpreview"
                Dim SubTitle As String = "Προσωπικό ΥΔΚΕ"
                ' The print and print-preview path builds a one-section document whose title comes
                ' from that section. It writes a PDF with a sanitized file name into the My
                ' Documents folder and opens it for viewing.
                Dim Doc1 As Document = New Document("", Template.Reports(""), "VelmeMex", "", "", Now, "", True)
                Doc1.Sections.Add(New YDKEPersonnelList(Doc1))
                Doc1.Title = Doc1.Sections(0).Title
                Doc1.Sections(0).ForceEvenPageCount = False

                Dim converter1 As PDFConverter_UI = New PDFConverter_UI
                Dim FileName As String = FileSystem.RemoveBadCharactersFromFileName($"{Doc1.Title} {SubTitle}") & ".pdf"
                Dim sFullFileName As String = Application.Current.Folders.MyDocumentsFolder(FileName)
                converter1.ProduceView(Doc1, sFullFileName, True)
            Case "exportexcel"
                ExportDBGridToExcel(GridPackages)
            Case "columnautofit"
                ' Resizes the grid columns to fit their content.
                GridPackages.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None)
        End Select

        EnableDisableTools()
        Return True
    End Function

    ''' <summary>
    ''' The default name is numbered from the current manufacturer count plus one; e.g. with four
    ''' manufacturers the new one gets number 5.
    ''' </summary>
    Private Sub AddManufacturer()

        If CanEdit Then
            Dim cmds As List(Of UndoableChange) = New List(Of UndoableChange)
            Dim newID As Integer = _libPackages.Manufacturers.Count + 1
            Dim Manu As New VelmeMex.Libraries.Manufacturer($"{L("Brand name", "Εμπορικό σήμα")} {newID}")

            'Create two composite categories
            Dim PhasesSingle As New Category(1, "Μονοφασικά Φ/Β πακέτα Net metering", "Single-phase PV net metering packages")
            ' IDs 1 and 3 are the phase counts that later index _libPackages, including the checks
            ' in DeleteManufacturer.
            Dim PhasesThree As New Category(3, "Τριφασικά Φ/Β πακέτα Net metering", "Three-phase PV net metering packages")

            ' All three changes go into one Command, so the manufacturer and its two categories
            ' are executed and reported together.
            cmds.Add(UndoableChange.AddToList(Manu, _libPackages.Manufacturers))
            cmds.Add(UndoableChange.AddToList(PhasesSingle, Manu.Categories))
            cmds.Add(UndoableChange.AddToList(PhasesThree, Manu.Categories))

            Dim rootcmd As New Command(cmds)
            rootcmd.Execute
            RaiseEvent DataChanged(rootcmd, Me)

            ' Nodes are added by hand in the same layout LoadMyTree uses. The new manufacturer is
            ' appended at the end rather than in sorted order. Selecting it raises AfterSelect,
            ' which opens its property grid.
            Dim node = MyTree.Nodes.Add(key:=Manu.guid.ToString, text:=Manu.Name, imageKey:="Manufacturer", selectedImageKey:="Manufacturer")
            node.Tag = Manu
            node.Expand()
            Dim node1 = node.Nodes.Add(key:=PhasesSingle.guid.ToString, text:=L(PhasesSingle.Name_English, PhasesSingle.Name), imageKey:="Phases", selectedImageKey:="Phases")
            node1.Tag = PhasesSingle
            Dim node2 = node.Nodes.Add(key:=PhasesThree.guid.ToString, text:=L(PhasesThree.Name_English, PhasesThree.Name), imageKey:="Phases", selectedImageKey:="Phases")
            node2.Tag = PhasesThree

            MyTree.SelectedNode = node
        End If
    End Sub

    ''' <summary>
    ''' Works from either a manufacturer node or a category node. Deletion is refused while the
    ''' manufacturer still has packages under phase count 1 or 3.
    ''' </summary>
    Private Sub DeleteManufacturer()
        If CanEdit AndAlso MyTree.SelectedNode IsNot Nothing Then

            If _ActiveManufacturer Is Nothing Then Exit Sub


            'A brand can be deleted only when it has no packages left
            If _libPackages(_ActiveManufacturer, 1).Count > 0 OrElse _libPackages(_ActiveManufacturer, 3).Count > 0 Then
                MsgBox("Πρέπει πρώτα να διαγραφούν όλα τα πακέτα του Εμπορικού σήματος", MsgBoxStyle.Exclamation, $"Διαγραφή Εμπορικού σήματος : {_ActiveManufacturer.Name}")
                Exit Sub
            End If

            ' A single change that removes the manufacturer from the library's Manufacturers list.
            Dim rootcmd As Command = New Command(UndoableChange.RemoveFromList(_ActiveManufacturer, _libPackages.Manufacturers))
            rootcmd.Execute
            RaiseEvent DataChanged(rootcmd, Me)

            Dim ManuNode As TreeNode = MyTree.SelectedNode
            ' From a category node the code climbs to the parent, so the whole manufacturer branch
            ' is removed from the tree.
            If TypeOf ManuNode.Tag Is Category Then ManuNode = ManuNode.Parent
            ManuNode.Remove()


        End If
    End Sub

    ''' <summary>
    ''' The target category is either the selected category itself or the parent of the selected
    ''' package. Any other node type adds nothing.
    ''' </summary>
    Private Sub AddPackage()
        If CanEdit AndAlso MyTree.SelectedNode IsNot Nothing Then

            If _ActiveManufacturer Is Nothing Then Exit Sub

            Dim CategoryID As Integer = 1
            Dim ParentNode As TreeNode
            If TypeOf MyTree.SelectedNode.Tag Is Category Then
                CategoryID = CType(MyTree.SelectedNode.Tag, Category).ID
                ParentNode = MyTree.SelectedNode
            ElseIf TypeOf MyTree.SelectedNode.Tag Is NetMeteringPackage Then
                CategoryID = CType(MyTree.SelectedNode.Parent.Tag, Category).ID
                ParentNode = MyTree.SelectedNode.Parent
            Else
                Exit Sub
            End If

            Dim pv As PVModuleModel = Nothing
            Dim pvInverter As PVInverterModel = Nothing
            ' A new package copies the PV module and inverter models from the first existing
            ' package in the same manufacturer and category. If either model is missing there, or
            ' the list is empty, the package is created without models.
            If _libPackages(_ActiveManufacturer, CategoryID).Count > 0 Then
                pv = _libPackages(_ActiveManufacturer, CategoryID).Item(0).libPVModuleModel
                pvInverter = _libPackages(_ActiveManufacturer, CategoryID).Item(0).libPVinverterModel
            End If
            Dim NewPackage As NetMeteringPackage
            If pv IsNot Nothing AndAlso pvInverter IsNot Nothing Then
                NewPackage = New NetMeteringPackage(_ActiveManufacturer, CategoryID, pv, pvInverter)
            Else
                NewPackage = New NetMeteringPackage(_ActiveManufacturer, CategoryID)
            End If

            ' The new package goes into the library's flat NetMeteringPackages list.
            Dim rootcmd As Command = New Command(UndoableChange.AddToList(NewPackage, _libPackages.NetMeteringPackages))
            rootcmd.Execute
            RaiseEvent DataChanged(rootcmd, Me)

            ' The caption shows the rated power with two decimals, e.g. 3.3 becomes "P = 3.30
            ' kWp". _XPGPackage_ChangedData uses the same format when it refreshes the caption.
            Dim node = ParentNode.Nodes.Add(key:=NewPackage.guid.ToString, text:=$"P = {NewPackage.RatedPower:N2} kWp", imageKey:="Package", selectedImageKey:="Package")
            node.Tag = NewPackage
            ' Selecting the new node raises AfterSelect, which shows the package in the property
            ' grid.
            MyTree.SelectedNode = node

        End If
    End Sub

    Private Sub DeletePackage()
        ' Runs only when a package node is selected; the package's tree node is removed after the
        ' Command has run.
        If CanEdit AndAlso MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is NetMeteringPackage Then
            Dim NewPackage As NetMeteringPackage = CType(MyTree.SelectedNode.Tag, NetMeteringPackage)

            Dim rootcmd As Command = New Command(UndoableChange.RemoveFromList(NewPackage, _libPackages.NetMeteringPackages))
            rootcmd.Execute
            RaiseEvent DataChanged(rootcmd, Me)
            MyTree.SelectedNode.Remove()

        End If
    End Sub

    ''' <summary>
    ''' Keystrokes are ignored by this panel.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

#Region "GridPackages"

    Private ReadOnly Property GridPackagesVisibleColumns As String()
        Get
            ' These are property names of NetMeteringPackage that the XGrid shows as columns.
            Return {"ManufacturerName", "Phases", "RatedPower", "Phases", "RatedPower", "CatalogueNo", "PVModuleBrandName", "PVModuleModelName", "NoOfPVModules",
            "PVModule_P_MPP_STC", "PVModule_U_MPP_STC", "PVModule_I_MPP_STC", "PVInverterBrandName", "PVInverterModelName", "NoOfPVInverters"}
        End Get
    End Property

    ''' <summary>
    ''' Turns on row selectors numbered by visible position and allows three header lines. It then
    ''' groups the columns into three coloured bands whose captions come from localized keys. The
    ''' grid is localized again at the end so its layout text matches the current language.
    ''' </summary>
    Private Sub InitiateGrid(layout As UltraGridLayout)

        layout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 3
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.VisibleIndex

        'Manage Column grouping
        AddGroup(layout, "GROUP1", _Strings("Group_BasicData"), {"ManufacturerName", "Phases", "RatedPower", "Phases", "RatedPower", "CatalogueNo"}, Drawing.Color.Snow)
        AddGroup(layout, "GROUP2", _Strings("Group_PVModules"), {"PVModuleBrandName", "PVModuleModelName", "NoOfPVModules", "PVModule_P_MPP_STC", "PVModule_U_MPP_STC", "PVModule_I_MPP_STC"}, Drawing.Color.LightGray)
        AddGroup(layout, "GROUP3", _Strings("Group_PVInverters"), {"PVInverterBrandName", "PVInverterModelName", "NoOfPVInverters"}, Drawing.Color.LightGreen)
        _xGridPackages.Localize(Application.Current.Language, True)

    End Sub

    ''' <summary>
    ''' The row's ListObject becomes the active package, and the row is marked as selected. Only the
    ''' pictures refresh; the package property grid is not rebuilt here.
    ''' </summary>
    Private Sub GridPackages_AfterRowActivate(sender As Object, e As EventArgs) Handles GridPackages.AfterRowActivate
        _ActivePackage = GridPackages.ActiveRow.ListObject
        GridPackages.ActiveRow.Selected = True
        UpdateImages()
    End Sub

    ''' <summary>
    ''' Created in the constructor as captions above the two pictures.
    ''' </summary>
    Private _label1 As System.Windows.Forms.Label
    Private _label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Finds the tree node whose Tag is the row's object and selects it. AfterSelect then switches
    ''' to that package's property grid.
    ''' </summary>
    Private Sub GridPackages_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles GridPackages.DoubleClickRow
        MyTree.SelectedNode = Treeview.GetTreeNodeByTag(e.Row.ListObject, MyTree.Nodes)
    End Sub


#End Region

#Region "PGPackages"
    ''' <summary>
    ''' Configures the grid before assigning Source. The listed properties are editable only when
    ''' CanEdit is true. The three model and manufacturer fields are turned into button editors that
    ''' are handled in _XPGPackage_PropertyButtonClicked.
    ''' </summary>
    Private Sub InitializePGPackage(source As NetMeteringPackage)


        _XPGPackage.Categorized = True
        _XPGPackage.Initialize({"ManufacturerName", "Phases", "RatedPower", "CatalogueNo", "URL", "PVModuleBrandName", "PVModuleModelName", "NoOfPVModules", "NoOfPVStrings",
                               "PVModuleDimensions", "PVModule_P_MPP_STC", "PVModule_U_MPP_STC", "PVModule_I_MPP_STC", "PVInverterBrandName", "PVInverterModelName", "NoOfPVInverters",
                               "PVInverterNumberOfMPPTs", "PVInverterInputsPerMPPT", "PVInverterMPPT_DCVoltageRange", "PVInverterPhases", "PVInverterV_acr", "PVInverterSmax",
                               "MinRequiredRoofArea", "MinRequiredCeilingArea"}, CanEdit, True)


        ' Phases is read-only here; the tree files each package under the category that matches
        ' its phase count.
        _XPGPackage.Properties("Phases").AllowEdit = False
        ' This field is made editable whatever value of CanEdit was passed to Initialize; its
        ' button opens the package URL.
        _XPGPackage.Properties("ManufacturerName").AllowEdit = True
        With _XPGPackage.Properties("ManufacturerName")
            .ButtonImage = Imaging.Utils.GetImage("common\binoculars_16.png")
            .EditorType = EditorTypes.Button
        End With
        With _XPGPackage.Properties("PVModuleModelName")
            .ButtonImage = Imaging.Utils.GetImage("electrical\PV_String.png")
            .EditorType = EditorTypes.Button
        End With
        With _XPGPackage.Properties("PVInverterModelName")
            .ButtonImage = Imaging.Utils.GetImage("electrical\inverter16.png")
            .EditorType = EditorTypes.Button
        End With
        _XPGPackage.Source = source
    End Sub

    ''' <summary>
    ''' The property grid supplies the Command for the edit. Only a change to NoOfPVModules
    ''' refreshes the node caption, which shows RatedPower in the same "P = x.xx kWp" format used by
    ''' AddPackage. The Command is then passed on to the host.
    ''' </summary>
    Private Sub _XPGPackage_ChangedData(sender As XControl, cmd As Command, PropertyItem As PropData, BoundObject As Object) Handles _XPGPackage.ChangedData

        'Ενημέρωση της Ταινίας εργαλείων εάν άλλαξε η διαμόρφωση
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
        Dim myItem As UndoableChange


        'Check the changes
        For Each myItem In cmd.Changes
            Select Case myItem.PropertyName.ToLowerInvariant
                Case "noofpvmodules"
                    If MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is NetMeteringPackage Then
                        MyTree.SelectedNode.Text = $"P = {_ActivePackage.RatedPower:N2} kWp"
                    End If
            End Select

        Next
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    ''' <summary>
    ''' For the model fields, a product selection dialog opens with the current model preselected.
    ''' Choosing OK with a non-null model records an UndoableChange holding the object, the property
    ''' name, the new value and the old value. The grid and pictures are refreshed whether or not
    ''' anything changed.
    ''' </summary>
    Private Sub _XPGPackage_PropertyButtonClicked(sender As XPropertyGrid, Propdata As PropData) Handles _XPGPackage.PropertyButtonClicked

        Dim cmds As List(Of UndoableChange) = New List(Of UndoableChange)

        Select Case Propdata.Path.ToLowerInvariant
            Case "pvmodulemodelname"
                Dim frmselectproducts As New frmSelectLibProducts(_units, frmSelectLibProducts.Modes.SelectModel, Application.Current.Language, VelmeMex.Products.Categories.PVModules)
                If frmselectproducts.ShowDialog(_ActivePackage.libPVModuleModel) = DialogResult.OK Then
                    Dim NewModel = CType(frmselectproducts.SelectedModel, PVModuleModel)
                    If NewModel IsNot Nothing Then
                        cmds.Add(New UndoableChange(_ActivePackage, NameOf(_ActivePackage.libPVModuleModel), NewModel, _ActivePackage.libPVModuleModel))
                    End If
                End If
            Case "pvinvertermodelname"
                Dim frmselectproducts As New frmSelectLibProducts(_units, frmSelectLibProducts.Modes.SelectModel, Application.Current.Language, VelmeMex.Products.Categories.PVInverters)
                If frmselectproducts.ShowDialog(_ActivePackage.libPVinverterModel) = DialogResult.OK Then
                    Dim NewModel = CType(frmselectproducts.SelectedModel, PVInverterModel)
                    If NewModel IsNot Nothing Then
                        cmds.Add(New UndoableChange(_ActivePackage, NameOf(_ActivePackage.libPVinverterModel), NewModel, _ActivePackage.libPVinverterModel))
                    End If
                End If
            Case "manufacturername"
                Try
                    ' Opens the package URL with the shell's default handler. Any failure, such as
                    ' an empty or invalid URL, is ignored.
                    Process.Start(_ActivePackage.URL)
                Catch ex As Exception
                End Try

        End Select

        ' A Command is created only when a model was actually chosen, so cancelling the dialog
        ' reports nothing to the host.
        If cmds.Count > 0 Then
            Dim cmd As Command = New Command(cmds)
            cmd.Execute
            RaiseEvent DataChanged(cmd, Me)
        End If


        _XPGPackage.Update()
        UpdateImages()
    End Sub

#End Region

#Region "PGManufacturer"
    ''' <summary>
    ''' The manufacturer grid shows only Name and Website, and they are editable only when CanEdit
    ''' is true.
    ''' </summary>
    Private Sub InitializePGManufacturer(source As VelmeMex.Libraries.Manufacturer)

        _XPGManufacturer.Categorized = True
        _XPGManufacturer.Initialize({"Name", "Website"}, CanEdit, False)
        _XPGManufacturer.Source = source
    End Sub

    ''' <summary>
    ''' When a manufacturer's Name changes, the selected node's text is set to the new value so the
    ''' tree matches without a reload.
    ''' </summary>
    Private Sub XPropertyGrid_ChangedData(sender As XControl, cmd As Command, PropertyItem As PropData, BoundObject As Object) Handles _XPGManufacturer.ChangedData

        'Ενημέρωση της Ταινίας εργαλείων εάν άλλαξε η διαμόρφωση
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
        Dim myItem As UndoableChange

        'Check the changes
        For Each myItem In cmd.Changes
            Select Case myItem.PropertyName.ToLowerInvariant
                Case "name"
                    If MyTree.SelectedNode IsNot Nothing AndAlso TypeOf MyTree.SelectedNode.Tag Is VelmeMex.Libraries.Manufacturer Then
                        MyTree.SelectedNode.Text = myItem.NewValue.ToString
                    End If
            End Select
        Next
        RaiseEvent DataChanged(cmd, sender)
    End Sub

#End Region

    ''' <summary>
    ''' Changes from the localized controls and from the packages grid are both passed on to the
    ''' host, with this panel as the sender.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData, _xGridPackages.ChangedData
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Picks the grid's data source from the selected node: a manufacturer gives all its packages,
    ''' and a category gives the packages with that phase count. For any other node type the grid is
    ''' left unchanged.
    ''' </summary>
    Private Sub UpdateGridPackages()
        If MyTree.SelectedNode Is Nothing Then Exit Sub

        Select Case True
            Case TypeOf MyTree.SelectedNode.Tag Is VelmeMex.Libraries.Manufacturer
                Dim Manu As VelmeMex.Libraries.Manufacturer = CType(MyTree.SelectedNode.Tag, VelmeMex.Libraries.Manufacturer)
                _xGridPackages.Datasource = _libPackages(Manu)
                _xGridPackages.Update()
            Case TypeOf MyTree.SelectedNode.Tag Is Category
                Dim Manu As VelmeMex.Libraries.Manufacturer = CType(MyTree.SelectedNode.Parent.Tag, VelmeMex.Libraries.Manufacturer)
                Dim cat As Category = CType(MyTree.SelectedNode.Tag, Category)
                Dim Phases As Integer = cat.ID
                _xGridPackages.Datasource = _libPackages(Manu, Phases)
                _xGridPackages.Update()
        End Select

    End Sub

    Public Event DeleteRibbonGroupTools As Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements Toolsets.IHasToolSet.DeleteRibbonGroupTools

End Class
End Namespace
