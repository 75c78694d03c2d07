' Draws a short-circuit sketch for one switchboard into a VectorDraw document and computes the
' fault current at that switchboard. ShortCircuitDrawingOfPanel clears the document and stores the
' upstream node chain and the project's electrical settings in fields. It then walks that chain,
' placing grid, transformer, cable and switchboard symbols from right to left, and adds each
' element's resistance and reactance into running totals. The x_end, x_trafo and _Ikmax properties
' read those fields, so they only work once that method has set them. Symbols come from drawing
' files that are loaded once into a shared cache and cloned on each use; the result is wrapped in
' one block, inserted, and framed by an A3 form chosen by the drawing's width.
Imports VelmeMex.Drawings.Blocks
Imports VelmeMex.Drawings.Constants
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Projects

Namespace Sketches
    ''' <summary>
    ''' Each instance draws into the document given to its constructor, while the block cache and
    ''' the localized string table are shared by all instances.
    ''' </summary>
    Public Class ShortCircuiter
        ''' <summary>
        ''' Shared string table, created on the first Strings call; AddCalculationText reads it
        ''' directly and relies on an earlier Strings call having loaded it.
        ''' </summary>
        Private Shared _Strings As LocalizedStrings

        ''' <summary>
        ''' The table is loaded for the language that is current at the first call, and later
        ''' language changes keep using that first table; params are passed on to LocalizedString.
        ''' </summary>
        Public Shared Function Strings(ByVal key As String, ByVal ParamArray params As String()) As String
            If (_Strings Is Nothing) Then _Strings = New LocalizedStrings($"Electrical\ShortCircuiter_{Application.Current.Language}")
            Return _Strings.LocalizedString(key, params)
        End Function

        Private dc As vdDocument
        ''' <summary>
        ''' Keyed by the resolved file path, it holds the first loaded copy of each block; callers
        ''' only ever receive clones of it.
        ''' </summary>
        Private Shared _Blocks As Dictionary(Of String, vdBlock) = Nothing

        ''' <summary>
        ''' A path without a .dwg ending, checked case-insensitively, gets one appended before it is
        ''' resolved, so "Blocks\X" and "Blocks\X.dwg" share one cache entry.
        ''' </summary>
        Private ReadOnly Property _GetCachedBlock(ByVal BlockDeploymentPath As String) As vdBlock
            Get
                If (Not BlockDeploymentPath.ToLowerInvariant.EndsWith(".dwg")) Then BlockDeploymentPath += ".dwg"
                Dim t As String = Application.Current.GetFile(BlockDeploymentPath)
                If (Not _Blocks.ContainsKey(t)) Then
                    Dim bl As vdBlock = vdUtil.Blocks.AddBlockFromFile(dc, t, True)
                    ' A file that cannot be loaded raises an exception instead of caching Nothing.
                    If (bl Is Nothing) Then Throw New Exception($"{t} not found!")
                    ' The cached block is named after the bare file name, e.g. "_EARTH" for a path
                    ' ending in "_EARTH.dwg".
                    bl.Name = IO.Path.GetFileNameWithoutExtension(t)
                    _Blocks(t) = bl
                End If
                ' Each call returns the result of Clone for this document, never the cached block
                ' itself.
                Return _Blocks(t).Clone(dc.Document)
            End Get
        End Property

        ''' <summary>
        ''' Both are set at the start of ShortCircuitDrawingOfPanel and read by nearly every helper
        ''' and property below.
        ''' </summary>
        Dim _ES As Settings
        Dim _listUpstreamNodes As ExtendedList(Of DistributionNode)

        Public Sub New(ByVal doc As vdDocument)
            dc = doc
            dc.PenCapsSquare = True
            ' Only the first instance creates the cache; later instances reuse the blocks that are
            ' already loaded.
            If (_Blocks Is Nothing) Then _Blocks = New Dictionary(Of String, vdBlock)
        End Sub

        Public Function ShortCircuitDrawingOfPanel(ByVal Pinakas As Pinakas, ByVal Project As ElectricalProject) As vdDocument
            ' Clearing entities and images lets repeated calls on the same document start from an
            ' empty model.
            dc.Model.Entities.RemoveAll()
            dc.Images.RemoveAll()
            ' Every figure is added into this block, which is inserted once at the origin at the
            ' end.
            Dim bl As New vdBlock
            dc.PenCapsSquare = True
            _listUpstreamNodes = Pinakas.GetParentNodes(True)
            _ES = Project.ElectricalSettings

            ' The two titles at y 230 and y 190 are centred between the grid column at x 40 and
            ' x_end; with three upstream nodes x_end is 290, so they sit at x 165.
            AddTextToBlock(dc.Document, bl, Strings("SingleLineDiagram"), New gPoint((40 + x_end) / 2, 230), 4, 0, Constants.LINE_COLOR, CType(6, VdConstHorJust), CType(0, VdConstVerJust), "")
            AddTextToBlock(dc.Document, bl, Strings("EquivalentCircuit"), New gPoint((40 + x_end) / 2, 190), 4, 0, Constants.LINE_COLOR, CType(6, VdConstHorJust), CType(0, VdConstVerJust), "")
            ' The current chart heading is centred between x_end + 50 and x_trafo, and the phantom
            ' line at y 90 is the baseline from which the Ik bars rise.
            AddTextToBlock(dc.Document, bl, Strings("ShortCircuitCurrent"), New gPoint((x_end + 50 + x_trafo) / 2, 80), 4, 0, Constants.LINE_COLOR, CType(6, VdConstHorJust), CType(0, VdConstVerJust), "")
            AddLineToBlock(dc.Document, bl, Constants.LINE_COLOR, 0, New gPoint(x_end + 10, 90), New gPoint(x_trafo - 10, 90), LineTypes.Phantom)
            Add20kVGrid(bl)

            ' The totals start from the grid's maximum resistance and reactance, in ohms;
            ' AddCalculationText shows them multiplied by 1000.
            Dim NetR As Double = _ES.GridResistanceMax
            Dim NetX As Double = _ES.GridReactanceMax
            ' p0 keeps y 260 throughout; only its x changes, starting at the right edge and moving
            ' left as nodes are placed.
            Dim p0 As New gPoint(x_end, 260)

            ' When the last node in the chain is a low-voltage switchboard, the transformer
            ' defined in the settings is drawn at x 90 and its impedance is taken from the
            ' settings.
            If _listUpstreamNodes.LastItem.GetType Is GetType(Pinakas) Then
                If DirectCast(_listUpstreamNodes.LastItem, Pinakas).NodeVoltageType = NodeTypeID.LowVoltage Then
                    AddTrafoGrid(bl)
                    NetR += _ES.TrafoResistance
                    NetX += _ES.TrafoReactance
                End If
            End If
            AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_LIGHTNING"), bl, New gPoint(x_end, 215), 1, 1, 0)
            AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_EARTH"), bl, New gPoint(x_end, 185), 1, 1, 0)

            ' Order matters: the first item is drawn at x_end and flagged for highlighting, and
            ' each later item is drawn further left.
            For Each distributionNode As DistributionNode In _listUpstreamNodes
                Select Case True
                    Case distributionNode.GetType Is GetType(Pinakas)
                        Dim Pin As Pinakas = distributionNode
                        Dim ccNetRThita As Double = 0
                        Dim ccNetXThita As Double = 0

                        ' The cable resistance and reactance come back through the ByRef
                        ' arguments. They stay 0 when the switchboard is fed straight from a
                        ' transformer or when its cable lacks library data.
                        AddPinakasPlusIncomerCable(bl, Pin, p0, distributionNode Is _listUpstreamNodes.FirstItem, ccNetRThita, ccNetXThita)
                        NetR += ccNetRThita
                        NetX += ccNetXThita
                        ' Each switchboard takes 50 units of width.
                        p0 = p0.Polar(pi, 50)

                    Case distributionNode.GetType Is GetType(Transformer)
                        ' Moving right 50 and later left 150 gives a net shift of 100 units; the
                        ' single-transformer layout draws the LV cable at the original p0, the
                        ' transformer 50 to its left and the MV cable 100 to its left.
                        p0 = p0.Polar(0, 50)
                        Dim trf As Transformer = distributionNode
                        ' Only the first sub node is examined, and it is assigned to a Pinakas
                        ' variable, so that sub node must be a switchboard.
                        Dim subPanel As Pinakas = trf.SubNodes(0)
                        Dim trafo0 As Transformer = Nothing
                        Dim trafo1 As Transformer = Nothing
                        Dim MVCableR_Ohm As Double = 0
                        Dim MVCableX_Ohm As Double = 0
                        Dim trafoR_Ohm As Double = 0
                        Dim trafoX_Ohm As Double = 0
                        Dim LVCableR_Ohm As Double = 0
                        Dim LVCableX_Ohm As Double = 0

                        ' The twin layout is used only when the settings enable parallel operation
                        ' and HasTwoTrafosConnected returns True, which also fills trafo0 and
                        ' trafo1 by reference.
                        If (_ES.TrafoParallelOperation_Check AndAlso subPanel.HasTwoTrafosConnected(trafo0, trafo1)) Then
                            ' The twin layout is anchored 12.5 units above p0.
                            Dim px As gPoint = p0.Polar(PiD2, 12.5)
                            AddTwoTrafoSubstationPlusCables(bl, trafo0, trafo1, px, MVCableR_Ohm, MVCableX_Ohm, trafoR_Ohm, trafoX_Ohm, LVCableR_Ohm, LVCableX_Ohm)
                            ' Half of the first transformer branch's series impedance is added,
                            ' which equals two identical branches in parallel; for example, 0.02
                            ' ohm per branch adds 0.01 ohm.
                            NetR += (MVCableR_Ohm + trafoR_Ohm + LVCableR_Ohm) / 2
                            NetX += (MVCableX_Ohm + trafoX_Ohm + LVCableX_Ohm) / 2

                        Else
                            ' All three element groups are in series, so their full sums are
                            ' added.
                            AddOneTrafoSubstation(bl, trf, p0, MVCableR_Ohm, MVCableX_Ohm, trafoR_Ohm, trafoX_Ohm, LVCableR_Ohm, LVCableX_Ohm)
                            NetR += MVCableR_Ohm + trafoR_Ohm + LVCableR_Ohm
                            NetX += MVCableX_Ohm + trafoX_Ohm + LVCableX_Ohm
                        End If
                        p0 = p0.Polar(pi, 150)
                End Select
            Next

            Dim px0 As New gPoint(40, 90)
            ' The calculation block sits at the left end of the chart baseline, at x 40 and y 90,
            ' and turns the accumulated totals into the fault current.
            AddCalculationText(bl, px0, NetR, NetX, _ES.LowVoltageULN)
            bl.Name = Constants.PanelBlockName
            ' The panel block must be inserted before the form is chosen, because AddNearestFormA3
            ' sizes the form from the document's bounding box.
            AddBlockAndInsert(dc.Document, bl, New gPoint(0, 0), 0, 1, Nothing, "", Nothing)
            AddNearestFormA3(Pinakas, Project)
            Return dc.Document
        End Function

        ''' <summary>
        ''' Builds the form's attribute map from fixed localized labels, the application label,
        ''' project and report data, the switchboard's code, name and type, and finally its
        ''' modification history.
        ''' </summary>
        Private Function GetFormAttributes(ByVal Pinakas As Pinakas, ByVal Project As ElectricalProject) As Dictionary(Of String, String)
            ' This is a static local, so each instance loads the table once; inside this method it
            ' hides the shared _Strings field.
            Static _Strings As LocalizedStrings = Nothing
            If (_Strings Is Nothing) Then _Strings = New LocalizedStrings($"Drawings\Forms_{Application.Current.Language}")
            Dim ret As New Dictionary(Of String, String)
            For Each key As String In {"LABEL_TITLE", "LABEL_CLIENT", "LABEL_CREATED", "LABEL_DESIGNER", "LABEL_MODIFIED",
                    "LABEL_OFFICE", "LABEL_PROJECT_NAME", "LABEL_SHEET", "LABEL_SCALE", "MOD_DATE", "MOD_DESCRIPTION", "MOD_USER", "MOD_VERSION"}
                ret.Add(key, _Strings.LocalizedString(key))
            Next
            ' Version.ToString(3) prints only the major, minor and build numbers.
            ret.Add("LABEL_APPLICATION", $"{Application.Current.Label} {Application.Current.Version.ToString(3)}")
            ret.Add("PROJECT_NAME", Project.Name)
            ret.Add("TITLE", _Strings.LocalizedString("ShortCircuitCurrent"))
            ret.Add("DESIGNER", Project.ReportSettings.Designer)
            ret.Add("OFFICE", Project.ReportSettings.Office)
            ret.Add("CLIENT", Project.ReportSettings.Client)

            ret.Add("LABEL_PANEL_CODE", _Strings.LocalizedString("SwitchboardCode"))
            ret.Add("PANEL_CODE", Pinakas.ShortName)
            ret.Add("LABEL_PANEL_NAME", _Strings.LocalizedString("SwitchboardName"))
            ret.Add("PANEL_NAME", Pinakas.Name)
            ret.Add("LABEL_PANEL_TYPE", _Strings.LocalizedString("TypeAndProtection"))
            ' The type and the protection rating are joined by a comma and two spaces.
            ret.Add("PANEL_TYPE", $"{Pinakas.Type},  {Pinakas.IP}")

            ret.Add("CREATED", Project.ReportSettings.DateToString)
            ret.Add("SHEET", "1/1")

            ' Dictionary.Add throws ArgumentException if a history key repeats one of the keys
            ' added above.
            For Each p As KeyValuePair(Of String, String) In Pinakas.ModificationHistory.ToDictionary
                ret.Add(p.Key, p.Value)
            Next
            Return ret
        End Function

        Private Sub AddNearestFormA3(ByVal Pinakas As Pinakas, ByVal Project As ElectricalProject)
            ' Only the right edge of the bounding box decides which form is used, and wider
            ' drawings get the higher-numbered forms.
            Dim _Box As Box = vdUtil.Documents.GetBoundingBox(dc.Document, False)
            Dim xEnd As Double = _Box.LowerRight.x
            Dim FormFilename As String
            ' For example, a right edge at 450 is below 505 and picks
            ' A3_landscape_electrical1.dwg, while 715 or more picks the variant ending in 4.
            Select Case xEnd
                Case Is < 400 : FormFilename = "A3_landscape_electrical.dwg"
                Case Is < 505 : FormFilename = "A3_landscape_electrical1.dwg"
                Case Is < 610 : FormFilename = "A3_landscape_electrical2.dwg"
                Case Is < 715 : FormFilename = "A3_landscape_electrical3.dwg"
                Case Else : FormFilename = "A3_landscape_electrical4.dwg"
            End Select
            ' A full path under the startup folder is passed in; _GetCachedBlock still resolves it
            ' through GetFile and caches it under the resolved path.
            Dim FormPath As String = Application.Current.Folders.StartupPath("drawingforms", FormFilename)
            Dim FormBlock As vdBlock = Nothing
            FormBlock = _GetCachedBlock(FormPath)
            Dim FormAttributes As Dictionary(Of String, String) = GetFormAttributes(Pinakas, Project)

            If Not FormBlock Is Nothing Then
                Dim insertForm As vdInsert = AddBlockAndInsert(dc.Document, FormBlock, New gPoint(0, 0), 0, 1, Nothing, "", FormAttributes)
                ' Being a static local, the form is exploded only the first time a logo is present
                ' for this instance, and those entities are reused to find the logo corners on
                ' later calls.
                Static formListEntities As vdEntities
                If Not Project.ReportSettings.Logo Is Nothing Then
                    If formListEntities Is Nothing Then formListEntities = insertForm.Explode
                    ' The logo box spans the points of the form's LOGO_BOTTOM_LEFT and
                    ' LOGO_TOP_RIGHT attribute definitions.
                    Dim ptBl As VelmeMex.Geometry.Point = vdUtil.Figures.GetAttributeDefPoint(formListEntities, "LOGO_BOTTOM_LEFT")
                    Dim ptTr As VelmeMex.Geometry.Point = vdUtil.Figures.GetAttributeDefPoint(formListEntities, "LOGO_TOP_RIGHT")
                    Dim boxLogo As New VelmeMex.Geometry.Box(ptBl, ptTr)
                    ' The wrapper is built on the same document, so the image is added into this
                    ' drawing inside that box.
                    Dim logoDocument As New VelmeMex.Drawings.Document(dc.Document) : logoDocument.AddImage(Project.ReportSettings.Logo, boxLogo)
                End If
            End If
        End Sub

        ''' <summary>
        ''' nrTotal and nxTotal are in ohms and ULN is in volts.
        ''' </summary>
        Private Sub AddCalculationText(ByVal retBlock As vdBlock, ByVal p0 As gPoint, ByVal nrTotal As Double, ByVal nxTotal As Double, ULN As Double)
            Dim Network As String = Strings("Network")
            Dim ZTotal As Double = System.Math.Sqrt(nrTotal ^ 2 + nxTotal ^ 2)
            ' For example, R 0.01 and X 0.02 give Z ≈ 0.02236 ohm; with ULN 230 V, Ik = 230 /
            ' 0.02236 / 1000 ≈ 10.3 kA, which is shown with one decimal.
            Dim IkTotal As Double = ULN / ZTotal / 1000
            'Insert sketch of the network
            Dim Ins As vdInsert = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_Ik_calculations"), retBlock, p0, 1, 1, 0)
            ' _Strings is already loaded at this point, because Strings was called at the start of
            ' this method.
            Ins.SetAttribValue("TAG0", _Strings.LocalizedString("Calculations"))
            ' The ohm values are multiplied by 1000 and shown as mOhm with two decimals.
            Ins.SetAttribValue("TAG1", $"{nrTotal * 1000:N2} mOhm")
            Ins.SetAttribValue("TAG2", $"{nxTotal * 1000:N2} mOhm")
            Ins.SetAttribValue("TAG3", $"{ZTotal * 1000:N2} mOhm")
            Ins.SetAttribValue("TAG4", $"{IkTotal:N1} kA")
        End Sub

        ''' <summary>
        ''' Draws the supply column at x 40: the grid symbol with its voltage and short-circuit
        ''' power at y 260, its impedance and the AC source both at y 215, and earth at y 185.
        ''' </summary>
        Private Sub Add20kVGrid(ByVal retBlock As vdBlock)
            Dim Network As String = Strings("Network")

            'Insert sketch of the network
            '[Grid]
            Dim Ins As vdInsert = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_GRID_20KV"), retBlock, New gPoint(40, 260), 1, 1, 0)
            ' MediumVoltageULL is printed as kV directly, while LowVoltageULN on the source symbol
            ' is printed in volts.
            Ins.SetAttribValue("TAG1", $"{Network} {_ES.MediumVoltageULL:N0} kV")
            Ins.SetAttribValue("TAG2", $"Skn ={_ES.GridMVAmax:N0} MVA")
            '==============================================================
            Ins = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_IMPENDANCE"), retBlock, New gPoint(40, 215), 1, 1, 0)
            ' The values are shown multiplied by 1000, with three decimals.
            Ins.SetAttribValue("TAG1", $"rQ ={_ES.GridResistanceMax * 1000:N3}")
            Ins.SetAttribValue("TAG2", $"xQ ={_ES.GridReactanceMax * 1000:N3}")
            Ins = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_AC_SOURCE"), retBlock, New gPoint(40, 215), 1, 1, 0)
            Ins.SetAttribValue("TAG1", $"Uo = {_ES.LowVoltageULN:N0} V")
            '[Earth]
            AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_EARTH"), retBlock, New gPoint(40, 185), 1, 1, 0)
        End Sub

        ''' <summary>
        ''' Draws the transformer column defined in the settings at x 90 and its Ik bar at x 140; it
        ''' is called only when the chain ends in a low-voltage switchboard.
        ''' </summary>
        Private Sub AddTrafoGrid(ByVal retBlock As vdBlock)
            Dim pTrf As New gPoint(90, 260)
            Dim pTrfParams As New gPoint(90, 215)
            Dim pPlineStart As New gPoint(140, 90)
            'Insert sketch of the network
            '[Transformator]
            Dim Ins As vdInsert = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_TRAFO_1"), retBlock, pTrf, 1, 1, 0)
            Ins.SetAttribValue("TAG1", $"Sn = {_ES.TrafoKVA:N0} kVA")
            Ins.SetAttribValue("TAG2", $"ut = {_ES.TrafoUT:N2}%")
            ' LowVoltageULL is divided by 1000 so the ratio prints in kV; for example, 20 and 400
            ' print as 20/0.4 kV.
            Ins.SetAttribValue("TAG3", $"{_ES.MediumVoltageULL:N0}/{_ES.LowVoltageULL / 1000:N1} kV")
            '=================================================================================
            '[TRAFO IMPEDANCE]
            Ins = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_IMPENDANCE"), retBlock, pTrfParams, 1, 1, 0)
            Ins.SetAttribValue("TAG1", $"rt = {_ES.TrafoResistance * 1000:N3}")
            Ins.SetAttribValue("TAG2", $"xt = {_ES.TrafoReactance * 1000:N3}")
            '=================================================================================
            'TRAFO Short Circuit Current
            Dim Trf_Ik As Double = _ES.Ik
            ' The bar height is 80 / _Ikmax * Ik, so the largest current in the chart reaches 80
            ' units; with _Ikmax at 25 kA, a 10 kA bar is 32 units tall.
            Dim pTrfIk As gPoint = pPlineStart.Polar(PiD2, 80 / _Ikmax * Trf_Ik)
            AddPlineToBlock(dc.Document, retBlock, Constants.LINE_COLOR, VdConstPlineFlag.PlFlagOPEN, 5, pPlineStart, pTrfIk)
            ' The label sits 4 units above the top of the bar.
            AddTextToBlock(dc.Document, retBlock, $"Ik = {Trf_Ik:N1} kA", pTrfIk.Polar(PiD2, 4), 4, 0, PenColors.ByLayer, CType(6, VdConstHorJust), CType(0, VdConstVerJust), "")
            Dim pL As New gPoint(pTrfIk.x, 260)
            ' A centre line runs from y 260 down to 10 units above the top of the bar, linking the
            ' symbol column to its bar.
            Dim vdl As vdLine = AddLineToBlock(dc.Document, retBlock, PenColors.Blue, 0, pL, pTrfIk.Polar(PiD2, 10), LineTypes.Center)
            vdl.LineTypeScale = 6
        End Sub

        ''' <summary>
        ''' Right edge of the sketch: 50 units per upstream node plus two extra slots, offset from x
        ''' 40; three nodes give 40 + 5 × 50 = 290.
        ''' </summary>
        Private ReadOnly Property x_end As Double
            Get
                Return 40 + (2 + _listUpstreamNodes.Count) * 50
            End Get
        End Property

        ''' <summary>
        ''' Recomputed on every read: the largest Ik among the chain's low-voltage switchboards and
        ''' transformers. Medium-voltage switchboards are skipped, matching the fact that they get
        ''' no bar.
        ''' </summary>
        Private ReadOnly Property _Ikmax As Double
            Get
                Dim IkMax As Double = 0.0
                For Each distributionNode As DistributionNode In _listUpstreamNodes
                    If distributionNode.GetType Is GetType(Pinakas) Then
                        Dim Pin As Pinakas = distributionNode
                        If Pin.NodeVoltageType = NodeTypeID.LowVoltage Then IkMax = System.Math.Max(IkMax, Pin.Ik_calculated)
                    ElseIf distributionNode.GetType Is GetType(Transformer) Then
                        IkMax = System.Math.Max(IkMax, distributionNode.Ik_calculated)
                    End If
                Next
                ' Includes the settings' Ik, which AddTrafoGrid draws as an extra bar when the
                ' chain ends in a low-voltage switchboard.
                If _listUpstreamNodes.LastItem.GetType Is GetType(Pinakas) Then
                    Dim Pin_last As Pinakas = _listUpstreamNodes.LastItem
                    If Pin_last.NodeVoltageType = NodeTypeID.LowVoltage Then IkMax = System.Math.Max(IkMax, _ES.Ik)
                End If
                Return IkMax
            End Get
        End Property

        ''' <summary>
        ''' Squared ratio of low to medium voltage, with MediumVoltageULL in kV and LowVoltageULL in
        ''' V; 400 V and 20 kV give (400 / 20000)² = 0.0004. Multiplying a medium-voltage impedance
        ''' by it refers that impedance to the low-voltage side.
        ''' </summary>
        Private ReadOnly Property ConversionFactor As Double
            Get
                Return (_ES.LowVoltageULL / (_ES.MediumVoltageULL * 1000)) ^ 2
            End Get
        End Property

        ''' <summary>
        ''' Left end of the current chart baseline: 140 when the chain ends in a low-voltage
        ''' switchboard, otherwise 240.
        ''' </summary>
        Private ReadOnly Property x_trafo As Double
            Get
                Dim ret As Double = 240
                Dim lastNode As DistributionNode = _listUpstreamNodes(_listUpstreamNodes.Count - 1)
                If lastNode.GetType Is GetType(Pinakas) Then
                    Dim Pin_last As Pinakas = lastNode
                    If Pin_last.NodeVoltageType = NodeTypeID.LowVoltage Then
                        ret = 140
                    End If
                End If
                Return ret
            End Get
        End Property


        ''' <summary>
        ''' Inserts a transformer symbol at p3 and its impedance symbol at p4, and returns the
        ''' transformer's own Resistance and Reactance by reference with no voltage conversion.
        ''' </summary>
        Private Sub AddTrafoSketchPlusImpedance(ByVal retBlock As vdBlock, trafo As Transformer, ByVal p3 As gPoint, ByVal p4 As gPoint, ByRef trafo_R As Double, ByRef trafo_X As Double)
            Dim Ins As vdInsert = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_TRAFO_1"), retBlock, p3, 1, 1, 0)
            Ins.SetAttribValue("TAG1", $"{trafo.ShortName}, Sn ={trafo.kVA:N0} kVA")
            Ins.SetAttribValue("TAG2", $"ut ={trafo.Model.UZ:N2}%")
            Ins.SetAttribValue("TAG3", $"{_ES.MediumVoltageULL:N0}/{_ES.LowVoltageULL / 1000:N1} kV")
            '===========================================================================================
            '[Trafo Impedance]
            Ins = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_impendance"), retBlock, p4, 1, 1, 0)
            trafo_R = trafo.Resistance
            trafo_X = trafo.Reactance
            Ins.SetAttribValue("TAG1", $"rt = {trafo_R * 1000:N3}")
            Ins.SetAttribValue("TAG2", $"xt = {trafo_X * 1000:N3}")
        End Sub

        ''' <summary>
        ''' Unlike the low-voltage variant, both values are multiplied by ConversionFactor so they
        ''' can be added directly to the low-voltage totals.
        ''' </summary>
        Private Sub AddMedumVoltageCablePlusImpedance(ByVal retBlock As vdBlock, MVCable As Cable, ByVal p3 As gPoint, ByVal p4 As gPoint, ByRef MVCableR_Ohm As Double, ByRef MVCableX_Ohm As Double)
            Dim Ins As vdInsert = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_CABLE_1"), retBlock, p3, 1, 1, 0)
            ' Without a cable or library data, the cable labels stay unset and the ByRef outputs
            ' keep the value the caller passed, which is 0 at every call in this class.
            If ((MVCable IsNot Nothing) AndAlso (MVCable.libCable IsNot Nothing)) Then
                Ins.SetAttribValue("TAG1", MVCable.libCable.ElotForm)
                Ins.SetAttribValue("TAG2", $"L = {MVCable.Length:N1} m")
                MVCableR_Ohm = MVCable.ResistanceThita * ConversionFactor
                MVCableX_Ohm = MVCable.Reactance * ConversionFactor
            End If
            '========================================================================================
            '[Cable 2 Impedance]
            Ins = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_impendance"), retBlock, p4, 1, 1, 0)
            Ins.SetAttribValue("TAG1", $"ri ={MVCableR_Ohm * 1000:N3}")
            Ins.SetAttribValue("TAG2", $"xi ={MVCableX_Ohm * 1000:N3}")
        End Sub

        ''' <summary>
        ''' Low-voltage cable values are used in ohms as given, without conversion.
        ''' </summary>
        Private Sub AddLowVoltageCablePlusImpedance(ByVal retBlock As vdBlock, LVCable As Cable, ByVal p3 As gPoint, ByVal p4 As gPoint, ByRef LVCableR_Ohm As Double, ByRef LVCableX_Ohm As Double)
            Dim Ins As vdInsert = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_CABLE_1"), retBlock, p3, 1, 1, 0)
            If ((LVCable IsNot Nothing) AndAlso (LVCable.libCable IsNot Nothing)) Then
                If (LVCable.libCable IsNot Nothing) Then
                    ' When there is more than one parallel run, the count is printed before the
                    ' cable form with "//", e.g. "2//" followed by the form.
                    If LVCable.NoOfParallel = 1 Then Ins.SetAttribValue("TAG1", LVCable.libCable.ElotForm) _
                    Else Ins.SetAttribValue("TAG1", $"{LVCable.NoOfParallel}//{LVCable.libCable.ElotForm}")
                End If
                Ins.SetAttribValue("TAG2", $"L = {LVCable.Length:N1} m")
                LVCableR_Ohm = LVCable.ResistanceThita
                LVCableX_Ohm = LVCable.Reactance
            End If

            '[Cable 1 Impedance]
            Ins = AddInsertIntoBlock(dc.Document, _GetCachedBlock("Blocks\ElectricalSingleline\_IMPENDANCE"), retBlock, p4, 1, 1, 0)
            Ins.SetAttribValue("TAG1", $"ri ={LVCableR_Ohm * 1000:N3}")
            Ins.SetAttribValue("TAG2", $"xi ={LVCableX_Ohm * 1000:N3}")
        End Sub

        'In the case that we have a radial network with a transformer feeding directly a pinakas.
        Private Sub AddOneTrafoSubstation(ByVal retBlock As vdBlock, trafo1 As Transformer, ByVal p0 As gPoint, ByRef MVCableR_Ohm As Double, ByRef MVCableX_Ohm As Double, ByRef trafoR_Ohm As Double, ByRef trafoX_Ohm As Double, ByRef LVCableR_Ohm As Double, ByRef LVCableX_Ohm As Double)
            '[Transformer's Cable 2]
            Dim p1 As gPoint = p0.Polar(pi, 50)
            ' p1 is 50 units left of p0 for the cable symbol and p2, 45 units below it, holds the
            ' impedance symbol; each later element moves both points another 50 units left.
            Dim p2 As gPoint = p1.Polar(PiD2 * 3, 45)
            Dim p3 As gPoint = p1.Polar(PiD2 * 3, 170)
            AddLowVoltageCablePlusImpedance(retBlock, trafo1.LowVoltageCable, p1, p2, LVCableR_Ohm, LVCableX_Ohm)
            '======================================================================================================
            '[Trafo Sketch + Paramerous]
            p1 = p1.Polar(pi, 50)
            p2 = p2.Polar(pi, 50)
            AddTrafoSketchPlusImpedance(retBlock, trafo1, p1, p2, trafoR_Ohm, trafoX_Ohm)
            '======================================================================================================
            'Cable2
            p1 = p1.Polar(pi, 50)
            p2 = p2.Polar(pi, 50)
            AddMedumVoltageCablePlusImpedance(retBlock, trafo1.MediumVoltageCable, p1, p2, MVCableR_Ohm, MVCableX_Ohm)
        End Sub

        'In the case that we have a substation with two parallel operated transformers feeding directly a pinakas.
        Private Sub AddTwoTrafoSubstationPlusCables(ByVal retBlock As vdBlock, trafo1 As Transformer, trafo2 As Transformer, ByVal p0 As gPoint, ByRef MVCableR_Ohm As Double, ByRef MVCableX_Ohm As Double, ByRef trafoR_Ohm As Double, ByRef trafoX_Ohm As Double, ByRef LVCableR_Ohm As Double, ByRef LVCableX_Ohm As Double)

            ' Junction dots are drawn at p0, at a point 25 units from it, and at copies of both
            ' placed 150 units to the left.
            Dim LVFeeder1_Point As gPoint = p0.Polar(4.71238898038469, 25)
            Dim LVFeeder2_Point As gPoint = p0.Polar(pi, 150)
            Dim LVFeeder1_PointRep As gPoint = LVFeeder1_Point.Polar(pi, 150)
            AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, p0, 1, "SOLID", 1)
            AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, LVFeeder1_Point, 1, "SOLID", 1)
            AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, LVFeeder2_Point, 1, "SOLID", 1)
            AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, LVFeeder1_PointRep, 1, "SOLID", 1)
            '===============================================================================================================

            '[Transformer's Cable 2]
            Dim px1 As gPoint = p0.Polar(pi, 50)
            ' Branch 1 uses px1 and px2, stepping 50 units left with its impedance symbols 57.5
            ' units below; branch 2 uses p11 and p22, 25 and 12.5 units further down at the same x
            ' positions, so the two branches stack vertically.
            Dim px2 As gPoint = px1.Polar(PiD2 * 3, 57.5)
            Dim p11 As gPoint = px1.Polar(PiD2 * 3, 25)
            Dim p22 As gPoint = px2.Polar(PiD2 * 3, 12.5)

            ' Two feeder stubs at y 215, one at p0's x and one 150 units to its left, each 12.5
            ' units long; they are drawn at the end of this method.
            Dim LVFeeder1_in As gPoint = New gPoint(p0.x, 215)
            Dim LVFeeder1_inP As gPoint = LVFeeder1_in.Polar(PiD2 * 3, 25 / 2)
            Dim LVFeeder2_in As gPoint = LVFeeder1_in.Polar(pi, 150)
            Dim LVFeeder2_inP As gPoint = LVFeeder2_in.Polar(PiD2 * 3, 25 / 2)

            AddLowVoltageCablePlusImpedance(retBlock, trafo1.LowVoltageCable, px1, px2, LVCableR_Ohm, LVCableX_Ohm)
            '======================================================================================================
            '[Trafo Sketch + Paramerous]
            px1 = px1.Polar(pi, 50)
            px2 = px2.Polar(pi, 50)
            AddTrafoSketchPlusImpedance(retBlock, trafo1, px1, px2, trafoR_Ohm, trafoX_Ohm)
            '======================================================================================================
            'MV Cable 
            px1 = px1.Polar(pi, 50)
            px2 = px2.Polar(pi, 50)
            AddMedumVoltageCablePlusImpedance(retBlock, trafo1.MediumVoltageCable, px1, px2, MVCableR_Ohm, MVCableX_Ohm)
            ' Series sums for branch 1, in ohms, all on the low-voltage side; these same ByRef
            ' values are what the caller halves.
            Dim LV1 As Double = LVCableR_Ohm + trafoR_Ohm + MVCableR_Ohm
            Dim LVs1 As Double = LVCableX_Ohm + trafoX_Ohm + MVCableX_Ohm

            '[Transformer's Cable 2]
            Dim trafo2R_Ohm As Double = 0
            Dim trafo2X_Ohm As Double = 0
            Dim LVCable2R_Ohm As Double = 0
            Dim LVCable2X_Ohm As Double = 0
            Dim MVCable2R_Ohm As Double = 0
            Dim MVCable2X_Ohm As Double = 0

            ' Branch 2 writes into its own zero-initialised locals, so the ByRef results from
            ' branch 1 stay unchanged.
            AddLowVoltageCablePlusImpedance(retBlock, trafo2.LowVoltageCable, p11, p22, LVCable2R_Ohm, LVCable2X_Ohm)
            '======================================================================================================
            '[Trafo Sketch + Paramerous]
            p11 = p11.Polar(pi, 50)
            p22 = p22.Polar(pi, 50)
            AddTrafoSketchPlusImpedance(retBlock, trafo2, p11, p22, trafo2R_Ohm, trafo2X_Ohm)
            '======================================================================================================
            'MV Cable 
            p11 = p11.Polar(pi, 50)
            p22 = p22.Polar(pi, 50)
            AddMedumVoltageCablePlusImpedance(retBlock, trafo2.MediumVoltageCable, p11, p22, MVCable2R_Ohm, MVCable2X_Ohm)
            Dim LV2 As Double = LVCable2R_Ohm + trafo2R_Ohm + MVCable2R_Ohm
            Dim LVs2 As Double = LVCable2X_Ohm + trafo2X_Ohm + MVCable2X_Ohm

            '==============================================================
            Dim LVConnection_rth As Double = 0
            Dim LVConnection_xth As Double = 0
            VelmeMex.Math.Util.ComplexNumbersProduct(LV1, LVs1, LV2, LVs2, LVConnection_rth, LVConnection_xth)

            Dim LVParallelImpendanceRth As Double = LV1 + LV2
            Dim LVParallelImpendanceXth As Double = LVs1 + LVs2
            Dim LVParallelImpendanceRthTotal As Double = 0
            Dim LVParallelImpendanceXthTotal As Double = 0
            VelmeMex.Math.Util.ComplexNumbersProduct(LVConnection_rth, LVConnection_xth, LVParallelImpendanceRth, LVParallelImpendanceXth, LVParallelImpendanceRthTotal, LVParallelImpendanceXthTotal)

            AddPlineToBlock(dc.Document, retBlock, Constants.LINE_COLOR, VdConstPlineFlag.PlFlagOPEN, 0, LVFeeder1_in, LVFeeder1_inP)
            AddPlineToBlock(dc.Document, retBlock, Constants.LINE_COLOR, VdConstPlineFlag.PlFlagOPEN, 0, LVFeeder2_in, LVFeeder2_inP)
            AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, LVFeeder1_in, 1, "SOLID", 1)
            AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, LVFeeder2_in, 1, "SOLID", 1)
        End Sub

        ''' <summary>
        ''' Draws one switchboard: a bus bar dot at p0 on a short stub with its short name 3 units
        ''' above the stub end, the incomer cable 50 units to the left, and an Ik bar for
        ''' low-voltage boards. lMakeRed recolours the stub, dot, name and bar to pen colour index
        ''' 0.
        ''' </summary>
        Private Sub AddPinakasPlusIncomerCable(ByVal retBlock As vdBlock, ByVal pinakas As Pinakas, ByVal p0 As gPoint, ByVal lMakeRed As Boolean, ByRef cableR_ohm As Double, ByRef cablex_ohm As Double)
            Dim p1i As gPoint = p0.Polar(4.71238898038469, 15)
            Dim p1o As gPoint = p0.Polar(PiD2, 15)
            Dim p2i As gPoint = p0.Polar(pi, 50)

            Dim p2o As gPoint = p2i.Polar(4.71238898038469, 45)
            Dim pTrfIk As gPoint = p0.Polar(4.71238898038469, 170)
            Dim pl1 As vdPolyline = AddPlineToBlock(dc.Document, retBlock, Constants.LINE_COLOR, VdConstPlineFlag.PlFlagOPEN, 1, p1i, p1o)
            Dim vdBusBarPoint As vdCircle = AddCircleToBlock(dc.Document, retBlock, PenColors.ByBlock, 0, p0, 1, "SOLID", 1)
            Dim vdBusBar As vdText = AddTextToBlock(dc.Document, retBlock, pinakas.ShortName, p1o.Polar(PiD2, 3), 4, 0, PenColors.ByLayer,
                                     CType(6, VdConstHorJust), CType(0, VdConstVerJust), "")
            If (lMakeRed) Then
                pl1.PenColor.ColorIndex = 0
                vdBusBarPoint.PenColor.ColorIndex = 0
                vdBusBar.PenColor.ColorIndex = 0
            End If

            'Add Transformer Sketch and Name if necessary!
            If TypeOf pinakas.ParentNode Is Transformer Then
                'Cable from Transformer to the relative bus bar
                'Return zero impendance from transformer to pinakas, 50m of which are accounted in the trafo to switchboard feeder
            Else
                'Cable
                If pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    ' Medium-voltage incomers go through ConversionFactor and low-voltage incomers
                    ' do not; without cable data the outputs stay 0.
                    AddMedumVoltageCablePlusImpedance(retBlock, pinakas.IncomerCable, p2i, p2o, cableR_ohm, cablex_ohm)
                Else
                    AddLowVoltageCablePlusImpedance(retBlock, pinakas.IncomerCable, p2i, p2o, cableR_ohm, cablex_ohm)
                End If
            End If

            If pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                Dim Ik As Double = pinakas.Ik_calculated
                ' Uses the same 80 / _Ikmax scale as AddTrafoGrid, so every bar in the chart is
                ' comparable.
                Dim pIk As gPoint = pTrfIk.Polar(PiD2, 80 / _Ikmax * Ik)
                pl1 = AddPlineToBlock(dc.Document, retBlock, Constants.LINE_COLOR, VdConstPlineFlag.PlFlagOPEN, 5, pTrfIk, pIk)
                vdBusBar = AddTextToBlock(dc.Document, retBlock, $"Ik = {Ik:N1} kA", pIk.Polar(PiD2, 4), 4, 0, PenColors.ByLayer,
                                         CType(6, VdConstHorJust), CType(0, VdConstVerJust), "")
                If (lMakeRed) Then
                    pl1.PenColor.ColorIndex = 0
                    vdBusBar.PenColor.ColorIndex = 0
                End If
                ' A centre line runs from the stub end to 10 units above the top of the bar.
                Dim pl As vdLine = AddLineToBlock(dc.Document, retBlock, PenColors.Blue, 0, p1i, pIk.Polar(PiD2, 10), LineTypes.Center)
                pl.LineTypeScale = 6
            End If
        End Sub
    End Class
End Namespace
