' Edits a single OpeningType through a property grid and shows it in two VectorDraw viewports, a
' 2D top view and a 3D view. Setting ActiveOpeningType rebuilds the grid, rebinds the localized
' controls, redraws both sketches and refreshes the U explanation label. Grid edits and
' bound-control edits are re-raised through DataChanged together with their undo command.
' Depending on which property path changed, the control then redraws, re-applies row visibility,
' recomputes UMax or resketches openings in the building model. Grid buttons open selection
' dialogs that build UndoableChange lists, execute them as one Command and raise DataChanged.
' Locked turns every row read-only.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Libraries
Imports VelmeMex.Architectural.UI.OpeningTypes

Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Imaging
Imports VelmeMex.DataTypes
Imports VelmeMex.Physics
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.PropertiesGrid

Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Serialize
Imports VectorDraw.Geometry

Namespace UI.ConstructionTypes
Partial Public Class pnlEditOpeningType
   Inherits UserControl
   Implements IDataChanger, IHasToolSet, IReceivesActions


#Region "Declarations"

#Region "Events"
   ''' <summary>
   ''' Edits are passed on through this event with the executed command so the host can record and
   ''' react to them; after undo or redo it is raised with no command.
   ''' </summary>
   Public Event DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal sender As Object) Implements IDataChanger.DataChanged
   Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
   Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
   Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
   Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools


   ''' <summary>
   ''' Uses the field directly rather than the ToolSet property, so the toolset must already have
   ''' been created through ToolSet before tool states arrive.
   ''' </summary>
   Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
      _Toolset.UpdateToolState(ToolKey, e)
   End Sub

#End Region

#Region "Member Variables"
   ''' <summary>
   ''' Localized control list stored under "Openings\&lt;control name&gt;". It supplies strings to
   ''' the default property and is bound to the active type in UpdateControls.
   ''' </summary>
   Private WithEvents _Controls As XControlList
   Private WithEvents _Toolset As Toolset
   ''' <summary>
   ''' When true, every grid row is made read-only and Action ignores undo and redo notifications.
   ''' </summary>
   Private _locked As Boolean
   Private _Units As Units
   ''' <summary>
   ''' When Nothing, UMax is pinned to Double.MaxValue and the Umax row is left out of the grid.
   ''' </summary>
   Private _project As IProjectWithConstructionTypes
   ''' <summary>
   ''' This is the object being edited. The grid source, both sketches and the U label all read it.
   ''' </summary>
   Private _ActiveOpeningType As OpeningType
   Public WithEvents _xpGrid As XPropertyGrid

   ''' <summary>
   ''' Both dialogs are created on first use through the properties below and reused on later clicks
   ''' rather than recreated.
   ''' </summary>
   Private _frmSelectOpeningParam As VelmeMex.TOTEE.UI.frmSelectTOTEEParameter
   Private _frmLibSelectThermalBridge As frmSelectLibThermalBridge

   ''' <summary>
   ''' Holds the icons shown on grid row buttons.
   ''' </summary>
   Private _ImageCache As New Cache(VelmeMex.Imaging.Cache.CachingModes.GetOriginal)

#End Region

#Region "Constructors"


   ''' <summary>
   ''' Assigns the field directly instead of going through the ActiveOpeningType setter. The grid
   ''' and bound controls therefore stay uninitialized until the setter runs, and the drawings
   ''' appear only when Load calls InitializeVdraw.
   ''' </summary>
   Sub New(ByVal oType As OpeningType)
      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' The lookup path includes Me.Name, which InitializeComponent has already set by this point.
      _Controls = New XControlList(Me, String.Format("Openings\{0}", Me.Name), False)
      _Controls.Localize(Application.Current.Language)

      VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
      ' Me("...") goes through the default _strings property, which is why _Controls must be built
      ' before these lines.
      tab2D.Text = Me("Tab2D")
      tab3D.Text = Me("Tab3D")

      _ActiveOpeningType = oType

      ' The grid lives in Panel2 of the split container, so SetMode can hide it by collapsing that
      ' panel.
      _xpGrid = New XPropertyGrid(Application.Current.Language, Nothing, True, True)
      Me.SplitDrawingAndPGrid.Panel2.Controls.Add(_xpGrid.Control)
      _xpGrid.Control.Dock = DockStyle.Fill

      SetIcons()
      ' Global VectorDraw settings are applied here in the constructor; the documents themselves
      ' are configured later, on Load.
      VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd2d)
      VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd3d)


   End Sub

   Private Sub SetIcons()
      tab2D.Tab.Appearance.Image = Utils.GetImage("ConstructionTypes\cross_section_16.png")
      tab3D.Tab.Appearance.Image = Utils.GetImage("Common\box3d.png")
   End Sub

#End Region

#End Region

#Region "Methods"

#Region "Event Handlers"
   ''' <summary>
   ''' The toolset is enabled only while the panel is visible, so a hidden editor does not react to
   ''' toolbar actions.
   ''' </summary>
   Private Sub pnlEditOpeningType_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
      If Me.Visible Then
         ToolSet.Enable()
      Else
         ToolSet.Disable()
      End If
   End Sub

   ''' <summary>
   ''' Viewport setup is deferred to Load and ends with UpdateDrawing, which sketches the type
   ''' passed to the constructor.
   ''' </summary>
   Private Sub pnlEditConType_Load(sender As Object, e As EventArgs) Handles Me.Load
      InitializeVdraw()
   End Sub

#End Region

#Region "Language"

   Public Sub Localize(ByVal Language As String)
   End Sub

#End Region

#Region "Initialization"

   ''' <summary>
   ''' Runs once per Load. It styles both documents and then draws the current type.
   ''' </summary>
   Sub InitializeVdraw() 'Initialize Vdraws for Displaying 3d/2d/2d sections
      ' Initialize all vectordraw viewports for displaying 3d/2d/2d sections

      'now make sure that all tabs are created and inserted correectly
      TabControlDrawings.SelectedTab = tab2D.Tab
      ' Selecting the 3D tab last leaves it as the tab shown first.
      TabControlDrawings.SelectedTab = tab3D.Tab


      ' Each viewport gets its own Cursor instance, although both are built from the same icon.
      vd3d.SetCustomMousePointer(New Cursor(Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap.GetHicon()))
      vd2d.SetCustomMousePointer(New Cursor(Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap.GetHicon()))

      '3d
      Document3D.ToolTipDispProps.ToolTipAligment = StringAlignment.Near
      ' An alpha of 180 out of 255 makes the AliceBlue tooltip background partly transparent.
      Dim bk As System.Drawing.Color = System.Drawing.Color.FromArgb(180, System.Drawing.Color.AliceBlue.R, System.Drawing.Color.AliceBlue.G, System.Drawing.Color.AliceBlue.B)
      Document3D.ToolTipDispProps.BkColor = bk
      Document3D.ToolTipDispProps.FrameColor = System.Drawing.Color.Blue
      ' Automatic grips are switched off in both viewports, which only display the generated
      ' sketch.
      Document3D.EnableAutoGripOn = False
      Document3D.ActiveLayOut.BkColorEx = System.Drawing.Color.White
      Document3D.ShowUCSAxis = False

      '2d Top
      Document2D.EnableAutoGripOn = False
      Document2D.ActiveLayOut.BkColorEx = System.Drawing.Color.White
      Document2D.ShowUCSAxis = False

      'Update Drawing content:
      UpdateDrawing()

   End Sub

   ''' <summary>
   ''' Created lazily on first access and named after the control; the VisibleChanged handler relies
   ''' on this property to create it.
   ''' </summary>
   Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
      Get
         If (_Toolset Is Nothing) Then
            _Toolset = New Toolset(Me.Name)
         End If

         Return _Toolset
      End Get
   End Property
#End Region

   ''' <summary>
   ''' Lazily created, shared TOTEE parameter dialog. The Ug, Uf, g_gl and psi buttons each reopen
   ''' it with a different WhatToSelect value.
   ''' </summary>
   Private ReadOnly Property frmSParam As VelmeMex.TOTEE.UI.frmSelectTOTEEParameter
      Get
         If _frmSelectOpeningParam Is Nothing Then
            _frmSelectOpeningParam = New VelmeMex.TOTEE.UI.frmSelectTOTEEParameter(Application.Current.Language)
         End If
         Return _frmSelectOpeningParam
      End Get
   End Property

   Private ReadOnly Property frmSelectThermalBridgeForm As frmSelectLibThermalBridge
      Get
         If _frmLibSelectThermalBridge Is Nothing Then
            _frmLibSelectThermalBridge = New frmSelectLibThermalBridge
         End If
         Return _frmLibSelectThermalBridge
      End Get
   End Property

   ''' <summary>
   ''' Returns the active document of the 3D control. UpdateDrawing exits early when it is Nothing.
   ''' </summary>
   Private ReadOnly Property Document3D() As vdDocument
      Get
         Return vd3d.ActiveDocument
      End Get
   End Property

   Private ReadOnly Property Document2D() As vdDocument
      Get
         Return vd2d.ActiveDocument
      End Get
   End Property

   ''' <summary>
   ''' Passing False collapses the grid panel, which leaves only the drawings visible.
   ''' </summary>
   Public Sub SetMode(ShowEditControls As Boolean)
      SplitDrawingAndPGrid.Panel2Collapsed = Not ShowEditControls
   End Sub

#End Region

#Region "Properties"

   ''' <summary>
   ''' Default indexed property, so Me("Key", args) returns the merged localized string. Before
   ''' _Controls exists it returns "&lt;key&gt; not found"; for example, Me("Tab2D") would give
   ''' "Tab2D not found".
   ''' </summary>
   Public Default ReadOnly Property _strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
      Get
         If _Controls Is Nothing Then Return String.Format("{0} not found", p1)
         Return _Controls.GetMergedString(p1, param)
      End Get
   End Property

   ''' <summary>
   ''' Changing Units does not redraw. The new units reach the 2D sketch only at the next
   ''' UpdateDrawing call.
   ''' </summary>
   Public Property Units() As Units
      Get
         Return _Units
      End Get
      Set(ByVal Value As Units)
         _Units = Value
         Me.Localize(Application.Current.Language)
      End Set
   End Property
   ''' <summary>
   ''' Setting Project rebuilds nothing. Whether a project is present affects the Umax row and the
   ''' UMax value only when ActiveOpeningType is set or a U-related property changes, so Project
   ''' should be assigned first.
   ''' </summary>
   Public Property Project() As IProjectWithConstructionTypes
      Get
         Return _project
      End Get
      Set(ByVal proj As IProjectWithConstructionTypes)
         _project = proj
      End Set
   End Property

   ''' <summary>
   ''' The order matters here. The grid is rebuilt before UpdateControls because UpdateControls ends
   ''' in the visibility step, which looks up grid rows by name.
   ''' </summary>
   Public Property ActiveOpeningType() As OpeningType
      Get
         Return _ActiveOpeningType
      End Get
      Set(ByVal value As OpeningType)
         _ActiveOpeningType = value
         ' With no project there is no limit to compare against, so Double.MaxValue acts as "no
         ' cap".
         If _project Is Nothing Then
            _ActiveOpeningType.UMax = Double.MaxValue
         End If
         InitializePropertyGrid()
         UpdateControls()
         UpdateDrawing()
         Me.UpdateUExplanation()
      End Set
   End Property

   ''' <summary>
   ''' Unlocking rebuilds the grid so that the AllowEdit flags return to their defaults before the
   ''' visibility rules re-apply. Locking only runs the visibility step, which ends by making every
   ''' row read-only.
   ''' </summary>
   Public Property Locked() As Boolean
      Get
         Return _locked
      End Get
      Set(ByVal Value As Boolean)
         _locked = Value
         If Not _locked Then InitializePropertyGrid()
         UpdatePropertyGrid_PropertiesVisibility()
      End Set
   End Property

#End Region


#Region "DataPresentation"

   ''' <summary>
   ''' Builds the grid rows from an ordered list of property paths, filtered by application and
   ''' subtype. It then sets categories, button icons and editability, and binds the grid to the
   ''' active type.
   ''' </summary>
   Private Sub InitializePropertyGrid()
      If _ActiveOpeningType Is Nothing Then
         ' A Nothing type gives an empty grid; Source is still set to Nothing below.
         _xpGrid.Initialize(New String() {}, True, False)
      Else

         Dim CalcImage As Drawing.Image = _ImageCache.GetCachedImage("Common\binoculars_16.png")
         Dim DeleteImage As Drawing.Image = _ImageCache.GetCachedImage("Common\delete.png")

         Dim Props As New List(Of String)(New String() {"Code",
                                                          "Name",
                                                          "Comments",
                                                          "U_mode_index",
                                                          "UMaxCategory",
                                                          "U",
                                                          "Uw_corr",
                                                          "Umax",
                                                          "Cm",
                                                          "gw",
                                                          "F_f_h",
                                                          "InitialWidth",
                                                          "InitialHeight",
                                                          "HasGlassPane",
                                                          "NO_OF_SHEETS",
                                                          "Alpha",
                                                          "ThermalBridgeBase.Code",
                                                          "ThermalBridgeBase.Psi",
                                                          "ThermalBridgeTop.Code",
                                                          "ThermalBridgeTop.Psi",
                                                          "ThermalBridgeSides.Code",
                                                          "ThermalBridgeSides.Psi",
                                                          "PaneName",
                                                          "Ug",
                                                          "g_gl",
                                                          "FrameName",
                                                          "Uf",
                                                          "FrameLeft",
                                                          "FrameTop",
                                                          "FrameRight",
                                                          "FrameBottom",
                                                          "VerticalMuntinWidth",
                                                          "HorizontalMuntinWidth",
                                                          "VerticalMuntins",
                                                          "HorizontalMuntins",
                                                          "ExteriorSheet",
                                                          "RollBoxHeight",
                                                          "RollBoxU",
                                                          "SheetThermalResistance",
                                                          "Pane_Frame_psi",
                                                          "PanePerimeter",
                                                          "NoOfPanes",
                                                          "PaneThickness",
                                                          "AirSpaceThickness",
                                                          "PaneTransparency",
                                                          "PaneColor",
                                                          "FrameMaterial",
                                                          "FrameThickness",
                                                          "FrameColor"})
         ' In the ΘέσηΑποθήκευσηΦωτισμός application, UMaxCategory and Umax are dropped and
         ' Uw_corr is kept. Any other application drops Uw_corr instead.
         If Application.Current.Id = Application.WindowsApplicationIds.ΘέσηΑποθήκευσηΦωτισμός Then
            Props.Remove("UMaxCategory")
            Props.Remove("Umax")
         Else
            Props.Remove("Uw_corr")
         End If

         ' Index 3 places DoorType after Code, Name and Comments and ahead of U_mode_index.
         If _ActiveOpeningType.Type = OpeningType.SubType.Door Then
            Props.Insert(3, "DoorType")
         End If
         ' Without a project, Umax is removed in every application. As a result, the Contains
         ' guard below is the only safe way to reach that row.
         If _project Is Nothing Then
            Props = Props.Except(New String() {"Umax"}).ToList
         End If


         _xpGrid.Initialize(Props.ToArray, True, True)

#Region "Custom Properties"
         'Not editable
         If Props.Contains("Umax") Then
            _xpGrid.Properties("Umax").AllowEdit = False
         End If
         If Props.Contains("Uw_corr") Then
            _xpGrid.Properties("Uw_corr").Category = "Cat_ThermalProperties"
            _xpGrid.Properties("Uw_corr").Format = "N3"
            _xpGrid.Properties("Uw_corr").Name = "Uw_corr"
            _xpGrid.Properties("Uw_corr").Unit = "W/(m²·K)"

         End If
         ' The binoculars icon marks rows whose button opens a selection dialog, dispatched in
         ' PropertyButtonClicked.
         _xpGrid.Properties("U").ButtonImage = CalcImage
         _xpGrid.Properties("Alpha").ButtonImage = CalcImage
         _xpGrid.Properties("g_gl").ButtonImage = CalcImage
         If Application.Current.Id = Application.WindowsApplicationIds.ΘέσηΑποθήκευσηΦωτισμός Then _xpGrid.Properties("gw").ButtonImage = CalcImage
         _xpGrid.Properties("PanePerimeter").AllowEdit = False
         _xpGrid.Properties("Pane_Frame_psi").ButtonImage = CalcImage
         _xpGrid.Properties("Ug").ButtonImage = CalcImage
         _xpGrid.Properties("Uf").ButtonImage = CalcImage
         _xpGrid.Properties("U").ButtonImage = CalcImage

         _xpGrid.Properties("RollBoxU").ButtonImage = CalcImage
         _xpGrid.Properties("SheetThermalResistance").ButtonImage = CalcImage

         ' F_f_h starts read-only here, but the visibility step makes it editable again in
         ' UserDefined mode.
         _xpGrid.Properties("F_f_h").AllowEdit = False

         ' Each Code row opens the thermal bridge library. Each Psi row carries the delete icon,
         ' and its button clears that bridge.
         _xpGrid.Properties("ThermalBridgeBase.Code").Category = "Cat_ThermalBridges"
         _xpGrid.Properties("ThermalBridgeBase.Code").ButtonImage = CalcImage
         _xpGrid.Properties("ThermalBridgeBase.Psi").Category = "Cat_ThermalBridges"
         _xpGrid.Properties("ThermalBridgeBase.Psi").ButtonImage = DeleteImage

         _xpGrid.Properties("ThermalBridgeTop.Code").Category = "Cat_ThermalBridges"
         _xpGrid.Properties("ThermalBridgeTop.Code").ButtonImage = CalcImage
         _xpGrid.Properties("ThermalBridgeTop.Psi").Category = "Cat_ThermalBridges"
         _xpGrid.Properties("ThermalBridgeTop.Psi").ButtonImage = DeleteImage

         _xpGrid.Properties("ThermalBridgeSides.Code").Category = "Cat_ThermalBridges"
         _xpGrid.Properties("ThermalBridgeSides.Code").ButtonImage = CalcImage
         _xpGrid.Properties("ThermalBridgeSides.Psi").Category = "Cat_ThermalBridges"
         _xpGrid.Properties("ThermalBridgeSides.Psi").ButtonImage = DeleteImage

#End Region
      End If
      ' Source is assigned after Initialize so the newly created rows bind to the type.
      _xpGrid.Source = _ActiveOpeningType
      ' While locked, every row is made read-only and the grid is refreshed without waiting for
      ' the visibility step.
      If Locked Then
         For Each p In _xpGrid.Properties
            p.AllowEdit = False
         Next
         _xpGrid.UpdateProperties(False, False)
      End If

   End Sub

   ''' <summary>
   ''' Re-derives row visibility and editability from the type's current state. It runs after U
   ''' mode, U, UMaxCategory and ExteriorSheet edits, after Locked changes and from UpdateControls.
   ''' </summary>
   Private Sub UpdatePropertyGrid_PropertiesVisibility()
      If _ActiveOpeningType Is Nothing Then Exit Sub

      'Door properties
      _xpGrid.Properties("HasGlassPane").Visible = _ActiveOpeningType.Type = OpeningType.SubType.Door
      ' The Uw_corr row exists only when InitializePropertyGrid kept it, hence the IsNot Nothing
      ' check. It is shown only in that application and only when the type reports MustShowU_corr.
      If _xpGrid.Properties("Uw_corr") IsNot Nothing Then _xpGrid.Properties("Uw_corr").Visible = Application.Current.Id = Application.WindowsApplicationIds.ΘέσηΑποθήκευσηΦωτισμός AndAlso _ActiveOpeningType.MustShowU_corr

      ' U, F_f_h and gw can be typed in only in UserDefined mode; in any other mode these rows are
      ' read-only.
      _xpGrid.Properties("U").AllowEdit = (_ActiveOpeningType.U_mode_Index = OpeningType.UmodeIndex.UserDefined)
      _xpGrid.Properties("F_f_h").AllowEdit = (_ActiveOpeningType.U_mode_Index = OpeningType.UmodeIndex.UserDefined)
      _xpGrid.Properties("gw").AllowEdit = (_ActiveOpeningType.U_mode_Index = OpeningType.UmodeIndex.UserDefined)
      ' FromAnalysis mode shows the glass pane, frame and linear thermal bridge categories and
      ' removes U's selection button. Every other mode hides those categories and restores the
      ' button.
      If _ActiveOpeningType.U_mode_Index = OpeningType.UmodeIndex.FromAnalysis Then
         _xpGrid.Properties("U").ButtonImage = Nothing
         _xpGrid.ShowCategory("Cat_GlassPaneProperties")
         _xpGrid.ShowCategory("Cat_FrameProperties")
         _xpGrid.ShowCategory("Cat_LinearThermalBridge")
      Else
         _xpGrid.Properties("U").ButtonImage = _ImageCache.GetCachedImage("Common\binoculars_16.png")
         _xpGrid.HideCategory("Cat_GlassPaneProperties")
         _xpGrid.HideCategory("Cat_FrameProperties")
         _xpGrid.HideCategory("Cat_LinearThermalBridge")
      End If

      ' The lock is applied last so it overrides the mode-based AllowEdit values set above.
      If Locked Then
         For Each p In _xpGrid.Properties
            p.AllowEdit = False
         Next
      End If


      _xpGrid.UpdateProperties(False, False)
   End Sub

   ''' <summary>
   ''' The change is passed on to the host first, and the handler then reacts according to the
   ''' lowercased property path.
   ''' </summary>
   Private Sub _xCTypePropGrid_ChangedData(sender As XControl, cmd As Undo.Command, propertyItem As PropData, boundObject As Object) Handles _xpGrid.ChangedData
      RaiseEvent DataChanged(cmd, Me)

      Select Case propertyItem.Path.ToLowerInvariant
         ' Edits that change geometry or appearance redraw both sketches and refresh the U label.
         ' The labels are compared in lowercase, whether they are written lowercase or built with
         ' ToLowerInvariant. ExteriorSheet additionally re-runs the visibility rules.
         Case "noofpanes",
              "panethickness",
              "airspacethickness",
              "panetransparency",
              "panecolor",
              "framematerial",
              "framethickness",
              "framecolor",
              "initialwidth",
              "initialheight",
              "uf",
              "ug",
              "frameleft",
              "frametop",
              "frameright",
              "framebottom",
              "verticalmuntinwidth",
              "horizontalmuntinwidth",
              "verticalmuntins",
              "horizontalmuntins",
              "ExteriorSheet".ToLowerInvariant,
              "RollBoxU".ToLowerInvariant,
              "RollBoxHeight".ToLowerInvariant,
              "SheetThermalResistance".ToLowerInvariant
            UpdateDrawing()
            UpdateUExplanation()
            If propertyItem.Path.ToLowerInvariant = "ExteriorSheet".ToLowerInvariant Then UpdatePropertyGrid_PropertiesVisibility()
         ' U-related edits re-apply the visibility rules and then recompute UMax. UMax comes from
         ' the project, or is Double.MaxValue when there is none. Error checking follows, and only
         ' a U mode change also redraws and refreshes the label.
         Case "umaxcategory",
              "u",
              "u_mode_index"
            UpdatePropertyGrid_PropertiesVisibility()
            _xpGrid.UpdateProperties(True, False)

            'Update Umax
            _ActiveOpeningType.UMax = If(_project Is Nothing, Double.MaxValue, _project.GetUmax(_ActiveOpeningType))
            If _ActiveOpeningType IsNot Nothing Then _ActiveOpeningType.CheckForErrors()
            If propertyItem.Path.ToLowerInvariant = "u_mode_index" Then
               UpdateDrawing()
               UpdateUExplanation()
            End If

         ' Changes to bridge code or psi resketch the building-model openings that use this type.
         Case "thermalbridgebase.psi", "thermalbridgetop.psi", "thermalbridgesides.psi",
            "thermalbridgebase.code", "thermalbridgetop.code", "thermalbridgesides.code"
            ThermalBridgesChanged()

         ' Any other path just refreshes the displayed grid values.
         Case Else
            _xpGrid.UpdateProperties(True, False)
      End Select

   End Sub
   ''' <summary>
   ''' Gives up silently when the panel is not hosted under a frmProjectMain or that form has no
   ''' pnlBuildingModel. Openings are matched by reference (Is), so only openings sharing this exact
   ''' OpeningType instance are resketched. Project must also implement IProjectWithBuilding for the
   ''' cast.
   ''' </summary>
   Private Sub ThermalBridgesChanged()
      Dim MainForm = GetMainForm()
      If MainForm Is Nothing Then Exit Sub
      Dim ModelPanel = MainForm.PanelContainer.Controls.Cast(Of Control).OfType(Of pnlBuildingModel).FirstOrDefault
      If ModelPanel Is Nothing Then Exit Sub
      Dim affectedOpenings = CType(Project, IProjectWithBuilding).Building.Elements.OfType(Of Opening).Where(Function(e) e.OpeningType Is _ActiveOpeningType).ToList
      ModelPanel.Resketch(affectedOpenings.Cast(Of Element).ToList)
   End Sub

   ''' <summary>
   ''' Walks up the Parent chain until it finds a frmProjectMain. It returns Nothing when it runs
   ''' out of parents, for example when the control sits in a standalone dialog.
   ''' </summary>
   Private Function GetMainForm() As frmProjectMain
      Dim parentControl As Control = Me.Parent
      While Not TypeOf parentControl Is frmProjectMain
         If parentControl Is Nothing Then Exit While
         parentControl = parentControl.Parent
      End While
      Return parentControl
   End Function

   ''' <summary>
   ''' Maps lowercased FullPath values to handlers. Paths without an entry, such as PanePerimeter,
   ''' do nothing. The dictionary is rebuilt on each click, so the bridge lambdas read the type's
   ''' current bridges at that moment.
   ''' </summary>
   Private Sub _xCTypePropGrid_PropertyButtonClicked(sender As XPropertyGrid, Propdata As PropData) Handles _xpGrid.PropertyButtonClicked
      Dim PropertyAction As New Dictionary(Of String, Action)
      PropertyAction.Add("u", AddressOf UValueButtonClicked)
      PropertyAction.Add("ug", AddressOf UgValueButtonClicked)
      PropertyAction.Add("uf", AddressOf UfValueButtonClicked)
      PropertyAction.Add("g_gl", AddressOf gglButtonClicked)
      PropertyAction.Add("alpha", AddressOf AlphaButtonClicked)
      PropertyAction.Add("gw", AddressOf GwButtonClicked)
      PropertyAction.Add("rollboxu", AddressOf RollBoxUButtonClicked)
      PropertyAction.Add("sheetthermalresistance", AddressOf SheetThermalResistanceButtonClicked)
      PropertyAction.Add("pane_frame_psi", AddressOf psiButtonClicked)
      ' propertyName is the property path that the UndoableChange writes, so it must match the
      ' OpeningType property exactly.
      PropertyAction.Add("thermalbridgebase.code", Sub() SelectLibThermalBridgeButtonClicked("ThermalBridgeBase", _ActiveOpeningType.ThermalBridgeBase))
      PropertyAction.Add("thermalbridgetop.code", Sub() SelectLibThermalBridgeButtonClicked("ThermalBridgeTop", _ActiveOpeningType.ThermalBridgeTop))
      PropertyAction.Add("thermalbridgesides.code", Sub() SelectLibThermalBridgeButtonClicked("ThermalBridgeSides", _ActiveOpeningType.ThermalBridgeSides))
      PropertyAction.Add("thermalbridgebase.psi", Sub() RemoveThermalBridgeButtonClicked("ThermalBridgeBase", _ActiveOpeningType.ThermalBridgeBase))
      PropertyAction.Add("thermalbridgetop.psi", Sub() RemoveThermalBridgeButtonClicked("ThermalBridgeTop", _ActiveOpeningType.ThermalBridgeTop))
      PropertyAction.Add("thermalbridgesides.psi", Sub() RemoveThermalBridgeButtonClicked("ThermalBridgeSides", _ActiveOpeningType.ThermalBridgeSides))

      Dim propertyKey = Propdata.FullPath.ToLowerInvariant
      If PropertyAction.ContainsKey(propertyKey) Then
         PropertyAction(propertyKey).Invoke()
      End If
   End Sub

   ''' <summary>
   ''' Tries the application-level "SelectUValue" action first. A command it returns is not executed
   ''' here; it is only passed on through DataChanged. When it returns Nothing, the TOTEE table
   ''' dialog is used instead.
   ''' </summary>
   Private Sub UValueButtonClicked()
      Dim cmd = Application.Current.Action("SelectUValue", _ActiveOpeningType)
      If cmd IsNot Nothing Then
         Dim c = DirectCast(cmd, Command)
         _xpGrid.EndEdit()
         RaiseEvent DataChanged(c, Me)
         _xpGrid.Update()
         Return
      End If
      Using frmSelectTOTEEUvalue As New VelmeMex.TOTEE.UI.frmSelectUValueFromTOTEE_Table3_12(_ActiveOpeningType.Type, Application.Current.Language)
         If frmSelectTOTEEUvalue.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' EndEdit runs before the values change, as it does in each dialog handler below, so
            ' an open cell editor does not hold a stale value.
            _xpGrid.EndEdit()
            With frmSelectTOTEEUvalue.SelectedValue
               Dim UndoableChanges As New List(Of UndoableChange)
               ' All four changes go into one Command, so a single undo restores U, both frame
               ' fractions and the name together. F_f_h and F_f_c both receive the same nFf value.
               UndoableChanges.Add(New UndoableChange(_ActiveOpeningType, "U", .nUValue, _ActiveOpeningType.U, Nothing, ""))
               UndoableChanges.Add(New UndoableChange(_ActiveOpeningType, "F_f_h", .nFf, _ActiveOpeningType.F_f_h, Nothing, ""))
               UndoableChanges.Add(New UndoableChange(_ActiveOpeningType, "F_f_c", .nFf, _ActiveOpeningType.F_f_c, Nothing, ""))
               UndoableChanges.Add(New UndoableChange(_ActiveOpeningType, "Name", .sDescription, _ActiveOpeningType.Name, Nothing, ""))
               Dim c = New Command(UndoableChanges, "Επιλογή τιμών από TOTEE", Nothing, Nothing)
               c.Execute(False)
               RaiseEvent DataChanged(c, Me)
               _xpGrid.Update()
            End With
         End If
      End Using
   End Sub
   ''' <summary>
   ''' The selected parameter's Value becomes Ug and its Text becomes PaneName, both in one undoable
   ''' command.
   ''' </summary>
   Private Sub UgValueButtonClicked()
      If Me.frmSParam.ShowDialog(VelmeMex.TOTEE.UI.frmSelectTOTEEParameter.WhatToSelect.Ug) = Windows.Forms.DialogResult.OK Then
         Dim NewVisChanges As New List(Of UndoableChange)
         NewVisChanges.Add(New UndoableChange(_ActiveOpeningType, "Ug", Me.frmSParam.SelectedParameter.Value, _ActiveOpeningType.Ug, Nothing, ""))
         NewVisChanges.Add(New UndoableChange(_ActiveOpeningType, "PaneName", Me.frmSParam.SelectedParameter.Text, _ActiveOpeningType.PaneName, Nothing, ""))

         _xpGrid.EndEdit()
         Dim c = New Command(NewVisChanges, "Επιλογή τιμών από TOTEE", Nothing, Nothing)
         c.Execute(False)
         RaiseEvent DataChanged(c, Me)
         _xpGrid.Update()

      End If
   End Sub
   ''' <summary>
   ''' Works like the Ug handler, but writes Uf and FrameName.
   ''' </summary>
   Private Sub UfValueButtonClicked()
      If Me.frmSParam.ShowDialog(VelmeMex.TOTEE.UI.frmSelectTOTEEParameter.WhatToSelect.Uf) = Windows.Forms.DialogResult.OK Then
         Dim NewVisChanges As New List(Of UndoableChange)
         NewVisChanges.Add(New UndoableChange(_ActiveOpeningType, "Uf", Me.frmSParam.SelectedParameter.Value, _ActiveOpeningType.Uf, Nothing, ""))
         NewVisChanges.Add(New UndoableChange(_ActiveOpeningType, "FrameName", Me.frmSParam.SelectedParameter.Text, _ActiveOpeningType.FrameName, Nothing, ""))

         _xpGrid.EndEdit()
         Dim c = New Command(NewVisChanges, "Επιλογή τιμών από TOTEE", Nothing, Nothing)
         c.Execute(False)
         RaiseEvent DataChanged(c, Me)
         _xpGrid.Update()
      End If
   End Sub
   Private Sub gglButtonClicked()
      If frmSParam.ShowDialog(VelmeMex.TOTEE.UI.frmSelectTOTEEParameter.WhatToSelect.gg) = Windows.Forms.DialogResult.OK Then
         ' The change targets the path "G_gl", while the grid row is listed as "g_gl".
         Dim NewVisChanges As New UndoableChange(_ActiveOpeningType, "G_gl", Me.frmSParam.SelectedParameter.Value, _ActiveOpeningType.G_gl, Nothing, "")

         _xpGrid.EndEdit()
         Dim c = New Command(NewVisChanges, "Επιλογή τιμών από TOTEE", Nothing, Nothing)
         c.Execute(False)
         RaiseEvent DataChanged(c, Me)
         _xpGrid.Update()
      End If
   End Sub
   ''' <summary>
   ''' A new alpha dialog is created for each click and disposed by Using. This change is built
   ''' without an old value.
   ''' </summary>
   Private Sub AlphaButtonClicked()
      Using f As New VelmeMex.TOTEE.frmSelectAlpha
         If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim NewVisChanges As New UndoableChange(_ActiveOpeningType, "Alpha", f.SelectedValue, Nothing, "")

            _xpGrid.EndEdit()
            Dim c = New Command(NewVisChanges, "Επιλογή τιμών από TOTEE", Nothing, Nothing)
            c.Execute(False)
            RaiseEvent DataChanged(c, Me)
            _xpGrid.Update()
         End If
      End Using
   End Sub
   ''' <summary>
   ''' Relies only on the application-level "SelectGwValue" action; when it returns Nothing, nothing
   ''' happens.
   ''' </summary>
   Private Sub GwButtonClicked()
      Dim cmd = Application.Current.Action("SelectGwValue", _ActiveOpeningType)
      If cmd IsNot Nothing Then
         Dim c = DirectCast(cmd, Command)
         _xpGrid.EndEdit()
         RaiseEvent DataChanged(c, Me)
         _xpGrid.Update()
         Return
      End If
   End Sub

   Private Sub RollBoxUButtonClicked()
      Using f As New frmSelectUrb
         If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Single change with an empty command description; SheetThermalResistance below
            ' follows the same pattern.
            Dim cmd As New Command(New UndoableChange(ActiveOpeningType, "RollBoxU", f.SelectedValue, Nothing, ""), "", Nothing, Nothing)

            _xpGrid.EndEdit()
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            _xpGrid.Update()
         End If
      End Using
   End Sub
   Private Sub SheetThermalResistanceButtonClicked()
      Using f As New frmSelectRrb
         If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim cmd As New Command(New UndoableChange(ActiveOpeningType, "SheetThermalResistance", f.SelectedValue, Nothing, ""), "", Nothing, Nothing)

            _xpGrid.EndEdit()
            cmd.Execute(False)
            RaiseEvent DataChanged(cmd, Me)
            _xpGrid.Update()
         End If
      End Using
   End Sub

   ''' <summary>
   ''' Stores the selected glass-to-frame psi as one undoable change.
   ''' </summary>
   Private Sub psiButtonClicked()
      If Me.frmSParam.ShowDialog(VelmeMex.TOTEE.UI.frmSelectTOTEEParameter.WhatToSelect.GlassFramePsi) = Windows.Forms.DialogResult.OK Then
         Dim NewChange As New UndoableChange(_ActiveOpeningType, "Pane_Frame_psi", Me.frmSParam.SelectedParameter.Value, _ActiveOpeningType.Pane_Frame_psi, Nothing, "")
         _xpGrid.EndEdit()
         Dim c = New Command(NewChange, "Επιλογή τιμών από TOTEE", Nothing, Nothing)
         c.Execute(False)
         RaiseEvent DataChanged(c, Me)
         _xpGrid.Update()
      End If
   End Sub

   ''' <summary>
   ''' The library dialog opens on the current bridge's code. AfterDo and AfterUndoOrRedo both
   ''' resketch the building model, so the model openings follow the type after the command runs and
   ''' after any undo or redo.
   ''' </summary>
   Private Sub SelectLibThermalBridgeButtonClicked(propertyName As String, currentlySelectedBridge As Elements.ThermalBridge)
      frmSelectThermalBridgeForm.SetSelectedBridge(currentlySelectedBridge.Code)
      Dim dialogresult = frmSelectThermalBridgeForm.ShowDialog
      If dialogresult <> Windows.Forms.DialogResult.OK Then Exit Sub
      Dim NewChange As New UndoableChange(_ActiveOpeningType, propertyName, CopyUtil.GetCopy(Of Elements.ThermalBridge)(frmSelectThermalBridgeForm.SelectedBridge), currentlySelectedBridge, Nothing, "")
      _xpGrid.EndEdit()
      Dim ArchCommand = New UndoCommands.ArchElementCommand(NewChange, "Επιλογή τιμών από TOTEE")
      ArchCommand.AfterDo = Sub() Me.ThermalBridgesChanged()
      ArchCommand.AfterUndoOrRedo = Sub(a) ThermalBridgesChanged()
      ArchCommand.Execute(False)
      RaiseEvent DataChanged(ArchCommand, Me)
      _xpGrid.Update()
   End Sub
   Private Sub RemoveThermalBridgeButtonClicked(propertyName As String, currentlySelectedBridge As Elements.ThermalBridge)
      ' Removal assigns a new blank bridge (empty strings, zero value) rather than Nothing; undo
      ' restores the previous bridge object.
      Dim NewChange As New UndoableChange(_ActiveOpeningType, propertyName, CType(New Libraries.ThermalBridge("", "", 0D), Elements.ThermalBridge), currentlySelectedBridge, Nothing, "")
      _xpGrid.EndEdit()
      Dim ArchCommand = New UndoCommands.ArchElementCommand(NewChange, "Επιλογή τιμών από TOTEE")
      ArchCommand.AfterDo = Sub() Me.ThermalBridgesChanged()
      ArchCommand.AfterUndoOrRedo = Sub(a) ThermalBridgesChanged()
      ArchCommand.Execute(False)
      RaiseEvent DataChanged(ArchCommand, Me)
      _xpGrid.Update()
   End Sub


   ''' <summary>
   ''' Returns True in every case. While locked, undo and redo are ignored. Otherwise they rebind
   ''' the controls and raise DataChanged with no command, so the host can refresh without receiving
   ''' a new command.
   ''' </summary>
   Function [Action](cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
      If Locked Then Return True
      Select Case cmd.ToLowerInvariant
         Case "afterundo", "afterredo"
            UpdateControls()
            RaiseEvent DataChanged(Nothing, Me)
      End Select
      Return True
   End Function

   ''' <summary>
   ''' Keystrokes are accepted and ignored.
   ''' </summary>
   Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
   End Sub

   ''' <summary>
   ''' Requires a non-Nothing active type. It rebinds the localized controls, re-runs error
   ''' checking, then re-applies the grid visibility rules.
   ''' </summary>
   Private Sub UpdateControls()
      _Controls.SetDatasource(_ActiveOpeningType, "Openings")
      _ActiveOpeningType.CheckForErrors()

      UpdatePropertyGrid_PropertiesVisibility()
   End Sub


   ''' <summary>
   ''' Rebuilds both sketches from scratch each time it is called. The 3D view looks from (5, -5, 1)
   ''' toward the origin. The 2D view is shown from the top in wireframe. Its ZoomScale(1.1) after
   ''' ZoomExtents leaves a margin around the sketch.
   ''' </summary>
   Private Sub UpdateDrawing()
      If Document3D Is Nothing Then Exit Sub
      If _ActiveOpeningType Is Nothing Then Exit Sub
      Document3D.Model.Entities.RemoveAll()
      Document3D.Model.Sections.RemoveAll()
      ConstructionTypeSketcher.AddOpeningType3D(Document3D, _ActiveOpeningType, 0, 0, True, False, 90, 0, 0)

      Document3D.CommandAction.LookAt(New gPoint(5, -5, 1), New gPoint(0, 0, 0))
      Document3D.ZoomExtents()
      Document3D.Redraw(True)

      'Display Opening
      Document2D.Model.Entities.RemoveAll()
      ConstructionTypeSketcher.AddOpeningType2D(Document2D, _ActiveOpeningType, Me.Units, 0, 0, 0)
      Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VTop(Document2D)
      Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Wire2d(Document2D)
      Document2D.ZoomExtents()
      Document2D.ZoomScale(1.1)
      Document2D.Redraw(True)
   End Sub

   ''' <summary>
   ''' An edit in a bound control rebinds and revalidates the type first, then forwards the command
   ''' with the originating control as sender rather than Me.
   ''' </summary>
   Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
      UpdateControls()
      RaiseEvent DataChanged(cmd, sender)
   End Sub

   ''' <summary>
   ''' Requires a non-Nothing active type; the label text comes entirely from the type's own
   ''' explanation.
   ''' </summary>
   Private Sub UpdateUExplanation()
      Me.LabelU.Text = ActiveOpeningType.GetUExplanation()
   End Sub
#End Region
End Class
End Namespace
