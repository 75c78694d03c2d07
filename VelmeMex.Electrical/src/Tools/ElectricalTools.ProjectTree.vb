' Keeps the electrical project tree and editing hooks in step with the model. UpdateProjectTree
' rebuilds the tree for the active floor from scratch. It groups symbols under their rooms and
' lists each panel twice: once by circuit power and once by circuit cable length. PrefilterCommand
' adds extra undoable changes to a command before it runs: floor resketches, optional room
' assignment for symbols inside a new room, and legend resketches from GetLegendsToResketch. Other
' hooks build construction-animation sketches and, after deletes or adds, clear photovoltaic
' string links to PV arrays.
#Region "Imports"
Imports System.Collections.Generic
Imports VelmeMex.Architectural.Draw
Imports VelmeMex.Architectural.Scheduling
Imports VelmeMex.Electrical.Library
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Enumerations
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Electrical.Draw
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Projects
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.vdUtil
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Undo
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports VelmeMex.Electrical.Schedules
Imports VelmeMex.Windowsforms
Imports System.Windows.Forms
Imports VelmeMex.Localization
Imports VelmeMex.Imaging
Imports System.Drawing
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem
Imports VelmeMex.Reflection
#End Region

Namespace Tools
    Partial Public Class ElectricalTools
        Implements VelmeMex.Architectural.Tools.IEditingTools

        ''' <summary>
        ''' Clears and rebuilds every node on each call, so callers do not need to diff. BeginUpdate
        ''' and EndUpdate bracket the whole rebuild so the control repaints once.
        ''' </summary>
        Public Sub UpdateProjectTree() Implements VelmeMex.Architectural.Tools.IEditingTools.UpdateProjectTree
            ProjectTree.BeginUpdate()
            'Add Images
            Dim images As New ImageList
            ' Every image key used in Nodes.Add below must exist here. Circuit nodes use the
            ' circuit load type's name as their key, so only load types named like Lighting, Motor
            ' or Sockets match an icon here.
            With images
                .ColorDepth = ColorDepth.Depth32Bit
                .Images.Add("Level", VelmeMex.Imaging.Utils.GetImage("Common\layers16.png"))
                .Images.Add("Panel", VelmeMex.Imaging.Utils.GetImage("electrical\panel_yellow.png"))
                .Images.Add("Room", VelmeMex.Imaging.Utils.GetImage("architectural\room_16.png"))
                .Images.Add("Symbol", VelmeMex.Imaging.Utils.GetImage("electrical\basic_symbol_16.png"))
                .Images.Add("BusBar", VelmeMex.Imaging.Utils.GetImage("electrical\BusBars_Sub_Dark.png"))
                .Images.Add("Circuit", VelmeMex.Imaging.Utils.GetImage("Common\plug-fugue.png"))
                .Images.Add("Cable", VelmeMex.Imaging.Utils.GetImage("electrical\cableline_16.png"))
                .Images.Add("Lighting", VelmeMex.Imaging.Utils.GetImage("Common\light-bulb.png"))
                .Images.Add("Motor", VelmeMex.Imaging.Utils.GetImage("Common\motor.png"))
                .Images.Add("Sockets", VelmeMex.Imaging.Utils.GetImage("Common\socket.png"))
                .Images.Add("SubPanel", VelmeMex.Imaging.Utils.GetImage("electrical\panel_red.png"))
            End With
            ' The nodes are cleared before the image list is swapped. The old list is disposed
            ' only after the new one is assigned, and only if it is a different object, so the
            ' tree never points at a disposed list.
            ProjectTree.Nodes.Clear()
            Dim oldImages As ImageList = ProjectTree.ImageList
            ProjectTree.ImageList = images
            If oldImages IsNot Nothing AndAlso oldImages IsNot images Then oldImages.Dispose()

            ' Three buckets collected in one pass over the building: panel symbols, other symbols,
            ' and cables fed from a panel on the active floor.
            Dim Pinakes As New List(Of eSymbol)
            Dim CAbles As New List(Of CableLine)
            Dim Symbols As New List(Of eSymbol)

            ' Only elements on the active floor are kept, so the tree never shows other floors.
            For Each l As Element In Building.Elements
                Dim pin As eSymbol
                If l.Floor IsNot Building.ActiveFloor Then Continue For
                Dim IsPanel As Boolean = True
                ' IsPanel is always True, so Select Case runs the first Case whose expression is
                ' True and behaves like an If/ElseIf on the exact runtime type. Subclasses of
                ' eSymbol or CableLine do not match.
                Select Case IsPanel
                    Case l.GetType Is GetType(eSymbol)
                        pin = CType(l, eSymbol)
                        If pin.ToolCollection = SymbolCategory.Pinakes Then Pinakes.Add(pin) Else Symbols.Add(pin)
                    Case l.GetType Is GetType(CableLine)
                        ' A cable is kept only when its feeding panel exists and is on the active
                        ' floor as well.
                        If CType(l, CableLine).Pinakas IsNot Nothing AndAlso CType(l, CableLine).Pinakas.Floor Is Building.ActiveFloor Then CAbles.Add(CType(l, CableLine))
                End Select
            Next

            ' Symbols with no room go under a single localized "undefined room" node after the
            ' real rooms.
            Dim RoomlessSymbols As New List(Of eSymbol)
            'Project with levels
            Dim levelNode As TreeNode = ProjectTree.Nodes.Add("FLOOR", Building.ActiveFloor.Name, "Level", "Level")
            ' Each node's Tag holds the model object it shows, so handlers can get back to the
            ' floor, room or symbol.
            levelNode.Tag = Building.ActiveFloor
            ' Roomless symbols are gathered before the room loop, so on a floor with no rooms
            ' they still reach the tree.
            For Each es As eSymbol In Symbols
                ' The Contains check keeps each symbol in the list at most once.
                If es.Room Is Nothing AndAlso Not RoomlessSymbols.Contains(es) Then RoomlessSymbols.Add(es)
            Next
            'With a level add all rooms and their symbols
            For Each rm As Room In Building.ActiveFloor.GetAllRooms
                Dim rmNode As TreeNode = levelNode.Nodes.Add("ROOM", rm.Name, "Room", "Room")
                rmNode.Tag = rm
                For Each es As eSymbol In Symbols
                    If es.Room IsNot rm Then Continue For
                    Dim pText As String = ""
                    ' The power text uses the property's schema format and unit text, so it
                    ' matches how Power is shown elsewhere. Symbols with zero power get only their
                    ' name.
                    Dim format As String = PropertiesUtil.GetPropertySchemaInfo(es, "Power").Format
                    Dim unit As String = Units.GetPropertyUnitText(es, "Power", False)
                    If es.Power <> 0 Then pText = " - " & es.Power.ToString(format) & " " & unit & " W"
                    Dim eSymbolNode As TreeNode = rmNode.Nodes.Add("ESYMBOL", es.Name & pText, "Symbol", "Symbol")
                    eSymbolNode.Tag = es
                Next
            Next
            'With a level add also the symbols without room
            If RoomlessSymbols.Count > 0 Then
                ' A Nothing Tag marks this as the undefined-room group rather than a real room.
                Dim rmNode As TreeNode = levelNode.Nodes.Add("ROOM", _Strings.LocalizedString("UndefinedRoom"), "Room", "Room")
                rmNode.Tag = Nothing
                For Each es As eSymbol In RoomlessSymbols
                    Dim pText As String = ""
                    Dim format As String = PropertiesUtil.GetPropertySchemaInfo(es, "Power").Format
                    Dim unit As String = Units.GetPropertyUnitText(es, "Power", False)
                    If es.Power <> 0 Then pText = " - " & es.Power.ToString(format) & " " & unit & " W"
                    Dim eSymbolNode As TreeNode = rmNode.Nodes.Add("ESYMBOL", es.Name & pText, "Symbol", "Symbol")
                    eSymbolNode.Tag = es
                Next
                If rmNode.Nodes.Count = 0 Then levelNode.Nodes.Remove(rmNode)
                ' The level node is expanded only when there is a roomless group.
                levelNode.Expand()
            End If

            'Pinakes
            For Each pinakas As eSymbol In Pinakes
                ' Panel symbols with no panel object are skipped entirely.
                If pinakas.Pinakas Is Nothing Then Continue For
                'Circuits
                Dim pnNode As TreeNode = ProjectTree.Nodes.Add("EPINAKAS", pinakas.Pinakas.ShortName & " - " & _Strings.LocalizedString("CircuitsOverview"), "Panel", "Panel")
                pnNode.Tag = pinakas
                Dim csNode As TreeNode = pnNode.Nodes.Add("CIRCUIT", _Strings.LocalizedString("UndefinedCircuit"), "Circuit", "Circuit")
                csNode.Tag = Nothing
                Dim ActivePowerUnassigned As Double = 0
                'Cables
                Dim pnNode_c As TreeNode = ProjectTree.Nodes.Add("EPINAKAS", pinakas.Pinakas.ShortName & " - " & _Strings.LocalizedString("Cables"), "Panel", "Panel")
                pnNode_c.Tag = pinakas
                Dim csNode_c As TreeNode = pnNode_c.Nodes.Add("CIRCUIT", _Strings.LocalizedString("UndefinedCircuit"), "Circuit", "Circuit")
                csNode_c.Tag = Nothing
                Dim CableUnassigned As Double = 0
                'Paint
                Dim DoneSymbols As New List(Of eSymbol)
                Dim DoneCables As New List(Of CableLine)
                For Each cs As Circuit In pinakas.Pinakas.AllCircuits
                    ' The load type name doubles as the image key for both circuit nodes.
                    Dim rmText As String = cs.Load.LoadType.ToString
                    Dim colNode As TreeNode = pnNode.Nodes.Add("CIRCUIT", cs.SingleLineNo & " - " & cs.Name, rmText, rmText)
                    colNode.Tag = cs
                    Dim ActivePowerAssigned As Double = 0
                    For Each es As eSymbol In Symbols
                        ' Only symbols whose library symbol has ShowInReport201 set are listed or
                        ' counted.
                        If Not es.LibSymbol.ShowInReport201 Then Continue For 'show only power consuming symbols
                        Dim TargetNode As TreeNode = Nothing
                        If es.Pinakas Is pinakas.Pinakas AndAlso es.Circuit Is cs Then
                            TargetNode = colNode
                            ActivePowerAssigned += es.Power
                        ElseIf es.Pinakas Is pinakas.Pinakas AndAlso es.Circuit Is Nothing AndAlso Not DoneSymbols.Contains(es) Then
                            TargetNode = csNode
                            ActivePowerUnassigned += es.Power
                        End If
                        If TargetNode Is Nothing Then Continue For
                        Dim PowerText As String = ""
                        ' Power is held in W and shown in kW with two decimals. For example, 2500
                        ' gives " P=2.50 kW". Zero or negative power gets no suffix.
                        If es.Power > 0 Then PowerText = " P=" & (es.Power / 1000).ToString("N2") & " kW"
                        Dim eSymbolNode As TreeNode = TargetNode.Nodes.Add("CABLE", es.Name & PowerText, "Cable", "Cable")
                        ' This node's Tag is the symbol's name string, not the symbol object. It
                        ' also reuses the "CABLE" key and the Cable image.
                        eSymbolNode.Tag = es.Name
                        DoneSymbols.Add(es)
                    Next
                    ' The header is rewritten after the scan so it shows the summed power of the
                    ' symbols assigned to this circuit.
                    colNode.Text = cs.SingleLineNo & " - " & cs.Name & " - P=" & (ActivePowerAssigned / 1000).ToString("N2") & " kW"

                    ' cs.Power is compared in kW against the summed W divided by 1000. For
                    ' example, cs.Power 3.0 against 2950 W gives a difference of 0.05. That is
                    ' above the 0.009 tolerance, so the node turns red. Gaps below the two-decimal
                    ' display precision do not trigger it.
                    Dim difference As Double = System.Math.Abs(cs.Power - ActivePowerAssigned / 1000)

                    If difference > 0.009 Then colNode.ForeColor = Color.Red


                    'Now Cables 
                    Dim colNode_c As TreeNode = pnNode_c.Nodes.Add("CIRCUIT", cs.SingleLineNo & " - " & cs.Name, rmText, rmText)
                    colNode_c.Tag = cs
                    Dim CableAssigned As Double = 0
                    For Each ca As CableLine In CAbles
                        Dim TargetNode As TreeNode = Nothing
                        If ca.Pinakas Is pinakas.Pinakas AndAlso ca.Circuit Is cs Then
                            TargetNode = colNode_c
                            CableAssigned += ca.CableLength
                        ElseIf ca.Pinakas Is pinakas.Pinakas AndAlso ca.Circuit Is Nothing AndAlso Not DoneCables.Contains(ca) Then
                            TargetNode = csNode_c
                            CableUnassigned += ca.CableLength
                        End If
                        If TargetNode Is Nothing Then Continue For
                        ' The cable text shows only the length with two decimals, followed by the
                        ' building's length unit description.
                        Dim cableNode As TreeNode = TargetNode.Nodes.Add("CABLE", "L=" & ca.CableLength.ToString("N2") & " " & Building.LengthUnitDescription, "Cable", "Cable")
                        cableNode.Tag = ca
                        DoneCables.Add(ca)
                    Next
                    colNode_c.Text = cs.SingleLineNo & " - " & cs.Name & " - L=" & CableAssigned.ToString("N2") & " " & Building.LengthUnitDescription
                Next
                ' The bucket totals are written after all circuits, because unassigned items are
                ' collected across every circuit pass.
                csNode.Text = _Strings.LocalizedString("UndefinedCircuit") & " - P=" & (ActivePowerUnassigned / 1000).ToString("N2") & " kW"
                csNode_c.Text = _Strings.LocalizedString("UndefinedCircuit") & " - L=" & CableUnassigned.ToString("N2") & " " & Building.LengthUnitDescription
                ' Empty undefined-circuit buckets are removed so only panels with unassigned items
                ' show them.
                If csNode_c.Nodes.Count = 0 Then pnNode_c.Nodes.Remove(csNode_c)
                If csNode.Nodes.Count = 0 Then pnNode.Nodes.Remove(csNode)
            Next
            ProjectTree.EndUpdate()
        End Sub

        ''' <summary>
        ''' Runs before a command executes and appends the extra changes it needs. Added changes are
        ''' recorded with old values, so undo reverses them along with the original edit.
        ''' </summary>
        Public Sub PrefilterCommand(cmd As VelmeMex.Undo.Command) Implements VelmeMex.Architectural.Tools.IEditingTools.PrefilterCommand
            Dim FloorChanges As New List(Of UndoableChange)
            For Each change As UndoableChange In cmd.Changes
                'If symbol changed force the parent floor to also resketch. This results in for example the highlight of symbol also appear on crossview
                If TypeOf change.DataObject Is eSymbol Then
                    Dim sym As eSymbol = CType(change.DataObject, eSymbol)
                    ' Adding or deleting a symbol adds a Name change on its floor's legend whose
                    ' old and new values are the same. The command then makes the floor resketch,
                    ' for example so a symbol highlight also appears on the cross view.
                    If change.ChangeType = UndoableChange.ChangeTypes.AddObject OrElse change.ChangeType = UndoableChange.ChangeTypes.DeleteObject Then FloorChanges.Add(New UndoableChange(sym.Floor.Legend, NameOf(Floor.Name), sym.Floor.Name, sym.Floor.Name, Nothing, ""))
                End If

                'if a room is added, find the symbols inside it and offer to assign them to the room
                If TypeOf change.DataObject Is Room AndAlso change.ChangeType = UndoableChange.ChangeTypes.AddObject Then
                    Dim roomlessSymbols As New List(Of eSymbol)
                    Dim Room As Room = CType(change.DataObject, Room)
                    For Each floorElement As Element In Room.Floor.FloorElements
                        If Not TypeOf floorElement Is eSymbol Then Continue For
                        Dim symbol As eSymbol = CType(floorElement, eSymbol)
                        If Room.IsPointInside(symbol.InsertionPoint, 0.05) Then roomlessSymbols.Add(symbol)
                    Next
                    If roomlessSymbols.Count > 0 Then
                        ' Defaults to Yes under unit tests so no dialog blocks the run. The
                        ' message's "@" is replaced by the symbol count, and each ". " starts a
                        ' new line.
                        Dim ans As DialogResult = Windows.Forms.DialogResult.Yes
                        If Not UnitTestsUtil.InUnitTests Then ans = MessageBox.Show(_Strings.LocalizedString("AssignSymbolsToRoom").Replace("@", roomlessSymbols.Count.ToString).Replace(". ", ". " & vbCrLf), _Strings.LocalizedString("NewRoomSymbols"), MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question)
                        If ans = Windows.Forms.DialogResult.Yes Then
                            For Each symbol As eSymbol In roomlessSymbols
                                ' Each assignment stores the symbol's current room as the old
                                ' value, so undo restores the previous room, including Nothing.
                                FloorChanges.Add(New UndoableChange(symbol, NameOf(eSymbol.Room), Room, symbol.Room, Nothing, ""))
                            Next
                        End If
                    End If
                End If
            Next

            ' The extra changes are collected first and added after the loop, so cmd.Changes is
            ' not modified while it is being enumerated.
            cmd.Changes.AddRange(FloorChanges)
            'if legend and floor have changed then update the legend
            cmd.Changes.AddRange(GetLegendsToResketch(cmd))
        End Sub

        ''' <summary>
        ''' Returns one resketch change per legend that shows a changed object. Legendables maps
        ''' element types to legend types. Only its keys drive the search, and each key is matched
        ''' against the legend's TargetNodes.
        ''' </summary>
        Private Function GetLegendsToResketch(ByVal command As Command) As IEnumerable(Of UndoableChange)
            Dim res As New List(Of UndoableChange)
            Dim ChangedObjects As List(Of Object) = command.Changes.Select(Function(c) c.DataObject).ToList
            Dim Legendables As New Dictionary(Of Type, Type) From {{GetType(eSymbol), GetType(SymbolsLegend)}}

            'create from above dict all types to update legends with
            Legendables.Keys.ToList.ForEach(
                Sub(nodeType As Type)
                    ' A legend qualifies when it has a floor, targets the type, and one of its
                    ' legendable objects is among the command's data objects. The Let clause casts
                    ' each changed object to Element to read its floor and compares it with the
                    ' legend's floor and the floors above and below.
                    Dim DirtyLegends As IEnumerable(Of FloorLegend) =
                            From legend As FloorLegend In Building.Legends.Where(Function(l) l.Floor IsNot Nothing).Distinct
                            Where legend.TargetNodes.Contains(nodeType)
                            Let objects As List(Of Object) = legend.GetLegendableObjects(nodeType)
                            Let changes As List(Of Object) = objects.Intersect(ChangedObjects).ToList
                            Let FloorChanged As Boolean = changes.Select(Function(do_) CType(do_, VelmeMex.Architectural.Elements.Element).Floor).Intersect({legend.Floor, legend.Floor.FloorAbove, legend.Floor.FloorBelow}).Count > 0
                            Where FloorChanged OrElse changes.Count > 0
                            Select legend

                    For Each legend As FloorLegend In DirtyLegends 'query: resketch these legends
                        ' A "Schedule" change with Nothing for both old and new values is used
                        ' only to make the legend resketch.
                        Dim c As New UndoableChange(legend, "Schedule", newValue:=Nothing, oldValue:=Nothing)
                        ' A legend matched by more than one type is added only once, deduplicated
                        ' by its data object.
                        If Not res.Select(Function(ac) ac.DataObject).Contains(c.DataObject) Then res.Add(c)
                    Next
                End Sub)

            Return res
        End Function

        ''' <summary>
        ''' No electrical action runs after a paste.
        ''' </summary>
        Public Sub PostPasteActions() Implements VelmeMex.Architectural.Tools.IEditingTools.PostPasteActions

        End Sub

        ''' <summary>
        ''' Electrical tools add no texts to room legends.
        ''' </summary>
        Public Function GetRoomLegendTexts(ByVal Room As Room) As List(Of String) Implements VelmeMex.Architectural.Tools.IEditingTools.GetRoomLegendTexts
            Return New List(Of String)
        End Function

        ''' <summary>
        ''' No object is treated as augmented by the electrical tools.
        ''' </summary>
        Public Function IsAugmentedObject(ByVal l As Object) As Boolean Implements VelmeMex.Architectural.Tools.IEditingTools.IsAugmentedObject

            Return False
        End Function

        ''' <summary>
        ''' The floor is returned unchanged; there is no electrical-specific floor.
        ''' </summary>
        Public Function GetAppSpecificFloor(ByVal f As Floor) As Floor Implements VelmeMex.Architectural.Tools.IEditingTools.GetAppSpecificFloor
            Return f
        End Function

        ''' <summary>
        ''' No element is given priority for geometry updates.
        ''' </summary>
        Public Function ElementsWithUpdateGeometryPriority() As List(Of Element) Implements VelmeMex.Architectural.Tools.IEditingTools.ElementsWithUpdateGeometryPriority
            Dim res As New List(Of Element)
            Return res
        End Function

        ''' <summary>
        ''' Builds one frame of the construction animation. For a cable, LinesLength trims its
        ''' polyline segments to that drawn length. For a symbol, LinesLength sets a grey shade, and
        ''' ConstructionPercent, Transparency and ZOffset control an overlaid 3D sketch. Other
        ''' element types give Nothing.
        ''' </summary>
        Public Function GetAnimationSketch(ByVal d As VectorDraw.Professional.vdObjects.vdDocument, ByVal l As VelmeMex.Architectural.Elements.Element, ByVal LinesLength As Double, ByVal ConstructionPercent As Double, ByVal Transparency As Double, ByVal ZOffset As Double) As VelmeMex.Architectural.Sketches.Sketch Implements VelmeMex.Architectural.Tools.IEditingTools.GetAnimationSketch
            If TypeOf l Is CableLine Then
                Dim cable As CableLine = CType(l, CableLine)
                Dim lines As List(Of Line) = cable.Polyline.LineSegments
                Dim NewLines As List(Of Line) = Line.GetReducedLines(lines, LinesLength)
                Dim Figures As New List(Of vdFigure)
                For Each lne As Line In NewLines
                    Figures.Add(lne.ToVdline(d))
                Next
                Return New Sketch(l, Figures, False)

            ElseIf TypeOf l Is eSymbol Then

                Dim sym As eSymbol = CType(l, eSymbol)
                Dim AnimationSK As Sketch = Sketches.Sketcher.GetSymbolSketch(d, sym, False, _project.Building.LengthUnit, Sketcher2D.SketchType.Normal)

                For Each f As vdFigure In AnimationSK.Figures
                    ' The grey value is 255 minus LinesLength × 10. With 25, the value
                    ' GetLinesLength gives for symbols, it is 5, nearly black; 0 gives white. A
                    ' LinesLength above 25.5 makes the value negative, and Color.FromArgb rejects
                    ' that.
                    Dim ColorValue As Integer = 255 - CInt(LinesLength) * 10
                    f.PenColor.SystemColor = Color.FromArgb(ColorValue, ColorValue, ColorValue)
                    'fill none in normal sketch layer for hidding dxf block
                    If TypeOf f Is vdPolyline Then CType(f, vdPolyline).HatchProperties = Nothing
                Next

                Dim lsd As New List(Of vdFigure)
                lsd.AddRange(AnimationSK.Figures)

                ' The 3D sketch is added only once construction has started. Transparency is
                ' applied unless it is about 100, and the Z shift only when the offset is not near
                ' zero.
                If ConstructionPercent > 0 Then
                    Dim HidenSketch As Sketch = GetSketch3D(d, sym, False)
                    If HidenSketch IsNot Nothing Then
                        'make it semi transparent
                        If System.Math.Abs(Transparency - 100) > 0.001 Then
                            For Each f As VectorDraw.Professional.vdPrimaries.vdFigure In HidenSketch.Figures
                                f.PenColor.AlphaBlending = Conversions.TransToAlpha(CInt(Transparency))
                            Next
                        End If

                        'move it along Z by the offset
                        If System.Math.Abs(ZOffset) > 0.001 Then
                            Dim Transform As New VectorDraw.Geometry.Matrix()
                            Transform.TranslateMatrix(0, 0, ZOffset)
                            For Each fig_ As vdFigure In HidenSketch.Figures
                                fig_.Transformby(Transform)
                            Next
                        End If
                        lsd.AddRange(HidenSketch.Figures)
                    End If
                End If

                ' The returned sketch holds the 2D figures first, then any 3D figures.
                Return New Sketch(sym, lsd, False)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Gives the total animation length. A cable uses its full polyline length. A symbol uses a
        ''' fixed 25, the length that works with the grey-shade formula in GetAnimationSketch. Any
        ''' other element gives 0.
        ''' </summary>
        Public Function GetLinesLength(ByVal l As VelmeMex.Architectural.Elements.Element) As Double Implements VelmeMex.Architectural.Tools.IEditingTools.GetLinesLength
            If TypeOf l Is CableLine Then
                Dim cable As CableLine = CType(l, CableLine)
                Return cable.Polyline.Length
            ElseIf TypeOf l Is eSymbol Then
                Return 25 'only for animations
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Every element may be deleted, and reasons is left untouched.
        ''' </summary>
        Public Function CanDeleteElement(element As VelmeMex.Architectural.Elements.Element, ByRef reasons As String) As Boolean Implements VelmeMex.Architectural.Tools.IEditingTools.CanDeleteElement
            Return True
        End Function

        'Wrapper
        Public ReadOnly Property Project As Project Implements VelmeMex.Architectural.Tools.IEditingTools.Project
            Get
                Return _project
            End Get
        End Property

        ''' <summary>
        ''' Recursively find all descendant Node
        ''' </summary>
        ''' <param name="Node"></param>
        ''' <param name="Descendants"></param>
        ''' <remarks></remarks>
        Private Sub GetDescendants(ByVal Node As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal Descendants As List(Of UltraTreeNode))
            ' Depth-first and pre-order: each node is added before its children, into the list the
            ' caller passes in.
            For Each n As UltraTreeNode In Node.Nodes
                Descendants.Add(n)
                GetDescendants(n, Descendants)
            Next
        End Sub
        ''' <summary>
        '''  except pinakes
        ''' </summary>
        ''' <param name="r"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetRoomeSymbolsExcludingPinakes(ByVal r As Room) As List(Of eSymbol)
            ' Scans the whole building, not just one floor. Symbols with no room never match.
            Dim Symbols As New List(Of eSymbol)
            For Each l As Element In _project.Building.Elements
                If TypeOf l Is eSymbol Then
                    'Check if symbol belong to room
                    Dim es As eSymbol = CType(l, eSymbol)
                    If es.ToolCollection = SymbolCategory.Pinakes Then Continue For
                    If es.Room Is Nothing Then Continue For
                    If es.Room Is r Then Symbols.Add(es)
                End If
            Next
            Return Symbols
        End Function
        ''' <summary>
        ''' Returns the panel symbols on floor f, scanning every element of the building. Symbols
        ''' with no floor are skipped.
        ''' </summary>
        Private Function GetFlooreSymbolsThatArePinakes(ByVal f As Floor) As List(Of eSymbol)
            Dim Symbols As New List(Of eSymbol)
            For Each l As Element In _project.Building.Elements
                If TypeOf l Is eSymbol Then
                    Dim es As eSymbol = CType(l, eSymbol)
                    If es.ToolCollection = SymbolCategory.Pinakes Then
                        If es.Floor IsNot Nothing AndAlso es.Floor Is f Then Symbols.Add(es)
                    End If
                End If
            Next
            Return Symbols
        End Function

        Public Sub PostExecutePresketch(cmd As ArchElementCommand) Implements VelmeMex.Architectural.Tools.IEditingTools.PostExecutePresketch
            ' The scan over PV strings runs only when at least one PV array was deleted.
            If cmd.ElementsDeleted.OfType(Of PVArray_Symbol)().Any() Then
                For Each deletedElement In cmd.ElementsDeleted
                    Dim pvarray = TryCast(deletedElement, PVArray_Symbol)
                    If pvarray Is Nothing Then
                        Continue For
                    End If
                    ' The two array slots on a PV string are checked separately. Any slot whose
                    ' GUID string matches the deleted array has its GUID and its row module
                    ' numbers cleared.
                    For Each pvstr In _project.GetPVStrings
                        If pvstr.PVArray1GUID = pvarray.Guid.ToString() Then
                            pvstr.PVArray1GUID = String.Empty
                            pvstr.PVArray1Row1ModuleNos = String.Empty
                            pvstr.PVArray1Row2ModuleNos = String.Empty
                            pvstr.PVArray1Row3ModuleNos = String.Empty
                        End If
                        If pvstr.PVArray2GUID = pvarray.Guid.ToString() Then
                            pvstr.PVArray2GUID = String.Empty
                            pvstr.PVArray2Row1ModuleNos = String.Empty
                            pvstr.PVArray2Row2ModuleNos = String.Empty
                            pvstr.PVArray2Row3ModuleNos = String.Empty
                        End If
                    Next
                Next
            End If
            ' Clear pvstrings of added arrays.
            Dim addedPvArrays = cmd.ElementsAdded.OfType(Of PVArray_Symbol)().ToList()
            addedPvArrays.ForEach(Sub(x) x.ClearPVStrings())
        End Sub

        ''' <summary>
        ''' No extra changes are made before a paste; an empty list is returned.
        ''' </summary>
        Public Function PrePasteActions(itemsToPaste As IList(Of ISerializable)) As List(Of UndoableChange) Implements VelmeMex.Architectural.Tools.IEditingTools.PrePasteActions
            Dim changes As New List(Of UndoableChange)
            Return changes
        End Function
    End Class
End Namespace
