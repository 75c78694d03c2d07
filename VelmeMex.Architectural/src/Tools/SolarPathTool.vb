' A drawing tool that places one solar path element on the building's active floor with a left
' click. At construction it builds a preview solar path at the origin and caches its sketch
' figures. While the cursor moves, ActionDraw clones those figures, translates them to the current
' (possibly grid-snapped) point and draws them. On a left mouse-up outside a view action, it
' creates a solar path at that point and raises an undoable add command for the host to execute.
' It then deactivates itself and reports the new path.
Imports System.Windows.Forms
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Localization
Imports VelmeMex.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Actions
Imports vdControls
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports VelmeMex.Architectural.Forms
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid

Namespace Tools
	Public Class SolarPathTool
		Implements ITool

#Region " Private members"

	    Private _Toolset As Toolset
		Private document As vdDocument
		Private vd As vdFramedControl
		Private building As Building
		Private statusLabel As Windows.Forms.Label
		Private language As String
		Private strings As LocalizedStrings
		''' <summary>
		''' Preview figures built once around the origin. ActionDraw clones them on every redraw, so
		''' these originals are never transformed.
		''' </summary>
		Private previewFigures As List(Of vdFigure)
	    ''' <summary>
	    ''' Set only by MouseUp. It stays Nothing until a path is placed, and DeactivateTool passes
	    ''' it in the Deactivate list either way.
	    ''' </summary>
	    Private lastAddedPath As SolarPath

#End Region 'Private members

#Region " Initialization of toolset and local variables"

		Public Sub New(vd As vdFramedControl, building As Building, StatusLabel As Windows.Forms.Label, language As String)

			Me.language = language
			strings = New LocalizedStrings("Architectural\DoorTool_" & language)
            Me.building = building
			Me.vd = vd
			Me.document = vd.BaseControl.ActiveDocument
			Me.statusLabel = StatusLabel
			' Must come after building and document are assigned, because GetPreviewFigures reads
			' both.
			Me.previewFigures = GetPreviewFigures
			InitializeToolset()
		End Sub

        Private Function GetPreviewFigures() As List(Of vdFigure)
            ' The preview is built at the origin so that ActionDraw can place it with a plain
            ' translation to the cursor.
            Dim previewPath As New SolarPath(New Point(0, 0, 0, -1, -1), building.ActiveFloor, Applications.Application.Current.Language)
            previewPath.UpdateGeometry(Nothing)
            Dim previewSketch As Sketch = previewPath.GetSketch(document, False, Sketcher2D.SketchType.Preview, Nothing)
            GetPreviewFigures = previewSketch.Figures
        End Function


#End Region 'Initialization of toolset and local variables

#Region " Methods that ITool interface must implement"

        Private Sub InitializeToolset()
            ' The toolset gets a single Model ribbon tab, and no commands are added to it here.
            _Toolset = New Toolset("FloorEditor")
            Dim tab As RibbonTab = New RibbonTab("TabModel", "Model", "", True)
            _Toolset.Ribbon.Tabs.Add(tab)

        End Sub

		Public ReadOnly Property Name As String Implements ITool.Name
			Get
				Return "SolarPathTool"
			End Get
		End Property

		Public ReadOnly Property Toolset As Toolset Implements ITool.Toolset
			Get
                Return _Toolset
			End Get
		End Property

		Public ReadOnly Property ContextMenu As Windows.Forms.ContextMenuStrip Implements ITool.ContextMenu
			Get
				Return Nothing
			End Get
		End Property

        Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                Dim lst As New List(Of String)
                Return lst
            End Get
        End Property

		Public Event UndoableCommand(obj As Command) Implements ITool.UndoableCommand

		Public Event UpdateVisualisedToolset(t As Object, DeleteExisting As Boolean) Implements ITool.UpdateVisualisedToolset

		Public Event Deactivate(obj As List(Of Element)) Implements ITool.Deactivate

		''' <summary>
		''' Activation only sets the pick cursor; the preview comes from ActionDraw calls.
		''' </summary>
		Public Sub Activate(Optional ToolActivationArgs As Object = Nothing) Implements ITool.Activate
			DocumentExtensions.SetCursor(vd, CursorType.Pick)
		End Sub

		Public Sub DeactivateTool() Implements ITool.DeactivateTool
			' Reset does nothing, so deactivation redraws the document to clear the preview and
			' reports lastAddedPath.
			Reset()
			RedrawDocument()
			RaiseEvent Deactivate(New List(Of Element) From {lastAddedPath})
		End Sub

		Private Sub RedrawDocument()
			document.Redraw(True)
		End Sub

		Public Sub Reset() Implements ITool.Reset

		End Sub

		Public Sub Action(cmd As String, arg As Object) Implements ITool.Action

		End Sub

		Public Function ActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean) As ActionDrawResult Implements ITool.ActionDraw
			' While the document is in a view action, an empty result is returned and no preview
			' is drawn.
			If ViewAction Then Return New ActionDrawResult

            Dim act As ActionManager = CType(action, ActionManager)
            Dim currentPoint As aPoint = GetCurrentPoint(act)

            ' The translation moves the origin-built figures to the cursor; a point at (5, 3)
            ' shifts the preview center from (0, 0) to (5, 3).
            Dim m As New Matrix
            m.TranslateMatrix(currentPoint.TogPoint)

            Dim adrs = New ActionDrawResult
            ' Each figure is cloned against the document so the translation never touches the
            ' cached previewFigures. Without the clone, every redraw would add another offset.
            adrs.Figures = (From f In previewFigures Select DirectCast(f, vdPrimary).Clone(document)).Cast(Of vdFigure).ToList

            ' Under unit tests the clones are returned untranslated and are not drawn.
            If TSystem.UnitTestsUtil.InUnitTests Then Return adrs

            For Each fig As vdFigure In adrs.Figures
                fig.Transformby(m)
                fig.Draw(act.Render)
            Next

            Return adrs

        End Function
		Private ReadOnly Property ViewAction As Boolean
			Get
				Return Util.IsInViewAction(document)
			End Get
		End Property

		Public Function GetCurrentPoint(act As BaseAction) As aPoint

			' The ortho point from the action is wrapped in the building's length unit.
			Dim CurrentPoint As New aPoint(act.OrthoPoint, building.LengthUnit)
			Dim ThresholdPixels As Double = building.DefaultValues.PointProximityThresholdPixels
			Dim ThresholdDocumentUnits As Double = ThresholdPixels * document.ActiveLayOut.PixelSize

			' The raw position is recorded before grid snapping, so the unsnapped cursor location
			' stays available next to the snapped one.
			CurrentPoint.UnsnappedPoint = New Point(CurrentPoint.X, CurrentPoint.Y, 0, -1, -1)
			If building.SnapSettings.SnapToGrid Then
				CurrentPoint.SnapToGrid(building.SnapSettings.GridStep)
			End If

            GetCurrentPoint = CurrentPoint

        End Function

		Public Sub MouseDown(e As Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseDown

		End Sub

		Public Sub MouseUp(e As Windows.Forms.MouseEventArgs, ByRef cancel As Boolean) Implements ITool.MouseUp

            ' Only a left-button release places a path, and never during a view action.
            If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
            If ViewAction Then Exit Sub
            Dim act As ActionManager = document.ActiveLayOut.ActiveAction
			Dim CurrentPoint As aPoint = GetCurrentPoint(act)

            lastAddedPath = New SolarPath(CurrentPoint, building.ActiveFloor, Applications.Application.Current.Language)
            ' Geometry is computed before the insertion change is built, so the element already
            ' has its shape when it is added.
            lastAddedPath.UpdateGeometry(Nothing)

            Dim changes As New List(Of UndoableChange)
            ' The path is not inserted here. The insertion is described as a change to
            ' building.Elements and handed to the host through UndoableCommand, which makes it
            ' undoable.
            changes.Add(UndoableChange.AddToList(lastAddedPath, building.Elements, Nothing, "", -1))

            Dim cmd As Command = New AddElementsCommand(changes, "Add solar path")
            RaiseEvent UndoableCommand(cmd)

            ' One click places one path, and then the tool ends.
            DeactivateTool()

		End Sub

		Public Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs) Implements ITool.UpdateMyToolset

		End Sub

		Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements ITool.ProcessKeyStroke

		End Sub

		Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

		End Sub

		Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid

			' NameOf keeps these grid entries in step with SolarPath property renames.
			Dim PropertyNames As New List(Of String) From {
                NameOf(SolarPath.CenterPoint),
                NameOf(SolarPath.SunsDistance),
                NameOf(SolarPath.TextDistanceFromOuterCircle),
                NameOf(SolarPath.CompassTextHeight),
                NameOf(SolarPath.SunsRadius)
            }
			proGrid.Initialize(PropertyNames, True, True)

		    ' The center point gets a point editor with X and Y sub-properties only when exactly
		    ' one element is selected.
		    If Selection.Count = 1 Then
		        With proGrid.Properties(NameOf(SolarPath.CenterPoint))
		            .EditorType = EditorTypes.Point
		            .Category = "Cat_Geometry"
		            .AddSubProperties(New String() {NameOf(Point.X), NameOf(Point.Y)}, True, False)
		        End With
		    End If


        End Sub

		Public Sub PrefilterCommand(cmd As VelmeMex.Undo.Command) Implements ITool.PrefilterCommand

		End Sub

#End Region 'Methods that ITool interface must implement

#Region " Other methods"

		''' <summary>
		''' The new center comes from CenterPoint.GetDisplaced using both points. The change stores
		''' it together with the current center as the old value, so undoing restores the original
		''' position.
		''' </summary>
		Public Shared Function GetMoveChanges(FromPoint As aPoint, CurrentPoint As aPoint, solarPath As SolarPath) As List(Of UndoableChange)

			Dim changes As New List(Of UndoableChange)
			Dim displacedGeoPoint As Point = solarPath.CenterPoint.GetDisplaced(FromPoint, CurrentPoint)
			changes.Add(New UndoableChange(solarPath, NameOf(SolarPath.CenterPoint), displacedGeoPoint, solarPath.CenterPoint, Nothing, ""))
			Return changes
		End Function

		Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
			Get
				Return GetType(VelmeMex.Architectural.Elements.SolarPath)
			End Get
		End Property

		''' <summary>
		''' Later redraws, clones and view-action checks use this document. The cached preview
		''' figures are not rebuilt for it.
		''' </summary>
		Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
			Me.document = document
		End Sub

		Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

		End Sub

#End Region 'Other methods

	End Class

End Namespace
