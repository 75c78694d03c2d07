' Provides an interactive tool that places manifold elements on the active floor, along with
' shared helpers for moving, editing and re-modelling existing manifolds. The tool's ManifoldType
' picks a default model from the project's product tables. Reset turns that model into a preview
' manifold at the origin. Each ActionDraw snaps the cursor to room or wall offset lines, then
' moves and rotates the preview's sketch to that point. A left mouse-up builds a real Manifold
' there and raises it as an undoable add command, then calls Reset for the next placement. The
' constructor must run before Activate, and Activate before any drawing, because the preview,
' toolset and floor geometry come from those steps.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural
Imports VelmeMex.Products.UndoCommands
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Snaps
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Piping.UI
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdTables
Imports VectorDraw.Render
Imports vdControls
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports Categories = VelmeMex.Products.Categories
Imports Label = System.Windows.Forms.Label

Namespace Tools
Public MustInherit Class ManifoldTool
    Implements ITool


#Region "Variables"

    Private _vd As VectorDrawBaseControl
    Private document As vdDocument
    Private _Project As IProjectWithPiping
    Private _Building As Building
    Private _StatusLabel As Label

    ''' <summary>
    ''' Only assigned here; the cursor is set directly through SetCursor instead.
    ''' </summary>
    Private _MouseCursor As CursorType = CursorType.defaultCursor

    Private _ContextMenu As ContextMenuStrip
    Private _CMArrow As ToolStripMenuItem
    ''' <summary>
    ''' Set when a right mouse-up opens the menu, so that the next mouse-up, which dismisses the
    ''' menu, is consumed rather than placing a manifold.
    ''' </summary>
    Private _ContextMenuIsVisible As Boolean

    ''' <summary>
    ''' Built once by InitializeToolset. Action("updateflats") sets it to Nothing to force a
    ''' rebuild.
    ''' </summary>
    Dim MyToolset As Toolset

#End Region 'Variables

#Region "Programmer"

    ''' <summary>
    ''' The values are explicit and not consecutive. Every member is a key in the elevation
    ''' dictionary in AddManifold, so any value added here needs an entry there as well.
    ''' </summary>
    Public Enum Type
        ApartmentManifold = 0
        BoilerRoomManifold = 1
        CustomMadeManifold = 3
        SanitaryManifold = 5
        ''' <summary>The kinds the heating tools name (distribution, with 2-way thermal valve, with 3-way
        ''' mixing valve): they take their model from the custom-made table, as any other type.</summary>
        DistributionManifold = 2
        ManifoldTP = 4
        ManifoldTPM_3WayMixing = 6
    End Enum

    ''' <summary>
    ''' Fixed by the constructor. It decides the tool name, the default model, the base elevation
    ''' and which property-grid fields appear.
    ''' </summary>
    Private Property ManifoldType As Type

    ''' <summary>
    ''' A type this does not list gives an empty name.
    ''' </summary>
    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Select Case ManifoldType
                Case Type.ApartmentManifold
                    Return "ManifoldTool"
                Case Type.BoilerRoomManifold
                    Return "MainManifoldTool"
                Case Type.CustomMadeManifold
                    Return "CustomManifoldTool"
                Case Type.SanitaryManifold
                    Return "SanitaryManifoldTool"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
        Get
            Return _ContextMenu
        End Get
    End Property

    Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
        Get
            Return MyToolset
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh list on each call, lower-casing every tool key in the toolset so that callers
    ''' can compare commands without regard to case.
    ''' </summary>
    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Dim commands As New List(Of String)
            For Each t In Toolset.GetTools(True, True, True)
                commands.Add(t.Key.ToLowerInvariant)
            Next
            Return commands
        End Get
    End Property

    Private Sub SetCursor(newCursor As CursorType)
        _vd.SetCursor(newCursor)
    End Sub

    Private ReadOnly Property ViewAction As Boolean
        Get
            ' While the document is in a view action, ActionDraw draws nothing and MouseUp places
            ' nothing.
            Return Architectural.Tools.Util.IsInViewAction(document)
        End Get
    End Property

    Private ReadOnly Property AutoRotate As Boolean
        Get
            ' Reads the state button created in InitializeToolset. The cast throws if the key is
            ' missing or names a tool of another kind.
            Return DirectCast(Toolset.GetTool("ManAutoRotate"), StateButton).Checked
        End Get
    End Property

    Private ReadOnly Property AngleInRads As Double
        Get
            ' The spinner holds degrees as a Decimal. It is widened to Double before conversion to
            ' radians.
            Return Angle.DToR(System.Convert.ToDouble(DirectCast(Toolset.GetTool("ManAngle"), NumericUpDown).Value), False)
        End Get
    End Property

#End Region ''Programmer

#Region "Properties of manifold models"

    ''' <summary>
    ''' Picks the first model in ManifoldTable with at least 6 ports, or else the table's first
    ''' model; an empty table gives Nothing. Example: ports 4, 8, 10 give the 8-port model; ports 2,
    ''' 4 give the 2-port model. Each entry must be a ManifoldModel, or the loop's cast throws.
    ''' </summary>
    Private ReadOnly Property SanitaryManifoldModel As ManifoldModel
        Get
            If _Project.DefaultValues.ManifoldTable.Models.Count > 0 Then
                Dim selectedModel As Model = _Project.DefaultValues.ManifoldTable.Models(0)
                For Each candidate As ManifoldModel In _Project.DefaultValues.ManifoldTable.Models
                    If candidate.Ports >= 6 Then
                        Return candidate
                    End If
                Next
                Return selectedModel
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same table and the same 6-port rule as SanitaryManifoldModel, so apartment and
    ''' sanitary tools start from the same model.
    ''' </summary>
    Private ReadOnly Property ApartmentManifoldModel As ManifoldModel
        Get
            If _Project.DefaultValues.ManifoldTable.Models.Count > 0 Then
                Dim selectedModel As Model = _Project.DefaultValues.ManifoldTable.Models(0)
                For Each candidate As ManifoldModel In _Project.DefaultValues.ManifoldTable.Models
                    If candidate.Ports >= 6 Then
                        Return candidate
                    End If
                Next
                Return selectedModel
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Takes the boiler-room table's first model without checking ports. It gives Nothing when the
    ''' table is absent or empty.
    ''' </summary>
    Private ReadOnly Property BoilerRoomManifoldModel As ManifoldModel
        Get
            If _Project.DefaultValues.BoilerRoomManifoldTable IsNot Nothing AndAlso _Project.DefaultValues.BoilerRoomManifoldTable.Models.Count > 0 Then
                Return _Project.DefaultValues.BoilerRoomManifoldTable.Models(0)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same search as the sanitary rule, but with a 3-port threshold. Example: ports 2, 3,
    ''' 5 give the 3-port model; ports 2, 2 give the first.
    ''' </summary>
    Private ReadOnly Property CustomMadeManifoldModel As ManifoldModel
        Get
            If _Project.DefaultValues.CustomMadeManifoldTable IsNot Nothing AndAlso _Project.DefaultValues.CustomMadeManifoldTable.Models.Count > 0 Then
                Dim selectedModel As Model = _Project.DefaultValues.CustomMadeManifoldTable.Models(0)
                For Each candidate As ManifoldModel In _Project.DefaultValues.CustomMadeManifoldTable.Models
                    If candidate.Ports >= 3 Then
                        Return candidate
                    End If
                Next
                Return selectedModel
            Else
                Return Nothing
            End If

        End Get
    End Property

#End Region 'Properties of manifold models

#Region "Functions of new manifold"

    ''' <summary>
    ''' Leaves the control, document, project and toolset unset, so members that read them need the
    ''' other constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' flatManager is assigned first because InitializeToolset asks it for the flats group.
    ''' InitializeToolset also runs before InitializeContextMenu, because its Strings calls load the
    ''' shared _Strings that the context menu reads directly.
    ''' </summary>
    Public Sub New(vd As VectorDrawBaseControl, Project As IProjectWithPiping, statusLabel As Label,
                   ManifoldType As Type, flatManager As FlatManager)
        Me.flatManager = flatManager
        _vd = vd
        document = vd.ActiveDocument
        _Project = Project
        _Building = Project.Building
        _StatusLabel = statusLabel
        Me.ManifoldType = ManifoldType
        InitializeToolset()
        InitializeContextMenu()
    End Sub

    Private Property _Point1 As aPoint = Nothing
    Private Property _AngleInDegrees1 As Double = 0.0
    ''' <summary>
    ''' Refilled from the active floor on each Activate. AddManifold searches the slabs to raise the
    ''' new manifold onto a floor slab's top.
    ''' </summary>
    Private _Walls As New List(Of Wall)
    Private _Slabs As New List(Of Slab)
    ''' <summary>
    ''' A template manifold at the origin with zero angle. Its sketch is translated and rotated to
    ''' the cursor on every ActionDraw, and MouseUp places nothing while it is Nothing.
    ''' </summary>
    Private _ManifoldPreview As Manifold

    Private flatManager As FlatManager


    ''' <summary>
    ''' Reloads floor geometry on each activation, so a change of active floor between uses is
    ''' picked up. With no model available for the tool's type, it warns and deactivates instead of
    ''' building a preview.
    ''' </summary>
    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) _
        Implements ITool.Activate
        SetCursor(CursorType.LittleSquareCursor)

        _Walls = _Project.Building.GetWalls(_Project.Building.ActiveFloor)
        _Slabs = _Project.Building.GetSlabs(_Project.Building.ActiveFloor)

        If MyManifoldModel Is Nothing Then
            MsgBox(Strings("Msg_NoDefaultCustomMadeManifoldFound"), MsgBoxStyle.Exclamation)
            DeactivateTool()
        Else
            Reset()
        End If

    End Sub

    ''' <summary>
    ''' The early exit makes this a one-time build per toolset. The keys "ManAutoRotate" and
    ''' "ManAngle" must stay in step with the lookups in AutoRotate, AngleInRads and AddManifold,
    ''' which cast them to StateButton and NumericUpDown.
    ''' </summary>
    Private Sub InitializeToolset()

        If MyToolset IsNot Nothing Then Exit Sub

        MyToolset = New Toolset("ManifoldTool")
        Dim rTab As New RibbonTab("TabModel", "Model", "", True)
        MyToolset.Ribbon.Tabs.Add(rTab)

        Dim newTool As Tool = Nothing
        Dim group As New RibbonGroup("GroupManifold", Strings("GroupManifold"))
        rTab.Groups.Add(group)

        newTool = New StateButton("ManAutoRotate", Strings("Tool_ManAutoRotate"), Strings("Tool_ManAutoRotate"),
                               "Architectural\auto_rotate_16.png", "Architectural\auto_rotate_32.png", Tool.ToolSize.Small, "ManRotAngle", Nothing, True)
        newTool.IsFirstInGroup = True
        group.Tools.Add(newTool)

        newTool = New NumericUpDown("ManAngle", "", 0, 5, 360, -360, 50, HorizontalAlignment.Right, 1, "ManRotAngle",
                      "Architectural\compass_16.png")
        group.Tools.Add(newTool)

        ' The flats group comes from flatManager, so the constructor must set it before this runs.
        rTab.Groups.Add(flatManager.GetFlatsGroup())

    End Sub


    ''' <summary>
    ''' Called after each placement, so the next preview reflects the current default model. The
    ''' preview sits at the origin with no flat, because MoveTo later translates its sketch by the
    ''' cursor position.
    ''' </summary>
    Public Sub Reset() Implements ITool.Reset
        _Point1 = Nothing
        _AngleInDegrees1 = 0.0
        If MyManifoldModel IsNot Nothing Then _ManifoldPreview = New Manifold(String.Empty, New Point(0, 0, 0, -1, -1), 0, 0.0, 0.0, MyManifoldModel, _Project.Building.ActiveFloor, Nothing, _Project)
    End Sub

    ''' <summary>
    ''' The full redraw removes the last preview figures before listeners hear Deactivate. No
    ''' elements are passed.
    ''' </summary>
    Public Sub DeactivateTool() Implements ITool.DeactivateTool
        document.Redraw(True)
        RaiseEvent Deactivate(Nothing)
    End Sub

    Private Sub ArrowClick(sender As Object, e As EventArgs)
        DeactivateTool()
    End Sub

    ''' <summary>
    ''' Holds a single item, which ends the tool through ArrowClick.
    ''' </summary>
    Private Sub InitializeContextMenu()
        _ContextMenu = New ContextMenuStrip
        _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("cmnuFinish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(_CMArrow)

        AddHandler _CMArrow.Click, AddressOf ArrowClick
    End Sub

#End Region ''Functions of new Manifold

#Region "Properties"

    Private Shared _Strings As LocalizedStrings = Nothing

    ''' <summary>
    ''' Loads the table for the current application language on first use and keeps it in a shared
    ''' field. Every instance shares it, and a later language change does not reload it.
    ''' </summary>
    Public Shared Function Strings(key As String, ParamArray params() As String) As String
        If _Strings Is Nothing Then _Strings = New LocalizedStrings("Heating\ManifoldTool_" & Application.Current.Language)
        Return _Strings.LocalizedString(key, params)
    End Function

    ''' <summary>
    ''' Builds a new edit toolset on each call. It holds only the accessory groups for the current
    ''' language, titled with the manifold group name.
    ''' </summary>
    Public Shared Function SelectedElementToolset(man As IPipeConnectableWithAccessories) As Toolset
        Dim editToolset As New Toolset("ManifoldEditToolset")
        Dim tab As New RibbonTab("TabModel", "Model", "", True)
        editToolset.Ribbon.Tabs.Add(tab)
        tab.AddGroups(RibbonGroups.GetAccessories(Application.Current.Language, Strings("GroupManifold")))
        Return editToolset
    End Function

    ''' <summary>
    ''' Offers every project table in the category of the element's current model. It returns
    ''' Nothing when the dialog is not confirmed, and the cast throws if the chosen model is not a
    ''' ManifoldModel.
    ''' </summary>
    Private Shared Function SelectModel(element As Manifold, project As IProjectWithProducts) As ManifoldModel
        Dim ModelCategory As Categories = Manager.Instance.GetModelCategory(element.Model)
        Dim ProjectractorModelTables As IEnumerable(Of ModelTable) = project.GetProductTables(ModelCategory)
        Dim frm As New frmSelectProjectProducts(ModelCategory, ProjectractorModelTables, project)

        If frm.ShowDialog(element.Model) = DialogResult.OK Then
            Return DirectCast(frm.SelectedModel, ManifoldModel)
        Else
            Return Nothing
        End If
    End Function

#Region "Move"

    ''' <summary>
    ''' A drag that starts on the tag point previews only the tag text, placed at the cursor. Any
    ''' other drag previews the whole sketch. The two translations together shift each figure by
    ''' tmpPoint minus Manifold.Point. Example: Point (2,3) and tmpPoint (3,5) give a shift of
    ''' (1,2).
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint,
                                          Manifold As Manifold) As List(Of vdFigure)
        If DownPoint = Manifold.TagPoint Then
            Return Architectural.Sketches.Util.GetTagFigures(vd.BaseControl.ActiveDocument, Manifold.TagText, Manifold.TagTextHeight, CurrentPoint, 0, Nothing, CType(6, VdConstHorJust), CType(8, VdConstVerJust)).ToList
        End If

        Dim dPoint As New Line(DownPoint, CurrentPoint, "")
        Dim tmpPoint As New Point(Manifold.Point)
        tmpPoint.Displace(dPoint)

        Dim figures As List(Of vdFigure) = Manifold.GetSketch(vd.BaseControl.ActiveDocument, False, Architectural.Sketches.Sketcher2D.SketchType.Full, Nothing).Figures
        Dim m As New Matrix
        m.TranslateMatrix(-1 * Manifold.Point.TogPoint)
        m.TranslateMatrix(tmpPoint.TogPoint)
        For Each f In figures
            f.Transformby(m)
        Next

        Return figures
    End Function

    ''' <summary>
    ''' A drag from the tag point changes only the tag's X and Y. Otherwise the manifold point and
    ''' tag point are displaced by the same drag. For each connected pipe, the segment touching this
    ''' manifold is moved with them: the last segment when the pipe ends here, and the first segment
    ''' otherwise.
    ''' </summary>
    Public Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, Manifold As Manifold) As List(Of UndoableChange)
        If FromPoint = Manifold.TagPoint Then
            Dim lst As New List(Of UndoableChange)
            lst.Add(New UndoableChange(Manifold.TagPoint, "X", ToPoint.X, Nothing, ""))
            lst.Add(New UndoableChange(Manifold.TagPoint, "Y", ToPoint.Y, Nothing, ""))
            Return lst
        Else
            Dim changeList As New List(Of UndoableChange)
            changeList.Add(New UndoableChange(Manifold, "Point", Manifold.Point.GetDisplaced(FromPoint, ToPoint), Nothing, ""))
            changeList.Add(New UndoableChange(Manifold, "TagPoint", Manifold.TagPoint.GetDisplaced(FromPoint, ToPoint), Nothing, ""))

            For Each conPipe As ConnectionPipe In Manifold.ConnectedPipes
                Dim RefLine As Line = conPipe.Polyline.FirstSegment
                If conPipe.ToElement Is Manifold Then RefLine = conPipe.Polyline.LastSegment

                ' The pipe tool comes from the derived class, so each concrete manifold tool
                ' decides how its pipes are edited.
                Dim conPipeEditor As New ConnectionPipeEditor(GetPipeTool())

                changeList.AddRange(conPipeEditor.GetLineSegmentMoveChanges(FromPoint, ToPoint, RefLine, conPipe, False, 0, ""))
            Next

            Return changeList
        End If
    End Function

    Protected MustOverride Function GetPipeTool() As PipeTool

#End Region 'Move

#Region "Property grid"

    ''' <summary>
    ''' An empty selection leaves the grid untouched. A single selected element must be a Manifold,
    ''' or the cast throws.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, selection As List(Of Element)) Implements ITool.InitializePropertyGrid
        If selection.Count = 1 Then InitializePropertyGridSingleItem(proGrid, DirectCast(selection.Single, Manifold))
        If selection.Count > 1 Then InitializePropertyGridForMultipleItems(proGrid, selection)
    End Sub

    ''' <summary>
    ''' Adds Flat and Floor to the grid as it stands, without first calling Initialize.
    ''' </summary>
    Public Sub InitializePropertyGridMultipleItems(proGrid As XPropertyGrid, manifolds As IEnumerable(Of Manifold))
        proGrid.AddProperties({"Flat", "Floor"}, True, True)
    End Sub

    ''' <summary>
    ''' Multiple selections get only the floor name, read-only, and a Flat drop-down listing the
    ''' building's flats.
    ''' </summary>
    Public Sub InitializePropertyGridForMultipleItems(proGrid As XPropertyGrid, Selection As List(Of Element))
        proGrid.Initialize(New String() {}, True, False)
        proGrid.AddProperties({"Floor.Name", "Flat"}, True, True)

        proGrid.Properties("Floor.Name").AllowEdit = False

        XPropertyGrid.InitializeDropDownList(proGrid, "Flat", "Cat_General", _Project.Building.Flats.Select(Function(i) New XComboItem(i.Name, i)))

    End Sub

    ''' <summary>
    ''' The grid is cleared first, then the fields are added in groups. The fields that follow the
    ''' application check depend on the tool's own ManifoldType, not on the selected manifold.
    ''' </summary>
    Sub InitializePropertyGridSingleItem(proGrid As XPropertyGrid, man As Manifold)
        proGrid.Initialize(New String() {}, True, False)

        proGrid.AddProperties({"Name"}, True, False)
        proGrid.AddProperties({"Flat", "ManifoldType", "ModelTable.ManufacturerName", "ModelTable.CategoryName", "UNBOUND_ModelTable", "Model"}, True, True)

        proGrid.Properties("ManifoldType").Category = "Cat_General"

        proGrid.Properties("ModelTable.ManufacturerName").Name = Strings("Tool_HELBrandName")
        proGrid.Properties("ModelTable.ManufacturerName").Description = Strings("Tooltip_HELBrandName")
        proGrid.Properties("ModelTable.ManufacturerName").Category = "Cat_Model"
        proGrid.Properties("ModelTable.ManufacturerName").AllowEdit = False

        proGrid.Properties("ModelTable.CategoryName").Name = Strings("Tool_HELSeries")
        proGrid.Properties("ModelTable.CategoryName").Description = Strings("Tooltip_HELSeries")
        proGrid.Properties("ModelTable.CategoryName").Category = "Cat_Model"
        proGrid.Properties("ModelTable.CategoryName").AllowEdit = False

        XPropertyGrid.InitializeDropDownList(proGrid, "Flat", "Cat_General", _Project.Building.Flats.Select(Function(i) New XComboItem(i.Name, i)))

        With proGrid.Properties("UNBOUND_ModelTable")
            .Name = Strings("Tool_Type")
            .Category = "Cat_Model"

            .ButtonImage = Imaging.Utils.GetImage("common\table.png")
            .EditorType = PropertiesGrid.EditorTypes.ButtonEditor
            ' The table name is unbound and shown as text. A dash stands in when the manifold has
            ' no table.
            .UnboundValue = If(man.ModelTable Is Nothing, "-", man.ModelTable.Name)
        End With

        With proGrid.Properties("Model")
            .Name = Strings("Tool_Model")
            .Category = "Cat_Model"

            .EditorType = PropertiesGrid.EditorTypes.ComboBox
            .ComboBoxItems.Clear()
            ' Without a model, the Model combo stays empty until a table is chosen through the
            ' button.
            If man.Model IsNot Nothing Then
                .ComboBoxItems.AddRange(man.ModelTable.Models.Select(Function(m) New XComboItem(m.Name, m)))
            End If
        End With

        ' In the piping application, water-demand fields are shown; elsewhere, flow fields are
        ' shown. Each "ModeManually" flag controls whether its value can be edited, and
        ' PropertyGrid_ChangedData keeps that in step after edits.
        If _Project.ApplicationID = Applications.IDs.Piping Then
            If ManifoldType = Type.SanitaryManifold Then
                proGrid.AddProperties({"NoOfMissingHotPorts", "SumQr_DHWModeManually", "SumQr_DHW", "Qs_DHW", "f_DHW", "SumQr_DCWModeManually", "SumQr_DCW", "Qs_DCW", "f_DCW", "BuildingKindAndCurve"}, True, True)

                proGrid.Properties("NoOfMissingHotPorts").Category = "Cat_Model"

            ElseIf ManifoldType = Type.CustomMadeManifold Then
                proGrid.AddProperties({"NoOfHeaders", "SumQr_DHWModeManually", "SumQr_DHW", "Qs_DHW", "f_DHW", "SumQr_DCWModeManually", "SumQr_DCW", "Qs_DCW", "f_DCW", "BuildingKindAndCurve"}, True, True)
                ' The header count can be edited only while no pipe route is attached, either
                ' incoming or outgoing.
                proGrid.Properties("NoOfHeaders").AllowEdit = man.IncomingPipeRoute Is Nothing AndAlso man.OutgoingPipeRoutes.Count = 0
            Else
                proGrid.AddProperties({"SumQr_DHWModeManually", "SumQr_DHW", "Qs_DHW", "f_DHW", "SumQr_DCWModeManually", "SumQr_DCW", "Qs_DCW", "f_DCW", "BuildingKindAndCurve"}, True, True)
            End If

            proGrid.Properties("SumQr_DHWModeManually").AllowEdit = True
            proGrid.Properties("SumQr_DHW").AllowEdit = man.SumQr_DHWModeManually

            proGrid.Properties("SumQr_DCWModeManually").AllowEdit = True
            proGrid.Properties("SumQr_DCW").AllowEdit = man.SumQr_DCWModeManually

        Else
            proGrid.AddProperties({"IsSplitterElement", "GModeManually", "G"}, True, True)

            proGrid.Properties("GModeManually").AllowEdit = True
            proGrid.Properties("G").AllowEdit = man.GModeManually
        End If

        proGrid.AddProperties({"SketchTagIn2D", "TagText", "TagTextHeight", "Point", "Elevation", "Floor.Name", "Angle", "Width", "Depth"}, True, True)

        proGrid.Properties("Floor.Name").Category = "Cat_Layout"
        proGrid.Properties("Floor.Name").AllowEdit = False

        ' Point uses the offset editor and exposes only X and Y.
        With proGrid.Properties("Point")
            .EditorType = PropertiesGrid.EditorTypes.Offset
            .Category = "Cat_Layout"
            .AddSubProperties(New String() {"X", "Y"}, True, False)
        End With

    End Sub

    ''' <summary>
    ''' Only the two unbound keys, compared without regard to case, produce changes; any other name
    ''' returns an empty list. A table choice of Nothing produces no change. When a table change is
    ''' made, it is marked as modifying the manifold.
    ''' </summary>
    Public Shared Function GetPropertyChanges(propGrid As XPropertyGrid, man As Manifold, propertyName As String, NewValue As Object) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        Select Case propertyName.ToLowerInvariant
            Case "unbound_modeltable"
                Dim oldModelTable As Object = man.ModelTable
                Dim oldModel As Object = man.Model

                If NewValue IsNot Nothing Then

                    changes.Add(New UndoableChange(man, "ModelTable", NewValue, oldModelTable, Nothing, ""))
                    changes(0).ElementModified = man
                End If
            Case "unbound_model"
                changes.Add(New UndoableChange(man, "Model", NewValue, man.Model, Nothing, ""))

        End Select

        Return changes
    End Function

    ''' <summary>
    ''' Runs after a change has been applied, and reads the bound object's new state. Toggling a
    ''' manual-mode flag flips whether its value can be edited. A table change refills the Model
    ''' combo, which is left empty when the new table is Nothing. The grid is refreshed in every
    ''' case.
    ''' </summary>
    Public Shared Sub PropertyGrid_ChangedData(propGrid As XPropertyGrid, cmd As Command, propertyItem As PropertiesGrid.PropData, boundObject As Manifold)

        Select Case propertyItem.FullPath.ToLowerInvariant
            Case "gmodemanually"
                propGrid.Properties("G").AllowEdit = boundObject.GModeManually
            Case "sumqr_dhwmodemanually"
                propGrid.Properties("SumQr_DHW").AllowEdit = boundObject.SumQr_DHWModeManually
            Case "sumqr_dcwmodemanually"
                propGrid.Properties("SumQr_DCW").AllowEdit = boundObject.SumQr_DCWModeManually

            Case "unbound_modeltable"
                With propGrid.Properties("Model")
                    .ComboBoxItems.Clear()
                    If boundObject.ModelTable IsNot Nothing Then
                        .ComboBoxItems.AddRange(boundObject.ModelTable.Models.Select(Function(m) New XComboItem(m.Name, m)))
                        .UnboundValue = boundObject.Model
                    End If
                End With
                propGrid.UpdateComboItems("Model")
            Case "unbound_model"
        End Select

        propGrid.UpdateProperties(False, False)
    End Sub

    ''' <summary>
    ''' The table button yields two changes, table first and then model, with the model change
    ''' marked as modifying the manifold. It also updates the grid display at once. If the dialog is
    ''' cancelled, nothing changes. Both accessory buttons open the same editor against the tool's
    ''' own project; an editor returning Nothing adds no changes.
    ''' </summary>
    Public Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, manifold As Manifold,
                                      project As IProjectWithProducts, Optional VDControl3D As VectorDrawBaseControl = Nothing) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        Select Case propertyPath.ToLowerInvariant
            Case "unbound_modeltable"
                Dim newModel = SelectModel(manifold, project)
                If newModel IsNot Nothing Then
                    changes.Add(New UndoableChange(manifold, "ModelTable", newModel.Table, manifold.ModelTable, Nothing, ""))
                    changes.Add(New UndoableChange(manifold, "Model", newModel, manifold.Model, Nothing, ""))
                    changes(changes.Count - 1).ElementModified = manifold
                    pg.Properties("UNBOUND_ModelTable").UnboundValue = newModel.Table.Name

                    With pg.Properties("Model")
                        .ComboBoxItems.Clear()
                        .ComboBoxItems.AddRange(newModel.Table.Models.Select(Function(m) New XComboItem(m.Name, m)))
                    End With
                    pg.UpdateComboItems("Model")
                End If
            Case "inletaccessories"
                Dim cmd = Piping.UI.Util.EditElementAccessories(_Project, VDControl3D, manifold, Nothing)
                If cmd IsNot Nothing Then changes.AddRange(cmd.Changes)
            Case "outletaccessories"
                Dim cmd = Piping.UI.Util.EditElementAccessories(_Project, VDControl3D, manifold, Nothing)
                If cmd IsNot Nothing Then changes.AddRange(cmd.Changes)
        End Select

        Return changes
    End Function

#End Region '"Property grid"

#End Region ''Properties

#Region "ActionDraw"

    ''' <summary>
    ''' Rebuilds the preview from scratch on each call. During unit tests it returns the figures
    ''' without rendering them.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean,
                               ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
        If ViewAction Then Return ActionDrawResult.Empty
        ' The cast throws if the action is not an ActionManager.
        Dim VDAction As VectorDraw.Actions.BaseAction = DirectCast(action, ActionManager)

        actionDrawFigures.Clear()

        Dim currentPoint As Point = GetCurrentPoint()
        SetCursor(CursorType.LittleSquareCursor)

        ' Shows the snapped point in the status label, formatted by its own Description with an
        ' argument of 3.
        _StatusLabel.Text = currentPoint.Description(3, False)

        actionDrawFigures.AddRange(GetActionDrawFigures(currentPoint))

        Dim result As New ActionDrawResult(actionDrawFigures, "", Nothing)
        If UnitTestsUtil.InUnitTests Then Return result

        For Each fig As vdFigure In actionDrawFigures
            fig.Draw(VDAction.Render)
        Next

        Return result

    End Function

    ''' <summary>
    ''' Kept as a field so that ClearActionDrawFigures can mark the figures last drawn as deleted.
    ''' </summary>
    Private actionDrawFigures As New List(Of vdFigure)


    ''' <summary>
    ''' The order of steps matters. The sketch is first moved so its origin lands on the cursor,
    ''' then rotated about that same point so it turns in place. Snap guide figures are added last
    ''' so they are neither moved nor rotated.
    ''' </summary>
    Private Function GetActionDrawFigures(location As Point) As List(Of vdFigure)
        Dim figuresList As New List(Of vdFigure)
        figuresList.AddRange(_ManifoldPreview.GetSketch(_vd.ActiveDocument, False, Architectural.Sketches.Sketcher2D.SketchType.Full, Nothing).Figures)
        MoveTo(figuresList, location)
        RotateAround(figuresList, location)
        If TypeOf location Is SnappedPoint Then figuresList.AddRange(DirectCast(location, SnappedPoint).SnapFigures)
        Return figuresList
    End Function

    Private Sub MoveTo(figures As List(Of vdFigure), location As Point)
        Dim mToP As New VectorDraw.Geometry.Matrix
        mToP.TranslateMatrix(location.TogPoint)
        figures.ForEach(Sub(f) f.Transformby(mToP))
    End Sub

    ''' <summary>
    ''' Rotates figures around the given pivot point.
    ''' </summary>
    Private Sub RotateAround(figures As List(Of vdFigure), pivot As Point)
        ' Moves the pivot to the origin, rotates, and moves it back. Without a snap angle, the two
        ' translations cancel and the figures are unchanged, so the preview never follows the
        ' ManAngle spinner.
        Dim rotationAngle As Double? = GetFiguresRotationAngle(pivot)
        Dim mRot As New VectorDraw.Geometry.Matrix
        mRot.TranslateMatrix(-1 * pivot.TogPoint)
        If rotationAngle IsNot Nothing Then mRot.RotateZMatrix(rotationAngle.Value)
        mRot.TranslateMatrix(pivot.TogPoint)
        figures.ForEach(Sub(f) f.Transformby(mRot))
    End Sub

    ''' <summary>
    ''' A room snap uses the snapped segment's angle, plus π when the room outline is
    ''' counter-clockwise. For example, a segment at 0 in a counter-clockwise room gives π. A wall
    ''' snap always adds π to the wall line's angle, so a wall at π/2 gives 3π/2. Any other point
    ''' gives Nothing.
    ''' </summary>
    Private Function GetFiguresRotationAngle(location As Point) As Double?
        If TypeOf location Is RoomSnappedPoint Then
            Dim rp = DirectCast(location, RoomSnappedPoint)
            Dim rotAngle = rp.RoomPolylineSegment.Angle
            If Not rp.Room.Polyline.IsClockwise Then rotAngle += Math.PI
            Return rotAngle
        End If

        If TypeOf location Is WallSnappedPoint Then
            Dim rp = DirectCast(location, WallSnappedPoint)
            Dim rotAngle = rp.WallLine.Angle + Math.PI
            Return rotAngle
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing unless the active action is an ActionManager. Snapping tries room offset
    ''' lines first, then wall offset lines, each with 0.5 and its own guide colour, before falling
    ''' back through Go.
    ''' </summary>
    Protected Overridable Function GetCurrentPoint() As Point

        If TryCast(document.ActiveLayOut.ActiveAction, ActionManager) Is Nothing Then Return Nothing
        Dim Project As IProjectWithBuilding = _Project
        Dim currentPoint As Point = New PointSnapper(Project.Building, document, PointSnapper.Options.Standard) _
            .TrySnapToRoomOffsetLines(0.5, Color.Green) _
            .TrySnapToWallOffsetLines(0.5, Color.DarkGray) _
            .Go(Nothing)

        Return currentPoint


    End Function

    Private Function TestWallPoint(currentPoint As aPoint) As Boolean
        'Test if currentPoint is on left, middle or right wallLine of any wall
        Dim wallPointTolerance As Double = 0.3 'm
        Dim oneExtraMultiplicatorForPoint As Double = 0.1 'm
        For Each wallItem In _Walls
            Dim pointLeft As Point = DirectCast(currentPoint, Point).GetProjection(wallItem.LeftLine, False)
            Dim pointMiddle As Point = DirectCast(currentPoint, Point).GetProjection(wallItem.MiddleLine, False)
            Dim pointRight As Point = DirectCast(currentPoint, Point).GetProjection(wallItem.RightLine, False)
            If pointLeft IsNot Nothing AndAlso pointRight IsNot Nothing AndAlso pointMiddle IsNot Nothing Then
                Dim pb As Point = (DirectCast(currentPoint, Point)).GetClosest(New List(Of Point) From {pointLeft, pointMiddle, pointRight})
                If (DirectCast(currentPoint, Point)).Distance2D(pb) < wallPointTolerance Then
                    Select Case pb
                        Case pointLeft
                            currentPoint.OnWallLine = "ext"
                        Case pointMiddle
                            currentPoint.OnWallLine = "mid"
                        Case pointRight
                            currentPoint.OnWallLine = "int"
                    End Select
                    If Not wallItem.IsPointInside(DirectCast(currentPoint, Point), 0.05) Then
                        pb = pb.Polar((DirectCast(pointLeft, Point)).GetAngle(DirectCast(currentPoint, Point)), oneExtraMultiplicatorForPoint / 2)
                    End If
                    DirectCast(currentPoint, Point).X = pb.X
                    DirectCast(currentPoint, Point).Y = pb.Y

                    currentPoint.TopMostElement = wallItem
                    currentPoint.WallLine = wallItem.MiddleLine
                    Return True
                End If
            End If
        Next
        Return False
    End Function

#End Region 'ActionDraw

#Region "MouseInput"

    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
        If e.Button <> MouseButtons.Left Then
        ElseIf ViewAction Then
        End If
    End Sub

    ''' <summary>
    ''' The branches are checked in order. A mouse-up while the menu shows only clears the flag. A
    ''' right mouse-up opens the menu at the cursor. During a view action, nothing happens. Any
    ''' other button places a manifold at the snapped point, provided a preview exists.
    ''' </summary>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

        If _ContextMenuIsVisible Then
            _ContextMenuIsVisible = False
        ElseIf e.Button = MouseButtons.Right Then
            _ContextMenuIsVisible = True
            _ContextMenu.Show(Cursor.Position)
        ElseIf ViewAction Then
        Else
            If _ManifoldPreview Is Nothing Then Exit Sub
            AddManifold(GetCurrentPoint())
        End If

    End Sub

#End Region '"MouseInput"

#Region "Action"

    ''' <summary>
    ''' Only "updateflats" is handled, compared without regard to case. It discards the toolset so
    ''' InitializeToolset can build it again with a fresh flats group.
    ''' </summary>
    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        Select Case cmd.ToLowerInvariant
            Case "updateflats"
                MyToolset = Nothing
                InitializeToolset()
        End Select
    End Sub
#End Region '"Action"

#Region "ToolStates"

    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
        ' Records the new tool state first. The flats combo then sets the building's active flat,
        ' which later placements use.
        Toolset.UpdateToolState(toolkey, e)

        Select Case toolkey.ToLowerInvariant
            Case "comboflats"
                _Project.Building.ActiveFlat = DirectCast(DirectCast(e, ComboboxChangedEventArgs).SelectedItem, Flat)
        End Select
    End Sub

#End Region 'ToolStates


#Region "Add Manifold"

    ''' <summary>
    ''' Evaluated on every read, so a change in the project tables shows up at the next Activate or
    ''' Reset. Any type not matched here falls through to the custom-made table.
    ''' </summary>
    Private ReadOnly Property MyManifoldModel As ManifoldModel
        Get
            Select Case ManifoldType
                Case Type.ApartmentManifold
                    Return ApartmentManifoldModel
                Case Type.SanitaryManifold
                    Return SanitaryManifoldModel
                Case Type.BoilerRoomManifold
                    Return BoilerRoomManifoldModel
            End Select
            Return CustomMadeManifoldModel
        End Get
    End Property

    ''' <summary>
    ''' Raises the manifold onto the top of the first non-ceiling slab that contains the point,
    ''' adding that to the type's base elevation. Example: a slab at 0.2 with thickness 0.1 on a
    ''' sanitary tool gives 0.6 + 0.3 = 0.9.
    ''' </summary>
    Private Sub AddManifold(currentPoint As Point)
        Dim elevationAddon As Double = 0

        For Each floorSlab In _Slabs
            If Not floorSlab.IsCeiling Then
                If floorSlab.OuterPolyline.Includes((currentPoint)) Then
                    elevationAddon = floorSlab.Elevation + floorSlab.Thickness
                    Exit For
                End If
            End If
        Next

        'palace manifold
        Dim angleInDegrees As Decimal = DirectCast(Toolset.GetTool("ManAngle"), NumericUpDown).Value
        ' A room or wall snap overrides the spinner. Its radians are converted to degrees, because
        ' the constructor receives the angle in degrees.
        Dim angleOfCurrentPoint = GetFiguresRotationAngle(currentPoint)

        If angleOfCurrentPoint IsNot Nothing Then angleInDegrees = CDec(Angle.RToD(angleOfCurrentPoint.Value, False))

        ' Numbers the name from the current manifold count. For example, four existing manifolds
        ' give "MNF5".
        Dim manName As String = String.Format("MNF{0}", _Building.CountElements(GetType(Manifold)) + 1)

        ' Converts 0.1 from the unit whose code is 801 into the building's length unit.
        Dim NKImportant As Double = UnitConverter.Convert(0.1, 801, _Building.LengthUnit)
        ' Holds an entry for each of the seven enum values, so the lookup below cannot miss for a
        ' declared type.
        Dim ElevationImportant = New Dictionary(Of Type, Double) From {
                {Type.ApartmentManifold, _Project.DefaultValues.FFL_PRMAN},
                {Type.BoilerRoomManifold, _Project.DefaultValues.FFL_BRMAN},
                {Type.CustomMadeManifold, _Project.DefaultValues.FFL_BRMAN},
                {Type.DistributionManifold, _Project.DefaultValues.FFL_BRMAN},
                {Type.ManifoldTP, _Project.DefaultValues.FFL_BRMAN},
                {Type.ManifoldTPM_3WayMixing, _Project.DefaultValues.FFL_BRMAN},
                {Type.SanitaryManifold, 0.6}}

        Dim newMan As New Manifold(manName, currentPoint, NKImportant, CDbl(angleInDegrees), ElevationImportant(ManifoldType) + elevationAddon, MyManifoldModel, _Building.ActiveFloor, _Building.ActiveFlat, _Project)

        newMan.Flat = _Building.ActiveFlat

        Dim room = _Building.Rooms.FirstOrDefault(Function(r) r.IsPointInside(currentPoint, 0.05))
        Dim rrType = _Building.GetHashCode()

        ' A room that contains the point, within 0.05, overrides the active flat with the room's
        ' own flat.
        If room IsNot Nothing Then newMan.Flat = room.Flat

        Dim changes As New List(Of UndoableChange)
        ' The element is added through a single undoable change, which listeners apply when they
        ' handle UndoableCommand. The tool does not add it itself.
        changes.Add(UndoableChange.AddToList(newMan, _Building.Elements, Nothing, "", -1))

        Dim cmd As New AddElementsCommand(changes, _Strings.LocalizedString("Msg_AddedManifold"))

        RaiseEvent UndoableCommand(cmd)

        ' Clears the state and builds a fresh preview for the next placement.
        Reset()
    End Sub

    Private Function finalAngleInRads(pt As aPoint) As Double
        Dim finalAngle As Double = AngleInRads
        If AutoRotate Then
            If TypeOf (pt.TopMostElement) Is Wall Then
                finalAngle += pt.WallLine.Angle
                If pt.OnWallLine.ToLowerInvariant = "ext" Then finalAngle += Math.PI
            End If
        End If
        Return finalAngle
    End Function

#End Region 'Add Manifold

#Region "KeyStroke"

    ''' <summary>
    ''' Only a bare Escape, with no modifier held, ends the tool.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
        If Not lAlt And Not lCtrl And Not lShift Then
            If KeyCode = System.Windows.Forms.Keys.Escape Then
                DeactivateTool()
            End If
        End If
    End Sub

#End Region 'KeyStroke

#Region "Events"
    ''' <summary>
    ''' Marks the last preview figures as deleted and redraws. The list itself is emptied at the
    ''' start of the next ActionDraw.
    ''' </summary>
    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures
        actionDrawFigures.ForEach(Sub(v) v.Deleted = True)
        _vd.ActiveDocument.Redraw(False)
    End Sub

    ''' <summary>
    ''' Runs before a command is applied, and looks only at its first change. When that change swaps
    ''' a manifold's Model, the secondary accessory lists are rebuilt to fit the new port count, so
    ''' both the old and new values must be ManifoldModel instances. The raw list ends up 2 ×
    ''' m2.Ports long: the first half is for the first block and the second half for the second
    ''' block. Example with m1.Ports = 4 and m2.Ports = 6: the first half takes entries 0..3 plus
    ''' two empty collections, and the second half takes entries 4+i = 4..7 plus two empty
    ''' collections.
    ''' </summary>
    Public Sub PrefilterCommand(ByVal cmd As Command) Implements ITool.PrefilterCommand
        If cmd.Changes.Count = 0 Then Exit Sub
        Dim ch = cmd.Changes(0)
        If TypeOf ch.DataObject Is Manifold Then
            Dim man = DirectCast(ch.DataObject, Manifold)

            ' Adds, removals and changes to other properties pass through untouched.
            If ch.ChangeType = UndoableChange.ChangeTypes.Property Then
                If ch.PropertyName = "Model" Then
                    Dim m1 = DirectCast(ch.OldValue, ManifoldModel)
                    Dim m2 = DirectCast(ch.NewValue, ManifoldModel)

                    Dim first As New List(Of ElementAccessories.PipeAccessoryCollection)
                    Dim second As New List(Of ElementAccessories.PipeAccessoryCollection)

                    ' Ports at or beyond the old count have no existing accessories, so they get
                    ' fresh empty collections. The old second block starts at m1.Ports.
                    For i = 0 To m2.Ports - 1
                        If i < m1.Ports Then
                            first.Add(man.SecondaryAccessoryLists(i))
                            second.Add(man.SecondaryAccessoryLists(m1.Ports + i))
                        Else
                            first.Add(New ElementAccessories.PipeAccessoryCollection)
                            second.Add(New ElementAccessories.PipeAccessoryCollection)
                        End If
                    Next
                    man.RawSecondaryAccessoryLists.Clear()
                    man.RawSecondaryAccessoryLists.AddRange(first)
                    man.RawSecondaryAccessoryLists.AddRange(second)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' DeactivateTool raises Deactivate with Nothing. UndoableCommand carries each new manifold to
    ''' whoever applies commands.
    ''' </summary>
    Public Event Deactivate(elements As List(Of Element)) Implements ITool.Deactivate
    Public Event UndoableCommand(cmd As Command) Implements ITool.UndoableCommand

    Public ReadOnly Property TypeOfElementsCreated As System.Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(Manifold)
        End Get
    End Property

    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
#End Region

#Region "mouse"
    ''' <summary>
    ''' Replaces the document used for view-action checks, snapping and redraw on deactivation.
    ''' ActionDraw sketches and ClearActionDrawFigures still use the control's active document.
    ''' </summary>
    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
        Me.document = document
    End Sub

    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

    End Sub

#End Region


End Class 'ManifoldTool
End Namespace
