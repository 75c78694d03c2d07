' Builds a dimensioned layout drawing of a switchboard in a VectorDraw document: the cabinet
' outline, its rows or mounting plates, one dimension block per material, measurement lines, and
' optionally a legend and a title form. SeparatePinakasMaterials first sorts the panel's materials
' into the private lists by incomer role, DIN-rail mounting and EIB output type.
' DimensionalDrawingOfPanel then lays those lists out row by row through
' AddDimensionalBlocksOfMaterials, which turns each material into a block copied from a cached
' dimension drawing. Each layout step returns the start point of the next free row, and the next
' list continues from there. Loaded dimension blocks are held in a shared cache keyed by file
' path.
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.vdUtil
Imports VelmeMex.TSystem.ComponentModel

Namespace Sketches
    ''' <summary>
    ''' Holds the target document and the sorted material lists. The drawing methods read these
    ''' lists after SeparatePinakasMaterials has filled them, so this state is built up over the
    ''' calls made on one instance.
    ''' </summary>
    Public Class PinakasDimensioner
        ''' <summary>
        ''' Document that receives every rectangle, insert and dimension. Only the vdDocument
        ''' constructor sets it.
        ''' </summary>
        Private dc As vdDocument
        ''' <summary>
        ''' Non-DIN-rail materials of ordinary circuits and of incomer circuits whose application
        ''' field is not an incomer or metering type.
        ''' </summary>
        Private _listNonDINRailMountMaterials As New ExtendedList(Of SwitchgearMaterial)
        Private _listIncomerMeteringDINRailMountMaterials As New ExtendedList(Of SwitchgearMaterial)
        ''' <summary>
        ''' Incomer and metering materials that are not DIN-rail mounted. Only the floor-mounted
        ''' layout draws them, on their own plate.
        ''' </summary>
        Private _listIncomerMeteringNonDINRailMountMaterials As New ExtendedList(Of SwitchgearMaterial)
        ''' <summary>
        ''' DIN-rail materials in drawing order. For wall-mounted boards it also receives the
        ''' incomer DIN-rail materials at the end of each incomer pass.
        ''' </summary>
        Private _listDINRailMountMaterials As New ExtendedList(Of SwitchgearMaterial)
        ''' <summary>
        ''' EIB output lists are kept apart so that GetEIBMaterials can take entries from each type
        ''' in turn, after the ordinary DIN-rail materials.
        ''' </summary>
        Private _listEIBBinaryOutputContacts As New ExtendedList(Of SwitchgearMaterial)
        Private _listEIBAnalogOutputContacts As New ExtendedList(Of SwitchgearMaterial)
        Private _listEIBDimmerOutputContacts As New ExtendedList(Of SwitchgearMaterial)
        Private _listEIBShutterOutputRailContacts As New ExtendedList(Of SwitchgearMaterial)
        Private _FutureMotorStarterMaterials As New ExtendedList(Of SwitchgearMaterial)

        ''' <summary>
        ''' Shared by all instances and keyed by the resolved file path, so each dimension drawing
        ''' file is read once and the same block is reused for every later material and document.
        ''' </summary>
        Private Shared _Blocks As Dictionary(Of String, vdBlock) = Nothing

        ''' <summary>
        ''' Fixed sizes used for layout, dimensions and the legend, in drawing units.
        ''' </summary>
        Public Class Constants
            Public Shared ReadOnly Property PanelBlockName As String
                Get
                    Return "PanelBlock"
                End Get
            End Property

            Public Shared ReadOnly Property LegendBlockName As String
                Get
                    Return "LegendBlock"
                End Get
            End Property

            Public Const ROW_HEIGHT As Integer = 46
            Public Const ITEM_WIDTH As Double = 17.5
            ''' <summary>
            ''' Offsets 18 and 30 match the values passed as the dimension-line distance in the
            ''' wall-cabinet method: inner chains sit 18 units from the outline and totals sit 30
            ''' units away.
            ''' </summary>
            Public Const INNER_DIMENSIOM As Integer = 18

            Public Const OUTTER_DIMENSIOM As Integer = 30

            Public Const DIMENSION_TEXT_SIZE As Integer = 6
            Public Const DIMENSION_TEXT_MARGIN As Integer = 1
            Public Const DIMENTION_ARROW_SIZE As Integer = 8
            ''' <summary>
            ''' A legend row is LEGEND_NUMBER_LENGTH + LEGEND_NAME_LENGTH = 18 + 150 = 168 units
            ''' wide and LEGEND_ROW_HEIGHT = 15 units high.
            ''' </summary>
            Public Const LEGEND_NAME_LENGTH As Integer = 150
            Public Const LEGEND_NUMBER_LENGTH As Integer = 18
            Public Const LEGEND_ROW_HEIGHT As Integer = 15
            Public Const LEGEND_TEXT_HEIGHT As Integer = 7
            Public Const LEGEND_TEXT_LEFT_MARGIN As Integer = 4


            Public Shared ReadOnly Property LINE_COLOR As PenColors
                Get
                    Return PenColors.GreenYellow
                End Get
            End Property

            ''' <summary>
            ''' Builds a new vdColor on every read and sets it to foreground, so each dimension gets
            ''' its own color object.
            ''' </summary>
            Public Shared ReadOnly Property DIMENTION_COLOR As vdColor
                Get
                    Dim dimColor As vdColor = vdUtil.Colors.GetVDColor(PinakasDimensioner.Constants.LEGEND_NAME_LENGTH)
                    dimColor.IsForGround = True
                    Return dimColor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Needed before any drawing method runs, because they all write into dc. The shared block
        ''' cache is created only on the first construction.
        ''' </summary>
        Sub New(doc As vdDocument)
            dc = doc
            If _Blocks Is Nothing Then _Blocks = New Dictionary(Of String, vdBlock)
        End Sub

        ''' <summary>
        ''' Only sorts the panel's materials into the lists. dc is not set, so the drawing methods
        ''' need the document constructor.
        ''' </summary>
        Sub New(Pinakas As Pinakas)
            SeparatePinakasMaterials(Pinakas)
        End Sub

        ''' <summary>
        ''' Returns the dimension block for a material's drawing name, loading it into dc's document
        ''' the first time its path is seen.
        ''' </summary>
        Private ReadOnly Property [_GetCachedBlock](BlockName As String) As vdBlock
            Get
                ' A name such as "MCB1" becomes "MCB1.dwg". Names already ending in ".dwg" in any
                ' letter case are left as they are.
                If Not BlockName.ToLowerInvariant.EndsWith(".dwg") Then BlockName &= ".dwg"
                Dim BlockPath As String = Application.Current.GetFile($"Blocks\PinakasDimensioning\{BlockName}")
                If Not _Blocks.ContainsKey(BlockPath) Then
                    Dim _block As vdBlock = vdUtil.Blocks.AddBlockFromFile(dc.Document, BlockPath, True)
                    ' A file that fails to load stops execution only while a debugger is attached.
                    ' Otherwise an empty block is cached in its place, so the material is drawn
                    ' with no geometry and the file is not tried again.
                    If _block Is Nothing Then
                        If Debugger.IsAttached Then
                            Throw New Exception($"{BlockPath} not found!")
                        End If
                        _block = New vdBlock
                    End If
                    ' The cached block is named with the extension included, for example
                    ' "MCB1.dwg".
                    _block.Name = BlockName
                    _Blocks(BlockPath) = _block
                End If
                Return _Blocks(BlockPath)
            End Get
        End Property

        ''' <summary>
        ''' Builds the title-block field values as tag/value pairs for Prepare.Place. Label texts
        ''' come from the localized form strings, and values come from the project report settings
        ''' and the panel.
        ''' </summary>
        Public Function GetFormAttributes(Pinakas As Pinakas, Project As ElectricalProject) As Dictionary(Of String, String)
            ' A Static local in an instance method lives once per instance, so the string table is
            ' loaded on the first call in the language active at that time and reused afterwards.
            Static sf As Localization.LocalizedStrings = Nothing

            If sf Is Nothing Then
                sf = New Localization.LocalizedStrings($"Drawings\Forms_{Application.Current.Language}")
            End If
            Dim Attributes As New Dictionary(Of String, String)
            For Each label In New List(Of String) From {"LABEL_TITLE",
                                                        "LABEL_CLIENT",
                                                        "LABEL_CREATED",
                                                        "LABEL_DESIGNER",
                                                        "LABEL_MODIFIED",
                                                        "LABEL_OFFICE",
                                                        "LABEL_PROJECT_NAME",
                                                        "LABEL_DRAWING_NO",
                                                        "LABEL_SHEET",
                                                        "LABEL_SCALE",
                                                        "MOD_DATE",
                                                        "MOD_DESCRIPTION",
                                                        "MOD_USER",
                                                        "MOD_VERSION"}
                ' Each fixed label tag maps to its localized text under the same key.
                Attributes.Add(label, sf.LocalizedString(label))
            Next
            ' Version.ToString(3) keeps only major, minor and build, for example 2.4.1.
            Attributes.Add("LABEL_APPLICATION", $"{Application.Current.Label} {Application.Current.Version.ToString(3)}")
            Attributes.Add("PROJECT_NAME", Project.Name)
            Attributes.Add("TITLE", sf.LocalizedString("DimensioningDiagram"))
            Attributes.Add("DRAWING_NO", Pinakas.ShortName.ToUpper)

            Attributes.Add("FORMLOGO", Project.ReportSettings.LogoBase64)
            Attributes.Add("DESIGNER", Project.ReportSettings.Designer)
            Attributes.Add("OFFICE", Project.ReportSettings.Office)
            Attributes.Add("CLIENT", Project.ReportSettings.Client)
            Attributes.Add("LABEL_PANEL_CODE", sf.LocalizedString("SwitchboardCode"))

            Attributes.Add("PANEL_CODE", Pinakas.ShortName)

            Attributes.Add("LABEL_PANEL_NAME", sf.LocalizedString("SwitchboardName"))

            Attributes.Add("PANEL_NAME", Pinakas.Name)

            Attributes.Add("LABEL_PANEL_TYPE", sf.LocalizedString("TypeAndProtection"))

            Attributes.Add("PANEL_TYPE", Pinakas.Type & ",  " & Pinakas.IP)

            Attributes.Add("CREATED", Pinakas.ModificationHistory.Created.ToShortDateString)
            ' Dictionary.Add throws if the modification history yields a key already added above,
            ' such as "CREATED" or one of the MOD_ label tags.
            For Each kvp In Pinakas.ModificationHistory.ToDictionary
                Attributes.Add(kvp.Key, kvp.Value)
            Next
            Return Attributes
        End Function

        ''' <summary>
        ''' Produces the panel drawing and places it on a printable form together with the optional
        ''' legend and the title attributes.
        ''' </summary>
        Public Function DimensionalDrawingWithForm(Pinakas As Pinakas, Project As ElectricalProject) As vdDocument
            Dim doc As vdDocument = DimensionalDrawingOfPanel(Pinakas)
            Dim attrs As Dictionary(Of String, String) = GetFormAttributes(Pinakas, Project)

            Dim lb As vdBlock = Nothing
            If Pinakas.Dimensions.PrintSettings.LegendVisible Then
                lb = GetLegendBlock(Pinakas)
            End If
            ' Resolves the form file under the "drawingforms" startup folder. The value is not
            ' used further in this method.
            Dim sFormFileName As String = Application.Current.Folders.StartupPath("drawingforms", Pinakas.Dimensions.PrintSettings.Form.FilePath)
            ' The first time a panel is printed, its print settings are derived by fitting the
            ' drawing to A4. These settings are stored on the panel, so later calls keep any
            ' changes the user made.
            If Pinakas.Dimensions.PrintSettings.NeverSetBefore Then
                Pinakas.Dimensions.PrintSettings = Prepare.FitToA4(doc, False, VelmeMex.Drawings.Printing.DUnit.Milimeter)
                ' The legend starts at the drawing's scale magnitude, for when no legend block
                ' exists.
                Pinakas.Dimensions.PrintSettings.LegendScale = System.Math.Abs(Pinakas.Dimensions.PrintSettings.Scale)
                Dim nLegendX_Space As Double = 40
                ' Reserves a 40 mm strip at the right edge of the paper for the legend, 50 mm up.
                Pinakas.Dimensions.PrintSettings.LegendPosition = New Point(Paper.A4Portrait.Width_mm - nLegendX_Space, 50)
                If lb IsNot Nothing Then
                    ' Scales the legend to fit the 40 mm strip. For rows built by GetLegendRow,
                    ' whose boxes span 168 units and whose text stays inside them, the scale is 40
                    ' / 168 ≈ 0.238.
                    Pinakas.Dimensions.PrintSettings.LegendScale = nLegendX_Space / lb.BoundingBox.Width
                End If
            End If
            ' lb may be Nothing when the legend is hidden.
            Prepare.Place(doc, Pinakas.Dimensions.PrintSettings, lb, attrs)
            Return doc
        End Function

        ''' <summary>
        ''' Collects the EIB output materials in a fixed type order (binary, analog, dimmer,
        ''' shutter). Each type contributes one entry per row of its devices.
        ''' </summary>
        Public Function GetEIBMaterials() As ExtendedList(Of SwitchgearMaterial)
            Dim Rows As Integer = 0
            ' Outputs per row default to 4 unless the first device of the type reports a positive
            ' pole count.
            Dim EIBPerRow As Integer = 4
            Dim orderedEIBMaterials As New ExtendedList(Of SwitchgearMaterial)

            If _listEIBBinaryOutputContacts.Count > 0 Then
                If _listEIBBinaryOutputContacts(0).Poles > 0 Then EIBPerRow = _listEIBBinaryOutputContacts(0).Poles

                ' Assigning the Double quotient to an Integer rounds it, and the check on the next
                ' line raises a short result by one. Together they give the ceiling: for 10
                ' contacts at 4 per row, 10 / 4 = 2.5 rounds to 2, then 2 × 4 < 10 gives 3 rows.
                Rows = _listEIBBinaryOutputContacts.Count / EIBPerRow
                If Rows * EIBPerRow < _listEIBBinaryOutputContacts.Count Then Rows += 1
                ' Adds the entries at indices 0 to Rows − 1. With 3 rows, contacts 0, 1 and 2 are
                ' added. Rows never exceeds Count, so the indices stay in range.
                For row As Integer = 0 To Rows - 1
                    'ROW STARTS
                    orderedEIBMaterials.Add(_listEIBBinaryOutputContacts(row))
                    'ROW ENDS
                Next
            End If

            ' Resets the counters so each EIB type is counted on its own.
            Rows = 0
            EIBPerRow = 4
            If _listEIBAnalogOutputContacts.Count > 0 Then

                If _listEIBAnalogOutputContacts(0).Poles > 0 Then EIBPerRow = _listEIBAnalogOutputContacts(0).Poles

                Rows = _listEIBAnalogOutputContacts.Count / EIBPerRow
                If Rows * EIBPerRow < _listEIBAnalogOutputContacts.Count Then Rows += 1
                For row As Integer = 0 To Rows - 1
                    'ROW STARTS
                    orderedEIBMaterials.Add(_listEIBAnalogOutputContacts(row))
                    'ROW ENDS
                Next
            End If

            Rows = 0
            EIBPerRow = 4
            If _listEIBDimmerOutputContacts.Count > 0 Then
                If _listEIBDimmerOutputContacts(0).Poles > 0 Then EIBPerRow = _listEIBDimmerOutputContacts(0).Poles
                Rows = _listEIBDimmerOutputContacts.Count / EIBPerRow

                If Rows * EIBPerRow < _listEIBDimmerOutputContacts.Count Then Rows += 1
                For row As Integer = 0 To Rows - 1
                    'ROW STARTS
                    orderedEIBMaterials.Add(_listEIBDimmerOutputContacts(row))
                    'ROW ENDS
                Next
            End If

            Rows = 0
            EIBPerRow = 4
            If _listEIBShutterOutputRailContacts.Count > 0 Then

                If _listEIBShutterOutputRailContacts(0).Poles > 0 Then EIBPerRow = _listEIBShutterOutputRailContacts(0).Poles

                Rows = _listEIBShutterOutputRailContacts.Count / EIBPerRow
                If Rows * EIBPerRow < _listEIBShutterOutputRailContacts.Count Then Rows += 1
                For row As Integer = 0 To Rows - 1
                    'ROW STARTS
                    orderedEIBMaterials.Add(_listEIBShutterOutputRailContacts(row))
                    'ROW ENDS
                Next
            End If
            Return orderedEIBMaterials
        End Function

        ''' <summary>
        ''' Draws the whole panel into a new block named PanelBlock and inserts it at the origin of
        ''' dc's document. The layout depends on the construction type. The legend is added only
        ''' when AddLegend is set and the print settings make it visible.
        ''' </summary>
        Public Function DimensionalDrawingOfPanel(Pinakas As Pinakas, Optional AddLegend As Boolean = False) As vdDocument
            Dim DimensionalDrawingBlock As New vdBlock
            dc.PenCapsSquare = True

            ' Appends to the instance lists, which are not cleared here, so materials from an
            ' earlier call on the same instance remain in them.
            SeparatePinakasMaterials(Pinakas)
            Dim orderedEIBMaterials As ExtendedList(Of SwitchgearMaterial) = GetEIBMaterials()

            Select Case Pinakas.Dimensions.Construction
                Case PinakesDimensionsConstructionIndex.DistributionBoardsWithRows, PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace
                    ' For wall-mounted boards, DIN-rail materials run along the rows inside the
                    ' DimColumnWidth column, starting at the bottom or the top row according to
                    ' the draw direction. No p1 is passed, so no mounting plates or slots are
                    ' drawn here; the row slots come from
                    ' AddExternalDimensionsToWallMountedCabinet.
                    Dim firstMaterialsStartPoint As gPoint = GetFirstMaterialsStartPoint(Pinakas)
                    firstMaterialsStartPoint = AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                                       _listDINRailMountMaterials,
                                                       firstMaterialsStartPoint,
                                                       Pinakas.Dimensions.DrawMaterialDirection,
                                                       Pinakas.Dimensions.DimColumnWidth,
                                                       Pinakas.Dimensions.RowsDistance,
                                                       Pinakas.Dimensions.Rows,
                                                       Pinakas.Dimensions.Columns,
                                                       , 400, , True)

                    ' EIB devices continue from the row after the last DIN-rail row, because the
                    ' call above returns the next free row start.
                    If orderedEIBMaterials.Count > 0 Then
                        firstMaterialsStartPoint = AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                                       orderedEIBMaterials,
                                                       firstMaterialsStartPoint,
                                                       Pinakas.Dimensions.DrawMaterialDirection,
                                                       Pinakas.Dimensions.DimColumnWidth,
                                                       Pinakas.Dimensions.RowsDistance,
                                                       Pinakas.Dimensions.Rows,
                                                       Pinakas.Dimensions.Columns,
                                                       , 400, , True)

                    End If

                    If _listNonDINRailMountMaterials.Count > 0 Then
                        'Left bottom corner for the next materials
                        Dim leftBottomCorner As gPoint = GetEmptySpaceBottomLeft(0, Pinakas)
                        ' Non-DIN materials go above the rail rows. Starting from the empty-space
                        ' line half a row above the top row, and moving up one more row distance,
                        ' they stack upwards in rows 150 apart and are centered in the column
                        ' width.
                        leftBottomCorner = leftBottomCorner.Polar(vdMath.PI / 2, Pinakas.Dimensions.RowsDistance)

                        AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                                        _listNonDINRailMountMaterials,
                                                        leftBottomCorner,
                                                        PinakesDimensionsDrawMaterialDirection.Upwards,
                                                        Pinakas.Dimensions.DimColumnWidth,
                                                        150,
                                                        1,
                                                        1,
                                                        , 400, , True, True)

                    End If

                    ' Draws the cabinet outline, the row slots and all measurement chains last, so
                    ' they surround the materials already placed.
                    AddExternalDimensionsToWallMountedCabinet(Pinakas, DimensionalDrawingBlock)

                ' Floor-mounted cabinets are built top-down from the cabinet height. Mounting
                ' plates are stacked one below another, and a new cabinet section opens to the
                ' right when the plates reach near the floor.
                Case PinakesDimensionsConstructionIndex.FloorMountedCabinet
                    ' Top-left corner of the current cabinet section. Each new section moves it
                    ' right by one cabinet width.
                    Dim puFloorMountedCabinet As New gPoint(0, Pinakas.Dimensions.FloorMountedHeight)
                    Dim puFloorMountedCabinetNextColumn As gPoint = puFloorMountedCabinet

                    Dim puLegend As New gPoint(0, 0)
                    Dim puMaterial As New gPoint(0, 0)
                    ' Bottom-left corners of the plates in the first section, collected for the
                    ' vertical dimension chain. The cabinet top is added first.
                    Dim aLeftPoints As New gPoints
                    aLeftPoints.Add(puFloorMountedCabinetNextColumn)
                    ' Leaves 50 units free on each side of the plate for materials, matching the
                    ' 50-unit right offset of each row start below.
                    Dim nMountPlateWidth As Double = Pinakas.Dimensions.FloorMountedWidth - 100
                    Dim nMountPlateHeight As Double = 150

                    Dim nWdth, nAngel As Double

                    Dim HowManyColumns As Integer = 1
                    Dim HowManyRows As Integer = 1

                    ' HowManyColumns only records whether the non-DIN incomer plate has already
                    ' moved the cursor down.
                    If _listIncomerMeteringNonDINRailMountMaterials.Count > 0 Then
                        HowManyColumns += 1

                        ' p1 for a plate is its bottom-left corner, one plate height (150) below
                        ' the previous one. Materials start 75 up, at mid-height, and 50 in from
                        ' the left edge.
                        puFloorMountedCabinetNextColumn = puFloorMountedCabinetNextColumn.Polar(-vdMath.PI / 2, nMountPlateHeight)
                        puMaterial = puFloorMountedCabinetNextColumn.Polar(vdMath.PI / 2, nMountPlateHeight / 2).Polar(0, 50)

                        ' Rows of up to 99 are allowed, so the plate wraps to as many 150-high
                        ' rows as the width demands. Each row gets a full-width plate rectangle,
                        ' and its corner is recorded in aLeftPoints.
                        AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                        _listIncomerMeteringNonDINRailMountMaterials,
                                        puMaterial,
                                        PinakesDimensionsDrawMaterialDirection.Downwards,
                                        nMountPlateWidth,
                                        150,
                                        99,
                                        1,
                                        puFloorMountedCabinetNextColumn,
                                        Pinakas.Dimensions.FloorMountedWidth,
                                        aLeftPoints,
                                        False)
                        ' Moves below the incomer plate so that the DIN-rail incomer plate starts
                        ' underneath it.
                        puFloorMountedCabinetNextColumn = puFloorMountedCabinetNextColumn.Polar(-vdMath.PI / 2, nMountPlateHeight)
                    End If

                    ' Whether or not the non-DIN incomer plate exists, the cursor ends one plate
                    ' height below the previous position before this plate is placed.
                    If _listIncomerMeteringDINRailMountMaterials.Count > 0 Then
                        If HowManyColumns = 1 Then
                            puFloorMountedCabinetNextColumn = puFloorMountedCabinetNextColumn.Polar(-vdMath.PI / 2, nMountPlateHeight)
                        End If
                        puMaterial = puFloorMountedCabinetNextColumn.Polar(vdMath.PI / 2, nMountPlateHeight / 2).Polar(0, 50)

                        AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                        _listIncomerMeteringDINRailMountMaterials,
                                        puMaterial,
                                        PinakesDimensionsDrawMaterialDirection.Downwards,
                                        nMountPlateWidth,
                                        150,
                                        99,
                                        1,
                                        puFloorMountedCabinetNextColumn,
                                        Pinakas.Dimensions.FloorMountedWidth,
                                        aLeftPoints,
                                        True)
                    End If

                    ' Each non-DIN material gets its own plate, sized by the material and centered
                    ' in the section width.
                    For Each nonDINRailMountMaterial As vdBlock In ConvertMaterialsToDimensionalBlocks(_listNonDINRailMountMaterials)

                        ' The plate is sized from the material's height, except for MCCB or ACB
                        ' overcurrent devices, which are rotated 90° so their width becomes the
                        ' vertical extent.
                        nWdth = CType(nonDINRailMountMaterial.XProperties.FindName("Height").PropValue, Double)
                        nAngel = 0
                        Dim nonDINRailMountMaterialLib As Material = nonDINRailMountMaterial.XProperties.FindName("LibMaterialObject").PropValue
                        If nonDINRailMountMaterialLib IsNot Nothing Then
                            ' Runs only when the lookup above returns a library material.
                            If nonDINRailMountMaterialLib.ApplicationField = Material.ApplicationsField.OverCurrentProtection Then
                                If (nonDINRailMountMaterialLib.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCCB Or nonDINRailMountMaterialLib.ProtectiveDevice = Material.ProtectiveDeviceTypes.ACB) Then
                                    nWdth = CType(nonDINRailMountMaterial.XProperties.FindName("Width").PropValue, Double)
                                    nAngel = vdMath.PI / 2
                                End If
                            End If
                        End If

                        ' Example: a material 160 high falls in the 120–170 band and gets a
                        ' 200-high plate.
                        nMountPlateHeight = GetMountingPlateHeight(nWdth)
                        puFloorMountedCabinetNextColumn = puFloorMountedCabinetNextColumn.Polar(-vdMath.PI / 2, nMountPlateHeight)
                        ' Corners are collected only for the first section, so the left dimension
                        ' chain describes that section alone.
                        If HowManyRows = 1 Then aLeftPoints.Add(puFloorMountedCabinetNextColumn)
                        ' The plate spans the full cabinet width, drawn from its bottom-left
                        ' corner upward by the plate height.
                        Dim mountingPlat As vdRect = vdUtil.Blocks.AddRectToBlock(dc.Document, DimensionalDrawingBlock, Constants.LINE_COLOR, puFloorMountedCabinetNextColumn, CSng(Pinakas.Dimensions.FloorMountedWidth), CSng(nMountPlateHeight))
                        mountingPlat.PenColor.IsForGround = True
                        ' Inserts the material at the plate center: half the cabinet width right
                        ' and half the plate height up.
                        puMaterial = puFloorMountedCabinetNextColumn.Polar(0, Pinakas.Dimensions.FloorMountedWidth / 2)
                        puMaterial = puMaterial.Polar(vdMath.PI / 2, nMountPlateHeight / 2)

                        ' Each insert gets a fresh GUID block name, so repeated materials do not
                        ' collide in the document's block table.
                        nonDINRailMountMaterial.Name = Guid.NewGuid.ToString
                        vdUtil.Blocks.AddInsertIntoBlock(dc.Document, nonDINRailMountMaterial, DimensionalDrawingBlock, puMaterial, 1, 1, nAngel)

                        ' Once a plate's bottom falls below 200 units, the next plate opens a new
                        ' section at the top of the next cabinet to the right. HowManyRows counts
                        ' these sections.
                        If puFloorMountedCabinetNextColumn.y < 200 Then
                            HowManyRows += 1
                            puFloorMountedCabinet = puFloorMountedCabinet.Polar(0, Pinakas.Dimensions.FloorMountedWidth)
                            puFloorMountedCabinetNextColumn = puFloorMountedCabinet
                        End If
                    Next

                    ' DIN-rail rows start one 150-high plate below the last non-DIN plate. Their
                    ' first material sits at mid-plate, 50 in from the left.
                    puFloorMountedCabinetNextColumn = puFloorMountedCabinetNextColumn.Polar(-vdMath.PI / 2, 150)
                    puLegend = puFloorMountedCabinetNextColumn.Polar(0, 50).Polar(vdMath.PI / 2, 75)
                    If _listDINRailMountMaterials.Count > 0 Then
                        ' Plate corners are passed on only while the cabinet still has a single
                        ' section, in line with the rule for the first section above.
                        If HowManyRows = 1 Then
                            puLegend = AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                            _listDINRailMountMaterials,
                                            puLegend,
                                            PinakesDimensionsDrawMaterialDirection.Downwards,
                                            nMountPlateWidth,
                                            150,
                                            99,
                                            1,
                                            puFloorMountedCabinetNextColumn,
                                            Pinakas.Dimensions.FloorMountedWidth,
                                            aLeftPoints,
                                            True)

                        Else
                            puLegend = AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                _listDINRailMountMaterials,
                                puLegend,
                                PinakesDimensionsDrawMaterialDirection.Downwards,
                                nMountPlateWidth,
                                150,
                                99,
                                1,
                                puFloorMountedCabinetNextColumn,
                                Pinakas.Dimensions.FloorMountedWidth,
                                , True)

                        End If

                    End If

                    ' EIB rows continue below the DIN-rail rows from the returned start point.
                    If orderedEIBMaterials.Count > 0 Then
                        puLegend = AddDimensionalBlocksOfMaterials(DimensionalDrawingBlock,
                                                                       orderedEIBMaterials,
                                                                       puLegend,
                                                                       PinakesDimensionsDrawMaterialDirection.Downwards,
                                                                       nMountPlateWidth,
                                                                       150,
                                                                       99,
                                                                       1,
                                                                       puFloorMountedCabinetNextColumn,
                                                                       Pinakas.Dimensions.FloorMountedWidth,
                                                                       If(HowManyRows = 1, aLeftPoints, Nothing),
                                                                       True)
                    End If

                    ' Stores the section count on the panel and draws one outline per section with
                    ' its dimensions.
                    Pinakas.Dimensions.FloorMountedNoOfColumns = HowManyRows
                    AddExternalDimensionsFloorMountedCabinet(Pinakas, DimensionalDrawingBlock, HowManyRows, aLeftPoints)
            End Select

            DimensionalDrawingBlock.Name = Constants.PanelBlockName
            ' The layout block is added to the document and inserted once at the origin, scale 1,
            ' with no rotation.
            vdUtil.Blocks.AddBlockAndInsert(dc.Document, DimensionalDrawingBlock, New gPoint(0, 0), 0, 1)
            If AddLegend Then
                Dim lgendBl As vdBlock = Nothing
                If Pinakas.Dimensions.PrintSettings.LegendVisible Then
                    lgendBl = GetLegendBlock(Pinakas)

                    lgendBl.Name = Constants.LegendBlockName
                    ' The legend's position is derived from the panel's extent in the document:
                    ' 10% of its width beyond the print position to the right, and level with its
                    ' height.
                    Dim bb As VectorDraw.Geometry.Box = vdUtil.Documents.GetBoundingBox(dc.Document, False)
                    Dim lgendBlInsPt As New gPoint(Pinakas.Dimensions.PrintSettings.DocumentPosition.X + bb.Width * 1.1,
                                                   Pinakas.Dimensions.PrintSettings.DocumentPosition.Y + bb.Height)
                    vdUtil.Blocks.AddBlockAndInsert(dc.Document, lgendBl, lgendBlInsPt, 0, 1, "Legend")
                    ' Restores "Document" as the active layer after inserting on "Legend", so
                    ' later drawing goes back to that layer.
                    dc.Document.SetActiveLayer(dc.Document.Layers.FindName("Document"))
                End If
            End If
            Return dc.Document
        End Function

        ''' <summary>
        ''' Places materials left to right in rows no wider than MaxRowWidth and wraps to a new row
        ''' when the next one would overflow. Rows step by verticaldistance in the given direction.
        ''' When p1 is given, each row also gets a mounting-plate rectangle at p1, plus an optional
        ''' rail slot. Returns the start point of the row after the last one used.
        ''' </summary>
        Private Function AddDimensionalBlocksOfMaterials(DimensionDrawingBlock As vdBlock,
                                                         Materials As IList(Of SwitchgearMaterial),
                                                         p0 As gPoint,
                                                         direction As PinakesDimensionsDrawMaterialDirection,
                                                         MaxRowWidth As Double,
                                                         verticaldistance As Double,
                                                         NoOfRows As Integer,
                                                         NoOfColumns As Integer,
                                                         Optional p1 As gPoint = Nothing,
                                                         Optional MountPlateWidth As Double = 400,
                                                         Optional aLeftpoints As gPoints = Nothing,
                                                         Optional FlagDrawSlot As Boolean = True,
                                                         Optional FlagCenter As Boolean = False) As gPoint

            Dim HowManyMaterialsInTheRow As Integer = 1
            Dim rowWidth As Double = 0
            Dim previousMaterialWidth As Double = 0
            Dim MaterialWidth As Double = 0
            Dim puMaterial As New gPoint(0, 0)
            ' Records the first plate corner even when Materials is empty. In that case the method
            ' only advances p0 by one row and returns it.
            If aLeftpoints IsNot Nothing Then aLeftpoints.Add(p1)

            Dim dimensionalBlocks As List(Of vdBlock) = ConvertMaterialsToDimensionalBlocks(Materials)
            ' Centering uses the total width of all blocks as if they formed one row. For
            ' MaxRowWidth 400 and a total of 250, the start moves right by (400 − 250) / 2 = 75.
            ' No shift happens when the total reaches or exceeds the limit.
            If FlagCenter Then
                'H9 Incomer center
                Dim RowWidth_ As Double
                For Each _block As vdBlock In dimensionalBlocks
                    MaterialWidth = CType(_block.XProperties.FindName("Width").PropValue, Double)
                    RowWidth_ = RowWidth_ + MaterialWidth
                Next
                If RowWidth_ < MaxRowWidth Then p0 = p0.Polar(0, (MaxRowWidth - RowWidth_) / 2)
            End If

            ' Width is taken from the XProperty set from the material's data, not from the block
            ' geometry.
            For Each _block As vdBlock In dimensionalBlocks
                'PLACE EACH BLOCK
                MaterialWidth = CType(_block.XProperties.FindName("Width").PropValue, Double)

                ' Wraps when the running width plus this material would exceed the limit. A
                ' material wider than MaxRowWidth triggers this even at the start of a row, so the
                ' rows advance one step before it is placed.
                If rowWidth + MaterialWidth > MaxRowWidth Then
                    HowManyMaterialsInTheRow = 1
                    rowWidth = 0
                    previousMaterialWidth = 0

                    ' Records the current row's plate corner before p1 moves, so aLeftpoints lists
                    ' each row's corner for the dimension chain.
                    If aLeftpoints IsNot Nothing Then aLeftpoints.Add(p1)
                    Select Case direction
                        Case PinakesDimensionsDrawMaterialDirection.Upwards
                            p0 = p0.Polar(vdMath.PI / 2, verticaldistance)
                            If p1 IsNot Nothing Then p1 = p1.Polar(vdMath.PI / 2, verticaldistance)
                        Case PinakesDimensionsDrawMaterialDirection.Downwards
                            p0 = p0.Polar(-vdMath.PI / 2, verticaldistance)
                            If p1 IsNot Nothing Then p1 = p1.Polar(-vdMath.PI / 2, verticaldistance)
                    End Select
                End If
                ' The first material of each row sets the placement cursor back to the row start
                ' and draws that row's plate.
                If HowManyMaterialsInTheRow = 1 Then
                    puMaterial = p0
                    If p1 IsNot Nothing Then
                        Dim mp As vdRect = vdUtil.Blocks.AddRectToBlock(dc.Document, DimensionDrawingBlock, Constants.LINE_COLOR, p1, CSng(MountPlateWidth), CSng(verticaldistance))
                        mp.PenColor.IsForGround = True
                        ' The slot begins 23 below the row line and, after the 1-unit left and
                        ' down shift, spans 48 high from p0.y − 24 to p0.y + 24, centered on the
                        ' materials. Its width is MaxRowWidth + 2, so it overhangs by 1 unit on
                        ' each side.
                        Dim ToHoles As gPoint = p0.Polar(-vdMath.PI / 2, 23)
                        If FlagDrawSlot Then
                            ToHoles = GetShiftedPoint(ToHoles, 1)
                            mp = vdUtil.Blocks.AddRectToBlock(dc.Document, DimensionDrawingBlock, Constants.LINE_COLOR, ToHoles, CSng(MaxRowWidth) + 2, 48)
                            mp.PenColor.IsForGround = True
                        End If
                    End If
                End If

                ' Moves by half the previous width plus half this width, so each insert lands on
                ' its material's center. Widths 18 then 36 give centers at 9 and 9 + 27 = 36.
                puMaterial = puMaterial.Polar(0, (MaterialWidth + previousMaterialWidth) / 2)
                ' Renames the block to a GUID so that each insert refers to its own block
                ' definition with its own attribute values.
                _block.Name = Guid.NewGuid.ToString

                vdUtil.Blocks.AddInsertIntoBlock(dc.Document, _block, DimensionDrawingBlock, puMaterial)
                HowManyMaterialsInTheRow += 1
                rowWidth += MaterialWidth
                previousMaterialWidth = MaterialWidth
            Next
            ' Advances past the last row used so the caller can continue with the next list from a
            ' fresh row.
            Select Case direction
                Case PinakesDimensionsDrawMaterialDirection.Upwards
                    p0 = p0.Polar(vdMath.PI / 2, verticaldistance)
                Case PinakesDimensionsDrawMaterialDirection.Downwards
                    p0 = p0.Polar(-vdMath.PI / 2, verticaldistance)
            End Select
            Return p0
        End Function

        ''' <summary>
        ''' Creates one block per material from its cached dimension drawing, filling its attributes
        ''' and attaching Width, Height and the library material as XProperties for the layout code.
        ''' Materials with no dimension block name or no library details produce no block, so the
        ''' output can be shorter than the input.
        ''' </summary>
        Private Function ConvertMaterialsToDimensionalBlocks(Materials As IList(Of SwitchgearMaterial)) As List(Of vdBlock)
            Dim output As New List(Of vdBlock)
            For Each _mat As SwitchgearMaterial In Materials
                If _mat.BlockDimensionName = "" OrElse _mat.LibMaterialDetails Is Nothing Then
                    Continue For
                End If
                Dim BlckDim As New vdBlock
                Dim vdAttr As vdFigure
                ' The cached block is only read. Each figure is cloned into dc, so the cache stays
                ' unchanged across materials.
                For Each oFigure As vdFigure In Me.[_GetCachedBlock](_mat.BlockDimensionName).Entities

                    ' Figures on the "dim-hori" and "dim-vert" layers of the source drawing are
                    ' dropped, because the layout draws its own dimensions.
                    If oFigure.Layer.Name = "dim-hori" OrElse oFigure.Layer.Name = "dim-vert" Then
                        Continue For
                    End If

                    ' Terminal figures on the "screw" and "holes" layers are kept only when the
                    ' material's panel asks for terminals to be drawn.
                    If Not _mat.ItemWithMaterials.Pinakas.Dimensions.DrawMaterialTerminals Then
                        If oFigure.Layer.Name = "screw" OrElse oFigure.Layer.Name = "holes" Then
                            Continue For
                        End If
                    End If
                    vdAttr = DirectCast(oFigure.Clone(dc), vdFigure)

                    ' Attribute definitions are matched by tag, case-insensitively. "item1" to
                    ' "item3" take the dimension-drawing number with a .1, .2 or .3 suffix, for
                    ' example "5.2".
                    If vdAttr._TypeName.ToUpper = "VDATTRIBDEF" Then
                        Dim ath As vdAttribDef = vdAttr
                        Select Case ath.TagString.ToLowerInvariant
                            Case "item"
                                ath.ValueString = _mat.Attribute1
                            Case "item1"
                                ath.ValueString = $"{_mat.Attribute1ForDimensionDrawing}.1"
                            Case "item2"
                                ath.ValueString = $"{_mat.Attribute1ForDimensionDrawing}.2"
                            Case "item3"
                                ath.ValueString = $"{_mat.Attribute1ForDimensionDrawing}.3"
                            Case "in"
                                ath.ValueString = _mat.Attribute2
                            Case "ik"
                                ' The "ik" value is filled only for overcurrent protection
                                ' devices; other devices keep the value from the source block.
                                If _mat.ApplicationField = Material.ApplicationsField.OverCurrentProtection Then ath.ValueString = _mat.Attribute3
                        End Select

                    End If
                    ' Color-index pens are turned off and foreground is forced, so every figure
                    ' draws in the foreground color whatever its source color was.
                    vdAttr.PenColor.ByColorIndex = False
                    vdAttr.PenColor.IsForGround = True
                    BlckDim.Entities.AddItem(vdAttr)
                Next
                ' These values travel with the block so the layout methods can size rows and
                ' plates without looking up the material again.
                Dim vdXPr As New vdXProperty With {.Name = "Width", .PropValue = _mat.Width}
                BlckDim.XProperties.AddItem(vdXPr)
                vdXPr = New vdXProperty With {.Name = "Height", .PropValue = _mat.Height}
                BlckDim.XProperties.AddItem(vdXPr)
                vdXPr = New vdXProperty With {.Name = "libMaterialObject", .PropValue = _mat.LibMaterial}
                BlckDim.XProperties.AddItem(vdXPr)

                output.Add(BlckDim)
            Next
            Return output
        End Function

        ''' <summary>
        ''' Sorts one incomer circuit's materials. Incomer, UPS and metering types go to the incomer
        ''' lists, and other types go to the general lists. For any construction other than
        ''' floor-mounted, the DIN-rail incomer list is then moved to the end of the general
        ''' DIN-rail list and emptied.
        ''' </summary>
        Private Sub SeparateListWithIncomerMaterials(Pinakas As Pinakas, Materials As ExtendedList(Of SwitchgearMaterial))
            For Each mat As SwitchgearMaterial In Materials
                If mat.LibMaterialDetails Is Nothing Then Continue For

                Select Case mat.LibMaterial.ApplicationField
                    ' Material types that form the incoming and metering section and get their own
                    ' plates in floor-mounted cabinets.
                    Case Material.ApplicationsField.MainDisconnectSwDuoraciti, Material.ApplicationsField.MainSupply, Material.ApplicationsField.UPS, Material.ApplicationsField.OvercurrentProtectionWithMetering, Material.ApplicationsField.Metering
                        If mat.LibMaterialDetails.IsDINRailMounted Then
                            _listIncomerMeteringDINRailMountMaterials.Add(mat)
                        Else
                            _listIncomerMeteringNonDINRailMountMaterials.Add(mat)
                        End If
                    Case Else
                        If Not mat.LibMaterialDetails.IsDINRailMounted Then
                            _listNonDINRailMountMaterials.Add(mat)
                        Else
                            ' Inserting at index 0 puts these materials ahead of everything
                            ' already in the list, in reverse of their order in the circuit.
                            _listDINRailMountMaterials.Insert(0, mat)
                        End If
                End Select
            Next
            ' Floor-mounted cabinets keep the DIN-rail incomer list apart, because they draw it on
            ' its own plate.
            Select Case Pinakas.Dimensions.Construction
                Case PinakesDimensionsConstructionIndex.FloorMountedCabinet
                    Return
            End Select
            ' Runs for each incomer pass, so each incomer's metering DIN-rail items are appended
            ' before any circuit materials are added.
            For Each item As SwitchgearMaterial In _listIncomerMeteringDINRailMountMaterials
                _listDINRailMountMaterials.Add(item)
            Next
            _listIncomerMeteringDINRailMountMaterials.Clear()
        End Sub

        ''' <summary>
        ''' Sorts ordinary circuit materials. DIN-rail EIB outputs go to their type lists,
        ''' energy-saver controllers are kept once per library material, other DIN-rail items go to
        ''' the DIN-rail list, and all non-DIN items go to the non-DIN list.
        ''' </summary>
        Private Sub SeparateListWithCircuitMaterials(Materials As ExtendedList(Of SwitchgearMaterial))
            For Each mat As SwitchgearMaterial In Materials
                If mat.LibMaterialDetails Is Nothing Then
                    Continue For
                End If
                If mat.LibMaterialDetails.IsDINRailMounted Then
                    Select Case mat.ApplicationField

                        Case Material.ApplicationsField.EIBBinaryOutput
                            _listEIBBinaryOutputContacts.Add(mat)
                            Continue For

                        Case Material.ApplicationsField.EIBAnalogOutput
                            _listEIBAnalogOutputContacts.Add(mat)
                            Continue For

                        Case Material.ApplicationsField.EIBDimmerOutput
                            _listEIBDimmerOutputContacts.Add(mat)
                            Continue For

                        Case Material.ApplicationsField.EIBShutterOutput
                            _listEIBShutterOutputRailContacts.Add(mat)
                            Continue For

                        ' A second controller with the same library material GUID as one already
                        ' in the DIN-rail list is skipped, so only one is drawn.
                        Case Material.ApplicationsField.ControllerEnergySaver

                            'Only add one controller energy saver (usually one) the next ones will use the same
                            Dim controller = _listDINRailMountMaterials.GetItem(Function(item) item.LibMaterialguid = mat.LibMaterialguid)
                            If controller Is Nothing Then
                                _listDINRailMountMaterials.Add(mat)
                            End If
                            Continue For
                        Case Else
                            _listDINRailMountMaterials.Add(mat)

                            ' When the circuit's last material starts an auxiliary sub-busbar, it
                            ' is added NoOfElementsInSubBusbar times in all. A count of 3 gives
                            ' two extra copies and three slots on the rail. Counts below 2 add
                            ' nothing extra.
                            If mat Is Materials.Last AndAlso mat.IsStartOfAuxSubBusbar Then

                                Dim count As Integer = mat.NoOfElementsInSubBusbar
                                If count >= 2 Then
                                    For i As Integer = 1 To count - 1
                                        _listDINRailMountMaterials.Add(mat)
                                    Next
                                End If
                            End If
                            Continue For
                    End Select
                Else
                    _listNonDINRailMountMaterials.Add(mat)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Must run before the layout methods. The main incomer is sorted first, then the extra
        ''' incomers, then every circuit. This order decides the sequence of the DIN-rail list.
        ''' </summary>
        Public Sub SeparatePinakasMaterials(Pinakas As Pinakas)
            SeparateListWithIncomerMaterials(Pinakas, Pinakas.IncomerCircuit.Materials)

            For Each XtraIncomer As Circuit In Pinakas.ExtraIncomerCircuits
                SeparateListWithIncomerMaterials(Pinakas, XtraIncomer.Materials)
            Next

            For Each circuit As Circuit In Pinakas.AllCircuits
                ' Circuits that start a sub-busbar or a coupler are sorted with their parent
                ' busbar's materials placed ahead of their own. The "last material" check then
                ' refers to the circuit's own last material.
                If circuit.IsStartOfSubBusBar OrElse circuit.IsStartOfCoupler Then
                    Dim materials As New ExtendedList(Of SwitchgearMaterial)
                    materials.AddRange(circuit.ParentBusBar.Materials)
                    materials.AddRange(circuit.Materials)
                    SeparateListWithCircuitMaterials(materials)
                Else
                    SeparateListWithCircuitMaterials(circuit.Materials)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Bottom-left corner of a wall-cabinet row slot. Example: H2 = 100, RowsDistance = 125,
        ''' row 2 gives y = 100 − 23 + 250 = 327. Column 1 with W1 = 50, DimColumnWidth = 450 and W2
        ''' = 50 gives x = 50 + 500 = 550.
        ''' </summary>
        Private Function GetRowBottomLeft(RowIndex As Integer, ColumnIndex As Integer, Pinakas As Pinakas) As gPoint
            Dim output As New gPoint(0, 0)
            output.y = Pinakas.Dimensions.H2 - 23 + RowIndex * Pinakas.Dimensions.RowsDistance
            output.x = Pinakas.Dimensions.W1 + ColumnIndex * (Pinakas.Dimensions.DimColumnWidth + Pinakas.Dimensions.W2)
            Return output
        End Function

        ''' <summary>
        ''' Start of the first DIN-rail row. Upwards starts on the bottom row at H2. Downwards
        ''' starts on the top row, for example at 100 + 2 × 125 = 350 with 3 rows. Any other
        ''' direction leaves y at 0.
        ''' </summary>
        Private Function GetFirstMaterialsStartPoint(Pinakas As Pinakas) As gPoint
            Dim output As New gPoint(0, 0)
            output.x = Pinakas.Dimensions.W1
            Select Case Pinakas.Dimensions.DrawMaterialDirection
                Case PinakesDimensionsDrawMaterialDirection.Upwards
                    output.y = Pinakas.Dimensions.H2
                Case PinakesDimensionsDrawMaterialDirection.Downwards
                    output.y = Pinakas.Dimensions.H2 + (Pinakas.Dimensions.Rows - 1) * Pinakas.Dimensions.RowsDistance
            End Select
            Return output
        End Function

        ''' <summary>
        ''' Maps a material's vertical size to a plate height in 50-unit steps. Shared limits fall
        ''' to the lower band because the earlier test wins: 120 gives 150 and 170 gives 200, while
        ''' 271 gives 400. NaN fails every comparison and returns the default 150.
        ''' </summary>
        Private Function GetMountingPlateHeight(MaterialHeight As Double) As Double
            Dim DefaultValue As Double = 150
            If MaterialHeight <= 120 Then
                Return 150
            ElseIf MaterialHeight >= 120 AndAlso MaterialHeight <= 170 Then
                Return 200
            ElseIf MaterialHeight >= 170 AndAlso MaterialHeight <= 220 Then
                Return 250
            ElseIf MaterialHeight >= 220 AndAlso MaterialHeight <= 270 Then
                Return 300
            ElseIf MaterialHeight > 270 Then
                Return 400
            End If
            Return DefaultValue
        End Function

        ''' <summary>
        ''' Line half a row above the top rail row, where the empty incomer space begins. Example:
        ''' H2 = 100, Rows = 3, RowsDistance = 125 gives y = 100 + 250 + 62.5 = 412.5.
        ''' </summary>
        Private Function GetEmptySpaceBottomLeft(ColumnIndex As Integer, Pinakas As Pinakas) As gPoint
            Dim output As gPoint
            output = New gPoint(0, 0)
            output.y = Pinakas.Dimensions.H2 + (Pinakas.Dimensions.Rows - 1) * Pinakas.Dimensions.RowsDistance + Pinakas.Dimensions.RowsDistance / 2
            output.x = Pinakas.Dimensions.W1 + ColumnIndex * (Pinakas.Dimensions.DimColumnWidth + Pinakas.Dimensions.W2)

            Return output
        End Function

        ''' <summary>
        ''' Draws the wall cabinet's outline, any empty incomer spaces and the row slots. It then
        ''' adds the vertical chain up the right side for column 0 and the horizontal chain along
        ''' the bottom for each column, and finally styles every dimension the same way.
        ''' </summary>
        Private Sub AddExternalDimensionsToWallMountedCabinet(pinakas As Pinakas, Block As vdBlock)
            Dim nDimensionColumnWidth As Double = pinakas.Dimensions.DimColumnWidth

            Dim ListOfDimensions As New List(Of vdDimension)

            Const d1 As Double = 1.0#

            Dim p As gPoint
            Dim p0 As New gPoint(0, 0)
            Dim p1 As New gPoint(pinakas.Dimensions.Width, 0)
            Dim nRowsDistance As Double = pinakas.Dimensions.RowsDistance
            Dim nCabinetWidth As Single = pinakas.Dimensions.Width
            Dim nCabinetHeight As Single = pinakas.Dimensions.Height
            Dim nH1 As Single = pinakas.Dimensions.H1
            Dim nH2 As Single = pinakas.Dimensions.H2
            Dim nW1 As Single = pinakas.Dimensions.W1
            Dim nW2 As Single = pinakas.Dimensions.W2
            Dim pCabinetEndBottom As New gPoint(pinakas.Dimensions.Width, pinakas.Dimensions.Height)

            Dim rect As vdRect
            ' Outline from the origin, Width by Height, so the cabinet's bottom-left is (0, 0).
            rect = vdUtil.Blocks.AddRectToBlock(dc.Document, Block, Constants.LINE_COLOR, New gPoint(0, 0), pinakas.Dimensions.Width, pinakas.Dimensions.Height)
            rect.PenColor.IsForGround = True

            For nColumnsLoop As Integer = 0 To pinakas.Dimensions.Columns - 1
                ' Empty-space rectangles start half a row above the top row, span the column width
                ' and are IncomerSpaceHeight tall.
                If pinakas.Dimensions.Construction = PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace Then
                    p = GetEmptySpaceBottomLeft(nColumnsLoop, pinakas)
                    rect = vdUtil.Blocks.AddRectToBlock(dc.Document, Block, Constants.LINE_COLOR, p, pinakas.Dimensions.DimColumnWidth, pinakas.Dimensions.IncomerSpaceHeight)
                    rect.PenColor.IsForGround = True
                End If
                For nRowsLoop As Integer = 0 To pinakas.Dimensions.Rows - 1
                    p = GetRowBottomLeft(nRowsLoop, nColumnsLoop, pinakas)
                    p = GetShiftedPoint(p, d1)
                    ' Same 48-high slot as in the material layout, 1 unit larger on each side of
                    ' the column.
                    rect = vdUtil.Blocks.AddRectToBlock(dc.Document, Block, Constants.LINE_COLOR, p, pinakas.Dimensions.DimColumnWidth + 2, 48)
                    rect.PenColor.IsForGround = True
                    ' Right-edge point level with this row's line. pNextRowBtm lies one row
                    ' distance below it, so each row's dimension measures the gap down to the
                    ' previous row.
                    Dim pEndBottom As New gPoint(nCabinetWidth, nH2 + nRowsLoop * nRowsDistance)
                    Dim pNextRowBtm As gPoint = pEndBottom.Polar(-vdMath.PI / 2, nRowsDistance)
                    Dim FlagMyTurn As Boolean = True
                    ' Select Case on True runs the first Case whose condition is True. Column 0,
                    ' row 0 dimensions the bottom margin H2 and the full height. Every other row
                    ' of column 0 dimensions one row gap. Other columns match no case and add no
                    ' vertical dimensions.
                    Select Case FlagMyTurn
                        Case (nColumnsLoop = 0 And nRowsLoop = 0)
                            ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, p1, pEndBottom, 18, 0, (nH2).ToString, VdConstDimType.dimRotatedHorizontal))
                            ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, p1, pCabinetEndBottom, 30, 0, (nCabinetHeight.ToString & " mm"), VdConstDimType.dimRotatedHorizontal))
                        Case (nColumnsLoop = 0 And nRowsLoop <= pinakas.Dimensions.Rows - 1)
                            ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pEndBottom, pNextRowBtm, 18, 0, (nRowsDistance.ToString), VdConstDimType.dimRotatedHorizontal))
                            If nRowsLoop = pinakas.Dimensions.Rows - 1 Then
                                ' With empty space, the top of the chain is split into half a row
                                ' to the empty-space line, two row distances of empty space, and
                                ' H1 up to the cabinet top.
                                If pinakas.Dimensions.Construction = PinakesDimensionsConstructionIndex.DistributionBoardsWithRowsAndEmptySpace Then
                                    Dim pColEndBottom As gPoint = pEndBottom.Polar(vdMath.PI / 2, nRowsDistance / 2)
                                    Dim pColEndTop As gPoint = pColEndBottom.Polar(vdMath.PI / 2, nRowsDistance * 2)
                                    ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pEndBottom, pColEndBottom, 18, 0, (nRowsDistance / 2).ToString, VdConstDimType.dimRotatedHorizontal))
                                    ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pColEndBottom, pColEndTop, 18, 0, (nRowsDistance * 2).ToString, VdConstDimType.dimRotatedHorizontal))
                                    ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pColEndTop, pCabinetEndBottom, 18, 0, (nH1.ToString), VdConstDimType.dimRotatedHorizontal))
                                Else
                                    ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pEndBottom, pCabinetEndBottom, 18, 0, (nH1.ToString), VdConstDimType.dimRotatedHorizontal))
                                End If
                            End If
                    End Select
                Next
                ' Overall width and left margin W1 are dimensioned once, on the first column.
                If nColumnsLoop = 0 Then
                    Dim pCol0Left As New gPoint(nW1, 0)
                    ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, p0, pCol0Left, 18, -90, (nW1.ToString), VdConstDimType.dimRotatedHorizontal))
                    ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, p0, p1, 30, -90, (nCabinetWidth.ToString & " mm"), VdConstDimType.dimRotatedHorizontal))
                End If
                ' For column n, the left edge lies at W1 + n × (column width + W2). The chain then
                ' measures the column width and the gap W2 after it, labelled with the computed
                ' differences.
                Dim pCol0AfterW2 As gPoint = New gPoint(nW1 + nColumnsLoop * (nDimensionColumnWidth + nW2), 0)
                Dim pCol1L As gPoint = New gPoint(pCol0AfterW2.x + nDimensionColumnWidth, 0)
                Dim pCol1R As gPoint = New gPoint(pCol1L.x + nW2, 0)
                ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pCol0AfterW2, pCol1L, 18, -90, (pCol1L.x - pCol0AfterW2.x).ToString, VdConstDimType.dimRotatedHorizontal))
                ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pCol1L, pCol1R, 18, -90, (pCol1R.x - pCol1L.x).ToString, VdConstDimType.dimRotatedHorizontal))
            Next

            ' Applies the shared text margin, text size, colors and arrow size to all collected
            ' dimensions at once, after they are created.
            For Each dim1 As vdDimension In ListOfDimensions
                dim1.TextDist = Constants.DIMENSION_TEXT_MARGIN
                dim1.TextHeight = Constants.DIMENSION_TEXT_SIZE
                dim1.TextColor = Constants.DIMENTION_COLOR
                dim1.DimLineColor = Constants.DIMENTION_COLOR
                dim1.ExtLineColor = Constants.DIMENTION_COLOR
                dim1.ArrowSize = Constants.DIMENTION_ARROW_SIZE
            Next
        End Sub

        ''' <summary>
        ''' Returns the point one unit to the left of and one unit below p0. The row slots use it so
        ''' they enclose their row line with a 1-unit margin.
        ''' </summary>
        Private Function GetShiftedPoint(p0 As gPoint, nDistance As Double) As gPoint
            Dim pLeft As gPoint = p0.Polar(-vdMath.PI, 1)
            Return pLeft.Polar(-vdMath.PI / 2, 1)
        End Function

        ''' <summary>
        ''' Draws HowManyColumns cabinet sections side by side, each with its outline and width
        ''' dimension. It adds the height dimension on the right of the last section and a chain
        ''' between consecutive plate corners in aLeftPoints. Text is twice the usual size.
        ''' </summary>
        Private Sub AddExternalDimensionsFloorMountedCabinet(pinakas As Pinakas, Block As vdBlock, HowManyColumns As Integer, aLeftPoints As gPoints)
            Dim p0 As New gPoint(0, 0)
            Dim p1 As New gPoint(pinakas.Dimensions.FloorMountedWidth, 0)
            Dim nCabinetWidth As Single = pinakas.Dimensions.FloorMountedWidth
            Dim nCabinetHeight As Single = pinakas.Dimensions.FloorMountedHeight

            Dim ListOfDimensions As New List(Of vdDimension)

            ' p0 and p1 move right by one cabinet width for each section after the first, so
            ' section k spans from (k − 1) × width to k × width.
            For Column As Integer = 1 To HowManyColumns
                If Column > 1 Then
                    p0 = p0.Polar(0, nCabinetWidth)
                    p1 = p1.Polar(0, nCabinetWidth)
                End If
                Dim rect As vdRect
                rect = vdUtil.Blocks.AddRectToBlock(dc.Document, Block, Constants.LINE_COLOR, p0, nCabinetWidth, nCabinetHeight)
                rect.PenColor.IsForGround = True
                ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, p0, p1, 60, -90, (nCabinetWidth.ToString & " mm"), VdConstDimType.dimRotatedHorizontal))
            Next
            ' After the loop, p1 is the bottom-right of the last section, so the height is
            ' dimensioned on the far right.
            Dim p3 As gPoint = p1.Polar(vdMath.PI / 2, nCabinetHeight)
            ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, p1, p3, 60, 0, (nCabinetHeight.ToString & " mm"), VdConstDimType.dimRotatedHorizontal))

            'Draw dimensions from points
            For i As Integer = 0 To aLeftPoints.Count - 1
                ' Stops one short of the end so that each point pairs with the next. Four corners
                ' give three dimensions, and fewer than two give none.
                If i = aLeftPoints.Count - 1 Then Exit For
                Dim pLefttBottom As gPoint = aLeftPoints(i)
                Dim pRightBottom As gPoint = aLeftPoints(i + 1)
                ' Labels each segment with its measured 2D distance, so a 150-high plate reads
                ' 150.
                ListOfDimensions.Add(vdUtil.Blocks.AddDimensionToBlock(dc.Document, Block, pLefttBottom, pRightBottom, 30, 180 * (vdMath.PI / 180), (pLefttBottom.Distance2D(pRightBottom).ToString), VdConstDimType.dimRotatedHorizontal))
            Next

            For Each dim1 As vdDimension In ListOfDimensions
                dim1.TextDist = Constants.DIMENSION_TEXT_MARGIN
                dim1.TextHeight = 2 * Constants.DIMENSION_TEXT_SIZE
                dim1.TextColor = Constants.DIMENTION_COLOR
                dim1.DimLineColor = Constants.DIMENTION_COLOR
                dim1.ExtLineColor = Constants.DIMENTION_COLOR

                dim1.ArrowSize = Constants.DIMENTION_ARROW_SIZE
            Next
        End Sub

        ''' <summary>
        ''' Builds one legend row: a number box 18 wide and a name box 150 wide, both 15 high, with
        ''' each text 4 units in from its box's left edge and 4 units up.
        ''' </summary>
        Private Function GetLegendRow(No As String, Name As String) As vdBlock
            Dim b As New vdBlock
            Dim t As Double = 4.0#
            Dim rect1 As vdFigure = vdUtil.Blocks.AddRectToBlock(dc.Document, b, Constants.LINE_COLOR, New gPoint(0, 0), Constants.LEGEND_NUMBER_LENGTH, Constants.LEGEND_ROW_HEIGHT)
            rect1.PenColor.IsForGround = True
            rect1 = vdUtil.Blocks.AddRectToBlock(dc.Document, b, Constants.LINE_COLOR, New gPoint(Constants.LEGEND_NUMBER_LENGTH, 0), Constants.LEGEND_NAME_LENGTH, Constants.LEGEND_ROW_HEIGHT)
            rect1.PenColor.IsForGround = True

            Dim text1 As vdFigure = vdUtil.Blocks.AddTextToBlock(dc.Document, b, No, New gPoint(Constants.LEGEND_TEXT_LEFT_MARGIN, t), Constants.LEGEND_TEXT_HEIGHT)
            text1.PenColor.IsForGround = True
            text1 = vdUtil.Blocks.AddTextToBlock(dc.Document, b, Name, New gPoint(Constants.LEGEND_NUMBER_LENGTH + Constants.LEGEND_TEXT_LEFT_MARGIN, t), Constants.LEGEND_TEXT_HEIGHT)
            text1.PenColor.IsForGround = True

            Return b
        End Function

        ''' <summary>
        ''' Stacks one legend row for the incomer and one for each circuit, growing downward in
        ''' 15-unit steps from y = −15. Each row is a named sub-block inserted into the returned
        ''' block.
        ''' </summary>
        Public Function GetLegendBlock(Pinakas As Pinakas) As vdBlock
            Dim blck As New vdBlock
            ' The first row's bottom sits at −15, so the legend's top edge lies on y = 0.
            Dim bin As New gPoint(0, -Constants.LEGEND_ROW_HEIGHT)
            Dim row As vdBlock

            ' The incomer row shows its sort number and load name. Circuit rows show their
            ' single-line number and circuit name. Each row block is named "c" plus that number.
            row = GetLegendRow(Pinakas.IncomerCircuit.SortNo.ToString, Pinakas.IncomerCircuit.Load.Name)
            row.Name = "c" & Pinakas.IncomerCircuit.SortNo.ToString
            vdUtil.Blocks.AddInsertIntoBlock(dc.Document, row, blck, bin)
            bin.y -= Constants.LEGEND_ROW_HEIGHT

            For Each c As Circuit In Pinakas.AllCircuits
                row = GetLegendRow(c.SingleLineNo.ToString, c.Name.ToString)
                row.Name = "c" & c.SingleLineNo.ToString
                vdUtil.Blocks.AddInsertIntoBlock(dc.Document, row, blck, bin)
                bin.y -= Constants.LEGEND_ROW_HEIGHT
            Next

            Return blck
        End Function
    End Class
End Namespace
