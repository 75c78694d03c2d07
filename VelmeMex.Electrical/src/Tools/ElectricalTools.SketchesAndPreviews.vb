' Answers the editing framework's requests for electrical elements by dispatching on element type:
' GetSketch and GetSketch3D produce drawing sketches, GetPreview produces the outline figures
' shown while dragging, and the ribbon members describe the tools the application shows. GetSketch
' refreshes each element's geometry and delegates to Sketcher or to the element's own GetSketch,
' while GetPreview delegates moves to the per-tool classes and draws legend and stamp rectangles
' itself. DrawingCommand turns a ribbon button into a symbol browser dialog, a point pick with
' ActionDraw attached and _ActionFigures filled, and then a block insert. The members share
' _project, Building, frmBrowseSymbols, _ActionFigures, _dcUtil and StatusLabel.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Reports
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Documents
Imports System.Drawing
Imports System.Windows.Forms
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.vdUtil
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.Electrical.Reports

Namespace Tools


Partial Public Class ElectricalTools
    Implements IEditingTools


    ''' <summary>
    ''' Branches are tested in order and the first matching TypeOf wins, so a type derived from an
    ''' earlier one never reaches its own branch. Any unlisted element type yields Nothing, which
    ''' callers must handle.
    ''' </summary>
    Public Function GetSketch(d As vdDocument, l As Architectural.Elements.Element, Selected As Boolean, forFloor As Floor, Optional SketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal) As Sketch Implements IEditingTools.GetSketch
        If TypeOf l Is Electrical.Elements.eSymbol Then
            ' For eSymbol the sketch is built before UpdateGeometry runs, whereas every other
            ' branch refreshes geometry first. Moving that call changes which geometry the symbol
            ' sketch is built from.
            Dim symbolSketch As Sketch = Sketches.Sketcher.GetSymbolSketch(d, TryCast(l, Electrical.Elements.eSymbol), Selected, _project.Building.LengthUnit, SketchType)
            l.UpdateGeometry()
            Return symbolSketch
        ElseIf TypeOf l Is Electrical.Elements.CableLine Then
            Dim cl As Electrical.Elements.CableLine = l
            cl.UpdateGeometry()
            Return Sketches.Sketcher.GetCableLineSketch(d, l, Selected, SketchType)
        ElseIf TypeOf l Is Electrical.Elements.PVStringFloorPlan Then
            Dim pf As Electrical.Elements.PVStringFloorPlan = l
            pf.UpdateGeometry()
            Return pf.GetSketch(d, Selected, SketchType)
        ElseIf TypeOf l Is Electrical.Elements.PVArray_Symbol Then
            Dim pf As Electrical.Elements.PVArray_Symbol = l
            pf.UpdateGeometry()
            Return pf.GetSketch(d, Selected, SketchType)
        ElseIf TypeOf l Is Electrical.Elements.Inverter_Symbol Then
            Dim pf As Electrical.Elements.Inverter_Symbol = l
            pf.UpdateGeometry()
            Return pf.GetSketch(d, Selected, SketchType)
        ElseIf TypeOf l Is Architectural.Elements.FloorLegend Then
            Dim fl As Architectural.Elements.FloorLegend = l
            fl.UpdateGeometry()
            Return Sketches.Sketcher.Get_ElectricalLegendSketch(d, fl, Selected, SketchType)
        ElseIf TypeOf l Is Architectural.Elements.FloorStamp Then
            Dim fs As Architectural.Elements.FloorStamp = l
            fs.UpdateGeometry()
            ' The floor stamp is drawn with the project's Electrician data, not with data from the
            ' stamp element itself.
            Return Sketches.Sketcher.GetElectricianFloorStamp(d, _project.Electrician, fs, Selected, SketchType)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Only eSymbol produces a 3D sketch here, drawn with the building's cylinder resolution. Every
    ''' other type, including those listed below, ends at the final Return Nothing.
    ''' </summary>
    Public Function GetSketch3D(d As vdDocument, l As Architectural.Elements.Element, Selected As Boolean) As Sketch Implements IEditingTools.GetSketch3D

        If TypeOf l Is Electrical.Elements.eSymbol Then
            Return Sketches.Sketcher.GetSymbol3DSketch(d, TryCast(l, Electrical.Elements.eSymbol), Selected, _project.Building.LengthUnit, _project.Building.ViewSettings.CylinderResolution)
        ElseIf TypeOf l Is Electrical.Elements.CableLine Then

        ElseIf TypeOf l Is Electrical.Elements.PVStringFloorPlan Then

        ElseIf TypeOf l Is Electrical.Elements.Inverter_Symbol Then

        End If
        Return Nothing

    End Function

    Public Function GetPreview(vd As vdControls.vdFramedControl, MouseDownPoint As Architectural.Elements.aPoint, CurrentPoint As Architectural.Elements.aPoint, e As Architectural.Elements.Element) As List(Of vdPrimaries.vdFigure) Implements IEditingTools.GetPreview
        If TypeOf e Is Electrical.Elements.CableLine Then
            ' Converts the on-screen pixel threshold into drawing units using the active layout's
            ' pixel size, so the snap tolerance stays the same on screen at any zoom. For example,
            ' 10 pixels at a pixel size of 0.05 gives 0.5 drawing units.
            Dim prox As Double = Building.DefaultValues.PointProximityThresholdPixels * vd.BaseControl.ActiveDocument.ActiveLayOut.PixelSize
            ' Cable lines are the only type whose preview also receives the snap-to-objects
            ' setting and the rooms of the active floor, so they can snap while being dragged.
            Return CableLineTool.GetMovePreview(vd, MouseDownPoint, CurrentPoint, TryCast(e, Electrical.Elements.CableLine), _
                                                        Building.SnapSettings.SnapToObjects, _
                                                        Building.GetRooms(Building.ActiveFloor), prox)

        ElseIf TypeOf e Is Electrical.Elements.eSymbol Then
            Dim s As Electrical.Elements.eSymbol = e
            Return SymbolTool.GetMovePreview(vd, MouseDownPoint, CurrentPoint, s)

        ElseIf TypeOf e Is Electrical.Elements.PVStringFloorPlan Then
            Dim s As Electrical.Elements.PVStringFloorPlan = e
            Return PV_StringTool.GetMovePreview(vd, MouseDownPoint, CurrentPoint, s)

        ElseIf TypeOf e Is Electrical.Elements.Inverter_Symbol Then
            Dim s As Electrical.Elements.Inverter_Symbol = e
            Return EquipmentTool.GetMovePreview(vd, MouseDownPoint, CurrentPoint, s)

        ElseIf TypeOf e Is Architectural.Elements.FloorLegend Then
            Dim f As Architectural.Elements.FloorLegend = e
            Return GetFloorLegendPreview(vd, MouseDownPoint, CurrentPoint, f)

        ElseIf TypeOf e Is Architectural.Elements.FloorStamp Then
            Dim f As Architectural.Elements.FloorStamp = e
            Return GetFloorStampPreview(vd, MouseDownPoint, CurrentPoint, f)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Returns a list holding one rectangle that shows where the legend would end up if the drag
    ''' ended at CurrentPoint.
    ''' </summary>
    Public Function GetFloorLegendPreview(vd As vdControls.vdFramedControl, DownPoint As Architectural.Elements.aPoint, CurrentPoint As Architectural.Elements.aPoint, FloorLegend As Architectural.Elements.FloorLegend) As List(Of vdPrimaries.vdFigure)
        Dim figs As New List(Of vdPrimaries.vdFigure)
        ' Any Type other than FloorLegendCorner is handled as a move, which keeps the size and shifts the box by
        ' the drag vector.
        If DownPoint.Type = aPoint.PointType.FloorLegendCorner Then 'If the operation is resize
            ' Dividing by Scale recovers the unscaled size, so the ratio of the new size to this
            ' size is directly the new scale.
            Dim FLtotalLength As Double = FloorLegend.BoundingBox.Width / FloorLegend.Scale 'total bounding box width  of Legend (unscalled of course)
            Dim FLtotalHeight As Double = FloorLegend.BoundingBox.Height / FloorLegend.Scale ' total bounding box height of Legend
            ' The resize is symmetric about the box centre, so the distance from the centre to the
            ' cursor is half the new width. The height below is found the same way.
            Dim Width As Double = Math.Abs(FloorLegend.BoundingBox.Center.X - CurrentPoint.X) * 2 ' New width in feet/meter unit of the Legend (unscalled)
            Dim ScaleX As Double = Width / FLtotalLength ' the new scale factor X
            Dim Height As Double = Math.Abs(FloorLegend.BoundingBox.Center.Y - CurrentPoint.Y) * 2 ' New height in feet/meter unit of the Legend (unscalled)
            Dim ScaleY As Double = Height / FLtotalHeight ' the new scale factor Y
            ' Taking the smaller factor keeps the aspect ratio and keeps the box within the cursor
            ' on both axes. Example: unscaled 10x5, centre (0,0), cursor (8,2) gives ScaleX 16/10
            ' = 1.6 and ScaleY 4/5 = 0.8. The factor is 0.8, so the box is 8x4.
            Dim factor = Math.Min(ScaleX, ScaleY)
            Width = FLtotalLength * factor 'then new width
            Height = FLtotalHeight * factor 'then new height
            ' The bottom-left corner is the centre shifted left by half the width and down by half
            ' the height. Each Displace uses a vector starting at the origin. In the example above
            ' this gives (-4,-2).
            Dim bl As New Geometry.Point(FloorLegend.BoundingBox.Center)
            bl.Displace(New Geometry.Line(New Geometry.Point(0, 0, 0), New Geometry.Point(-Width / 2, 0, 0)))
            bl.Displace(New Geometry.Line(New Geometry.Point(0, 0, 0), New Geometry.Point(0, -Height / 2, 0)))
            Dim r As New vdFigures.vdRect(vd.BaseControl.ActiveDocument, bl.TogPoint, Width, Height, 0)
            figs.AddRange(New List(Of vdPrimaries.vdFigure) From {r})
        Else
            ' For a move the size stays the same and the bottom-left corner is shifted by the drag
            ' vector from DownPoint to CurrentPoint. For example, a drag from (1,1) to (4,3) moves
            ' a corner at (0,0) to (3,2).
            Dim w As Double = FloorLegend.BoundingBox.Width
            Dim h As Double = FloorLegend.BoundingBox.Height
            Dim bl As New Geometry.Point(FloorLegend.BoundingBox.BottomLeft)
            bl.Displace(New Geometry.Line(DownPoint, CurrentPoint))
            Dim r As New vdFigures.vdRect(vd.BaseControl.ActiveDocument, bl.TogPoint, w, h, 0)
            figs.AddRange(New List(Of vdPrimaries.vdFigure) From {r})
        End If

        Return figs
    End Function
    Public Function GetFloorStampPreview(vd As vdControls.vdFramedControl, DownPoint As Architectural.Elements.aPoint, CurrentPoint As Architectural.Elements.aPoint, FloorStamp As Architectural.Elements.FloorStamp) As List(Of vdPrimaries.vdFigure)
        Dim figs As New List(Of vdPrimaries.vdFigure)
        ' Same as the legend preview: FloorLegendCorner means resize, any other Type means move.
        If DownPoint.Type = aPoint.PointType.FloorLegendCorner Then 'If the operation is resize

            ' Uses the same proportional resize as the legend, based on the stamp's own bounding
            ' box and Scale. The stamp reuses the FloorLegendCorner point type for its resize
            ' handle.
            Dim FLtotalLength As Double = FloorStamp.BoundingBox.Width / FloorStamp.Scale 'total bounding box width  of Legend (unscalled of course)
            Dim FLtotalHeight As Double = FloorStamp.BoundingBox.Height / FloorStamp.Scale ' total bounding box height of Legend
            Dim Width As Double = Math.Abs(FloorStamp.BoundingBox.Center.X - CurrentPoint.X) * 2 ' New width in feet/meter unit of the Legend (unscalled)
            Dim ScaleX As Double = Width / FLtotalLength ' the new scale factor X
            Dim Height As Double = Math.Abs(FloorStamp.BoundingBox.Center.Y - CurrentPoint.Y) * 2 ' New height in feet/meter unit of the Legend (unscalled)
            Dim ScaleY As Double = Height / FLtotalHeight ' the new scale factor Y
            Dim factor = Math.Min(ScaleX, ScaleY)
            Width = FLtotalLength * factor 'then new width
            Height = FLtotalHeight * factor 'then new height
            Dim bl As New Geometry.Point(FloorStamp.BoundingBox.Center)
            bl.Displace(New Geometry.Line(New Geometry.Point(0, 0, 0), New Geometry.Point(-Width / 2, 0, 0)))
            bl.Displace(New Geometry.Line(New Geometry.Point(0, 0, 0), New Geometry.Point(0, -Height / 2, 0)))
            Dim r As New vdFigures.vdRect(vd.BaseControl.ActiveDocument, bl.TogPoint, Width, Height, 0)
            figs.AddRange(New List(Of vdPrimaries.vdFigure) From {r})
        Else
            Dim w As Double = FloorStamp.BoundingBox.Width
            Dim h As Double = FloorStamp.BoundingBox.Height
            Dim bl As New Geometry.Point(FloorStamp.BoundingBox.BottomLeft)
            bl.Displace(New Geometry.Line(DownPoint, CurrentPoint))
            Dim r As New vdFigures.vdRect(vd.BaseControl.ActiveDocument, bl.TogPoint, w, h, 0)
            figs.AddRange(New List(Of vdPrimaries.vdFigure) From {r})
        End If
        Return figs
    End Function


    ''' <summary>
    ''' Builds one ribbon group with five large buttons. Each tool ID, lowercased, must match a Case
    ''' in DrawingCommand, so renaming an ID here requires the same change there. The EIBA/KNX
    ''' caption and tooltip are fixed text, not localized strings.
    ''' </summary>
    Public Function ExtraDrawingGroups() As System.Collections.Generic.List(Of RibbonGroup) Implements IEditingTools.ExtraDrawingGroups
        Dim groups As New List(Of RibbonGroup)
        Dim electricString As String = _Strings.LocalizedString("GroupElectricalDrawings")
        Dim electricGroup As New RibbonGroup("GroupElectricalDrawings", electricString)
        electricGroup.AddTool("SymbolSingleLine", _Strings.LocalizedString("Tool_SymbolSingleLine"), _Strings.LocalizedString("Tooltip_SymbolSingleLine"),
                              Tool.ToolType.Button,
                              "Electrical\feeder_32.png", "Electrical\feeder_32.png", Tool.ToolSize.Large, True)
        electricGroup.AddTool("SymbolDimensioning", _Strings.LocalizedString("Tool_SymbolDimensioning"), _Strings.LocalizedString("Tooltip_SymbolDimensioning"),
                              Tool.ToolType.Button,
                              "Electrical\panel_32.png", "Electrical\panel_32.png", Tool.ToolSize.Large, True)
        electricGroup.AddTool("SymbolInstallationHigh", _Strings.LocalizedString("Tool_SymbolInstallationHigh"), _Strings.LocalizedString("Tooltip_SymbolInstallationHigh"),
                              Tool.ToolType.Button,
                              "Electrical\panel_red.png", "Electrical\panelred32.png", Tool.ToolSize.Large, True)
        electricGroup.AddTool("SymbolInstallationLow", _Strings.LocalizedString("Tool_InstallationLow"), _Strings.LocalizedString("Tooltip_InstallationLow"),
                              Tool.ToolType.Button,
                              "Electrical\panel_yellow.png", "Electrical\panel.png", Tool.ToolSize.Large, True)
        electricGroup.AddTool("SymbolEIBA", "EIBA/KNX", "EIBA/KNX",
                              Tool.ToolType.Button,
                              "Electrical\eiba_16.png", "Electrical\eiba_32.png", Tool.ToolSize.Large, True)
        groups.Add(electricGroup)
        Return groups
    End Function

    Public Function DrawingCommand(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IEditingTools.DrawingCommand
        ' The command is lowercased so that the mixed-case tool IDs from ExtraDrawingGroups match
        ' these lowercase Case labels.
        Select Case cmd.ToLowerInvariant
            Case "symbolsingleline", "symboldimensioning", "symbolinstallationhigh", "symbolinstallationlow", "symboleiba"
                ' The single-line diagram category is the default. It stays in effect for
                ' "symbolsingleline" because the inner Select sets no category for that command.
                Dim category As Symbols.CategoryIDs = Symbols.CategoryIDs.Diagram_ElectricalSingleline
                Select Case cmd.ToLowerInvariant
                    Case "symboldimensioning"
                        category = Symbols.CategoryIDs.Dimensioning
                    Case "symbolinstallationhigh"
                        category = Symbols.CategoryIDs.Layout_ElectricalPower
                    Case "symbolinstallationlow"
                        category = Symbols.CategoryIDs.Layout_ElectricalCommunication
                    Case "symboleiba"
                        category = Symbols.CategoryIDs.EIBA
                End Select
                'Show browse element dialog
                If frmBrowseSymbols Is Nothing Then
                    frmBrowseSymbols = New frmBrowseElectricalSymbols()
                End If

                frmBrowseSymbols.Text = _Strings.LocalizedString("GroupElectricalDrawings")
                If frmBrowseSymbols.ShowDialog(category) = DialogResult.OK Then
                    ' The current status text is saved so it can be restored after the point
                    ' prompt replaces it.
                    Dim SBbackup As String = StatusLabel.Text
                    Dim S As VelmeMex.Electrical.Libraries.Symbol = frmBrowseSymbols.SelectedSymbol

                    If S IsNot Nothing AndAlso IO.File.Exists(S.BlockFullPath) Then
                        Dim filename As String = S.BlockFullPath
                        If IO.File.Exists(filename) Then
                            ' The symbol file is loaded as exploded figures into _ActionFigures
                            ' while ActionDraw is attached during the point pick.
                            _ActionFigures = VelmeMex.vdUtil.Documents.DocumentToExplodedFigures(_dcUtil.Document, filename, Nothing, Nothing, False, True)
                        End If

                        ' arg must be a vdFramedControl. DirectCast throws on any other type, and
                        ' Nothing fails when BaseControl is accessed.
                        Dim vd = DirectCast(arg, vdControls.vdFramedControl)
                        AddHandler vd.BaseControl.ActionDraw, AddressOf ActionDraw
                        Dim doc As vdDocument = vd.BaseControl.ActiveDocument
                        Dim pt1 As VectorDraw.Geometry.gPoint = Nothing
                        StatusLabel.Text = "Insertion point:"
                        ' pt1 is checked for Nothing afterwards, which is the case where no point
                        ' was picked and nothing is inserted.
                        doc.ActionUtility.getUserPoint(pt1)
                        ' The figures are cleared and the handler removed whether or not a point
                        ' was picked, so the preview does not stay attached after the prompt.
                        _ActionFigures.Clear()
                        RemoveHandler vd.BaseControl.ActionDraw, AddressOf ActionDraw
                        If pt1 IsNot Nothing Then
                            ' The block is read through _dcUtil.Document. It is then tied to the
                            ' active document with SetUnRegisterDocument and setDocumentDefaults
                            ' before the insert refers to it.
                            Dim block As vdBlock = VelmeMex.vdUtil.Blocks.AddBlockFromFile(_dcUtil.Document, filename, True)
                            block.SetUnRegisterDocument(doc)
                            block.setDocumentDefaults()
                            Dim vdInsert As vdInsert = New vdInsert()
                            vdInsert.SetUnRegisterDocument(doc)
                            vdInsert.setDocumentDefaults()
                            vdInsert.Block = block
                            vdInsert.InsertionPoint = pt1
                            ' Creates the insert's attributes from the block. If there are any,
                            ' the user can edit them in the dialog below.
                            vdInsert.CreateDefaultAttributes()

                            doc.Model.Entities.AddItem(vdInsert)

                            ' Redrawing before the attribute dialog opens makes the new symbol
                            ' visible while the user edits it.
                            doc.Redraw(True)
                            If vdInsert.Attributes.Count > 0 Then
                                VectorDraw.Professional.Dialogs.EditAttribDialog.Show(doc, vdInsert)
                            End If
                        End If
                        StatusLabel.Text = SBbackup
                    End If
                End If
            Case Else
        End Select

        ' Returns False for every command, including those handled above.
        Return False
    End Function

    ''' <summary>
    ''' The photovoltaic tools are included only when the licence has the park designer module;
    ''' otherwise the list is empty.
    ''' </summary>
    ReadOnly Property ExtraViewer3DTools() As System.Collections.Generic.List(Of RibbonGroup) Implements IEditingTools.ExtraViewer3DTools
        Get
            Dim groups As New List(Of RibbonGroup)

            If LicensingUtils.HasPhotoVoltaicParkDesignerModule Then
                groups.AddRange(solarTools.RibbonTools)
            End If
            Return groups
        End Get
    End Property

    ''' <summary>
    ''' Returns the Greek text only when the application language is "greek", compared
    ''' case-insensitively; any other language gets the English text.
    ''' </summary>
    Private Function L(english As String, greek As String) As String
        If Applications.Application.Current.Language.ToLowerInvariant = "greek" Then
            Return greek
        Else
            Return english
        End If
    End Function

    ''' <summary>
    ''' Builds a list of days 1 through DaysInMonth(month), where each item's value and caption are
    ''' both the day number, and always preselects day 1.
    ''' </summary>
    Private Function GetComboWithDaysForMonth(month As Integer) As WindowsForms.Toolsets.Combobox
        Dim lst As List(Of Integer) = Enumerable.Range(1, Physics.SolarDate.DaysInMonth(month)).ToList
        Dim src = lst.Select(Function(d) New ComboboxItem(d, d.ToString, ""))
        Dim items As List(Of ComboboxItem) = src.ToList

        Dim combo As New WindowsForms.Toolsets.Combobox("ComboDay", WindowsForms.Toolsets.Combobox.ComboboxStyle.DropDownList, items, 50)
        combo.Value = 1
        Return combo
    End Function
    ''' <summary>
    ''' Offers a fixed 365 days, so there is no day 366. selectedDay is not checked here against
    ''' that range.
    ''' </summary>
    Private Function GetComboWithDaysOfYear(selectedDay As Integer) As WindowsForms.Toolsets.Combobox
        Dim lst As List(Of Integer) = Enumerable.Range(1, 365).ToList
        Dim src = lst.Select(Function(d) New ComboboxItem(d, d.ToString, ""))
        Dim items As List(Of ComboboxItem) = src.ToList

        Dim combo As New WindowsForms.Toolsets.Combobox("ComboDayOfYear", WindowsForms.Toolsets.Combobox.ComboboxStyle.DropDownList, items, 50)
        combo.Value = selectedDay
        Return combo
    End Function
    ''' <summary>
    ''' Stores and returns the tree in _ProjectTree, with no other side effect.
    ''' </summary>
    Public Property ProjectTree As System.Windows.Forms.TreeView Implements IEditingTools.ProjectTree
        Get
            Return _ProjectTree
        End Get
        Set(value As System.Windows.Forms.TreeView)
            _ProjectTree = value
        End Set
    End Property

End Class


End Namespace
