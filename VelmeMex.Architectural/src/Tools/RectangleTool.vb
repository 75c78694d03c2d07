' Lets the user draw an axis-aligned rectangle element with two clicks. Each qualifying MouseUp
' appends the grid-snapped cursor point to _Points. When the second point arrives, AddRectangle
' builds a Box from both points and raises UndoableCommand with an AddElementsCommand. While one
' point is held, ActionDraw draws a red outline from it to the cursor, plus a grid mark when
' snapping is on. Right-click opens a menu whose Finish item, like Escape, deactivates the tool.
' Shared helpers turn a drag on an existing Rectangle into a preview outline or undoable position
' and size changes, and the property-grid methods set up and edit its line and hatch properties.
Imports VectorDraw.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Math
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Drawings
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports vdControls
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Dialogs
Imports VectorDraw.Render
Imports VectorDraw.Professional.Actions
Imports VelmeMex.Libraries
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Imaging
Imports VelmeMex.Architectural.UI

Namespace Tools
Public Class RectangleTool : Implements ITool

    Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate

    Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand

    Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset

    ''' <summary>
    ''' Set from the control's active document at construction and replaceable through SetDocument;
    ''' redraws, view-action checks and cursor-point lookup all go through this field.
    ''' </summary>
    Private _vd As vdFramedControl
    Private document As vdDocument
    Private _Building As Building
    Private _StatusLabel As System.Windows.Forms.Label
    Private _MouseCursor As CursorType = CursorType.Pencil

    Private _ContextMenu As ContextMenuStrip
    Private _CMArrow As ToolStripMenuItem
    ''' <summary>
    ''' Set when the menu opens on a right-button release; the next MouseUp only clears it, so the
    ''' click that dismisses the menu is not recorded as a corner.
    ''' </summary>
    Private _ContextMenuIsVisible As Boolean

    Private _Strings As LocalizedStrings

    Private _Toolset As Toolset

    ''' <summary>
    ''' Holds zero or one point between clicks, because reaching two points triggers AddRectangle
    ''' and then Reset.
    ''' </summary>
    Private _Points As New List(Of Point)

    ''' <summary>
    ''' Hatch picker kept across button clicks and rebuilt only when it has never been created or
    ''' has been disposed.
    ''' </summary>
    Private _frmHatches As frmSelectLibHatch

    Public ReadOnly Property Name As String Implements ITool.Name
        Get
            Return "RectangleTool"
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
    ''' Returns a fresh toolset holding a single Model ribbon tab, whatever rectangle is passed in.
    ''' </summary>
    Public Function SelectedToolset(pline As Elements.Rectangle) As Toolset
        Dim ret As New Toolset("RectangleTool")
        Dim RibbonTabModel As New RibbonTab("TabModel", "Model", "", True)

        ret.Ribbon.Tabs.Add(RibbonTabModel)

        Return ret

    End Function

    ''' <summary>
    ''' While this is true, ActionDraw, MouseDown and the point-taking part of MouseUp return early,
    ''' so pans and zooms add no corners.
    ''' </summary>
    Private ReadOnly Property ViewAction As Boolean
        Get
            Return Util.IsInViewAction(document)
        End Get
    End Property

    Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
        Get
            Dim ret As New List(Of String)


            Return ret
        End Get
    End Property

    ''' <summary>
    ''' _Strings must be loaded before InitializeContextMenu, which reads the localized Finish
    ''' caption; the Toolset and ContextMenu properties return the fields built here.
    ''' </summary>
    Public Sub New(vd As vdFramedControl, Building As Building, StatusLabel As System.Windows.Forms.Label)
        _vd = vd
        document = vd.BaseControl.ActiveDocument
        _Building = Building
        _StatusLabel = StatusLabel
        _Strings = New LocalizedStrings("Architectural\RectangleTool_" & VelmeMex.Applications.Application.Current.Language)

        InitializeToolset()
        InitializeContextMenu()

    End Sub

    ''' <summary>
    ''' Clearing _Points discards a half-picked corner from an earlier session; the activation
    ''' argument is not read.
    ''' </summary>
    Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
        _Points.Clear()
        SetCursor(CursorType.normal)

    End Sub
    Public Sub Reset() Implements ITool.Reset
        _Points.Clear()
        SetCursor(CursorType.normal)
    End Sub

    ''' <summary>
    ''' Reset runs before the redraw, so the repaint no longer shows the rubber-band outline;
    ''' Deactivate is raised with Nothing.
    ''' </summary>
    Public Sub DeactivateTool() Implements ITool.DeactivateTool

        Reset()

        RedrawDocument()

        RaiseEvent Deactivate(Nothing)

    End Sub

    Private Sub RedrawDocument()

        document.Redraw(True)

    End Sub

    Private Sub InitializeToolset()

        _Toolset = New Toolset("FloorEditor")
        Dim RibbonTabModel As New RibbonTab("TabModel", "Model", "", True)

        _Toolset.Ribbon.Tabs.Add(RibbonTabModel)

    End Sub

    Private Sub ArrowClick(sender As Object, e As EventArgs)

        DeactivateTool()

    End Sub

    Private Sub InitializeContextMenu()

        _ContextMenu = New ContextMenuStrip

        _CMArrow = New ToolStripMenuItem(_Strings.LocalizedString("Finish"), Imaging.Utils.GetImage("Cursors\black_arrow_16.png"))
        _ContextMenu.Items.Add(_CMArrow)

        AddHandler _CMArrow.Click, AddressOf ArrowClick

    End Sub

    ''' <summary>
    ''' Name and BottomLeft are listed only for a single selection, because they describe one
    ''' element; with several selected, only the shared size, line and hatch properties appear.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As XPropertyGrid, sel As List(Of Element)) Implements ITool.InitializePropertyGrid

        Dim props As New List(Of String)

        If sel.Count = 1 Then props.AddRange({"Name", "BottomLeft"})
        props.AddRange({"Width", "Height", "Area", "LineColor", "LineWidth", "LineType", "LineTypeScale", "HatchPattern", "HatchScale", "HatchBackColor", "HatchFillColor", "Transparency"})

        proGrid.Initialize(props, True, True)

        Dim Prop As PropData

        If sel.Count = 1 Then

            Prop = proGrid.Properties("BottomLeft")
            Prop.EditorType = EditorTypes.CustomPoint
            Prop.Category = "Cat_Geometry"
            Prop.AddSubProperties({"X", "Y"}, True, False)
            Prop = Nothing

        End If

        ' PropertyGridButtonClicked handles the "linewidth" and "hatchpattern" property paths.
        proGrid.Properties("LineWidth").ButtonImage = Imaging.Utils.GetImage("Common\binoculars_16.png")
        proGrid.Properties("HatchPattern").ButtonImage = Imaging.Utils.GetImage("Common\binoculars_16.png")

        Prop = proGrid.Properties("LineType")
        Prop.ComboBoxStyle = ComboBoxStyle.DropDownList
        Prop.ComboBoxItems.Clear()
        ' The line type is picked from a drop-down list of these five named types with preview
        ' images, so no free text can be typed.
        For Each el In Global.VelmeMex.Drawings.General.LineTypesImages({"SOLID", "DASHED0", "DOT0", "DASHDOT0", "DASHDOTDOT0"})
            Prop.ComboBoxItems.Add(New XComboItem(el.Key, el.Key, el.Value))
        Next
        Prop = Nothing


    End Sub

    ''' <summary>
    ''' Returns (new, old) undoable changes and updates the grid to match; the path is matched
    ''' case-insensitively, and a cancelled dialog or any other path yields an empty list.
    ''' </summary>
    Public Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, rt As Elements.Rectangle) As List(Of UndoableChange)

        Dim ret As New List(Of UndoableChange)

        Select Case propertyPath.ToLowerInvariant

            Case "linewidth"

                Dim w As Double = rt.LineWidth
                ' LineWidth is scaled by 10 to seed the dialog, and the chosen weight is divided
                ' by 1000 and rounded to three places: a finalSelected of 250 becomes 0.25. A
                ' negative finalSelected records no change.
                Dim lwd As VdConstLineWeight = vdUtil.Lines.GetVDLineWeight(w * 10)
                Dim frmLW As GetLineWeightDialog = GetLineWeightDialog.Show(document, Nothing, lwd, False)

                If frmLW.DialogResult = System.Windows.Forms.DialogResult.OK Then

                    If Not frmLW.finalSelected < 0 Then

                        Dim lw As Double = System.Math.Round(frmLW.finalSelected / 1000, 3)

                        ret.Add(New UndoableChange(rt, "LineWidth", lw, w))
                        pg.SetPropertyValue(propertyPath, lw)

                    End If

                End If

            Case "hatchpattern"

                If _frmHatches Is Nothing OrElse _frmHatches.IsDisposed Then
                    _frmHatches = New frmSelectLibHatch(True, True)
                End If

                If _frmHatches.ShowDialog = DialogResult.OK Then

                    Dim hp As HatchPattern = _frmHatches.SelectedHatch

                    If Not hp Is Nothing Then

                        ' The pattern is applied only if the document's hatch pattern table holds
                        ' that name; then the scale is reset to the pattern's default together
                        ' with the name.
                        Dim HatchPattern As vdHatchPattern = document.HatchPatterns.FindName(hp.Name)

                        If Not HatchPattern Is Nothing Then

                            ret.Add(New UndoableChange(rt, "HatchPattern", hp.Name, rt.HatchPattern))
                            ret.Add(New UndoableChange(rt, "HatchScale", hp.DefaultScale, rt.HatchScale))
                            pg.SetPropertyValue(propertyPath, hp.Name)

                        End If

                    Else

                        ' Confirming the dialog with no hatch selected clears the pattern to an
                        ' empty string.
                        ret.Add(New UndoableChange(rt, "HatchPattern", "", rt.HatchPattern))
                        pg.SetPropertyValue(propertyPath, "")

                    End If

                End If

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' The drag is applied to a Box copied from the bounding box, so the rectangle itself is left
    ''' unchanged; the result is a single closed blue outline.
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdFramedControl, DownPoint As aPoint, CurrentPoint As aPoint, Rectangle As Elements.Rectangle) As List(Of vdFigure)

        Dim ret As New List(Of vdFigure)

        Dim bx As New Global.VelmeMex.Geometry.Box(Rectangle.BoundingBox)
        ' The move preview applies the grip type of the point where the drag started, or moves the
        ' whole box when that point is not a grip.
        If DownPoint.IsGrip Then
            bx.Modify(DownPoint.Type, CurrentPoint)
        Else
            bx.Displace(DownPoint, CurrentPoint)
        End If
        ret.Add(bx.ToPolyline.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Blue, VdConstLineWeight.vdLW_0, Geometry.Polyline.ClosedFlagArgument.Closed))

        Return ret

    End Function

    ''' <summary>
    ''' Uses the same grip-or-displace logic as GetMovePreview, so the committed geometry matches
    ''' the preview. X and Y are recorded on the BottomLeft point object, and Width and Height on
    ''' the rectangle.
    ''' </summary>
    Public Shared Function GetMoveChanges(FromPoint As aPoint, ToPoint As aPoint, Rectangle As Elements.Rectangle) As List(Of UndoableChange)

        Dim ret As New List(Of UndoableChange)

        Dim bx As New Global.VelmeMex.Geometry.Box(Rectangle.BoundingBox)

        If FromPoint.IsGrip Then

            bx.Modify(FromPoint.Type, ToPoint)

        Else

            bx.Displace(FromPoint, ToPoint)

        End If

        ret.Add(New UndoableChange(Rectangle.BottomLeft, "X", bx.BottomLeft.X, Rectangle.BottomLeft.X))
        ret.Add(New UndoableChange(Rectangle.BottomLeft, "Y", bx.BottomLeft.Y, Rectangle.BottomLeft.Y))
        ret.Add(New UndoableChange(Rectangle, "Width", bx.Width, Rectangle.Width))
        ret.Add(New UndoableChange(Rectangle, "Height", bx.Height, Rectangle.Height))

        Return ret

    End Function

    ''' <summary>
    ''' Returns an empty list for any arguments.
    ''' </summary>
    Public Shared Function GetChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Text As Annotation) As List(Of UndoableChange)

        Dim ret As New List(Of UndoableChange)

        Return ret

    End Function

    Private Sub SetCursor(Cursor As CursorType)

        _vd.SetCursor(Cursor)

    End Sub

    Public Sub Action(cmd As String, arg As Object) Implements ITool.Action

    End Sub

    Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset

        Toolset.UpdateToolState(toolkey, e)

    End Sub

    ''' <summary>
    ''' Grid marks are drawn at the snapped cursor point and the status label shows its coordinates.
    ''' The outline appears only while exactly one corner is held and is drawn as an open polyline.
    ''' </summary>
    Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw

        If ViewAction Then Return New ActionDrawResult

        Dim dlc As ActionManager = action

        Dim CurrentPoint As aPoint = GetCurrentPoint()
        Dim ret As New ActionDrawResult

        If _Building.SnapSettings.SnapToGrid Then

            Dim el As List(Of vdFigure) = ActionDrawFigures.GetMarkX(document, CurrentPoint, Color.Empty, 10)

            ret.Figures.AddRange(el)

        End If

        If Not CurrentPoint Is Nothing Then _StatusLabel.Text = CurrentPoint.ToString

        ret.Figures.ForEach(Sub(f) f.Draw(dlc.Render))

        If _Points.Count <> 1 Then Return ret

        Dim bx As New Global.VelmeMex.Geometry.Box
        bx.ExpandToInclude({_Points(0), CurrentPoint})

        Dim pl As vdPolyline = bx.ToPolyline.ToVdPolyline(document, Color.Red, VdConstLineWeight.vdLW_0, Geometry.Polyline.ClosedFlagArgument.Open)

        ' Under unit tests the polyline is not rendered; instead it replaces the returned figures,
        ' and the grid mark figures have already been drawn by then.
        If UnitTestsUtil.InUnitTests Then

            ret.Figures = New List(Of vdFigure)({pl})

        Else

            pl.Draw(dlc.Render)

        End If

        Return ret

    End Function

    ''' <summary>
    ''' No state changes here; corners are taken on MouseUp.
    ''' </summary>
    Public Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown

        If Not e.Button = System.Windows.Forms.MouseButtons.Left Then Exit Sub
        If ViewAction Then Exit Sub

        If _ContextMenuIsVisible Then

        End If

    End Sub

    ''' <summary>
    ''' The menu checks come before the ViewAction test, so right-click menus work even during a
    ''' view action. Any other button release records a point, not only the left button.
    ''' </summary>
    Public Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

        If _ContextMenuIsVisible Then

            _ContextMenuIsVisible = False

            Exit Sub

        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then

            _ContextMenuIsVisible = True
            _ContextMenu.Show(Cursor.Position)

            Exit Sub

        End If

        If ViewAction Then Exit Sub

        Dim CurrentPoint As aPoint = GetCurrentPoint()

        _Points.Add(CurrentPoint)

        ' The redraw comes before AddRectangle and clears the outline; Reset empties _Points so
        ' the next click starts a new rectangle.
        If _Points.Count = 2 Then

            document.Redraw(True)
            AddRectangle(_Points)
            Reset()

            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' The name counts existing rectangles in the building, so with 3 already present the new one
    ''' is "Rectangle 3". The element is not added to _Building.Elements here: the AddToList change
    ''' is wrapped in an AddElementsCommand and handed out through UndoableCommand.
    ''' </summary>
    Private Sub AddRectangle(points As List(Of Point))

        Dim RectangleCount As Integer = _Building.CountElements({GetType(Elements.Rectangle)})
        Dim bx As New Global.VelmeMex.Geometry.Box
        bx.ExpandToInclude(points)

        Dim rt As New Elements.Rectangle("Rectangle " & RectangleCount.ToString, bx.BottomLeft, bx.Width, bx.Height, System.Drawing.Color.Black, 0, _Building.ActiveFloor)
        Dim undoList As New List(Of UndoableChange) From {
            UndoableChange.AddToList(rt, _Building.Elements)
        }

        Dim cmd As New AddElementsCommand(undoList, _Strings.LocalizedString("AddRectangle") & rt.Name)

        RaiseEvent UndoableCommand(cmd)

        Reset()

    End Sub


    ''' <summary>
    ''' The point comes from the active action's OrthoPoint in the building's length unit. The
    ''' unsnapped coordinates are stored before grid snapping, so callers keep the raw cursor
    ''' position.
    ''' </summary>
    Private Function GetCurrentPoint() As aPoint
        Dim ret As New aPoint(document.ActiveLayOut.ActiveAction.OrthoPoint, _Building.LengthUnit)

        Dim THR_PIX As Double = _Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
        ret.UnsnappedPoint = New Geometry.Point(ret.X, ret.Y)

        If _Building.SnapSettings.SnapToGrid Then

            ret.SnapToGrid(_Building.SnapSettings.GridStep)

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Escape deactivates the tool only when no modifier is held; all other keys are ignored.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke

        If lAlt = False And lCtrl = False And lShift = False Then

            Select Case KeyCode

                Case Keys.Escape : DeactivateTool()

            End Select

        End If

    End Sub

    Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures



    End Sub

    Public Sub PrefilterCommand(cmd As Command) Implements ITool.PrefilterCommand

    End Sub

    Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
        Get
            Return GetType(VelmeMex.Architectural.Elements.Rectangle)
        End Get
    End Property

    ''' <summary>
    ''' Only the document is replaced; _vd, which SetCursor uses, stays the control given at
    ''' construction.
    ''' </summary>
    Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument

        Me.document = document

    End Sub


    Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave


    End Sub


End Class
End Namespace
