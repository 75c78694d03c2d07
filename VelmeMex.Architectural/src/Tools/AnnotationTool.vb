' Lets the user place a text annotation in three clicks. Two left clicks fix a box, a third click
' outside the box fixes the arrow tip, and an input box supplies the text before the annotation
' goes to the building as an undoable command. The private stage state (_currentAction, _Point1,
' _Box) drives MouseUp, GetCurrentPoint and the per-frame ActionDraw preview. The arrow start on
' the box edge passes from TestArrowEndPoint to its callers in the ExtraProperties of the tested
' aPoint. The shared GetPreview and GetMoveChanges handle edits of existing annotations: they
' rebuild the box from Center, Width and Height, check a dragged arrow grip, edge grip or
' whole-body move, and return red preview figures or UndoableChange records that follow the same
' branches.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Undo
Imports vdControls
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.TSystem

Namespace Tools
    ''' <summary>
    ''' ITool implementation for placing annotations. Activate and Reset put it in the DrawRectangle
    ''' stage, and DeactivateTool ends it. DeactivateTool is called on a bare Escape, from the
    ''' Finish menu item, and after an annotation is added.
    ''' </summary>
    Public Class AnnotationTool
        Implements ITool

#Region " Declarations of events and variables "
        Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate
        ''' <summary>
        ''' Raised once per created annotation from AddAnnotation, carrying the AddElementsCommand
        ''' that holds the add change.
        ''' </summary>
        Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
        Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

        ''' <summary>
        ''' After construction only SetCursor uses this control, so cursor changes stay on it even
        ''' after SetDocument swaps the document.
        ''' </summary>
        Private _vd As vdFramedControl
        ''' <summary>
        ''' Taken from the control's active document at construction and replaceable through
        ''' SetDocument; previews, redraws and GetCurrentPoint all read it.
        ''' </summary>
        Private document As vdDocument
        Private _Building As Building
        Private _StatusLabel As System.Windows.Forms.Label
        Private _MouseCursor As CursorType = CursorType.Quadratic
        ''' <summary>
        ''' Stage of placement. It starts at DrawRectangle, and only MouseUp advances it to
        ''' SelectArrowPoint, while Activate and Reset return it to DrawRectangle.
        ''' </summary>
        Private _currentAction As ActionType = ActionType.DrawRectangle
        Private _ContextMenu As ContextMenuStrip
        Private _CMArrow As ToolStripMenuItem
        ''' <summary>
        ''' Set when the right-click menu is shown, so that the next MouseUp, the one that dismisses
        ''' or picks from the menu, is swallowed instead of being taken as a drawing click.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean
        Private _Strings As LocalizedStrings
        ''' <summary>
        ''' Ribbon built by InitializeToolset; BorderColor, BackColor and Transparency read the
        ''' settings for new annotations from its tools.
        ''' </summary>
        Private _Toolset As Toolset

        ''' <summary>
        ''' In DrawRectangle it holds the first box corner and is Nothing until the first click; in
        ''' SelectArrowPoint, MouseUp reuses it for the arrow tip.
        ''' </summary>
        Private _Point1 As aPoint = Nothing
        ''' <summary>
        ''' Box fixed by the second click. GetCurrentPoint and the preview read it only during
        ''' SelectArrowPoint, and Reset does not clear it.
        ''' </summary>
        Private _Box As Box = Nothing

        Public ReadOnly Property Name As String Implements ITool.Name
            Get
                Return "AnnotationTool"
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
        ''' Builds a new toolset with one Model tab and no groups or tools, separate from the
        ''' _Toolset built in InitializeToolset.
        ''' </summary>
        Public Function SelectedToolset(ann As Annotation) As Toolset
            Dim Toolset As New Toolset("AnnotationTool")
            Dim MainTab As New RibbonTab("TabModel", "Model", "", True)

            Toolset.Ribbon.Tabs.Add(MainTab)

            Return Toolset
        End Function

        ''' <summary>
        ''' While this is True, ActionDraw returns an empty result and MouseDown returns at once.
        ''' </summary>
        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Util.IsInViewAction(document)
            End Get
        End Property

        ''' <summary>
        ''' Returns a new empty list on each call, so the tool exposes no commands.
        ''' </summary>
        Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                Return New List(Of String)
            End Get
        End Property

        ''' <summary>
        ''' New annotations always get RectangleSimple. This one value feeds AddAnnotation, the
        ''' arrow test in GetCurrentPoint and the live preview, so they agree.
        ''' </summary>
        Public ReadOnly Property Style As Annotation.Styles
            Get
                Return Annotation.Styles.RectangleSimple
            End Get
        End Property

        ''' <summary>
        ''' Reads the picker registered under this key in InitializeToolset; the key and the
        ''' PopupColorPicker type must match that registration or the cast or member access fails.
        ''' </summary>
        Public ReadOnly Property BorderColor As Color
            Get
                Return CType(_Toolset.GetTool("AnnColor"), PopupColorPicker).SelectedColor
            End Get
        End Property

        Public ReadOnly Property BackColor As Color
            Get
                Return CType(_Toolset.GetTool("AnnBackColor"), PopupColorPicker).SelectedColor
            End Get
        End Property

        ''' <summary>
        ''' Value of the AnnTransparency spinner from InitializeToolset, converted to Double.
        ''' </summary>
        Public ReadOnly Property Transparency As Double
            Get
                Return CDbl(CType(_Toolset.GetTool("AnnTransparency"), NumericUpDown).Value)
            End Get
        End Property

        Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
            Get
                Return GetType(Annotation)
            End Get
        End Property

#End Region

#Region " Constructor, Activator and DeActivator "
        ''' <summary>
        ''' _Strings must be loaded before InitializeToolset and InitializeContextMenu, because both
        ''' look up localized captions through it; the resource name appends the current application
        ''' language to the AnnotationTool prefix.
        ''' </summary>
        Public Sub New(vd As vdFramedControl, Building As Building, StatusLabel As System.Windows.Forms.Label)
            _vd = vd
            document = vd.BaseControl.ActiveDocument
            _Building = Building
            _StatusLabel = StatusLabel
            _Strings = New LocalizedStrings("Architectural\AnnotationTool_" & Application.Current.Language)

            InitializeToolset()
            InitializeContextMenu()
        End Sub

        ''' <summary>
        ''' Starts a new placement: clears any pending first corner, shows the cross cursor and
        ''' returns to box drawing.
        ''' </summary>
        Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
            _Point1 = Nothing

            SetCursor(CursorType.Cross)

            _currentAction = ActionType.DrawRectangle
        End Sub

        ''' <summary>
        ''' Same steps as Activate; DeactivateTool calls it before redrawing so the next activation
        ''' starts clean.
        ''' </summary>
        Public Sub Reset() Implements ITool.Reset

            _Point1 = Nothing

            SetCursor(CursorType.Cross)

            _currentAction = ActionType.DrawRectangle
        End Sub

        ''' <summary>
        ''' Redrawing after Reset clears the red preview figures drawn by ActionDraw, and Deactivate
        ''' is then raised with no argument to notify subscribers.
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
        ''' Registers one Annotation group holding two colour pickers, black for the border and
        ''' white for the background by default, and the transparency spinner. The keys AnnColor,
        ''' AnnBackColor and AnnTransparency are the ones BorderColor, BackColor and Transparency
        ''' read back.
        ''' </summary>
        Private Sub InitializeToolset()
            _Toolset = New Toolset("FloorEditor")
            Dim MainTab As New RibbonTab("TabModel", "Model", "", True)
            _Toolset.Ribbon.Tabs.Add(MainTab)

            Dim Group As New RibbonGroup("GroupAnnotation", _Strings.LocalizedString("GroupAnnotation"))
            MainTab.Groups.Add(Group)
            Dim tool As Tool = New PopupColorPicker("AnnColor", "", _Strings.LocalizedString("Tool_Color"), "Architectural\annotation_color_16.png", "Architectural\annotation_color_16.png", "Color", Color.Black)
            Group.AddTool(tool)
            tool = New PopupColorPicker("AnnBackColor", "", _Strings.LocalizedString("Tool_BackColor"), "common\bucket_color_16.png", "common\bucket_color_16.png", "Color", Color.White)
            Group.AddTool(tool)
            tool = New NumericUpDown("AnnTransparency", "", 50, 10, 100, 0, 50, HorizontalAlignment.Right, 0, "", "common\eye16.png")
            CType(tool, NumericUpDown).ButtonGroup = "Color"
            Group.AddTool(tool)
        End Sub

        Private Sub ArrowClick(sender As Object, e As EventArgs)
            DeactivateTool()
        End Sub

        ''' <summary>
        ''' A single Finish item, shown by MouseUp on a right click, ends the tool through
        ''' ArrowClick.
        ''' </summary>
        Private Sub InitializeContextMenu()
            _ContextMenu = New ContextMenuStrip
            _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
            _ContextMenu.Items.Add(_CMArrow)

            AddHandler _CMArrow.Click, AddressOf ArrowClick
        End Sub

        ''' <summary>
        ''' Text and Center are listed only when exactly one element is selected, and only then does
        ''' Center get the point editor with X and Y sub-properties; the style, size and colour
        ''' properties are listed for any selection size.
        ''' </summary>
        Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Elements.Element)) Implements ITool.InitializePropertyGrid
            Dim l As New List(Of String)
            If Selection.Count = 1 Then l.AddRange({"Text", "Center"})
            l.AddRange({"Style", "Width", "Height", "TextAlign", "TextHeight",
                        "TextColor", "BorderColor", "BackColor", "Transparency"})
            proGrid.Initialize(l, True, False)

            If Selection.Count = 1 Then
                ' Properties("Center") is present here because the same single-selection test
                ' above added it to the list.
                Dim pd As PropertiesGrid.PropData = proGrid.Properties("Center")
                pd.EditorType = PropertiesGrid.EditorTypes.Point_Editor
                pd.Category = "Cat_General"
                pd.AddSubProperties({"X", "Y"}, True, False)
                pd = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Builds the red rubber-band figures and sets the cursor while an existing annotation is
        ''' dragged. With MovingGrip, a DownPoint equal to ArrowEndPoint or ArrowStartPoint drags
        ''' that arrow end, and any other grip is taken as an edge grip that resizes the box;
        ''' without MovingGrip the whole annotation moves. In the grip branches a rejected position
        ''' gives an empty list and the Disabled cursor. GetMoveChanges repeats this geometry to
        ''' build the undo records, so the two must change together.
        ''' </summary>
        Public Shared Function GetPreview(vd As vdFramedControl, Document As vdDocument, DownPoint As aPoint, CurrentPoint As aPoint, Ann As Annotation, MovingGrip As Boolean) As List(Of vdFigure)
            Dim Figures As New List(Of vdFigure)

            Dim BoxWidth = Ann.Width
            Dim BoxHeight = Ann.Height

            If MovingGrip Then
                If DownPoint = Ann.ArrowEndPoint Or DownPoint = Ann.ArrowStartPoint Then
                    Dim P(3) As Point
                    ' Corners run bottom-left, top-left, top-right, bottom-right: for Center
                    ' (10,10), Width 4 and Height 2 this gives (8,9), (8,11), (12,11) and (12,9).
                    P(0) = Ann.Center.Polar(-System.Math.PI / 2, BoxHeight / 2).Polar(System.Math.PI, BoxWidth / 2)
                    P(1) = P(0).Polar(System.Math.PI / 2, BoxHeight)
                    P(2) = P(1).Polar(0, BoxWidth)
                    P(3) = P(0).Polar(0, BoxWidth)

                    Dim BoxPline As New Geometry.Polyline(P)
                    BoxPline.IsClosed = True

                    If DownPoint = Ann.ArrowEndPoint Then
                        ' TestArrowEndPoint rejects a tip inside or on the box and, on success,
                        ' leaves the box point it found in CurrentPoint.ExtraProperties.
                        If TestArrowEndPoint(CurrentPoint, BoxPline, Ann.Style) Then
                            Dim PS As Point = Ann.ArrowStartPoint
                            Dim l = BoxPline.LineIntersections(New Line(Ann.ArrowStartPoint, CurrentPoint, ""), False)
                            ' When the straight line from the current start to the new tip meets
                            ' the box more than once, the start is moved to the point
                            ' TestArrowEndPoint stored; otherwise the old start is kept.
                            If TypeOf (CurrentPoint.ExtraProperties) Is Point AndAlso l IsNot Nothing AndAlso l.Count > 1 Then
                                PS = CType(CurrentPoint.ExtraProperties, Point)
                            End If
                            DocumentExtensions.SetCursor(vd, CursorType.Move)
                            Figures.AddRange(GetAnnotationPreview(Document, Ann.Style,
                                                                  Ann.Center,
                                                                  Ann.Width, Ann.Height,
                                                                  PS, CurrentPoint))
                        Else
                            DocumentExtensions.SetCursor(vd, CursorType.Disabled)
                        End If
                    ElseIf DownPoint = Ann.ArrowStartPoint Then
                        ' TestArrowStartPoint moves CurrentPoint itself onto the nearest box edge,
                        ' so the preview below draws the start at the snapped position rather than
                        ' the raw cursor.
                        If TestArrowStartPoint(CurrentPoint, BoxPline) Then
                            DocumentExtensions.SetCursor(vd, CursorType.Move)
                            Figures.AddRange(GetAnnotationPreview(Document, Ann.Style,
                                                                  Ann.Center,
                                                                  Ann.Width, Ann.Height,
                                                                  CurrentPoint, Ann.ArrowEndPoint))
                        Else
                            DocumentExtensions.SetCursor(vd, CursorType.Disabled)
                        End If
                    End If
                Else 'resize
                    ' For an edge grip the grabbed edge arrives as a Line in ExtraProperties; this
                    ' branch depends on it being there.
                    Dim l As Line = CType(DownPoint.ExtraProperties, Line)
                    Dim multiplier As Double = 2
                    ' The box stays centred on Center, so moving one edge by d changes that
                    ' dimension by 2d: dragging an edge 3 units outward adds 6. The sign turns
                    ' negative when the cursor is nearer the centre than the grab point was.
                    Dim Displacement As Double = multiplier * CurrentPoint.DistanceFromLine(l, False, Nothing)
                    If DownPoint.Distance2D(Ann.Center) > CurrentPoint.Distance2D(Ann.Center) Then Displacement *= -1

                    ' An edge whose length equals Width to 4 decimals is a top or bottom edge, so
                    ' dragging it changes Height, and a side edge changes Width. In a square box
                    ' every edge matches Width, so Height is chosen even for a side edge.
                    If System.Math.Round(System.Math.Abs(l.Length - Ann.Width), 4) = 0 Then
                        BoxHeight += Displacement
                    Else
                        BoxWidth += Displacement
                    End If

                    Dim P1(3) As Point
                    P1(0) = Ann.Center.Polar(-System.Math.PI / 2, BoxHeight / 2).Polar(System.Math.PI, BoxWidth / 2)
                    P1(1) = P1(0).Polar(System.Math.PI / 2, BoxHeight)
                    P1(2) = P1(1).Polar(0, BoxWidth)
                    P1(3) = P1(0).Polar(0, BoxWidth)

                    Dim BoxPline1 As New Geometry.Polyline(P1)
                    BoxPline1.IsClosed = True

                    ' The resize is previewed only if the arrow tip would still lie outside the
                    ' resized box; the preview keeps both arrow points where they are.
                    If TestArrowEndPoint(New aPoint(Ann.ArrowEndPoint), BoxPline1, Ann.Style) Then
                        DocumentExtensions.SetCursor(vd, CursorType.Move)
                        Figures.AddRange(GetAnnotationPreview(Document, Ann.Style, Ann.Center, BoxWidth, BoxHeight,
                                                              Ann.ArrowStartPoint, Ann.ArrowEndPoint))
                    Else
                        DocumentExtensions.SetCursor(vd, CursorType.Disabled)
                    End If
                End If
            Else 'Moving
                ' Center and both arrow points are displaced by the drag from DownPoint to
                ' CurrentPoint.
                Dim DeltaPoint As Point = Ann.Center.GetDisplaced(DownPoint, CurrentPoint)
                Dim DeltaP1 As Point = Ann.ArrowEndPoint.GetDisplaced(DownPoint, CurrentPoint)
                Dim DeltaP2 As Point = Ann.ArrowStartPoint.GetDisplaced(DownPoint, CurrentPoint)

                ' RectangleSimple keeps the tip fixed and moves only the box and the start. If the
                ' line from the moved start to the fixed tip crosses the moved box more than once,
                ' the start is replaced by the box point TestArrowEndPoint stores; only that side
                ' effect is used, not the Boolean result.
                If Ann.Style = Annotation.Styles.RectangleSimple Then
                    DeltaP1 = Ann.ArrowEndPoint
                    Dim P(3) As Point
                    P(0) = DeltaPoint.Polar(-System.Math.PI / 2, BoxHeight / 2).Polar(System.Math.PI, BoxWidth / 2)
                    P(1) = P(0).Polar(System.Math.PI / 2, BoxHeight)
                    P(2) = P(1).Polar(0, BoxWidth)
                    P(3) = P(0).Polar(0, BoxWidth)

                    Dim BoxPline As New Geometry.Polyline(P)
                    BoxPline.IsClosed = True

                    Dim A As New aPoint(Ann.ArrowEndPoint)
                    TestArrowEndPoint(A, BoxPline, Ann.Style)
                    Dim l = BoxPline.LineIntersections(New Line(DeltaP2, A, ""), False)
                    If TypeOf (A.ExtraProperties) Is Point AndAlso l IsNot Nothing AndAlso l.Count > 1 Then
                        DeltaP2 = CType(A.ExtraProperties, Point)
                    End If
                End If

                ' For other styles DeltaP1 is still the displaced tip, so all three points move
                ' together.
                Figures.AddRange(GetAnnotationPreview(Document, Ann.Style, DeltaPoint, Ann.Width, Ann.Height, DeltaP2, DeltaP1))
            End If

            Return Figures
        End Function

        ''' <summary>
        ''' Draws the annotation outline in red into document d. RectangleSimple adds a straight
        ''' arrow line with mark points at both ends, and the two filled-arrow styles splice a
        ''' triangular pointer into the outline. Any other style gets the plain box.
        ''' </summary>
        Private Shared Function GetAnnotationPreview(d As vdDocument, style As Annotation.Styles,
                                              Center As Point,
                                              Width As Double, Height As Double,
                                              ArrowStartPoint As Point, ArrowEndPoint As Point) As List(Of vdFigure)
            Dim Figures As New List(Of vdFigure)

            Dim P(3), P1 As Point
            P(0) = Center.Polar(-System.Math.PI / 2, Height / 2).Polar(System.Math.PI, Width / 2)
            P(1) = P(0).Polar(System.Math.PI / 2, Height)
            P(2) = P(1).Polar(0, Width)
            P(3) = P(0).Polar(0, Width)

            Dim BoxPline As New Geometry.Polyline(P)
            BoxPline.IsClosed = True

            If style = Annotation.Styles.RectangleSimple Then
                Dim l As New Line(ArrowStartPoint, ArrowEndPoint)
                Figures.Add(l.ToVdline(d, Color.Red))
                Figures.Add(Global.VelmeMex.Drawings.General.GetMarkPoint(l.FromPoint.TogPoint, d, Color.Red))
                Figures.Add(Global.VelmeMex.Drawings.General.GetMarkPoint(l.ToPoint.TogPoint, d, Color.Red))
            ElseIf style = Annotation.Styles.RectangleWithFilledArrow OrElse style = Annotation.Styles.RoundedRectangleWithFilledArrow Then
                ' Finds the edge onto which the arrow tip projects most closely; edges whose
                ' projection is Nothing are skipped.
                Dim minDist As Double = 9999
                Dim minP As Point = Nothing
                Dim minI As Integer = 0
                Dim ll = BoxPline.LineSegments
                For i = 0 To ll.Count - 1
                    P1 = ArrowEndPoint.GetProjection(ll(i))
                    If P1 IsNot Nothing AndAlso P1.Distance2D(ArrowEndPoint) < minDist Then
                        minDist = P1.Distance2D(ArrowEndPoint)
                        minP = P1
                        minI = i
                    End If
                Next

                ' If no edge gives a projection, the plain rectangular BoxPline built above is
                ' drawn unchanged.
                If minP IsNot Nothing Then
                    ' The pointer base starts at the edge corner nearer the projection and runs
                    ' along the edge from 1/8 to 3/8 of its length: on an edge of length 8 the
                    ' base points lie 1 and 3 units from that corner.
                    Dim minPV As Point = minP.GetClosest({ll(minI).FromPoint, ll(minI).ToPoint})
                    Dim ang = minPV.GetAngle(minP)
                    Dim P2 = minPV.Polar(ang, ll(minI).Length / 8)
                    Dim P3 = P2.Polar(ang, ll(minI).Length / 4)
                    BoxPline = New Geometry.Polyline()

                    ' The outline is rebuilt corner by corner, with base, tip and base inserted
                    ' right after the chosen edge's FromPoint. The base order flips when the
                    ' nearer corner is the ToPoint, so the vertices still run from FromPoint
                    ' toward ToPoint.
                    For i = 0 To ll.Count - 1
                        BoxPline.Vertexes.Add(New Vertex(ll(i).FromPoint))
                        If i = minI Then
                            If minPV = ll(i).FromPoint Then
                                BoxPline.Vertexes.Add(New Vertex(P2))
                                BoxPline.Vertexes.Add(New Vertex(ArrowEndPoint))
                                BoxPline.Vertexes.Add(New Vertex(P3))
                            Else
                                BoxPline.Vertexes.Add(New Vertex(P3))
                                BoxPline.Vertexes.Add(New Vertex(ArrowEndPoint))
                                BoxPline.Vertexes.Add(New Vertex(P2))
                            End If
                        End If
                    Next
                    BoxPline.IsClosed = True
                End If
            End If

            ' In every style the outline, spliced or plain, is added as the last figure.
            Figures.Add(BoxPline.ToVdPolyline(d, Color.Red))

            Return Figures
        End Function

        ''' <summary>
        ''' Turns a finished drag on an existing annotation into UndoableChange records of new and
        ''' old value. It follows the same branches as GetPreview, but FromPoint.IsGrip chooses grip
        ''' handling. A rejected position yields an empty list.
        ''' </summary>
        Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, Ann As Annotation) As List(Of UndoableChange)
            Dim changes As New List(Of Undo.UndoableChange)

            Dim BoxWidth = Ann.Width
            Dim BoxHeight = Ann.Height

            If FromPoint.IsGrip Then
                If FromPoint = Ann.ArrowEndPoint Or FromPoint = Ann.ArrowStartPoint Then
                    Dim P(3) As Point
                    P(0) = Ann.Center.Polar(-System.Math.PI / 2, BoxHeight / 2).Polar(System.Math.PI, BoxWidth / 2)
                    P(1) = P(0).Polar(System.Math.PI / 2, BoxHeight)
                    P(2) = P(1).Polar(0, BoxWidth)
                    P(3) = P(0).Polar(0, BoxWidth)

                    Dim BoxPline As New Geometry.Polyline(P)
                    BoxPline.IsClosed = True

                    If FromPoint = Ann.ArrowEndPoint Then
                        If TestArrowEndPoint(CurrentPoint, BoxPline, Ann.Style) Then
                            ' The new tip is a new Point built from the cursor point, and the old
                            ' ArrowEndPoint is recorded as the undo value.
                            changes.Add(New Undo.UndoableChange(Ann, "ArrowEndPoint",
                                                                New Point(CType(CurrentPoint, Point)),
                                                                Ann.ArrowEndPoint))

                            Dim l = BoxPline.LineIntersections(New Line(Ann.ArrowStartPoint, CType(CurrentPoint, Point), ""), False)
                            ' Same through-the-box rule as in GetPreview: the start is re-anchored
                            ' only when the start-to-tip line meets the box more than once.
                            If TypeOf (CurrentPoint.ExtraProperties) Is Point AndAlso l IsNot Nothing AndAlso l.Count > 1 Then
                                changes.Add(New Undo.UndoableChange(Ann, "ArrowStartPoint",
                                                                    CType(CurrentPoint.ExtraProperties, Point),
                                                                    Ann.ArrowStartPoint))
                            End If
                        End If
                    ElseIf FromPoint = Ann.ArrowStartPoint Then
                        ' TestArrowStartPoint has already snapped CurrentPoint onto the nearest
                        ' edge, so the recorded start lies on the box outline.
                        If TestArrowStartPoint(CurrentPoint, BoxPline) Then
                            changes.Add(New Undo.UndoableChange(Ann, "ArrowStartPoint",
                                                                New Point(CType(CurrentPoint, Point)),
                                                                Ann.ArrowStartPoint))
                        End If
                    End If
                Else 'resize
                    Dim l As Line = CType(FromPoint.ExtraProperties, Line)
                    Dim multiplier As Double = 2
                    Dim Displacement As Double = multiplier * CurrentPoint.DistanceFromLine(l, False, Nothing)
                    If FromPoint.Distance2D(Ann.Center) > CurrentPoint.Distance2D(Ann.Center) Then Displacement *= -1

                    If System.Math.Round(System.Math.Abs(l.Length - Ann.Width), 4) = 0 Then
                        BoxHeight += Displacement
                    Else
                        BoxWidth += Displacement
                    End If

                    Dim P1(3) As Point
                    P1(0) = Ann.Center.Polar(-System.Math.PI / 2, BoxHeight / 2).Polar(System.Math.PI, BoxWidth / 2)
                    P1(1) = P1(0).Polar(System.Math.PI / 2, BoxHeight)
                    P1(2) = P1(1).Polar(0, BoxWidth)
                    P1(3) = P1(0).Polar(0, BoxWidth)

                    Dim BoxPline1 As New Geometry.Polyline(P1)
                    BoxPline1.IsClosed = True
                    Dim AP = New aPoint(Ann.ArrowEndPoint)
                    If TestArrowEndPoint(AP, BoxPline1, Ann.Style) Then
                        ' The same edge-length test picks Height or Width, and the new value is
                        ' the old one plus Displacement: Width 4 with an edge dragged 1 unit
                        ' outward becomes 6.
                        If System.Math.Round(System.Math.Abs(l.Length - Ann.Width), 4) = 0 Then
                            changes.Add(New Undo.UndoableChange(Ann, "Height", Ann.Height + Displacement, Ann.Height))
                        Else
                            changes.Add(New Undo.UndoableChange(Ann, "Width", Ann.Width + Displacement, Ann.Width))
                        End If
                        ' When the test stored a Point for the unchanged tip, the start is moved
                        ' to it so that it stays on the resized outline.
                        If TypeOf AP.ExtraProperties Is Point Then
                            changes.Add(New Undo.UndoableChange(Ann, "ArrowStartPoint", AP.ExtraProperties, Ann.ArrowStartPoint))
                        End If
                        ' changes(0) is the Height or Width entry added just above, so this index
                        ' exists whenever the test passed.
                        changes(0).ElementModified = Ann
                    End If
                End If
            Else 'Moving
                Dim DeltaPoint As Point = Ann.Center.GetDisplaced(FromPoint, CurrentPoint)
                Dim DeltaP1 As Point = Ann.ArrowEndPoint.GetDisplaced(FromPoint, CurrentPoint)
                Dim DeltaP2 As Point = Ann.ArrowStartPoint.GetDisplaced(FromPoint, CurrentPoint)

                ' The Center change is added first in every move, which is why changes(0) can
                ' carry ElementModified below.
                changes.Add(New Undo.UndoableChange(Ann, "Center", DeltaPoint, Ann.Center))

                ' Only when the style value is 0 and the annotation's floor has exactly one
                ' selected element is the tip left in place, with just the start recorded.
                ' Otherwise both arrow points follow the drag.
                If Ann.Style = 0 AndAlso Ann.Floor.Selection.Count = 1 Then
                    Dim P(3) As Point
                    P(0) = DeltaPoint.Polar(-System.Math.PI / 2, BoxHeight / 2).Polar(System.Math.PI, BoxWidth / 2)
                    P(1) = P(0).Polar(System.Math.PI / 2, BoxHeight)
                    P(2) = P(1).Polar(0, BoxWidth)
                    P(3) = P(0).Polar(0, BoxWidth)

                    Dim BoxPline As New Geometry.Polyline(P)
                    BoxPline.IsClosed = True

                    Dim A As New aPoint(Ann.ArrowEndPoint)
                    TestArrowEndPoint(A, BoxPline, Ann.Style)
                    Dim l = BoxPline.LineIntersections(New Line(DeltaP2, A, ""), False)
                    If TypeOf (A.ExtraProperties) Is Point AndAlso l IsNot Nothing AndAlso l.Count > 1 Then
                        DeltaP2 = CType(A.ExtraProperties, Point)
                    End If

                    changes.Add(New Undo.UndoableChange(Ann, "ArrowStartPoint", DeltaP2, Ann.ArrowStartPoint))
                Else
                    changes.Add(New Undo.UndoableChange(Ann, "ArrowEndPoint", DeltaP1, Ann.ArrowEndPoint))
                    changes.Add(New Undo.UndoableChange(Ann, "ArrowStartPoint", DeltaP2, Ann.ArrowStartPoint))
                End If

                changes(0).ElementModified = Ann
            End If

            Return changes
        End Function

        ''' <summary>
        ''' Decides whether a point may serve as an arrow tip for the given box. When it may, the
        ''' box point the arrow should start from is stored in the tested point's ExtraProperties,
        ''' and callers read it from there. A point inside the box or within 0.0001 of the outline
        ''' is rejected.
        ''' </summary>
        Private Shared Function TestArrowEndPoint(ArrowEndPoint As aPoint, BoxPline As Geometry.Polyline, style As Annotation.Styles) As Boolean
            If BoxPline.Includes(ArrowEndPoint) OrElse BoxPline.IsPointOnPolyline(ArrowEndPoint, 0.0001) Then Return False

            Dim minValidP As aPoint = Nothing
            Dim minIntersect As Point = Nothing
            Dim minDist As Double = 9999

            ' For each edge the tip's projection is taken, and minIntersect is passed to
            ' Intersects together with the line from the tip to the box centre. The nearest
            ' projection keeps whatever minIntersect holds at that moment.
            For Each segment In BoxPline.LineSegments
                Dim C = ArrowEndPoint.GetProjection(segment)
                segment.Intersects(New Line(ArrowEndPoint, BoxPline.Center, ""),
                                  minIntersect)

                If C IsNot Nothing AndAlso ArrowEndPoint.Distance2D(C) < minDist Then
                    minDist = ArrowEndPoint.Distance2D(C)
                    minValidP = New aPoint(C)
                    minValidP.ExtraProperties = minIntersect
                End If
            Next

            ' RectangleSimple succeeds as soon as minIntersect is set; other styles need at least
            ' one projection and hand on the meeting point kept with the nearest one.
            If style = Annotation.Styles.RectangleSimple Then
                If minIntersect IsNot Nothing Then
                    ArrowEndPoint.ExtraProperties = minIntersect
                    Return True
                End If
            ElseIf minValidP IsNot Nothing Then
                ArrowEndPoint.ExtraProperties = minValidP.ExtraProperties
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Moves the given point onto its nearest projection on any box edge, changing X and Y in
        ''' place, and returns True. It returns False and leaves the point unchanged when no edge
        ''' yields a projection. Unlike TestArrowEndPoint it has no inside-the-box rejection.
        ''' </summary>
        Private Shared Function TestArrowStartPoint(ArrowStartPoint As aPoint, BoxPline As Geometry.Polyline) As Boolean
            Dim minValidP As aPoint = Nothing
            Dim minDist As Double = 9999

            For Each segment In BoxPline.LineSegments
                Dim C = ArrowStartPoint.GetProjection(segment)

                If C IsNot Nothing AndAlso ArrowStartPoint.Distance2D(C) < minDist Then
                    minDist = ArrowStartPoint.Distance2D(C)
                    minValidP = New aPoint(C)
                End If
            Next

            If minValidP IsNot Nothing Then
                ArrowStartPoint.X = minValidP.X
                ArrowStartPoint.Y = minValidP.Y
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Returns a new empty list, so no toolset state change produces an undoable change through
        ''' this method.
        ''' </summary>
        Public Shared Function GetChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Text As Annotation) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)

            Return changes
        End Function
#End Region

#Region " Events "
        Private Sub SetCursor(Cursor As CursorType)
            DocumentExtensions.SetCursor(_vd, Cursor)
        End Sub

        Public Sub Action(cmd As String, arg As Object) Implements ITool.Action
        End Sub

        ''' <summary>
        ''' Forwards ribbon state changes to the toolset built in InitializeToolset.
        ''' </summary>
        Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset
            Toolset.UpdateToolState(toolkey, e)
        End Sub

        ''' <summary>
        ''' Called on each redraw of the active action. It recomputes the point for the current
        ''' stage, shows it in the status label, picks a cross or disabled cursor, and draws that
        ''' stage's preview. A Nothing point means no ActionManager is active or, when picking the
        ''' tip, that the cursor is inside or on the box.
        ''' </summary>
        Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
            If ViewAction Then Return New ActionDrawResult

            Dim vdAction As VectorDraw.Actions.BaseAction = CType(action, VectorDraw.Professional.Actions.ActionManager)
            Dim currPoint As aPoint = GetCurrentPoint(_currentAction)

            If currPoint IsNot Nothing Then
                _StatusLabel.Text = currPoint.ToString
                SetCursor(CursorType.Cross)
            Else
                SetCursor(CursorType.Disabled)
            End If

            Dim result As New ActionDrawResult(GetActionDrawFigures(currPoint))
            ' Under unit tests the figures are returned but not rendered.
            If UnitTestsUtil.InUnitTests Then Return result

            For Each fig In result.Figures
                fig.Draw(vdAction.Render)
            Next
            Return result
        End Function

        ''' <summary>
        ''' DrawRectangle shows a rubber-band box once the first corner exists. SelectArrowPoint
        ''' shows the fixed box alone for an invalid tip, or the full preview with the arrow
        ''' starting at the box point stored in ExtraProperties. A grid X mark is added at any valid
        ''' point while grid snapping is on.
        ''' </summary>
        Private Function GetActionDrawFigures(pt As aPoint) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)

            Select Case _currentAction
                Case ActionType.DrawRectangle
                    If _Point1 IsNot Nothing Then
                        Dim B = New Box(New Point(_Point1), New Point(pt))
                        Dim P As New Geometry.Polyline({B.BottomLeft, B.TopLeft, B.TopRight, B.BottomRight})
                        P.IsClosed = True
                        figures.Add(P.ToVdPolyline(document, Color.Red))
                    End If

                Case ActionType.SelectArrowPoint
                    If _Box IsNot Nothing Then
                        If pt Is Nothing Then
                            figures.Add(_Box.ToPolyline.ToVdPolyline(document, Color.Red))
                        ElseIf TypeOf (pt.ExtraProperties) Is Point Then
                            Dim PA1 = CType(pt.ExtraProperties, Point)
                            figures.AddRange(GetAnnotationPreview(Style, _Box.ToPolyline.Center, _Box.Width, _Box.Height, PA1, pt))
                        End If
                    End If
            End Select

            If pt IsNot Nothing AndAlso _Building.SnapSettings.SnapToGrid Then
                figures.AddRange(Sketches.ActionDrawFigures.GetMarkX(document, pt, Nothing, 10))
            End If

            Return figures
        End Function

        ''' <summary>
        ''' Only filters the button and view state; this tool handles its clicks in MouseUp.
        ''' </summary>
        Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown
            If e.Button <> MouseButtons.Left Then Exit Sub
            If ViewAction Then Exit Sub

            If _ContextMenuIsVisible Then

            End If
        End Sub

        Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp
            ' Swallows the release that closed or used the context menu, so that click never lands
            ' as a corner or tip.
            If _ContextMenuIsVisible Then
                _ContextMenuIsVisible = False
                Exit Sub
            End If

            If e.Button = MouseButtons.Right Then
                _ContextMenuIsVisible = True
                _ContextMenu.Show(Cursor.Position)
                Exit Sub
            End If

            Select Case _currentAction
                Case ActionType.DrawRectangle
                    If e.Button = MouseButtons.Left Then
                        ' The first left click stores a corner. The second builds the box from
                        ' both corners, clears _Point1 and moves to arrow selection.
                        If _Point1 Is Nothing Then
                            _Point1 = GetCurrentPoint(_currentAction)
                        Else
                            _Box = New Box(_Point1, GetCurrentPoint(_currentAction))
                            _Point1 = Nothing
                            _currentAction = ActionType.SelectArrowPoint
                        End If
                    End If

                Case ActionType.SelectArrowPoint
                    ' Here _Point1 becomes the arrow tip. GetCurrentPoint returns Nothing for an
                    ' invalid tip, so a click inside or on the box does nothing and the stage
                    ' stays the same.
                    _Point1 = GetCurrentPoint(_currentAction)
                    If _Point1 IsNot Nothing AndAlso TypeOf _Point1.ExtraProperties Is Point Then
                        Dim PA1 = CType(_Point1.ExtraProperties, Point)
                        Dim s As String = "SampleText"
                        ' Unit tests skip the dialog and use fixed text. Cancelling the InputBox
                        ' or entering nothing gives an empty string, which adds nothing and leaves
                        ' the tool waiting for another tip.
                        If Not UnitTestsUtil.InUnitTests Then
                            s = InputBox(_Strings.LocalizedString("Text"), _Strings.LocalizedString("EnterText"))
                        End If

                        If s <> "" Then
                            AddAnnotation(s, _Box, PA1, _Point1)
                        End If
                    End If

            End Select
        End Sub

        ''' <summary>
        ''' Builds the annotation on the active floor from the box centre and size, the chosen arrow
        ''' points and the ribbon colours and transparency. Its name is A plus one more than the
        ''' building's annotation count, so three existing annotations give A4. The add is raised as
        ''' an AddElementsCommand through UndoableCommand, and the tool then ends.
        ''' </summary>
        Private Sub AddAnnotation(text As String, Box As Box, ArrowStartPoint As Point, ArrowEndPoint As Point)
            Dim Annot As New Annotation(text, Style, Box.ToPolyline.Center, Box.Width, Box.Height, ArrowStartPoint, ArrowEndPoint,
                                        BorderColor, BackColor, Transparency, _Building.ActiveFloor)
            Annot.Name = "A" & (_Building.CountElements(GetType(Annotation)) + 1)
            Dim changes As New List(Of UndoableChange)
            changes.Add(UndoableChange.AddToList(Annot, _Building.Elements))
            Dim cmd As New UndoCommands.AddElementsCommand(changes, _Strings.LocalizedString("AddedAnnotation"))
            RaiseEvent UndoableCommand(cmd)

            DeactivateTool()
        End Sub

        ''' <summary>
        ''' Returns the ortho-constrained cursor point in the building's length unit, or Nothing
        ''' when the active action is not an ActionManager. The raw position is saved in
        ''' UnsnappedPoint before any grid snap.
        ''' </summary>
        Private Function GetCurrentPoint(action As ActionType) As aPoint
            Dim VDAction As VectorDraw.Professional.Actions.ActionManager = TryCast(document.ActiveLayOut.ActiveAction,
                                    VectorDraw.Professional.Actions.ActionManager)
            If VDAction Is Nothing Then Return Nothing

            Dim CurrentPoint As New aPoint(VDAction.OrthoPoint, _Building.LengthUnit)

            If action = ActionType.DrawRectangle Then
                CurrentPoint.UnsnappedPoint = New Point(CurrentPoint.X, CurrentPoint.Y)
                If _Building.SnapSettings.SnapToGrid Then CurrentPoint.SnapToGrid(_Building.SnapSettings.GridStep)

                Return CurrentPoint
            Else
                ' In the arrow stage, _Box must already exist, and only MouseUp sets it. The test
                ' runs before snapping, so the arrow start stored in ExtraProperties comes from
                ' the unsnapped position; a rejected point returns Nothing.
                If TestArrowEndPoint(CurrentPoint, _Box.ToPolyline, Style) Then
                    CurrentPoint.UnsnappedPoint = New Point(CurrentPoint.X, CurrentPoint.Y)
                    If _Building.SnapSettings.SnapToGrid Then CurrentPoint.SnapToGrid(_Building.SnapSettings.GridStep)

                    Return CurrentPoint
                Else
                    Return Nothing
                End If
            End If
        End Function

        Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke
            ' Only a bare Escape ends the tool; Escape with Alt, Ctrl or Shift leaves it running.
            If (lAlt = False And lCtrl = False And lShift = False And KeyCode = Keys.Escape) Then
                DeactivateTool()
            End If
        End Sub

        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

        End Sub

        Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand
        End Sub
#End Region

        ''' <summary>
        ''' Same outline and pointer construction as the shared overload, drawing into this tool's
        ''' current document; the placement preview in GetActionDrawFigures uses this one.
        ''' </summary>
        Private Function GetAnnotationPreview(style As Annotation.Styles,
                                              Center As Point,
                                              Width As Double, Height As Double,
                                              ArrowStartPoint As Point, ArrowEndPoint As Point) As List(Of vdFigure)
            Dim Figures As New List(Of vdFigure)

            Dim P(3), P1 As Point
            P(0) = Center.Polar(-System.Math.PI / 2, Height / 2).Polar(System.Math.PI, Width / 2)
            P(1) = P(0).Polar(System.Math.PI / 2, Height)
            P(2) = P(1).Polar(0, Width)
            P(3) = P(0).Polar(0, Width)

            Dim BoxPline As New Geometry.Polyline(P)
            BoxPline.IsClosed = True

            If style = Annotation.Styles.RectangleSimple Then
                Dim l As New Line(ArrowStartPoint, ArrowEndPoint)
                Figures.Add(l.ToVdline(document, Color.Red))
                Figures.Add(Global.VelmeMex.Drawings.General.GetMarkPoint(l.FromPoint.TogPoint, document, Color.Red))
                Figures.Add(Global.VelmeMex.Drawings.General.GetMarkPoint(l.ToPoint.TogPoint, document, Color.Red))
            ElseIf style = Annotation.Styles.RectangleWithFilledArrow OrElse style = Annotation.Styles.RoundedRectangleWithFilledArrow Then
                Dim minDist As Double = 9999
                Dim minP As Point = Nothing
                Dim minI As Integer = 0
                Dim ll = BoxPline.LineSegments
                For i = 0 To ll.Count - 1
                    P1 = ArrowEndPoint.GetProjection(ll(i))
                    If P1 IsNot Nothing AndAlso P1.Distance2D(ArrowEndPoint) < minDist Then
                        minDist = P1.Distance2D(ArrowEndPoint)
                        minP = P1
                        minI = i
                    End If
                Next

                If minP IsNot Nothing Then
                    Dim minPV As Point = minP.GetClosest({ll(minI).FromPoint, ll(minI).ToPoint})
                    Dim ang = minPV.GetAngle(minP)
                    Dim P2 = minPV.Polar(ang, ll(minI).Length / 8)
                    Dim P3 = P2.Polar(ang, ll(minI).Length / 4)
                    BoxPline = New Geometry.Polyline()

                    For i = 0 To ll.Count - 1
                        BoxPline.Vertexes.Add(New Vertex(ll(i).FromPoint))
                        If i = minI Then
                            If minPV = ll(i).FromPoint Then
                                BoxPline.Vertexes.Add(New Vertex(P2))
                                BoxPline.Vertexes.Add(New Vertex(ArrowEndPoint))
                                BoxPline.Vertexes.Add(New Vertex(P3))
                            Else
                                BoxPline.Vertexes.Add(New Vertex(P3))
                                BoxPline.Vertexes.Add(New Vertex(ArrowEndPoint))
                                BoxPline.Vertexes.Add(New Vertex(P2))
                            End If
                        End If
                    Next
                    BoxPline.IsClosed = True
                End If
            End If

            Figures.Add(BoxPline.ToVdPolyline(document, Color.Red))

            Return Figures
        End Function

#Region " Overrides "
        ''' <summary>
        ''' The two placement stages: MouseUp moves DrawRectangle to SelectArrowPoint, and Activate
        ''' or Reset moves back.
        ''' </summary>
        Private Enum ActionType
            DrawRectangle
            SelectArrowPoint
        End Enum
#End Region

        ''' <summary>
        ''' Swaps the document used for previews, redraws and point lookup; the framed control used
        ''' for cursors stays the one from the constructor.
        ''' </summary>
        Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
            Me.document = document
        End Sub

        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

        End Sub
    End Class
End Namespace
