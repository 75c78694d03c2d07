' Shows an editable print preview. The visible entities of a source drawing are cloned onto a
' "Document" layer of the panel's own drawing control, scaled by the drawing-unit factor times the
' print scale, and placed on a paper rectangle that runs from (0,0) to the paper size in
' millimetres. A form block and a legend block can be drawn over it. The user changes paper, form,
' scale and legend visibility through the side controls. When editing is allowed, the user can
' also drag the red outlines and their corner grips to move or resize the document and the legend.
' Every change is written back into the shared Settings object, which the panel both reads from
' and updates. A _ChangeByCode flag mutes the control event handlers while the code sets control
' values itself, and outlines and grips are always rebuilt after the figures they measure.
Imports System.IO
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.Drawings.Printing.FormFile
Imports VelmeMex.Localization
Imports VelmeMex.Localization.WindowsForms
Imports VelmeMex.Models
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports vdxFcnv.ConversionUtilities

Namespace Applications.WindowsForms.Printing
Public Class pnlEditPrintSettings
    ''' <summary>
    ''' A point picked in the preview, together with what it hit: a corner grip of an outline, the
    ''' inside of an outline, or nothing, plus the outline polyline it belongs to. Undefined marks a
    ''' miss and, in ScaleFigures, means "scale without an anchor". Center is used only as a
    ''' ScaleFigures anchor.
    ''' </summary>
    Public Class dPoint
        Public Enum Types
            TopLeft = 1
            TopRight = 2
            BottomLeft = 3
            BottomRight = 4
            Center = 5
            Undefined = 6
            InsidePoint = 7
        End Enum
        ''' <summary>
        ''' Nothing for Undefined points, so the mouse handlers can tell that a press fell outside
        ''' both outlines and ignore it.
        ''' </summary>
        Private _pline As vdPolyline
        Private _gType As Types
        Private _Point As gPoint
        Sub New(ByVal g As gPoint, ByVal l As Types, ByVal p As vdPolyline)
            _Point = g
            _gType = l
            _pline = p
        End Sub
        ''' <summary>
        ''' Builds a new dPoint from the same three values. vdMouseUp uses it to keep the pressed
        ''' point after _MouseDownPoint is cleared.
        ''' </summary>
        Function Copy() As dPoint
            Return New dPoint(_Point, _gType, _pline)
        End Function

        Public ReadOnly Property gType() As Types
            Get
                Return _gType
            End Get

        End Property

        Public ReadOnly Property Point() As gPoint
            Get
                Return _Point
            End Get
        End Property

        Public ReadOnly Property Pline() As vdPolyline
            Get
                Return _pline
            End Get
        End Property

        ''' <summary>
        ''' Only the four corner types count as grips. A press on a grip resizes, while an
        ''' InsidePoint press moves.
        ''' </summary>
        Public ReadOnly Property IsGrip() As Boolean
            Get
                Select Case _gType
                    Case Types.TopLeft,
                         Types.TopRight,
                         Types.BottomLeft,
                         Types.BottomRight
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Stores the inputs, localizes the controls, sets visibility, and fills the paper and form
    ''' lists. The drawing control itself is prepared later, in the Load handler, because the layers
    ''' and event hooks are created there.
    ''' </summary>
    Sub New(ByVal d As vdDocument,
                ByVal printSettings As Settings,
                ByVal drawingUnit As DUnit,
                Optional ByVal legendBlock As vdBlock = Nothing,
                Optional ByVal attributeValues As Dictionary(Of String, String) = Nothing,
                Optional ByVal formOption As Boolean = True,
                Optional ByVal canEditScalesAndPositions As Boolean = True,
                Optional ByVal EmbeddedFormFiles As TList(Of EmbeddedFile) = Nothing,
                Optional ByVal scaleNumericUpDownVisible As Boolean = True,
                Optional ByVal embeddedButtonVisible As Boolean = True,
                Optional ByVal applyWaterMarksIfNeeded As Boolean = True
            )
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _ApplyWatermarksIfNeeded = applyWaterMarksIfNeeded
        _DU = drawingUnit
        _PrintSettings = printSettings
        _LegendBlock = legendBlock
        ' When no dictionary is passed, the empty one created with the field is kept, so
        ' AttributeValuesPlusScale always has something to copy.
        If attributeValues IsNot Nothing Then
            _AttributeValues = attributeValues
        End If
        _d = d
        _Strings = New LocalizedStrings("Printing\pnlEditPrintSettings_" + VelmeMex.Applications.Application.Current.Language)
        _EmbeddedFormFiles = EmbeddedFormFiles
        Localization.WindowsForms.Util.Localize(Me, _Strings, False)
        ' Without permission to edit scales and positions, the scale spin box, its label and the
        ' auto-fit check box stay hidden whatever scaleNumericUpDownVisible says.
        nmScale.Visible = If(Not canEditScalesAndPositions, False, scaleNumericUpDownVisible)
        LabelScale.Visible = If(Not canEditScalesAndPositions, False, scaleNumericUpDownVisible)
        CheckAutoFit.Visible = If(Not canEditScalesAndPositions, False, scaleNumericUpDownVisible)
        ' Clamps tiny, zero or negative scales to 0.0001 so the reciprocal below stays finite and
        ' positive; 0.0001 gives 10000 before the spin box range is applied.
        If _PrintSettings.Scale < 0.0001 Then
            _PrintSettings.Scale = 0.0001
        End If
        ' The spin box shows N of "1:N", the reciprocal of the scale, so 0.02 shows as 50. The
        ' value is clamped to the control's range before assignment, which NumericUpDown requires.
        ' _ChangeByCode still holds its initial True here, so the ValueChanged handler ignores
        ' this assignment.
        nmScale.Value = Math.Max(Math.Min(nmScale.Maximum, CDec(1 / _PrintSettings.Scale)), nmScale.Minimum)
        UpdateScaleDecimals()
        checkLegend.Visible = legendBlock IsNot Nothing
        ' The saved LegendVisible flag is shown only when a legend block exists; otherwise the box
        ' stays unchecked.
        checkLegend.Checked = If(legendBlock IsNot Nothing, _PrintSettings.LegendVisible, False)
        _CanEditScalesAndPositions = canEditScalesAndPositions
        _FormOption = formOption
        ComboForm.Visible = formOption
        LabelForm.Visible = formOption
        ButtonManageEmbeds.Visible = If(Not formOption, False, embeddedButtonVisible)
        ' Runs while _ChangeByCode is still True, so selecting a paper here does not trigger the
        ' paper handler's redraw.
        LoadPapers()
        ' With no form, no scale editing and no legend, the side panel has nothing to offer, so it
        ' is hidden and the preview background fills the space.
        If formOption = False AndAlso
            canEditScalesAndPositions = False AndAlso
            legendBlock Is Nothing Then
            PanelScale.Visible = False
            PanelBack.Dock = DockStyle.Fill
        End If
        If formOption = True Then
            FillComboForms()
        End If
        ' Remembered so that cancelling the file dialog behind "Other" can restore this selection.
        _PreviouslySelectedForm = ComboForm.SelectedItem
        ' From here on, control events are treated as user changes.
        _ChangeByCode = False
        VdInit.SetGlobalProperties(vd)
    End Sub

    ''' <summary>
    ''' Red circles currently drawn at the grips. They are kept so they can be removed from the
    ''' model before new ones are added.
    ''' </summary>
    Dim _GripFigures As New List(Of vdFigure)
    ''' <summary>
    ''' Hit recorded at left-button press, or Nothing when no drag is in progress. ActionDraw uses
    ''' it to choose between setting the hover cursor and drawing a drag preview.
    ''' </summary>
    Dim _MouseDownPoint As dPoint
    ''' <summary>
    ''' Red outlines around the document figures and the legend insert. Their Label, "Document" or
    ''' "Legend", tells vdMouseUp which figures a drag applies to.
    ''' </summary>
    Dim _DocBox, _LegBox As vdPolyline
    ''' <summary>
    ''' Corner points of the outlines, four per outline, in the order bottom-left, top-left,
    ''' top-right, bottom-right.
    ''' </summary>
    Dim _Grips As New List(Of dPoint)
    Dim _Paper As VelmeMex.Drawings.Printing.Paper
    Dim _Cursor As CursorType = CursorType.CrossHair
    Dim _d As vdDocument
    Dim _LegendLayer, _DocLayer, _GripsLayer As vdLayer

    ''' <summary>
    ''' True while the code itself sets control values; every control event handler returns at once
    ''' while it is set. It starts True so that constructor assignments cause no redraw before the
    ''' layers exist.
    ''' </summary>
    Dim _ChangeByCode As Boolean = True
    Dim _PrintSettings As VelmeMex.Drawings.Printing.Settings
    ''' <summary>
    ''' Combined width of the freshly cloned document figures before scaling. It is the denominator
    ''' when a grip drag turns a new width back into a print scale.
    ''' </summary>
    Dim _OriginalDocumentWidth As Double
    ''' <summary>
    ''' Width of the legend insert at scale 1, used to turn a dragged legend width into LegendScale.
    ''' </summary>
    Dim _OriginalLegendWidth As Double
    Dim _FormInsert As vdInsert
    Dim _LegendBlock As vdBlock
    Dim _LegendInsert As vdInsert
    Dim _AttributeValues As New Dictionary(Of String, String)
    Dim _CanEditScalesAndPositions As Boolean = False
    Dim _DefaultOutput As String
    Dim _FormOption As Boolean
    Dim _Strings As LocalizedStrings
    Dim _EmbeddedFormFiles As TList(Of EmbeddedFile)
    Dim _PreviouslySelectedForm As FormFile = Nothing
    ''' <summary>
    ''' Paths picked through "Other", kept so that FillComboForms lists them again after a rebuild.
    ''' </summary>
    Dim _AbsolutePathsSelected As New List(Of String)
    Dim _DU As DUnit
    ''' <summary>
    ''' Watermark text added on the last document redraw. It is removed before a new one is added,
    ''' so redraws do not stack watermarks.
    ''' </summary>
    Dim _WaterMark As vdText
    Dim _ApplyWatermarksIfNeeded As Boolean

    ''' <summary>
    ''' Selects the listed paper whose size matches the saved size within 0.001 mm, falling back to
    ''' the first entry. The chosen size is then written back, so the settings always hold a listed
    ''' paper size; for example, a saved 210.0004 x 297 matches a 210 x 297 entry and is stored as
    ''' exactly 210 x 297.
    ''' </summary>
    Private Sub LoadPapers()
        ComboPaper.Items.AddRange(VelmeMex.Drawings.Printing.Paper.List(_Strings.StringsDictionary))
        ComboPaper.SelectedIndex = 0
        For Each p As VelmeMex.Drawings.Printing.Paper In ComboPaper.Items
            If Math.Abs(p.Width_mm - _PrintSettings.PaperWidth) < 0.001 AndAlso
            Math.Abs(p.Height_mm - _PrintSettings.PaperHeight) < 0.001 Then
                ComboPaper.SelectedItem = p
                Exit For
            End If
        Next
        _Paper = ComboPaper.SelectedItem
        _PrintSettings.PaperWidth = _Paper.Width_mm
        _PrintSettings.PaperHeight = _Paper.Height_mm
    End Sub
    ''' <summary>
    ''' Creates one document component on first use and reuses its document as the load target for
    ''' embedded form files.
    ''' </summary>
    Private ReadOnly Property TempDoc As vdDocument
        Get
            If _dc Is Nothing Then
                _dc = New vdDocumentComponent
            End If
            Return _dc.Document
        End Get
    End Property
    ''' <summary>
    ''' On a user paper change, stores the new size and resizes the control to the new aspect ratio.
    ''' It then zooms to everything in view-only mode or to the exact paper rectangle when editing,
    ''' rebuilds the grip circles for the new pixel size, and picks a matching form.
    ''' </summary>
    Private Sub ComboPaper_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboPaper.SelectedIndexChanged
        If _ChangeByCode Then
            Exit Sub
        End If
        _Paper = ComboPaper.SelectedItem
        _PrintSettings.PaperWidth = _Paper.Width_mm
        _PrintSettings.PaperHeight = _Paper.Height_mm
        ResizeVD()
        If _CanEditScalesAndPositions = False Then
            vd.BaseControl.ActiveDocument.ZoomExtents()
        Else
            vd.BaseControl.ActiveDocument.ZoomWindow(New gPoint(0, 0), New gPoint(_Paper.Width_mm, _Paper.Height_mm))
        End If
        UpdateGripSizes()
        ' A changed selection fires the form combo handler (_ChangeByCode is False), which stores
        ' and inserts the new form before AutoFit reads _FormInsert below.
        AutoSelectForm()
        If CheckAutoFit.Checked Then
            ' AutoFit only changes the settings; the legend and document are then rebuilt from
            ' them, and the outlines come last because they measure the rebuilt figures.
            AutoFit(_FormInsert)
            RedrawLegend()
            RedrawDocument()
            RedrawBoundingBoxesAndGrips()
            vd.BaseControl.ActiveDocument.Redraw(True)
        End If


    End Sub

    ''' <summary>
    ''' Picks the first form whose file name contains both the orientation word and the first word
    ''' of the paper description, ignoring case; with no match, the selection stays as it is.
    ''' Example: a 297 x 210 paper has a ratio above 1, so "landscape", and a description starting
    ''' "A4" selects a file named like "a4_landscape.dwg". A square paper with a ratio of exactly 1
    ''' counts as portrait.
    ''' </summary>
    Private Sub AutoSelectForm()
        Dim orientation As String = "portrait"
        If _Paper.AspectRatio > 1 Then
            orientation = "landscape"
        End If
        Dim s() As String = Split(_Paper.Description, " ")
        Dim owner As String = s(0)

        For Each f As FormFile In ComboForm.Items
            Dim l1 As Boolean = f.Name.ToLowerInvariant.Contains(orientation.ToLowerInvariant)
            Dim l2 As Boolean = f.Name.ToLowerInvariant.Contains(owner.ToLowerInvariant)
            If l1 And l2 Then
                ComboForm.SelectedItem = f
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the form list in a fixed order: None at index 0, files from the startup
    ''' "drawingforms" folder, embedded files, browsed paths, then Other last.
    ''' SetComboFormSelectedItem relies on None being first, and the Other handler inserts new
    ''' entries just before the last item.
    ''' </summary>
    Private Sub FillComboForms()
        ComboForm.Items.Clear()
        ComboForm.Items.Add(New FormFile(FormFile.FormTypes.None, _Strings.LocalizedString("None"), Nothing))
        Dim dirInfo As New DirectoryInfo(VelmeMex.Applications.Application.Current.Folders.StartupPath("drawingforms"))
        For Each fl As FileInfo In dirInfo.GetFiles
            ComboForm.Items.Add(New FormFile(FormFile.FormTypes.Standard, fl.Name, Nothing))
        Next
        Dim ef As EmbeddedFile
        If _EmbeddedFormFiles IsNot Nothing Then
            For Each ef In _EmbeddedFormFiles
                ComboForm.Items.Add(New FormFile(FormFile.FormTypes.EmbeddedFile, ef.Filename, ef))
            Next
        End If
        For Each s In _AbsolutePathsSelected
            ComboForm.Items.Add(New FormFile(FormFile.FormTypes.Browsed, s, Nothing))
        Next
        ComboForm.Items.Add(New FormFile(FormFile.FormTypes.Other, _Strings.LocalizedString("Other"), Nothing))
        ' Goes through SetComboFormSelectedItem so that selecting the saved form sets
        ' _ChangeByCode and does not run the user handler.
        SetComboFormSelectedItem(_PrintSettings.Form)
    End Sub

    ''' <summary>
    ''' Prepares the drawing control once the panel loads: it turns off several framed-control
    ''' layout parts and automatic grips, sets a white background and hides the UCS axis. It then
    ''' creates the three layers, hooks the control events and does the first full draw.
    ''' </summary>
    Private Sub frmPrintPreview_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Show()

        ' Each call switches off one layout part of the framed control, named by its numeric style
        ' value.
        vd.SetLayoutStyle(CType(1, vdControls.vdFramedControl.LayoutStyle), False)
        vd.SetLayoutStyle(CType(5, vdControls.vdFramedControl.LayoutStyle), False)
        vd.SetLayoutStyle(CType(6, vdControls.vdFramedControl.LayoutStyle), False)
        vd.SetLayoutStyle(CType(2, vdControls.vdFramedControl.LayoutStyle), False)
        vd.SetLayoutStyle(CType(4, vdControls.vdFramedControl.LayoutStyle), False)
        vd.SetLayoutStyle(CType(7, vdControls.vdFramedControl.LayoutStyle), False)
        vd.SetLayoutStyle(CType(3, vdControls.vdFramedControl.LayoutStyle), False)

        vd.BaseControl.ActiveDocument.EnableAutoGripOn = False
        vd.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vd.BaseControl.ActiveDocument.ShowUCSAxis = False

        ' Layers are matched by name elsewhere: DocFigures and RemoveDocumentFigures pick entities
        ' whose layer is named "Document", so every cloned entity is moved onto this layer.
        _DocLayer = New vdLayer
        _DocLayer.Name = "Document"
        vd.BaseControl.ActiveDocument.Layers.AddItem(_DocLayer)

        ' Holds the outlines and grip circles, so GripsVisible can hide them all by freezing one
        ' layer.
        _GripsLayer = New vdLayer
        _GripsLayer.Name = "Grips"
        vd.BaseControl.ActiveDocument.Layers.AddItem(_GripsLayer)

        _LegendLayer = New vdLayer
        _LegendLayer.Name = "Legend"
        vd.BaseControl.ActiveDocument.Layers.AddItem(_LegendLayer)


        ' ActionDraw shows the hover cursor and drag preview, and mouse down and up perform the
        ' move or resize. The wheel and pan handlers cancel those view changes so the paper frame
        ' stays in place.
        AddHandler vd.BaseControl.ActionDraw, AddressOf ActionDraw
        AddHandler vd.BaseControl.vdMouseDown, AddressOf vdMouseDown
        AddHandler vd.BaseControl.vdMouseUp, AddressOf vdMouseUp
        AddHandler vd.BaseControl.vdMouseWheel, AddressOf vdMouseWheel
        AddHandler vd.BaseControl.ActiveDocument.ActionStart, AddressOf ActionStartHandler
        ResizeVD()

        ' All positions in the settings are in this frame, from (0,0) to the paper width and
        ' height in millimetres.
        vd.BaseControl.ActiveDocument.ZoomWindow(New gPoint(0, 0), New gPoint(_Paper.Width_mm, _Paper.Height_mm))
        ' Outlines and grips are built last because they are measured from the document and legend
        ' figures just placed.
        RedrawForm()
        RedrawDocument()
        RedrawLegend()
        If _CanEditScalesAndPositions Then
            RedrawBoundingBoxesAndGrips()
        End If
        vd.SetCursor(CursorType.Default)
        ' In view-only mode there are no grips to reach, so the view zooms to all content instead
        ' of the paper frame.
        If _CanEditScalesAndPositions = False Then
            vd.BaseControl.ActiveDocument.ZoomExtents()
        End If
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Replaces the source drawing, settings and legend of a panel that is already loaded, then
    ''' redraws everything. Unlike the constructor, it does not reload the paper or form lists.
    ''' </summary>
    Public Sub SetDocument(ByVal d As vdDocument,
                           ByVal printSettings As VelmeMex.Drawings.Printing.Settings,
                           Optional ByVal LegendBlock As vdBlock = Nothing,
                           Optional ByVal AttributeValues As Dictionary(Of String, String) = Nothing,
                           Optional ByVal DefaultFormFile As String = "")

        _ChangeByCode = True
        _d = d
        _PrintSettings = printSettings
        _LegendBlock = LegendBlock


        ' Clearing rather than keeping the old values stops attributes of the previous document
        ' from reaching the form block.
        If AttributeValues IsNot Nothing Then
            _AttributeValues = AttributeValues
        Else
            _AttributeValues.Clear()
        End If

        ' Only an exact zero is replaced, by 0.02, which shows as 50; the constructor instead
        ' clamps anything below 0.0001.
        If _PrintSettings.Scale = 0 Then
            _PrintSettings.Scale = 0.02
        End If
        nmScale.Value = Math.Max(Math.Min(nmScale.Maximum, CDec(1 / _PrintSettings.Scale)), nmScale.Minimum)
        UpdateScaleDecimals()
        checkLegend.Visible = LegendBlock IsNot Nothing
        ' Follows only whether a legend block was passed, not the saved LegendVisible flag.
        checkLegend.Checked = LegendBlock IsNot Nothing
        _ChangeByCode = False
        vd.BaseControl.ActiveDocument.ZoomWindow(New gPoint(0, 0), New gPoint(_Paper.Width_mm, _Paper.Height_mm))
        RedrawForm()
        RedrawDocument()
        RedrawLegend()
        If _CanEditScalesAndPositions Then
            RedrawBoundingBoxesAndGrips()
        End If
        vd.SetCursor(CursorType.Default)
        If _CanEditScalesAndPositions = False Then
            vd.BaseControl.ActiveDocument.ZoomExtents()
        End If
        vd.BaseControl.ActiveDocument.Redraw(True)

    End Sub
    ''' <summary>
    ''' Cancels every wheel event so the preview cannot be zoomed away from the paper frame.
    ''' </summary>
    Private Sub vdMouseWheel(e As MouseEventArgs, ByRef cancel As Boolean)
        cancel = True
    End Sub
    ''' <summary>
    ''' Cancels only the pan action, by its action name; other actions start normally.
    ''' </summary>
    Private Sub ActionStartHandler(ByVal sender As Object, ByVal ActionName As String, ByRef Cancel As Boolean)
        Select Case ActionName
            Case "BaseAction_ActionPan"
                Cancel = True
        End Select

    End Sub
    ''' <summary>
    ''' Removal happens after the loop, so the entity collection is not changed while it is being
    ''' enumerated.
    ''' </summary>
    Private Sub RemoveDocumentFigures()
        Dim RemoveFigures As New List(Of vdFigure)
        For Each ent As vdFigure In vd.BaseControl.ActiveDocument.Model.Entities
            If ent.Layer.Name = _DocLayer.Name Then
                RemoveFigures.Add(ent)
            End If
        Next
        For Each f In RemoveFigures
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(f)
        Next
    End Sub
    ''' <summary>
    ''' Adds a clone of each source entity whose layer is not frozen and puts it on the Document
    ''' layer. Content on frozen layers therefore never appears in the preview.
    ''' </summary>
    Private Sub CloneDocumentFigures()
        Dim e As vdFigure
        For Each ent As vdFigure In _d.Model.Entities
            If ent.Layer.Frozen = False Then
                e = ent.Clone(vd.BaseControl.ActiveDocument)
                e.Layer = _DocLayer
                vd.BaseControl.ActiveDocument.Model.Entities.AddItem(e)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Discards the old figures and clones fresh ones on every call, so each scaling starts from
    ''' the source size instead of compounding. Example: a unit factor of 1000 and a scale of 0.01
    ''' give a factor of 10, so a drawing 25 wide becomes 250 mm on paper.
    ''' </summary>
    Private Sub RedrawDocument()
        RemoveDocumentFigures()
        CloneDocumentFigures()
        ' Measured before scaling; the grip-resize code divides by it.
        _OriginalDocumentWidth = DocBoundingBox().Width 'in metres
        ' Undefined means no anchor, so figures scale about the origin and PositionFigures moves
        ' them afterwards.
        ScaleFigures(DocFigures, _DU * _PrintSettings.Scale, dPoint.Types.Undefined)
        PositionFigures()
        If _WaterMark IsNot Nothing Then
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(_WaterMark)
        End If
        If _ApplyWatermarksIfNeeded Then
            ' A watermark is added only when the licence returns a non-empty first watermark text.
            If VelmeMex.Licensing.License.Instance.WatermarkText1 <> "" Then
                _WaterMark = vdUtil.Documents.AddWatermark(vd.BaseControl.ActiveDocument, VelmeMex.Licensing.License.Instance.WatermarkText1, Color.Gray)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A DocumentPosition of exactly (0,0) means "not placed yet": the figures are centred on the
    ''' paper and their new lower-left corner is saved. Any other value moves the figures'
    ''' lower-left corner onto the saved point.
    ''' </summary>
    Private Sub PositionFigures()

        If _PrintSettings.DocumentPosition = New Geometry.Point(0, 0) Then
            CenterOnPaper()
            Dim b As Box = DocBoundingBox()
            _PrintSettings.DocumentPosition = New Geometry.Point(b.Left, b.Bottom)
        Else
            Dim b As Box = DocBoundingBox()
            ' The two translations together shift by target minus current corner. A corner at
            ' (3,4) with a saved position of (20,30) moves everything by (17,26).
            Dim m As New Matrix
            m.TranslateMatrix(-1 * New gPoint(b.Left, b.Bottom))
            m.TranslateMatrix(_PrintSettings.DocumentPosition.TogPoint)
            For Each ent In DocFigures()
                vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(ent)
                ent.Transformby(m)
                vd.BaseControl.ActiveDocument.Model.Entities.AddItem(ent)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Builds a new insert of the legend block at the origin, records its unscaled width, scales it
    ''' by LegendScale and moves its lower-left corner to LegendPosition. With no block, it only
    ''' removes the previous insert, so a stale legend disappears.
    ''' </summary>
    Private Sub RedrawLegend()
        If _LegendInsert IsNot Nothing Then
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(_LegendInsert)
        End If
        If _LegendBlock Is Nothing Then
            Exit Sub
        End If
        _LegendInsert = New vdInsert
        _LegendInsert.Block = _LegendBlock
        _LegendInsert.InsertionPoint = New gPoint(0, 0)
        _LegendInsert.Layer = _LegendLayer
        _LegendInsert.Invalidate()
        vd.BaseControl.ActiveDocument.Model.Entities.AddItem(_LegendInsert)
        ' Width at scale 1, read before scaling, so vdMouseUp can turn a dragged width into
        ' LegendScale.
        _OriginalLegendWidth = _LegendInsert.BoundingBox.Width

        Dim inBox As Box = _LegendInsert.BoundingBox
        Dim f As New List(Of vdFigure)
        f.Add(_LegendInsert)
        ScaleFigures(f, _PrintSettings.LegendScale, dPoint.Types.Undefined)
        Dim newBox As Box = _LegendInsert.BoundingBox
        Dim m As New Matrix
        ' Same corner-to-target shift as PositionFigures, applied to the scaled legend box.
        m.TranslateMatrix(-1 * New gPoint(newBox.Left, newBox.Bottom))
        m.TranslateMatrix(_PrintSettings.LegendPosition.TogPoint)
        vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(_LegendInsert)
        _LegendInsert.Transformby(m)
        vd.BaseControl.ActiveDocument.Model.Entities.AddItem(_LegendInsert)
        ' Visibility comes from the settings here, not from the check box.
        _LegendLayer.Frozen = Not _PrintSettings.LegendVisible
    End Sub
    ''' <summary>
    ''' Rebuilds the red outline around the document figures and, when the legend is shown, around
    ''' the legend insert. It then lists four grips per outline and draws a filled red circle at
    ''' each.
    ''' </summary>
    Private Sub RedrawBoundingBoxesAndGrips()
        If _DocBox IsNot Nothing Then
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(_DocBox)
        End If

        Dim dbb As Box = DocBoundingBox()
        _DocBox = GetPolylineFromBox(dbb)
        _DocBox.Label = "Document"
        vd.BaseControl.ActiveDocument.Model.Entities.AddItem(_DocBox)
        ' When the legend is hidden or absent, the first entity labelled "Legend" is removed,
        ' which clears an outline left from when it was shown.
        If _LegendBlock IsNot Nothing AndAlso checkLegend.Checked Then
            If _LegBox IsNot Nothing Then
                vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(_LegBox)
            End If
            _LegBox = GetPolylineFromBox(_LegendInsert.BoundingBox)
            _LegBox.Label = "Legend"
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(_LegBox)
        Else
            Dim d As vdFigure = Nothing
            For Each v As vdFigure In vd.BaseControl.ActiveDocument.Model.Entities
                If v.Label = "Legend" Then
                    d = v
                    Exit For
                End If
            Next
            If d IsNot Nothing Then
                vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(d)
            End If
            _LegBox = Nothing
        End If
        ' The old circles leave the model before the list is cleared; otherwise they would stay
        ' drawn with no reference to remove them by.
        For Each g In _GripFigures
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(g)
        Next
        _Grips.Clear()
        ' GetCurrentPoint returns the first grip in this list within 5 pixels, so where corners
        ' overlap, document grips win over legend grips.
        _Grips.Add(New dPoint(New gPoint(dbb.Left, dbb.Bottom), dPoint.Types.BottomLeft, _DocBox))
        _Grips.Add(New dPoint(New gPoint(dbb.Left, dbb.Top), dPoint.Types.TopLeft, _DocBox))
        _Grips.Add(New dPoint(New gPoint(dbb.Right, dbb.Top), dPoint.Types.TopRight, _DocBox))
        _Grips.Add(New dPoint(New gPoint(dbb.Right, dbb.Bottom), dPoint.Types.BottomRight, _DocBox))

        If _LegendInsert IsNot Nothing AndAlso
            checkLegend.Checked = True Then
            Dim leb As Box = _LegendInsert.BoundingBox
            _Grips.Add(New dPoint(New gPoint(leb.Left, leb.Bottom), dPoint.Types.BottomLeft, _LegBox))
            _Grips.Add(New dPoint(New gPoint(leb.Left, leb.Top), dPoint.Types.TopLeft, _LegBox))
            _Grips.Add(New dPoint(New gPoint(leb.Right, leb.Top), dPoint.Types.TopRight, _LegBox))
            _Grips.Add(New dPoint(New gPoint(leb.Right, leb.Bottom), dPoint.Types.BottomRight, _LegBox))
        End If
        _GripFigures.Clear()
        For Each pt In _Grips
            Dim c As New vdCircle
            c.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
            c.setDocumentDefaults()
            c.HatchProperties = New vdHatchProperties()
            c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            c.PenColor.SystemColor = System.Drawing.Color.Red
            ' The radius is 4 screen pixels converted to drawing units, so grips look the same
            ' size at any zoom. UpdateGripSizes recomputes it when the pixel size changes.
            c.Radius = 4 * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
            c.Center = pt.Point
            c.Layer = _GripsLayer
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(c)
            _GripFigures.Add(c)
        Next
    End Sub
    ''' <summary>
    ''' Recreates the grip circles at the same points with a radius based on the current pixel size,
    ''' without moving the outlines. ResizeVD and the paper handler call it because resizing or
    ''' zooming changes the pixel size.
    ''' </summary>
    Private Sub UpdateGripSizes()
        ' ResizeVD can run before the control has an active document.
        If vd Is Nothing OrElse vd.BaseControl.ActiveDocument Is Nothing Then
            Exit Sub
        End If
        For Each g In _GripFigures
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(g)
        Next
        _GripFigures.Clear()
        ' Grip positions come only from RedrawBoundingBoxesAndGrips; until it has run, the list is
        ' empty and no circles are drawn.
        If _Grips Is Nothing Then
            Exit Sub
        End If
        For Each pt In _Grips
            Dim c As New vdCircle
            c.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
            c.setDocumentDefaults()
            c.HatchProperties = New vdHatchProperties()
            c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            c.PenColor.SystemColor = System.Drawing.Color.Red
            c.Radius = 4 * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
            c.Center = pt.Point
            c.Layer = _GripsLayer
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(c)
            _GripFigures.Add(c)
        Next
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Builds a closed red rectangle with its corners in the same order as the grips, on the grips
    ''' layer so GripsVisible hides it too. The caller sets its Label and adds it to the model.
    ''' </summary>
    Private Function GetPolylineFromBox(ByVal b As Box) As vdPolyline
        Dim boxPline As New vdPolyline
        boxPline.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
        boxPline.setDocumentDefaults()
        boxPline.VertexList.Add(b.Left, b.Bottom)
        boxPline.VertexList.Add(b.Left, b.Top)
        boxPline.VertexList.Add(b.Right, b.Top)
        boxPline.VertexList.Add(b.Right, b.Bottom)
        boxPline.PenColor.SystemColor = System.Drawing.Color.Red
        boxPline.Flag = VdConstPlineFlag.VdPLineFlagClosed
        boxPline.Layer = _GripsLayer
        Return boxPline
    End Function

    ''' <summary>
    ''' Component behind TempDoc, created on first use.
    ''' </summary>
    Private _dc As vdDocumentComponent

    ''' <summary>
    ''' Removes the previous form insert and inserts the selected form at the origin, filling its
    ''' attributes, including SCALE. A standard file comes from the startup "drawingforms" folder, a
    ''' browsed file from its absolute path, and an embedded file from its bytes loaded into
    ''' TempDoc. A failed load leaves no form.
    ''' </summary>
    Private Sub RedrawForm()
        If _FormOption = False Then Exit Sub
        If _FormInsert IsNot Nothing Then
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(_FormInsert)
        End If

        Dim f As FormFile = ComboForm.SelectedItem
        Select Case f.Type
            Case FormTypes.None
                _FormInsert = Nothing
            Case FormTypes.Standard
                ' Standard entries store only the file name, so the full path is rebuilt from the
                ' startup folder.
                Dim fn = VelmeMex.Applications.Application.Current.Folders.StartupPath("drawingforms", f.FilePath)
                _FormInsert = vdUtil.Blocks.AddBlockFromFileAndInsert(vd.BaseControl.ActiveDocument, fn, New gPoint(0, 0), 0, 1, Nothing, "", AttributeValuesPlusScale, True)
            Case FormTypes.Browsed
                _FormInsert = vdUtil.Blocks.AddBlockFromFileAndInsert(vd.BaseControl.ActiveDocument, f.FilePath, New gPoint(0, 0), 0, 1, Nothing, "", AttributeValuesPlusScale, True)
            Case FormTypes.EmbeddedFile
                Dim s As New MemoryStream(f.EmbeddedFile.Data())
                Dim bConvertedFined As Boolean = False

                ' The embedded bytes are always read as DWG data.
                bConvertedFined = LoadFromStream(TempDoc, s, ".dwg")
                s.Close()
                If bConvertedFined Then
                    _FormInsert = VelmeMex.Drawings.Blocks.AddBlockFromDocument(vd.BaseControl.ActiveDocument, TempDoc, New gPoint(0, 0), 0, 1, Nothing, "", AttributeValuesPlusScale)
                Else
                    _FormInsert = Nothing
                End If
        End Select
        ' The insertion point is reset to the origin so the form's own origin lies on the paper
        ' frame's corner. The logo is then replaced using the same attribute values.
        If _FormInsert IsNot Nothing Then
            _FormInsert.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
            _FormInsert.setDocumentDefaults()
            _FormInsert.InsertionPoint = New gPoint(0, 0)
            FormFile.ReplaceLogo(_FormInsert, AttributeValuesPlusScale)

        End If
    End Sub
    ''' <summary>
    ''' Finds the net printable area: attribute definitions tagged NET_BOTTOM_LEFT and NET_TOP_RIGHT
    ''' give its corners, and each missing corner falls back to the form's bounding box. Without a
    ''' form, the area is the paper inset by 5 mm. It then fits the document box into that area,
    ''' derives Scale and DocumentPosition, updates the spin box, and places a 50 mm wide legend at
    ''' the area's bottom right. Only the settings change; the caller redraws.
    ''' </summary>
    Private Sub AutoFit(ByVal FormInsert As vdInsert)
        Dim LeftBottom As VelmeMex.Geometry.Point = Nothing
        Dim RightTop As VelmeMex.Geometry.Point = Nothing
        If FormInsert IsNot Nothing Then
            ' Exploding the insert gives its figures, including the attribute definitions and
            ' their insertion points.
            For Each obj As vdFigure In FormInsert.Explode()
                If TypeOf obj Is vdAttribDef Then
                    Dim att As vdAttribDef = obj
                    If att.TagString = "NET_BOTTOM_LEFT" Then
                        LeftBottom = New Geometry.Point(att.InsertionPoint)
                    ElseIf att.TagString = "NET_TOP_RIGHT" Then
                        RightTop = New Geometry.Point(att.InsertionPoint)
                    End If
                End If
            Next
            If LeftBottom Is Nothing Then
                LeftBottom = New Geometry.Point(FormInsert.BoundingBox.Left, FormInsert.BoundingBox.Bottom)

            End If
            If RightTop Is Nothing Then
                RightTop = New Geometry.Point(FormInsert.BoundingBox.Right, FormInsert.BoundingBox.Top)

            End If
        Else
            ' Example: an A4 portrait sheet of 210 x 297 gives a net area from (5,5) to (205,292).
            LeftBottom = New Geometry.Point(5, 5)
            RightTop = New Geometry.Point(_Paper.Width_mm - 5, _Paper.Height_mm - 5)
        End If
        Dim DocRect As New VelmeMex.Geometry.Box(LeftBottom, RightTop)
        Dim DocumentBox As New VelmeMex.Geometry.Box(New VelmeMex.Geometry.Point(DocBoundingBox.Left, DocBoundingBox.Bottom), New VelmeMex.Geometry.Point(DocBoundingBox.Right, DocBoundingBox.Top))
        ' FitInto adjusts DocumentBox in place; its width and lower-left corner are read
        ' afterwards.
        DocumentBox.FitInto(DocRect)
        If _OriginalDocumentWidth > 0 Then
            ' Example: with a unit factor of 1000, fitted width 200 and original width 10 give 0.02, which the
            ' spin box shows as 50. A zero width keeps the previous scale.
            _PrintSettings.Scale = DocumentBox.Width / (_OriginalDocumentWidth * _DU)

        End If
        _PrintSettings.DocumentPosition = New VelmeMex.Geometry.Point(DocumentBox.Left, DocumentBox.Bottom)

        ' Muted so that setting the spin box does not run ValueChanged and redraw in the middle of
        ' the fit.
        _ChangeByCode = True
        nmScale.Value = Math.Max(Math.Min(nmScale.Maximum, CDec(1 / _PrintSettings.Scale)), nmScale.Minimum)
        UpdateScaleDecimals()
        _ChangeByCode = False
        If _LegendBlock IsNot Nothing Then
            Dim LegendTargetWidth_mm As Double = 50
            ' x is the net area's right edge minus 50. A net area from x 5 to 205 puts the legend
            ' at x 155.
            _PrintSettings.LegendPosition = New VelmeMex.Geometry.Point(DocRect.Right - LegendTargetWidth_mm, DocRect.Bottom)
            ' LegendScale changes only for a block with positive width, avoiding a division by
            ' zero. A block 25 wide gets a scale of 2 so it spans 50 mm.
            If _LegendBlock.BoundingBox.Width > 0 Then
                _PrintSettings.LegendScale = LegendTargetWidth_mm / _LegendBlock.BoundingBox.Width
            End If
        End If
    End Sub
    ''' <summary>
    ''' Whole numbers from 10 upward, two decimals below. 50 shows as "50" and 2.5 as "2.50".
    ''' </summary>
    Private Sub UpdateScaleDecimals()
        If nmScale.Value >= 10 Then
            nmScale.DecimalPlaces = 0
        Else
            nmScale.DecimalPlaces = 2
        End If
    End Sub

    ''' <summary>
    ''' True whenever the layout's active action is not an ActionManager; the draw and mouse
    ''' handlers then do nothing.
    ''' </summary>
    Private ReadOnly Property ViewAction() As Boolean
        Get
            If TypeOf vd.BaseControl.ActiveDocument.ActiveLayOut.ActiveAction Is ActionManager = False Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Called while the active action draws. With no drag in progress, it sets the cursor from what
    ''' lies under the pointer. During a drag, it draws a red preview, either the resized rectangle
    ''' for a grip or the outline shifted by the mouse travel for a move. The preview is drawn on
    ''' the render only and never added to the model.
    ''' </summary>
    Private Sub ActionDraw(ByVal sender As System.Object, ByVal action As Object, ByVal isHideMode As Boolean, ByRef Cancel As Boolean)
        ' Until the first outline exists, there is nothing to hit-test.
        If _DocBox Is Nothing Then
            Exit Sub
        End If
        If ViewAction Then
            Exit Sub
        End If
        If Not _CanEditScalesAndPositions Then
            Exit Sub
        End If
        Dim ActionManager As ActionManager = action
        Dim pt As dPoint = GetCurrentPoint()
        If _MouseDownPoint Is Nothing Then
            Select Case pt.gType
                ' The diagonal resize cursor follows the grip's corner: north-east/south-west for
                ' top-right and bottom-left, north-west/south-east for the others.
                Case dPoint.Types.TopRight, dPoint.Types.BottomLeft
                    vd.SetCursor(CursorType.SizeNESW)
                Case dPoint.Types.TopLeft, dPoint.Types.BottomRight
                    vd.SetCursor(CursorType.SizeNWSE)
                Case dPoint.Types.Undefined
                    vd.SetCursor(CursorType.Default)
                Case dPoint.Types.InsidePoint
                    vd.SetCursor(CursorType.SizeAll)
            End Select
        Else
            ' A press outside both outlines gets no preview.
            If _MouseDownPoint.Pline Is Nothing Then
                Exit Sub
            End If
            If _MouseDownPoint.IsGrip Then
                Dim p1, p2, p3, p4 As gPoint
                Dim sca As Double
                GetMoveGripCoords(_MouseDownPoint, pt, p1, p2, p3, p4, sca)
                Dim fig As New vdPolyline
                fig.SetUnRegisterDocument(vd.BaseControl.ActiveDocument)
                fig.setDocumentDefaults()
                fig.VertexList.Add(p1)
                fig.VertexList.Add(p2)
                fig.VertexList.Add(p3)
                fig.VertexList.Add(p4)
                fig.Flag = VdConstPlineFlag.VdPLineFlagClosed
                fig.PenColor.SystemColor = Color.Red
                fig.Draw(ActionManager.Render)
            Else
                Dim l As Geometry.Polyline = New Geometry.Polyline(_MouseDownPoint.Pline)
                ' The outline is offset by the line from the press point to the current orthogonal
                ' point.
                Dim displaced As Geometry.Polyline = l.GetDisplaced(New Geometry.Line(New Geometry.Point(_MouseDownPoint.Point), New Geometry.Point(ActionManager.OrthoPoint), ""))
                Dim f As vdPolyline = displaced.ToVdPolyline(vd.BaseControl.ActiveDocument)
                f.PenColor.SystemColor = Color.Red
                f.Draw(ActionManager.Render)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes the preview rectangle p1 to p4 and a uniform scale factor for dragging a corner
    ''' grip. Only the pointer's x matters: the new width is its distance to the opposite vertical
    ''' edge, the height follows by the same ratio, and the opposite corner stays fixed. Example: an
    ''' outline 100 wide and 50 high starting at x 10, with its top-right grip dragged to x 160,
    ''' gives width 150, factor 1.5 and height 75.
    ''' </summary>
    Private Sub GetMoveGripCoords(ByVal MouseDownPoint As dPoint,
                                  ByVal NewPoint As dPoint,
                                  ByRef p1 As gPoint, ByRef p2 As gPoint, ByRef p3 As gPoint, ByRef p4 As gPoint,
                                  ByRef ScaleFactor As Double)
        Dim Pl As vdPolyline = MouseDownPoint.Pline
        Dim InPerpW As Double
        Dim InH As Double
        Dim InW As Double
        Select Case MouseDownPoint.gType
            Case dPoint.Types.TopRight
                InPerpW = Pl.BoundingBox.Width
                InW = NewPoint.Point.x - Pl.BoundingBox.Left
                ScaleFactor = InW / InPerpW
                InH = Pl.BoundingBox.Height * ScaleFactor
                p1 = New gPoint(Pl.BoundingBox.Left, Pl.BoundingBox.Bottom)
                p2 = New gPoint(Pl.BoundingBox.Left, Pl.BoundingBox.Bottom + InH)
                p3 = New gPoint(Pl.BoundingBox.Left + InW, Pl.BoundingBox.Bottom + InH)
                p4 = New gPoint(Pl.BoundingBox.Left + InW, Pl.BoundingBox.Bottom)
            Case dPoint.Types.TopLeft
                InPerpW = Pl.BoundingBox.Width
                InW = Pl.BoundingBox.Right - NewPoint.Point.x
                ScaleFactor = InW / InPerpW
                InH = Pl.BoundingBox.Height * ScaleFactor
                p1 = New gPoint(NewPoint.Point.x, Pl.BoundingBox.Bottom)
                p2 = New gPoint(NewPoint.Point.x, Pl.BoundingBox.Bottom + InH)
                p3 = New gPoint(Pl.BoundingBox.Right, Pl.BoundingBox.Bottom + InH)
                p4 = New gPoint(Pl.BoundingBox.Right, Pl.BoundingBox.Bottom)
            Case dPoint.Types.BottomLeft
                InPerpW = Pl.BoundingBox.Width
                InW = Pl.BoundingBox.Right - NewPoint.Point.x
                ScaleFactor = InW / InPerpW
                InH = Pl.BoundingBox.Height * ScaleFactor
                p1 = New gPoint(NewPoint.Point.x, Pl.BoundingBox.Top - InH)
                ' Polar angles run from the positive x axis, so pi/2 is up, 0 is right, 3pi/2 is
                ' down and pi is left.
                p2 = p1.Polar(Math.PI / 2, InH)
                p3 = p2.Polar(0, InW)
                p4 = p3.Polar(2 * Math.PI - Math.PI / 2, InH)
            Case dPoint.Types.BottomRight
                InPerpW = Pl.BoundingBox.Width
                InW = NewPoint.Point.x - Pl.BoundingBox.Left
                ScaleFactor = InW / InPerpW
                InH = Pl.BoundingBox.Height * ScaleFactor
                p2 = New gPoint(Pl.BoundingBox.Left, Pl.BoundingBox.Top)
                p3 = p2.Polar(0, InW)
                p4 = p3.Polar(2 * Math.PI - Math.PI / 2, InH)
                p1 = p4.Polar(Math.PI, InW)

        End Select
        ' Dragging past the opposite edge gives a negative width; the factor is made positive, so
        ' figures are resized rather than mirrored, while the preview keeps the signed width. A
        ' drag to x -40 in the example gives width -50 and factor 0.5.
        ScaleFactor = Math.Abs(ScaleFactor)
    End Sub

    ''' <summary>
    ''' Hit-tests in a fixed priority: any grip within 5 pixels, then inside the legend outline,
    ''' then inside the document outline, otherwise Undefined with no polyline. The legend is tested
    ''' first so it can be picked where it overlaps the document.
    ''' </summary>
    Private Function GetCurrentPoint() As dPoint
        Dim ActionManager As ActionManager = vd.BaseControl.ActiveDocument.ActiveLayOut.ActiveAction
        For Each g As dPoint In _Grips
            If g.Point.Distance2D(ActionManager.OrthoPoint) < vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize * 5 Then
                Return g
            End If
        Next
        Dim L As New List(Of vdPolyline)
        If _LegBox IsNot Nothing Then
            L.Add(_LegBox)
        End If
        L.Add(_DocBox)
        For Each pline In L
            ' The outline's sample points form the region that containment is tested against.
            Dim r As New Region(pline.GetSamplePoints)
            If r.IsPointInside(ActionManager.OrthoPoint) Then
                Return New dPoint(New gPoint(ActionManager.OrthoPoint), dPoint.Types.InsidePoint, pline)
            End If
        Next
        Return New dPoint(New gPoint(ActionManager.OrthoPoint), dPoint.Types.Undefined, Nothing)
    End Function
    ''' <summary>
    ''' Records the hit only for the left button, when editing is allowed and an ActionManager is
    ''' active. Nothing moves until the button is released.
    ''' </summary>
    Private Sub vdMouseDown(e As MouseEventArgs, ByRef cancel As Boolean)
        If ViewAction Then
            Exit Sub
        End If
        If Not e.Button = Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        If Not _CanEditScalesAndPositions Then
            Exit Sub
        End If
        _MouseDownPoint = GetCurrentPoint()
    End Sub

    ''' <summary>
    ''' Applies a finished drag. It copies and clears the pressed point first, so ActionDraw stops
    ''' previewing even if a later check exits. It then moves or resizes the figures, writes the
    ''' result into the settings, and redraws the form and outlines.
    ''' </summary>
    Private Sub vdMouseUp(e As MouseEventArgs, ByRef cancel As Boolean)
        If Not e.Button = Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        If Not _CanEditScalesAndPositions Then
            Exit Sub
        End If
        If _MouseDownPoint Is Nothing Then
            Exit Sub
        ElseIf _MouseDownPoint.Pline Is Nothing Then
            _MouseDownPoint = Nothing
            Exit Sub
        End If

        Dim mds As dPoint = _MouseDownPoint.Copy
        _MouseDownPoint = Nothing
        If ViewAction Then
            Exit Sub
        End If
        ' A release within 5 pixels of a grip snaps to that grip's position.
        Dim CurrentPoint As dPoint = GetCurrentPoint()

        ' A move shifts by release point minus press point. A press at (50,60) and a release at
        ' (70,55) shift everything by (20,-5).
        If Not mds.IsGrip Then
            Dim Figures As New List(Of vdFigure)
            If mds.Pline.Label = "Document" Then
                Figures = DocFigures()
            Else
                Figures.Add(_LegendInsert)
            End If

            Dim m As New Matrix
            m.TranslateMatrix(-1 * mds.Point)
            m.TranslateMatrix(CurrentPoint.Point)
            For Each ent As vdFigure In Figures
                vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(ent)
                ent.Transformby(m)
                vd.BaseControl.ActiveDocument.Model.Entities.AddItem(ent)
            Next
            If mds.Pline.Label = "Document" Then
                Dim newDocumentBox As Box = DocBoundingBox()
                _PrintSettings.DocumentPosition = New VelmeMex.Geometry.Point(newDocumentBox.Left, newDocumentBox.Bottom)
            Else
                Dim newlegInsertBox As Box = _LegendInsert.BoundingBox
                _PrintSettings.LegendPosition = New VelmeMex.Geometry.Point(newlegInsertBox.Left, newlegInsertBox.Bottom)
            End If
        Else
            Dim ScaleFactor As Double
            Dim p1, p2, p3, p4 As gPoint

            GetMoveGripCoords(mds, CurrentPoint, p1, p2, p3, p4, ScaleFactor)
            If mds.Pline.Label = "Document" Then
                Dim originalWidth As Double = _OriginalDocumentWidth
                ' Scaling is anchored at the grip's type, so the opposite corner stays put, and
                ' ScaleFigures also stores the new lower-left corner. The new scale is the scaled
                ' width over the unit factor, divided by the original width. With a factor of
                ' 1000, an original width of 10 and a new width of 300, that is 0.03, shown as
                ' about 33.
                ScaleFigures(DocFigures, ScaleFactor, mds.gType)
                Dim newPrintingBoxWidth As Double = DocBoundingBox.Width / _DU 'in metres
                Dim newPrintingScale As Double = newPrintingBoxWidth / originalWidth
                _PrintSettings.Scale = newPrintingScale
                _ChangeByCode = True
                nmScale.Value = Math.Max(Math.Min(nmScale.Maximum, CDec(1 / _PrintSettings.Scale)), nmScale.Minimum)
                UpdateScaleDecimals()
                _ChangeByCode = False
            Else
                Dim originalWidth As Double = _OriginalLegendWidth
                Dim newLegendWidth As Double
                Dim newLegendScale As Double
                Dim f As New List(Of vdFigure)
                f.Add(_LegendInsert)
                ScaleFigures(f, ScaleFactor, mds.gType)
                newLegendWidth = _LegendInsert.BoundingBox.Width
                ' Width now divided by width at scale 1. A legend 25 wide at scale 1 that is
                ' dragged to 60 gets 2.4.
                newLegendScale = newLegendWidth / originalWidth
                _PrintSettings.LegendScale = newLegendScale
            End If
        End If
        ' The form is re-inserted so its SCALE attribute matches the spin box.
        RedrawForm()
        RedrawBoundingBoxesAndGrips()
        vd.BaseControl.ActiveDocument.Redraw(True)
        _MouseDownPoint = Nothing
    End Sub
    ''' <summary>
    ''' Gathers every Document-layer figure into one selection and returns their combined box. It is
    ''' used for the outline, positioning and all width measurements.
    ''' </summary>
    Private Function DocBoundingBox() As Box
        Dim s As New vdSelection
        For Each ent As vdFigure In DocFigures()
            s.AddItem(ent, False)
        Next
        Return s.GetBoundingBox()
    End Function

    ''' <summary>
    ''' Freezes and locks the one layer holding the outlines and grip circles. The mouse handlers
    ''' still work from _Grips and the outline fields, not from the layer.
    ''' </summary>
    Public Sub GripsVisible(ByVal v As Boolean)
        _GripsLayer.Frozen = Not v
        _GripsLayer.Lock = Not v
    End Sub

    ''' <summary>
    ''' Selects by layer name, so any entity on a layer named "Document" counts.
    ''' </summary>
    Private Function DocFigures() As List(Of vdFigure)
        Dim Result As New List(Of vdFigure)
        For Each ent As vdFigure In vd.BaseControl.ActiveDocument.Model.Entities
            If ent.Layer.Name = _DocLayer.Name Then
                Result.Add(ent)
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' The preview document as drawn, with form, document figures, legend, watermark and the grips
    ''' layer.
    ''' </summary>
    Public ReadOnly Property FullDocument() As vdDocument
        Get
            Return vd.BaseControl.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Sizes the drawing control to the paper's aspect ratio inside PanelBack, with a 15-pixel
    ''' margin, and centres it. It first tries the full height minus margins; if the matching width
    ''' does not fit, it uses the full width instead. Example: a 400 x 300 panel and a paper ratio
    ''' of 297/210 give height 270 and width about 382, placed 15 from the top and 9 from the left.
    ''' </summary>
    Public Sub ResizeVD()
        ' Does nothing until a paper has been chosen.
        If _Paper Is Nothing Then
            Exit Sub
        End If
        Dim Margin As Int32 = 15
        Dim DefaultHeight As Int32 = PanelBack.Height - Margin * 2
        Dim WidthforDefaultHeight As Int32 = DefaultHeight * _Paper.AspectRatio
        Dim DefaultWidth As Int32 = PanelBack.Width - Margin * 2
        Dim HeightForDefaultWidth As Int32 = DefaultWidth / _Paper.AspectRatio
        ' The width test decides; the height always passes because the margin is positive.
        If DefaultHeight < PanelBack.Height AndAlso WidthforDefaultHeight < PanelBack.Width Then
            vd.Height = DefaultHeight
            vd.Width = WidthforDefaultHeight
        Else
            vd.Height = HeightForDefaultWidth
            vd.Width = DefaultWidth
        End If
        vd.Top = (PanelBack.Height - vd.Height) / 2
        vd.Left = (PanelBack.Width - vd.Width) / 2
        UpdateGripSizes()
    End Sub
    ''' <summary>
    ''' Scales the figures about the origin (z factor 0). Unless the anchor is Undefined, it then
    ''' shifts them back so the corner opposite the named grip returns to its old place, or the
    ''' midpoint for Center. Top-right keeps bottom-left, top-left keeps bottom-right, bottom-left
    ''' keeps top-right and bottom-right keeps top-left.
    ''' </summary>
    Private Sub ScaleFigures(ByVal Figures As List(Of vdFigure), ByVal scale As Double, ByVal MaintainLocation As dPoint.Types)
        Dim s As New vdSelection
        For Each fig In Figures
            s.AddItem(fig, False)
        Next
        ' The box before scaling provides the anchor position.
        Dim bb As Box = s.GetBoundingBox()
        Dim m As New Matrix
        ' Scaling about the origin also moves positions: (10,20) with factor 2 becomes (20,40),
        ' which is why the anchor shift follows.
        m.ScaleMatrix(scale, scale, 0)
        For Each ent As vdFigure In Figures
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(ent)
            ent.Transformby(m)
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(ent)
        Next
        If MaintainLocation = dPoint.Types.Undefined Then Exit Sub
        ' The same selection is measured again after the transformation.
        Dim bb_scaled As Box = s.GetBoundingBox()
        Dim m2 As New Matrix
        Select Case MaintainLocation
            Case dPoint.Types.TopRight
                m2.TranslateMatrix(-1 * New gPoint(bb_scaled.Left, bb_scaled.Bottom))
                m2.TranslateMatrix(New gPoint(bb.Left, bb.Bottom))
            Case dPoint.Types.TopLeft
                m2.TranslateMatrix(-1 * New gPoint(bb_scaled.Right, bb_scaled.Bottom))
                m2.TranslateMatrix(New gPoint(bb.Right, bb.Bottom))
            Case dPoint.Types.BottomLeft
                m2.TranslateMatrix(-1 * New gPoint(bb_scaled.Right, bb_scaled.Top))
                m2.TranslateMatrix(New gPoint(bb.Right, bb.Top))
            Case dPoint.Types.BottomRight
                m2.TranslateMatrix(-1 * New gPoint(bb_scaled.Left, bb_scaled.Top))
                m2.TranslateMatrix(New gPoint(bb.Left, bb.Top))
            Case dPoint.Types.Center
                m2.TranslateMatrix(-1 * bb_scaled.MidPoint)
                m2.TranslateMatrix(bb.MidPoint)
        End Select
        For Each ent As vdFigure In Figures
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(ent)
            ent.Transformby(m2)
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(ent)
        Next
        ' The document's lower-left corner is stored after every anchored scaling, whichever
        ' figures were scaled.
        Dim b As Box = DocBoundingBox()
        _PrintSettings.DocumentPosition = New VelmeMex.Geometry.Point(b.Left, b.Bottom)

    End Sub
    ''' <summary>
    ''' Moves the document figures so their box sits in the middle of the paper. A 100 x 50 box on a
    ''' 210 x 297 sheet gets its lower-left corner at (55,123.5).
    ''' </summary>
    Private Sub CenterOnPaper()
        Dim b As Box = DocBoundingBox()
        Dim p60 As gPoint = New gPoint(b.Left, b.Bottom)
        Dim x As Double = (_Paper.Width_mm - b.Width) / 2
        Dim y As Double = (_Paper.Height_mm - b.Height) / 2
        Dim p63 As New gPoint(x, y)
        Dim m As New Matrix
        m.TranslateMatrix(-1 * p60)
        m.TranslateMatrix(p63)
        For Each ent In DocFigures()
            vd.BaseControl.ActiveDocument.Model.Entities.RemoveItem(ent)
            ent.Transformby(m)
            vd.BaseControl.ActiveDocument.Model.Entities.AddItem(ent)
        Next

    End Sub

    ''' <summary>
    ''' Copies the chosen form into the settings. "Other" opens a DWG file dialog: an already listed
    ''' browsed path is reused, otherwise a new entry is inserted before "Other" and remembered.
    ''' Cancelling restores the previous selection. Finally it records the selection and redraws the
    ''' form and outlines.
    ''' </summary>
    Private Sub ComboForm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboForm.SelectedIndexChanged
        If _ChangeByCode Then
            Exit Sub
        End If
        Dim f As FormFile = ComboForm.SelectedItem
        Select Case f.Type
            Case FormFile.FormTypes.None
                _PrintSettings.Form.Type = FormFile.FormTypes.None
            Case FormFile.FormTypes.Standard
                _PrintSettings.Form.Type = FormFile.FormTypes.Standard
                _PrintSettings.Form.FilePath = f.FilePath
            Case FormFile.FormTypes.Browsed
                _PrintSettings.Form.Type = FormFile.FormTypes.Browsed
                _PrintSettings.Form.FilePath = f.FilePath
            Case FormFile.FormTypes.EmbeddedFile
                _PrintSettings.Form.Type = FormFile.FormTypes.EmbeddedFile
                _PrintSettings.Form.FilePath = f.FilePath
                _PrintSettings.Form.EmbeddedFile = f.EmbeddedFile
            Case FormFile.FormTypes.Other
                Dim d As New OpenFileDialog
                d.Filter = "Form files (*.dwg)|*.dwg"
                If d.ShowDialog() = DialogResult.OK Then
                    ' Looks up browsed entries by path, ignoring case.
                    Dim newForm = GetComboFormItem(FormFile.FormTypes.Browsed, d.FileName)
                    If newForm Is Nothing Then
                        newForm = New FormFile(FormFile.FormTypes.Browsed, d.FileName, Nothing)
                        ' Inserting at Count - 1 keeps "Other" as the last item.
                        ComboForm.Items.Insert(ComboForm.Items.Count - 1, newForm)
                        If _AbsolutePathsSelected.Contains(d.FileName) = False Then
                            _AbsolutePathsSelected.Add(d.FileName)
                        End If
                    End If
                    _PrintSettings.Form.Type = FormFile.FormTypes.Browsed
                    _PrintSettings.Form.FilePath = newForm.FilePath
                    ' The selection goes through SetComboFormSelectedItem, which mutes events, so
                    ' this handler is not re-entered.
                    SetComboFormSelectedItem(newForm)
                Else
                    'we have already changed selection to "Other" (last of combo) but then user has selected Cancel.
                    'we go back to previous selected form (or None)
                    SetComboFormSelectedItem(_PreviouslySelectedForm)
                End If
        End Select
        ' Recorded for the next time the dialog is cancelled.
        _PreviouslySelectedForm = ComboForm.SelectedItem
        RedrawForm()
        RedrawBoundingBoxesAndGrips()
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub
    ''' <summary>
    ''' Selects the list entry matching a saved form by type and path, ignoring case in the path,
    ''' with events muted. None selects index 0.
    ''' </summary>
    Private Sub SetComboFormSelectedItem(ByVal f As FormFile)
        _ChangeByCode = True
        Select Case f.Type
            Case FormFile.FormTypes.None
                ComboForm.SelectedIndex = 0
            Case FormFile.FormTypes.Standard
                For Each ff As FormFile In ComboForm.Items
                    If ff.Type = FormFile.FormTypes.Standard AndAlso _
                        ff.FilePath.ToLowerInvariant = f.FilePath.ToLowerInvariant Then
                        ComboForm.SelectedItem = ff
                        Exit For
                    End If
                Next
            Case FormFile.FormTypes.Browsed
                For Each ff As FormFile In ComboForm.Items
                    If ff.Type = FormFile.FormTypes.Browsed AndAlso _
                        ff.FilePath.ToLowerInvariant = f.FilePath.ToLowerInvariant Then
                        ComboForm.SelectedItem = ff
                        Exit For
                    End If
                Next
            Case FormFile.FormTypes.EmbeddedFile
                For Each ff As FormFile In ComboForm.Items
                    If ff.Type = FormFile.FormTypes.EmbeddedFile AndAlso _
                        ff.FilePath.ToLowerInvariant = f.FilePath.ToLowerInvariant Then
                        ComboForm.SelectedItem = ff
                        Exit For
                    End If
                Next
        End Select
        ' If nothing is selected after the search, the selection falls back to None at index 0.
        If ComboForm.SelectedItem Is Nothing Then
            ComboForm.SelectedIndex = 0
        End If
        _ChangeByCode = False
    End Sub
    ''' <summary>
    ''' Returns the first browsed entry whose path matches, ignoring case, or Nothing.
    ''' </summary>
    Private Function GetComboFormItem(ByVal Type As FormFile.FormTypes, ByVal FilePath As String) As FormFile
        For Each ff As FormFile In ComboForm.Items
            If ff.Type = FormFile.FormTypes.Browsed AndAlso _
                ff.FilePath.ToLowerInvariant = FilePath.ToLowerInvariant Then
                Return ff
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The spin box holds N of "1:N", so the scale is 1/N; 200 gives 0.005. The document is rebuilt
    ''' from fresh clones at the saved position, and the form is redrawn so its SCALE text follows.
    ''' </summary>
    Private Sub nmScale_ValueChanged(sender As Object, e As EventArgs) Handles nmScale.ValueChanged
        If _ChangeByCode Then
            Exit Sub
        End If
        _PrintSettings.Scale = CDbl(1 / nmScale.Value)
        RedrawDocument()
        RedrawForm()
        RedrawBoundingBoxesAndGrips()
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Freezes and locks the legend layer when unchecked and saves the flag. The outlines are
    ''' rebuilt so the legend outline and its grips appear or vanish.
    ''' </summary>
    Private Sub CheckLegend_CheckedChanged(sender As Object, e As EventArgs) Handles checkLegend.CheckedChanged
        If _ChangeByCode Then
            Exit Sub
        End If
        _LegendLayer.Frozen = Not checkLegend.Checked
        _LegendLayer.Lock = Not checkLegend.Checked
        _PrintSettings.LegendVisible = checkLegend.Checked
        RedrawBoundingBoxesAndGrips()
        vd.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Rebuilds the form list, keeping browsed paths and reselecting the saved form.
    ''' </summary>
    Public Sub ReloadFormFiles()
        FillComboForms()
    End Sub

    ''' <summary>
    ''' Raised when the manage-embeds button is clicked; the panel does no other work for that
    ''' click.
    ''' </summary>
    Public Event OpenEmbeddedFilesManager()

    Private Sub ButtonManageEmbeds_Click(sender As Object, e As EventArgs) Handles ButtonManageEmbeds.Click
        RaiseEvent OpenEmbeddedFilesManager()
    End Sub

    ''' <summary>
    ''' Returns a new copy of the attribute values on each call, with SCALE added as " 1:N". N is
    ''' formatted with N0, meaning group separators and no decimals in the current culture, so 2500
    ''' shows as " 1:2,500" in English. The input dictionary must not already hold the key SCALE,
    ''' since Dictionary.Add throws on a duplicate key.
    ''' </summary>
    Private ReadOnly Property AttributeValuesPlusScale() As Dictionary(Of String, String)
        Get
            Dim d As New Dictionary(Of String, String)
            For Each Kvp As KeyValuePair(Of String, String) In _AttributeValues
                d.Add(Kvp.Key, Kvp.Value)
            Next
            d.Add("SCALE", " 1:" & nmScale.Value.ToString("N0"))
            Return d
        End Get
    End Property

    ''' <summary>
    ''' Checking the box fits once now, and later paper changes refit while it stays checked.
    ''' Unchecking restores nothing. AutoFit writes the settings, the legend and document are
    ''' rebuilt from them, and the outlines come last.
    ''' </summary>
    Private Sub CheckAutoFit_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAutoFit.CheckedChanged
        If _ChangeByCode Then
            Exit Sub
        End If
        If CheckAutoFit.Checked Then
            AutoFit(_FormInsert)
            RedrawLegend()
            RedrawDocument()
            RedrawBoundingBoxesAndGrips()
            vd.BaseControl.ActiveDocument.Redraw(True)
        End If
    End Sub
End Class
End Namespace
