' Dialog for editing one switchgear material that belongs to a circuit or a busbar. It shows the
' library's detail rows in a grid with per-brand product numbers, datasheet and web-search
' buttons, plus an accessory checklist, a single-line symbol preview, and rating labels with
' warnings. The caller must use the ShowDialog(material, settings) overload, because it fills
' ActiveMaterial and _Accessories before the Load handler reads them. Control events then edit
' ActiveMaterial and redraw. After the dialog closes, the caller reads Material, In and
' InManually. The MaterialDetailManually flag decides two things: whether the user's grid row is
' kept in _UserSelectedMaterial and applied when Material is read, or whether the grid snaps back
' to the automatically chosen detail row.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Infragistics.Grids

Namespace UI
Public Class frmEditMaterialProperties

    ''' <summary>
    ''' Localized control list. It is bound to ActiveMaterial in ShowDialog, and its
    ''' ControlChangedData event drives most live updates through Control_ControlChangedData.
    ''' </summary>
    Private WithEvents _Controls As WindowsForms.XControlList

    ''' <summary>
    ''' Working material that every control and redraw uses. It is the object returned by
    ''' Reflection.CopyUtil.GetCopy, not the argument passed to ShowDialog.
    ''' </summary>
    Private ActiveMaterial As SwitchgearMaterial
    ''' <summary>
    ''' Detail row picked in manual mode. It starts as the caller's LibMaterialDetails, changes on
    ''' AfterRowActivate, and is written into ActiveMaterial only when Material is read while
    ''' MaterialDetailManually is set.
    ''' </summary>
    Private _UserSelectedMaterial As MaterialDetails
    Private WithEvents _xGridDetails As WindowsForms.XGrid
    Private _ElectricalSettings As Settings
    ''' <summary>
    ''' Created once, on the first Load, and reused for every later redraw of the symbol preview.
    ''' </summary>
    Private _Sketcher As Sketches.Singleline = Nothing
    ''' <summary>
    ''' Checked accessories, keyed by library material. The value is that accessory's first detail
    ''' row, or Nothing when it has none. Material rebuilds ActiveMaterial.Accessories from this
    ''' dictionary on every read.
    ''' </summary>
    Private _Accessories As New Dictionary(Of Material, MaterialDetails)
    Private _Block As VectorDraw.Professional.vdPrimaries.vdBlock
    ''' <summary>
    ''' Set after the first ShowDialog so that the caption labels are added only once when the form
    ''' instance is shown again.
    ''' </summary>
    Private _init As Boolean = False
    ''' <summary>
    ''' The 11 brands whose ProductNo/PDF/Link column triples are styled in InitializeGridDetails
    ''' and shown or hidden in ShowDialog. The enum names must match the grid field prefixes,
    ''' because column keys are built as brand &amp; "ProductNo" and so on.
    ''' </summary>
    Private _AllBrands As List(Of Libraries.Material.Manufacturers) = New List(Of Libraries.Material.Manufacturers) From
        {Libraries.Material.Manufacturers.ABB _
        , Libraries.Material.Manufacturers.CHINT _
        , Libraries.Material.Manufacturers.EATON _
        , Libraries.Material.Manufacturers.GEYER _
        , Libraries.Material.Manufacturers.GEWISS _
        , Libraries.Material.Manufacturers.HAGER _
        , Libraries.Material.Manufacturers.Legrand _
        , Libraries.Material.Manufacturers.Schneider _
        , Libraries.Material.Manufacturers.SCHRACK _
        , Libraries.Material.Manufacturers.SIEMENS _
        , Libraries.Material.Manufacturers.Bravotix}

    Public Sub New()
        InitializeComponent()

        'Localizations
        _Controls = New WindowsForms.XControlList(Me, "Electrical\frmSelectMaterialProperties", False)
        ' Localization and VectorDraw setup happen once per form instance. ShowDialog may then be
        ' called repeatedly.
        _Controls.Localize(Applications.Application.Current.Language)

        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(VD)

    End Sub


    ''' <summary>
    ''' Localized text lookup. Before _Controls exists, it returns the key followed by " not found"
    ''' instead of throwing.
    ''' </summary>
    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return $"{p1} not found"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Resets the per-call state, prepares ActiveMaterial and the grid, and then shows the form
    ''' modally. Most control filling that depends on the drawing surface is left to the Load
    ''' handler.
    ''' </summary>
    Public Overloads Function ShowDialog(Material As SwitchgearMaterial, ElectricalSettings As Settings) As DialogResult
        _Accessories.Clear()
        ' Both collections are cleared so that a reused form instance does not keep accessories
        ' from the previous material.
        MyTree.Nodes.Clear()

        ActiveMaterial = Reflection.CopyUtil.GetCopy(Material)
        ' Links the working material back to the same owner item and settings as the original, so
        ' that ActiveCircuit and ActiveBusBar resolve through it.
        ActiveMaterial.Initialize(Material.ItemWithMaterials, ElectricalSettings)

        'find The size of material 
        ActiveMaterial.SizeLibMaterialDetail()
        ' Seeds the dictionary from the material's current accessories. Two accessories with the
        ' same libMaterial would make Add throw.
        For Each acc In ActiveMaterial.Accessories
            _Accessories.Add(acc.libMaterial, acc.libMaterialDetails)
        Next
        ' The manual-mode choice starts from the caller's detail row, not from the one chosen by
        ' SizeLibMaterialDetail.
        _UserSelectedMaterial = Material.LibMaterialDetails


        _ElectricalSettings = ElectricalSettings

        SetIcons()
        FillComboBoxes()

        ' GroupBox1 is hidden only for imprint-only projects.
        GroupBox1.Visible = (_ElectricalSettings.ProjectScope <> ScopeOfProject.ImprintOnly)

        If ActiveCircuit IsNot Nothing Then
            ' Minimum rating example: with Ib = 20 A and Ib_Factor = 1.25, ib_min = 25, so the
            ' label reads "= In,min=25.0 A".
            Label_Ib.Text = $"Ib={ActiveCircuit.Ib:N1} A"
            Dim ib_min As Double = ActiveCircuit.Ib * Material.Ib_Factor
            Label_In_min.Text = $"= In,min={ib_min:N1} A"
            If ActiveMaterial.LibMaterialDetails IsNot Nothing Then
                Label_In.Text = $"In ={ActiveMaterial.LibMaterialDetails.RatedValue:N1} A"
            End If
        End If

        'Other fields
        If ActiveMaterial.LibMaterial IsNot Nothing Then
            If ActiveCircuit IsNot Nothing Then
                ' Title shape depends on role. An incomer shows the panel's short name, an extra
                ' incomer shows its feeding source's short name, and any other circuit shows the
                ' panel's short name plus its single-line number. The material name is then
                ' appended.
                Select Case ActiveCircuit.Role
                    Case Circuit.Roles.Incomer
                        Me.Text = String.Format("{0} , {1} , {2}", Me.Strings("Title"), ActiveCircuit.Pinakas.ShortName, Me.Strings("Incomer"))

                    Case Circuit.Roles.ExtraIncomer
                        Me.Text = String.Format("{0} , {1} , {2}", Me.Strings("Title"), ActiveCircuit.Load.FeedingSource.ShortName, Me.Strings("Incomer"))
                    Case Else
                        Me.Text = String.Format("{0} , {1} , {2} {3}", Me.Strings("Title"), ActiveCircuit.Pinakas.ShortName, Me.Strings("Circuit"), ActiveCircuit.SingleLineNo)
                End Select
            ElseIf ActiveBusBar IsNot Nothing Then
                Me.Text = ActiveBusBar.Name
            End If
            Me.Text &= $" , {ActiveMaterial?.LibMaterial?.Name}"

            'Load Picture
            UpdateMaterialPicture()

            ' Binds the localized controls to the working copy, so user edits change
            ' ActiveMaterial rather than the caller's object.
            _Controls.SetDatasource(ActiveMaterial, "Material")

            ' Field list handed to XGrid: RatedValue plus one ProductNo/PDF/Link triple for each
            ' brand, 34 fields in all. It must stay in step with _AllBrands.
            Dim gridFields As String() = {"RatedValue" _
                                , "ABBProductNo", "ABBPDF", "ABBLink" _
                            , "CHINTProductNo", "CHINTPDF", "CHINTLink" _
                            , "EATONProductNo", "EATONPDF", "EATONLink" _
                            , "GEYERProductNo", "GEYERPDF", "GEYERLink" _
                            , "GEWISSProductNo", "GEWISSPDF", "GEWISSLink" _
                            , "HAGERProductNo", "HAGERPDF", "HAGERLink" _
                            , "LegrandProductNo", "LegrandPDF", "LegrandLink" _
                            , "SchneiderProductNo", "SchneiderPDF", "SchneiderLink" _
                            , "SCHRACKProductNo", "SCHRACKPDF", "SCHRACKLink" _
                            , "SIEMENSProductNo", "SIEMENSPDF", "SIEMENSLink" _
                            , "BravotixProductNo", "BravotixPDF", "BravotixLink"}


            'Setup Details grid

            _xGridDetails = New WindowsForms.XGrid(GridDetails, Grids.GridMode.Grouped, Applications.Application.Current.Language, _Controls.Translations, Me.Name, gridFields, 1)
            ' InitializeGridDetails is registered before Datasource is set, so the column styling
            ' and groups can be applied when the layout is built.
            _xGridDetails.SetInitiateGridMethod(AddressOf InitializeGridDetails)
            ' Rows come from the original material's library entry. The active row is the working
            ' copy's detail.
            _xGridDetails.Datasource = Material.LibMaterial.MaterialDetails
            GridDetails.ActivateGridRow(ActiveMaterial.LibMaterialDetails)
            _xGridDetails.Localize(Applications.Application.Current.Language, True)
            GridDetails.Text = ActiveMaterial.LibMaterial.Name
            'hide non selected manufacturer columns
            Dim ProductBrandsParticipating As New List(Of Libraries.Material.Manufacturers)

            If _ElectricalSettings.Brand_ABB_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.ABB)
            If _ElectricalSettings.Brand_CHINT_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.CHINT)
            If _ElectricalSettings.Brand_EATON_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.EATON)
            If _ElectricalSettings.Brand_GEYER_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.GEYER)
            If _ElectricalSettings.Brand_GEWISS_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.GEWISS)
            If _ElectricalSettings.Brand_HAGER_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.HAGER)
            If _ElectricalSettings.Brand_LEGRAND_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.Legrand)
            If _ElectricalSettings.Brand_SCHNEIDER_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.Schneider)
            If _ElectricalSettings.Brand_SCHRACK_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.SCHRACK)
            If _ElectricalSettings.Brand_SIEMENS_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.SIEMENS)
            If _ElectricalSettings.Brand_Bravotix_Participates_Check Then ProductBrandsParticipating.Add(Libraries.Material.Manufacturers.Bravotix)

            Dim Bnd = GridDetails.DisplayLayout.Bands(0)
            ' Every brand in _AllBrands has all three of its columns explicitly shown or hidden.
            ' For example, if only ABB and HAGER participate, the other nine triples are hidden.
            For Each brand As Libraries.Material.Manufacturers In _AllBrands
                Dim fldProductNo As String = $"{brand}ProductNo"
                Dim fldPDF As String = $"{brand}PDF"
                Dim fldLink As String = $"{brand}Link"

                If ProductBrandsParticipating.Contains(brand) Then
                    Bnd.Columns(fldProductNo).Hidden = False
                    Bnd.Columns(fldPDF).Hidden = False
                    Bnd.Columns(fldLink).Hidden = False
                Else
                    Bnd.Columns(fldProductNo).Hidden = True
                    Bnd.Columns(fldPDF).Hidden = True
                    Bnd.Columns(fldLink).Hidden = True
                End If
            Next
            Bnd = Nothing

            cbIn.Items.Clear()
            ' The rating combo is filled only for fuses that have a characteristics group. Each
            ' item carries the device's In as its value, and the item whose In equals the owner's
            ' In (truncated to an integer) is preselected.
            If Material.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.Fuse Then
                If Material.LibMaterial.CharacteristicsGroup IsNot Nothing Then
                    For Each Prd In Material.LibMaterial.CharacteristicsGroup.Devices
                        Dim It As New WindowsForms.XComboItem(Prd.Name, Prd.In)
                        cbIn.Items.Add(It)
                        If Prd.In = CInt(ActiveMaterial.ItemWithMaterials.In) Then cbIn.SelectedItem = It
                    Next
                    ' When no device rating matches the owner's In, the first device is selected
                    ' instead.
                    If cbIn.SelectedItem Is Nothing Then cbIn.SelectedItem = cbIn.Items(0)
                    PictureBoxFuse.Image = Material.LibMaterial.CharacteristicsGroup.Image
                End If

            End If
        End If

        If Not _init Then
            ' Caption labels are attached to the panels only on the first show, because adding
            ' them again would stack duplicate captions.
            Applications.WindowsForms.Controls.AddCaptionLabel(Strings("%%Typical Image%%"), SplitPictureAndSymbol.Panel1, PictureBoxMaterial)
            Applications.WindowsForms.Controls.AddCaptionLabel(Strings("OnelineSymbol"), SplitPictureAndSymbol.Panel2, VD)
            Applications.WindowsForms.Controls.AddCaptionLabel(Strings("AccessoriesList"), SplitAccessories.Panel1, MyTree)
            Applications.WindowsForms.Controls.AddCaptionLabel(Strings("AccessoryImage"), SplitAccessories.Panel2, PictureBoxAccessory)
        End If
        _init = True

        Return MyBase.ShowDialog
    End Function

    ''' <summary>
    ''' Result for the caller. Reading it applies the manual detail choice when manual mode is on
    ''' and replaces the accessory list with fresh SwitchgearAccessory objects built from
    ''' _Accessories. For this reason, every read has that side effect on ActiveMaterial.
    ''' </summary>
    Public ReadOnly Property Material As SwitchgearMaterial
        Get
            If MaterialDetailManually Then
                ActiveMaterial.LibMaterialDetails = _UserSelectedMaterial
            End If
            ActiveMaterial.Accessories.Clear()
            ActiveMaterial.Accessories.AddRange(Accessories)
            Return ActiveMaterial
        End Get
    End Property

    ''' <summary>
    ''' Rated current of the chosen protective device. In manual mode with a fuse, it is the value
    ''' of the selected cbIn item, or 0 when the combo is empty. Otherwise it is RatedValue of the
    ''' resolved detail row, or 0 when there is none. It reads Material, so it also triggers that
    ''' property's rebuild.
    ''' </summary>
    Public ReadOnly Property [In] As Double
        Get
            If MaterialDetailManually And (Material.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.Fuse) Then
                If cbIn.Items.Count = 0 Then
                    Return 0
                Else
                    Return CDbl(CType(cbIn.SelectedItem, WindowsForms.XComboItem).Item)
                End If
            Else
                If Material.LibMaterialDetails Is Nothing Then
                    Return 0
                Else
                    Return Material.LibMaterialDetails.RatedValue
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property InManually As Boolean
        Get
            Return MaterialDetailManually
        End Get
    End Property

    ''' <summary>
    ''' Builds new accessory objects on each call. For every dictionary entry it creates a
    ''' SwitchgearAccessory from the library material and settings and assigns the stored detail
    ''' row, which may be Nothing.
    ''' </summary>
    Private ReadOnly Property Accessories As List(Of SwitchgearAccessory)
        Get
            Dim list As New List(Of SwitchgearAccessory)
            For Each entry In _Accessories
                Dim MyAcc As New SwitchgearAccessory(entry.Key, _ElectricalSettings)
                MyAcc.libMaterialDetails = entry.Value
                list.Add(MyAcc)
            Next
            Return list
        End Get
    End Property

    Private ReadOnly Property MaterialDetailManually As Boolean
        Get
            Return ActiveMaterial.MaterialDetailManually
        End Get
    End Property

    ''' <summary>
    ''' Fills the checkbox tree with the library's accessories, using the accessory code as node key
    ''' and the library Material as Tag. A node is checked when the working material already
    ''' contains that accessory.
    ''' </summary>
    Private Sub LoadMyTree()
        MyTree.BeginUpdate()
        MyTree.Nodes.Clear()
        MyTree.ImageList = VelmeMex.WindowsForms.Treeview.GetImageList("Common\switch.png")
        MyTree.CheckBoxes = True
        For Each accessory In ActiveMaterial.LibMaterial.GetAccessories
            Dim myNode As TreeNode = MyTree.Nodes.Add(accessory.Code, accessory.Name, "Common\switch.png", "Common\switch.png")
            myNode.Tag = accessory
            myNode.Checked = ActiveMaterial.ContainsAccessory(accessory)
        Next
        MyTree.EndUpdate()
        ' Selecting the first node raises AfterSelect, so the accessory picture shows something as
        ' soon as the tab opens.
        If MyTree.Nodes.Count > 0 Then MyTree.SelectedNode = MyTree.Nodes(0)
    End Sub

    Private Sub SetIcons()
        tabMaterials.Tab.Appearance.Image = Imaging.Utils.GetImage("Electrical\curves-fuse.png")
        tabAccessories.Tab.Appearance.Image = Imaging.Utils.GetImage("Electrical\annunciator_16.png")
        tabSinglelineData.Tab.Appearance.Image = Imaging.Utils.GetImage("Drawings\attribute_16.png")
        tabAuxSubBusbar.Tab.Appearance.Image = Imaging.Utils.GetImage("Electrical\BusBars_Coupler_add.png")
        Icon = Imaging.Utils.GetIcon("Common\switch.png", -1)
        lblInstruction.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")

    End Sub

    Private Sub FillComboBoxes()


    End Sub

    ''' <summary>
    ''' Brings the grid selection, instruction and warning labels, attribute text boxes, rating
    ''' combo and aux-busbar group in line with the current mode and flags. It writes nothing to
    ''' ActiveMaterial.
    ''' </summary>
    Private Sub UpdateUnboundControls()
        If MaterialDetailManually Then
            ''Visual stuff  dont update active_material 
            GridDetails.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            ' In manual mode the grid shows the user's own row with selectors visible, and the
            ' instruction label is placed in front.
            GridDetails.ActivateGridRow(_UserSelectedMaterial)
            GridDetails.SelectRowsByListObjects(New List(Of Object) From {_UserSelectedMaterial})
            lblInstruction.BringToFront()
            If ActiveBusBar IsNot Nothing Then
            Else
                ' Incomer check: warns when In is below the panel's Imax. For example, In = 40
                ' with Imax = 63 shows "40.0<63.0" followed by the warning text.
                If ActiveCircuit.Role = Circuit.Roles.Incomer Then
                    lblWarning1.Visible = (Me.In < ActiveCircuit.Pinakas.Imax)
                    If Me.In < ActiveCircuit.Pinakas.Imax Then
                        lblWarning1.Text = $"{Me.In:N1}<{ActiveCircuit.Pinakas.Imax:N1}{vbCrLf}{Me.Strings("Warning_In_less_Imax")}"
                    End If
                Else
                    ' Feeder check: warns when In exceeds the cable's Iz or falls below its Ib. If
                    ' both hold, the Iz message wins. For example, In = 32 with Iz = 25 shows
                    ' "32.0>25.0" and the greater-than-Iz text.
                    lblWarning1.Visible = (Me.In > ActiveCircuit.Cable.Iz) Or (Me.In < ActiveCircuit.Cable.Ib)
                    If Me.In > ActiveCircuit.Cable.Iz Then
                        lblWarning1.Text = $"{Me.In:N1}>{ActiveCircuit.Cable.Iz:N1}{vbCrLf}{Me.Strings("Warning_In_greater_Iz")}"
                    ElseIf Me.In < ActiveCircuit.Cable.Ib Then
                        lblWarning1.Text = $"{Me.In:N1}<={ActiveCircuit.Cable.Ib:N1}{vbCrLf}{Me.Strings("Warning_In_less_Ib")}"
                    End If
                End If
            End If
        Else

            ' In automatic mode, row selectors are switched on only while the automatic row is
            ' activated and selected, then hidden again, and the warning is always hidden.
            GridDetails.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            GridDetails.ActivateGridRow(ActiveMaterial.LibMaterialDetails)
            GridDetails.SelectRowsByListObjects(New List(Of Object) From {ActiveMaterial.LibMaterialDetails})
            GridDetails.DisplayLayout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
            GroupBox2.BringToFront()
            lblWarning1.Visible = False
        End If
        'Materialdetails from database
        TextAttr1.Enabled = ActiveMaterial.ManuallyAttribute1
        TextAttr2.Enabled = ActiveMaterial.ManuallyAttribute2
        TextAttr3.Enabled = ActiveMaterial.ManuallyAttribute3
        TextAttr4.Enabled = ActiveMaterial.ManuallyAttribute4

        'protective device ratings
        cbIn.Enabled = MaterialDetailManually

        GroupAuxBusbar.Visible = ActiveMaterial.IsStartOfAuxSubBusbar

    End Sub

    ''' <summary>
    ''' Layout callback registered with XGrid. It makes selected rows look like the active row,
    ''' allows single-row selection, and styles each brand's triple of columns.
    ''' </summary>
    Private Sub InitializeGridDetails(ByVal layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)

        layout.Bands(0).Override.SelectedRowAppearance = layout.Bands(0).Override.ActiveRowAppearance
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        GridDetails.DisplayLayout.Bands(0).Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        layout.Bands(0).Override.SelectedRowAppearance.ForeColorDisabled = Color.White
        layout.Bands(0).ColHeaderLines = 3

        Dim allMfgrColumns As New List(Of String)

        With layout.Bands(0)
            For Each brand In _AllBrands
                ' Column keys come from the enum name. For example, SIEMENS gives
                ' SIEMENSProductNo, SIEMENSPDF and SIEMENSLink, which are exactly the keys that
                ' ShowDialog and the event handlers look up.
                Dim mfgProductNo As String = brand.ToString & "ProductNo"
                Dim mfgPDF As String = brand.ToString & "PDF"
                Dim mfgLink As String = brand.ToString & "Link"

                allMfgrColumns.Add(mfgProductNo)
                allMfgrColumns.Add(mfgPDF)
                allMfgrColumns.Add(mfgLink)

                .Columns(mfgProductNo).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                ' The ProductNo header carries the brand logo, and all three columns share the
                ' brand's colour.
                .Columns(mfgProductNo).Header.Appearance.Image = Imaging.Utils.GetImage(String.Format("SwitchgearMaterials\{0}", Libraries.Material.GetBrandLogoFileName(brand)))
                .Columns(mfgProductNo).Header.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                .Columns(mfgProductNo).Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle
                .Columns(mfgProductNo).CellAppearance.BackColor = Libraries.Material.GetBrandLogoColor(brand)

                ' PDF and Link columns are created when the layout lacks them, then fixed at 18
                ' pixels wide with an always-visible button and an empty caption. The logo over
                ' ProductNo identifies the brand for the whole triple.
                If Not .Columns.Exists(mfgPDF) Then .Columns.Add(mfgPDF)
                .Columns(mfgPDF).Width = 18
                .Columns(mfgPDF).LockedWidth = True
                .Columns(mfgPDF).Header.Caption = ""
                .Columns(mfgPDF).CellAppearance.BackColor = Libraries.Material.GetBrandLogoColor(brand)
                .Columns(mfgPDF).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                .Columns(mfgPDF).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns(mfgPDF).CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\PDF.png")

                If Not .Columns.Exists(mfgLink) Then .Columns.Add(mfgLink)
                .Columns(mfgLink).Width = 18
                .Columns(mfgLink).LockedWidth = True
                .Columns(mfgLink).Header.Caption = ""
                .Columns(mfgLink).CellAppearance.BackColor = Libraries.Material.GetBrandLogoColor(brand)
                .Columns(mfgLink).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton
                .Columns(mfgLink).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                .Columns(mfgLink).CellButtonAppearance.Image = Imaging.Utils.GetImage("Common\firefox-go-white16.png")

            Next
        End With




        'Add groups
        Grids.AddGroup(layout, " ", " ", New String() {"RatedValue"}, Color.Snow, Nothing)
        Grids.AddGroup(layout, "ProductNums", Strings("NearestCompanyCodes"), allMfgrColumns.ToArray, Color.Snow, Nothing)

    End Sub

    ''' <summary>
    ''' Redraws the preview from Material. Because that getter rebuilds accessories from
    ''' _Accessories, the symbol always reflects the current checkboxes.
    ''' </summary>
    Private Sub UpdateSinglLineSymbol(sketcher As Sketches.Singleline)

        sketcher.DrawSwitchgearMaterial(Material)
        sketcher.Document.vdDoc.ShowUCSAxis = False
        sketcher.Document.vdDoc.ZoomExtents()
        ' Zooms slightly past the extents to leave a margin around the symbol. Grips are off
        ' because the preview is display-only.
        sketcher.Document.vdDoc.ZoomScale(1.2)

        sketcher.Document.vdDoc.ActiveLayOut.BkColorEx = Color.White
        sketcher.Document.vdDoc.EnableAutoGripOn = False
        sketcher.Document.vdDoc.Redraw(True)


    End Sub


    Private Sub UpdateMaterialPicture()
        PictureBoxMaterial.Image = ActiveMaterial.MaterialImageIncludingExclamations
    End Sub

    ''' <summary>
    ''' Owner of the working material as a Circuit. It is Nothing when the owner is a BusBar or
    ''' anything else.
    ''' </summary>
    Private ReadOnly Property ActiveCircuit As Circuit
        Get
            Return TryCast(ActiveMaterial.ItemWithMaterials, Circuit)
        End Get
    End Property

    Private ReadOnly Property ActiveBusBar As BusBar
        Get
            Return TryCast(ActiveMaterial.ItemWithMaterials, BusBar)
        End Get
    End Property

    Private Function GetGridDetailsVisibleColumns() As String()

        Dim Result As String() = {"RatedValue"}


        If _ElectricalSettings.Brand_ABB_Participates_Check Then Result = Result.Concat({"ABBProductNo", "ABBPDF", "ABBLink"}).ToArray
        If _ElectricalSettings.Brand_CHINT_Participates_Check Then Result = Result.Concat({"CHINTProductNo", "CHINTPDF", "CHINTLink"}).ToArray
        If _ElectricalSettings.Brand_EATON_Participates_Check Then Result = Result.Concat({"EATONProductNo", "EATONPDF", "EATONLink"}).ToArray
        If _ElectricalSettings.Brand_GEYER_Participates_Check Then Result = Result.Concat({"GEYERProductNo", "GEYERPDF", "GEYERLink"}).ToArray
        If _ElectricalSettings.Brand_GEWISS_Participates_Check Then Result = Result.Concat({"GEWISSProductNo", "GEWISSPDF", "GEWISSLink"}).ToArray
        If _ElectricalSettings.Brand_HAGER_Participates_Check Then Result = Result.Concat({"HAGERProductNo", "HAGERPDF", "HAGERLink"}).ToArray

        Return Result

    End Function

    Private ReadOnly Property IsAlphasmart As Boolean
        Get
            Return (Applications.Application.Current.Label.ToLowerInvariant.Contains("asmart"))
        End Get
    End Property

    ''' <summary>
    ''' Shows an empty button image in a brand's PDF cell when that row has no datasheet, so only
    ''' rows with a datasheet show the PDF icon. Each brand is checked only if its PDF column
    ''' exists.
    ''' </summary>
    Private Sub GridDetails_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles GridDetails.InitializeRow
        Dim details As MaterialDetails = CType(e.Row.ListObject, MaterialDetails)

        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("ABBPDF") Then
            If details.ABBProductDataSheet = "" Then e.Row.Cells("ABBPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("CHINTPDF") Then
            If details.CHINTProductDataSheet = "" Then e.Row.Cells("CHINTPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("EATONPDF") Then
            If details.EATONProductDataSheet = "" Then e.Row.Cells("EATONPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("GEYERPDF") Then
            If details.GEYERProductDataSheet = "" Then e.Row.Cells("GEYERPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("GEWISSPDF") Then
            If details.GEWISSProductDataSheet = "" Then e.Row.Cells("GEWISSPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("HAGERPDF") Then
            If details.HAGERProductDataSheet = "" Then e.Row.Cells("HAGERPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("LegrandPDF") Then
            If details.LegrandProductDataSheet = "" Then e.Row.Cells("LegrandPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("SchneiderPDF") Then
            If details.SchneiderProductDataSheet = "" Then e.Row.Cells("SchneiderPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("SCHRACKPDF") Then
            If details.SCHRACKProductDataSheet = "" Then e.Row.Cells("SCHRACKPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("SIEMENSPDF") Then
            If details.SIEMENSProductDataSheet = "" Then e.Row.Cells("SIEMENSPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
        If GridDetails.DisplayLayout.Bands(0).Columns.Exists("BravotixPDF") Then
            If details.BravotixProductDataSheet = "" Then e.Row.Cells("BravotixPDF").ButtonAppearance.Image = Imaging.Utils.GetEmptyImage(16, 16, Color.Transparent)
        End If
    End Sub

    Private Sub GridDetails_MouseClick(sender As Object, e As MouseEventArgs)
    End Sub

    ''' <summary>
    ''' In manual mode a double-click accepts the dialog. The row held in _UserSelectedMaterial is
    ''' what Material then applies.
    ''' </summary>
    Private Sub GridDetails_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridDetails.DoubleClickRow
        If MaterialDetailManually Then
            DialogResult = Windows.Forms.DialogResult.OK

        End If

    End Sub

    ''' <summary>
    ''' Link buttons open a web search for the brand taken from the column key. PDF buttons open the
    ''' row's {Brand}ProductDataSheet value, but only when it is non-empty. Link is tested first.
    ''' </summary>
    Private Sub GridDetails_ClickCellButton(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridDetails.ClickCellButton
        If e.Cell.Column.Key.Contains("Link") Then
            'link button
            System.Diagnostics.Process.Start(GoogleSearch(e.Cell.Column.Key.Replace("Link", "")))
        ElseIf e.Cell.Column.Key.Contains("PDF") Then
            'PDF button
            Dim Brand As String = e.Cell.Column.Key.Replace("PDF", "")
            Dim strLinkText As Object = e.Cell.Row.Cells($"{Brand}ProductDataSheet").Value
            If strLinkText IsNot Nothing Then
                If strLinkText.ToString <> "" Then
                    System.Diagnostics.Process.Start(strLinkText.ToString)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' In manual mode, any row the user activates becomes the chosen detail and refreshes the
    ''' warnings. In automatic mode the grid is forced back to the working material's row.
    ''' </summary>
    Private Sub GridDetails_AfterRowActivate(sender As Object, e As EventArgs) Handles GridDetails.AfterRowActivate
        If MaterialDetailManually Then
            'gridDetails uses ultragrid which automatically 
            'synchronizes Add object the first one is active in the collection

            _UserSelectedMaterial = CType(GridDetails.ActiveRow.ListObject, MaterialDetails)
            UpdateUnboundControls()
        Else
            If SelectByCode Then
                Exit Sub
            End If
            ' Reactivating the row from code raises this event again. The flag makes that nested
            ' call return at once instead of recursing.
            SelectByCode = True
            'search material in grid or not found
            GridDetails.ActivateGridRow(ActiveMaterial.LibMaterialDetails)
            GridDetails.SelectRowsByListObjects(New List(Of Object) From {ActiveMaterial.LibMaterialDetails})
            SelectByCode = False

        End If

    End Sub

    Private SelectByCode As Boolean = False


    ''' <summary>
    ''' Cancels any pending VectorDraw command and toggles mouse capture on the drawing control
    ''' before closing. Errors are ignored so that closing is never blocked.
    ''' </summary>
    Private Sub frmEditMaterialProperties_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            VD.ActiveDocument.CommandAction.Cancel()
            VD.ActiveDocument.ActionControl.Capture = True
            VD.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on each show after ShowDialog has prepared the state. It clears the drawing, loads
    ''' per-tab settings, builds the accessory tree, fills the rating labels, sets up the
    ''' protective-device panel, and shows only the attribute boxes that the symbol block uses.
    ''' </summary>
    Private Sub frmEditMaterialProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        ''empty VD
        If VD.ActiveDocument IsNot Nothing Then
            ' The drawing control is reused between shows, so old entities and blocks are removed
            ' before the new symbol is added.
            VD.ActiveDocument.ActiveLayOut.Entities.RemoveAll()
            VD.ActiveDocument.Blocks.RemoveAll()
        End If

        ' Without a library material there is nothing to edit. Setting DialogResult closes the
        ' modal dialog as cancelled.
        If ActiveMaterial.LibMaterial Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        'initialize controls
        UltraTabControl1.SelectedTab = tabSinglelineData.Tab
        Applications.WindowsForms.ControlsSettings.LoadSettings(Me)
        UltraTabControl1.SelectedTab = tabAccessories.Tab
        Applications.WindowsForms.ControlsSettings.LoadSettings(Me)
        UltraTabControl1.SelectedTab = tabMaterials.Tab
        Applications.WindowsForms.ControlsSettings.LoadSettings(Me)



        If _Sketcher Is Nothing Then
            _Sketcher = New Singleline(New Drawings.Document(VD.ActiveDocument), New VelmeMex.Electrical.Settings, Singleline.FormatModes.SplitInForms)
        End If

        ' Setting node.Checked inside LoadMyTree raises AfterCheck. Detaching the handler keeps
        ' the initial fill from changing _Accessories and redrawing once per node.
        RemoveHandler MyTree.AfterCheck, AddressOf MyTree_AfterCheck
        LoadMyTree()
        AddHandler MyTree.AfterCheck, AddressOf MyTree_AfterCheck

        'Load  ProtectiveDeviceGroup_CB
        If ActiveBusBar IsNot Nothing Then
            ' вместо  Ib   imax  ; вместо  In  0-пусто  Iz  0  - пусто  Info -> In>=Imax 
            lblIb.Text = $"Imax = {ActiveBusBar.Imax:N1} A"
            lblIn.Text = ""
            lblIz.Text = ""
            lblInfo.Text = $"{Me.Strings("Text4")}{vbCrLf}{Me.Strings("Text2")}{vbCrLf}{vbCrLf}{Me.Strings("Text5")}{vbCrLf}In >= Imax"


        Else
            ' Label content depends on the owner. A busbar and an incomer show Imax with the rule
            ' In >= Imax. Other circuits show Ib, In and Iz with the rules In >= Ib and In <= Iz.
            If ActiveCircuit.Role = Circuit.Roles.Incomer Then
                lblIb.Text = $"Imax = {ActiveCircuit.Pinakas.Imax:N1} A"
                lblIn.Text = $"In = {ActiveCircuit.Pinakas.InIncomer:N1} A"
                lblIz.Text = ""
                lblInfo.Text = $"{Me.Strings("Text4")}{vbCrLf}{Me.Strings("Text2")}{vbCrLf}{vbCrLf}{Me.Strings("Text5")}{vbCrLf}In >= Imax"
            Else
                lblIb.Text = $"Ib = {ActiveCircuit.Ib:N1} A"
                lblIn.Text = $"In = {ActiveCircuit.In:N1} A"
                lblIz.Text = $"Iz = {ActiveCircuit.Cable.Iz:N1} A"
                lblInfo.Text = $"{Me.Strings("Text1")}{vbCrLf}{Me.Strings("Text2")}{vbCrLf}{Me.Strings("Text3")}{vbCrLf}{vbCrLf}{Me.Strings("Text5")} (ELOT/IEC 60364-4-43){vbCrLf}In >= Ib{vbCrLf}In <= Iz"

            End If
        End If

        'All  plus In 
        Select Case Material.ProtectiveDevice
            ' Fuses show the bottom panel with GroupBox3. Moulded-case breakers, over-current
            ' relays and residual-current breakers show the panel without it. Every other device
            ' type collapses the panel.
            Case Libraries.Material.ProtectiveDeviceTypes.Fuse
                SplitBottom.Panel2Collapsed = False
                GroupBox3.Visible = True
            Case Libraries.Material.ProtectiveDeviceTypes.MoldedCircuitBreaker, Libraries.Material.ProtectiveDeviceTypes.OverCurrentProtectionRelay, Libraries.Material.ProtectiveDeviceTypes.ResidualCurrentCircuitBreaker
                SplitBottom.Panel2Collapsed = False
                GroupBox3.Visible = False
            Case Else
                SplitBottom.Panel2Collapsed = True
        End Select

        If ActiveMaterial.LibMaterial IsNot Nothing Then
            ' The symbol block is loaded from the library file, and its attribute tags decide
            ' which attribute boxes appear.
            _Block = VD.ActiveDocument.Blocks.AddFromFile(ActiveMaterial.LibMaterial.FullPathName_SinglelineSymbol, True)
            UpdateSinglLineSymbol(_Sketcher)
            UpdateUnboundControls()
            Dim Attributes = Drawings.Blocks.GetBlockAttributes(_Block)
            ' All four attribute rows start hidden, so only tags found in the block make their row
            ' visible.
            TextAttr1.Visible = False
            TextAttr2.Visible = False
            TextAttr3.Visible = False
            TextAttr4.Visible = False
            CheckManuallyAttribute1.Visible = False
            CheckManuallyAttribute2.Visible = False
            CheckManuallyAttribute3.Visible = False
            CheckManuallyAttribute4.Visible = False
            For Each attr In Attributes
                ' Tag mapping: ITEM_NO goes to row 1 and VALUE to row 2. RATIO, THERMAL, SETTING,
                ' RC_Type and MCB_In share row 3, and RC_IDn goes to row 4. Any other tag is
                ' ignored.
                Select Case attr.TagString
                    Case "ITEM_NO"
                        TextAttr1.Visible = True
                        CheckManuallyAttribute1.Visible = True
                    Case "VALUE"
                        TextAttr2.Visible = True
                        CheckManuallyAttribute2.Visible = True
                    Case "RATIO", "THERMAL", "SETTING", "RC_Type", "MCB_In"
                        TextAttr3.Visible = True
                        CheckManuallyAttribute3.Visible = True
                    Case "RC_IDn"
                        TextAttr4.Visible = True
                        CheckManuallyAttribute4.Visible = True
                End Select
            Next

        End If

        ' The accessories tab appears only when the library offers accessories, and the
        ' aux-sub-busbar tab appears only for feeder circuits.
        tabAccessories.Tab.Visible = ActiveMaterial.LibMaterial.GetAccessories.Count > 0
        If ActiveCircuit IsNot Nothing Then
            tabAuxSubBusbar.Tab.Visible = ActiveCircuit.Role = Circuit.Roles.Feeder
        End If

        UltraTabControl1.Refresh()
        WindowsForms.Fonts.SetFont(Me, True)
        ' Settings are loaded once more after the font change, with the materials tab now
        ' selected.
        Applications.WindowsForms.ControlsSettings.LoadSettings(Me)
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Control settings are saved only on OK, not on cancel or close.
        Applications.WindowsForms.ControlsSettings.SaveSettings(Me)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub MyTree_AfterSelect(ByVal Sender As Object, ByVal e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Dim accessory As Material = CType(e.Node.Tag, Material)
        ' Shows the picture of the selected accessory for the manufacturer chosen in the
        ' electrical settings.
        PictureBoxAccessory.Image = Imaging.Utils.GetImage(String.Format("SwitchgearMaterials\{0}", accessory.ManufacturerImageFileName(_ElectricalSettings.MaterialsManufacturer)))
    End Sub

    ' Occurs After the user Checks a Tree-View Node.
    Private Sub MyTree_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterCheck
        Dim accessory As Material = CType(e.Node.Tag, Material)

        ' Selecting the checked node also updates the accessory picture through AfterSelect.
        MyTree.SelectedNode = e.Node

        If e.Node.Checked Then
            ' See if it allready is in the collection.
            Dim MyLibdetails As MaterialDetails = Nothing

            If accessory.MaterialDetails.Count > 0 Then MyLibdetails = accessory.MaterialDetails(0)

            ' Removing before adding avoids the duplicate-key exception that Dictionary.Add would
            ' raise if the accessory was already present.
            If _Accessories.ContainsKey(accessory) Then
                _Accessories.Remove(accessory)
            End If
            _Accessories.Add(accessory, MyLibdetails)
        Else
            _Accessories.Remove(accessory)
        End If

        UpdateSinglLineSymbol(_Sketcher)

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Changing the fuse rating changes In, so the warnings are recalculated.
    ''' </summary>
    Private Sub cbIn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbIn.SelectedIndexChanged
        UpdateUnboundControls()
    End Sub

    ''' <summary>
    ''' Return Google Query String
    ''' </summary>
    ''' <param name="Company"></param>
    ''' <returns></returns>
    ''' <remarks>http://www.google.com/search?q=asa1-H-63-3p-ph</remarks>
    Private Function GoogleSearch(Company As String) As String
        If ActiveMaterial.LibMaterial Is Nothing Then
            Return "http://www.google.com"
        End If
        If GridDetails.ActiveCell Is Nothing Then
            Return $"http://www.google.com/search?q={ActiveMaterial.LibMaterial.Code}+{Company}+pdf+product+datasheet"
        End If

        Dim Code As String = GridDetails.ActiveCell.Row.Cells($"{Company}ProductNo").Value.ToString

        If Code = "" Then
            Code = $"{ActiveMaterial.LibMaterial.Code}+{Company}"
        Else
            Code = $"%22{Code}%22"
        End If

        Return $"http://www.google.com/search?q={Code}+pdf+product+datasheet"
    End Function

    ''' <summary>
    ''' Reacts to edits made through the localized controls. Only the first change in the command is
    ''' examined, by its lower-cased property name.
    ''' </summary>
    Private Sub Control_ControlChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        Select Case cmd.Changes(0).PropertyName.ToLowerInvariant
            Case "ib_factor"
                ' A new factor changes the minimum In. For example, Ib = 10 A with factor 1.6
                ' gives "= In,min=16.0 A". The grid is then reselected on the working material's
                ' detail row.
                ActiveMaterial.Ib_Factor = CDbl(cmd.Changes(0).NewValue)
                If ActiveCircuit IsNot Nothing Then
                    Label_Ib.Text = $"Ib={ActiveCircuit.Ib:N1} A"
                    Dim ib_min As Double = ActiveCircuit.Ib * Material.Ib_Factor
                    Label_In_min.Text = $"= In,min={ib_min:N1} A"
                    If ActiveMaterial.LibMaterialDetails IsNot Nothing Then
                        Label_In.Text = $"==> In ={ActiveMaterial.LibMaterialDetails.RatedValue:N1} A"
                    End If
                End If
                GridDetails.ActivateGridRow(ActiveMaterial.LibMaterialDetails)
                GridDetails.SetSelectedRows(New List(Of Object) From {ActiveMaterial.LibMaterialDetails})

            Case "isstartofauxsubbusbar", "materialdetailmanually", "materialdetailmanuallyoptionindex",
                 "manuallyattribute1", "manuallyattribute2", "manuallyattribute3", "manuallyattribute4"
                ' Mode or flag changes refresh the grid mode, rebind the controls, redraw the
                ' symbol and update the picture, in that order.
                UpdateUnboundControls()
                _Controls.Update("")
                UpdateSinglLineSymbol(_Sketcher)
                UpdateMaterialPicture()
                If MaterialDetailManually Then
                    ' On entering manual mode with no previous choice, the active grid row is
                    ' taken, or the library's first detail row when no row is active.
                    If _UserSelectedMaterial Is Nothing Then
                        If GridDetails.ActiveRow IsNot Nothing Then
                            _UserSelectedMaterial = CType(GridDetails.ActiveRow.ListObject, MaterialDetails)
                        Else
                            _UserSelectedMaterial = ActiveMaterial.LibMaterial.MaterialDetails(0)
                            GridDetails.ActivateGridRow(_UserSelectedMaterial)
                        End If
                    End If
                End If
            Case "attribute1", "attribute2", "attribute3", "attribute4"
                ' Attribute text changes only affect the drawn symbol, so only the preview is
                ' redrawn.
                UpdateSinglLineSymbol(_Sketcher)

        End Select
    End Sub

End Class
End Namespace
