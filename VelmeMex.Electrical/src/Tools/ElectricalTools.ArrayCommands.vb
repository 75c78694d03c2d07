' This part of ElectricalTools implements the IEditingTools contract for the electrical
' application. Most members return fixed results: empty lists, Nothing, True, False or an empty
' string. The array command, element groupings and help-topic lookup hold the real logic. Both
' array builders first check the element's exact runtime type against a short list. They then
' clone it with GetCopy, shift its anchor points, append a position suffix to its tag or name, and
' call UpdateGeometry. Each clone is wrapped in an UndoableChange that adds it to
' Building.Elements under the change group "Array". Array dialog defaults depend only on the type
' of the first selected element.
Option Strict Off

Imports VelmeMex.Drawings
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Projects
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Tools.PhotovoltaicTool
Imports VelmeMex.Electrical.Tools.ToolConstants
Imports VectorDraw.Actions
Imports vdControls
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.WindowsForms

Namespace Tools

    Partial Public Class ElectricalTools
        Implements IEditingTools

#Region "IEditingTools Members"

        ''' <summary>
        ''' Always returns a new empty list; the elements and both points are ignored.
        ''' </summary>
        Public Function GetMoveConstrainedActionDrawFigures(ByVal l As List(Of Element), ByVal MouseDownPoint As aPoint, ByVal CurrentPoint As aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure) Implements IEditingTools.GetMoveConstrainedActionDrawFigures
            Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        End Function

        ''' <summary>
        ''' Always returns a new empty change list whatever object is passed.
        ''' </summary>
        Public Function AddAugmentedObject(ByVal obj As Object) As System.Collections.Generic.List(Of Undo.UndoableChange) Implements IEditingTools.AddAugmentedObject
            Return New List(Of UndoableChange)
        End Function

        ''' <summary>
        ''' Returns False for any object, so nothing is reported as an augmentation here.
        ''' </summary>
        Public Function IsAugmentationOfObject(ByVal obj As Object) As Boolean Implements IEditingTools.IsAugmentationOfObject
            Return False
        End Function

        ''' <summary>
        ''' Element types that are supported by the Array Command.
        ''' </summary>
        Private ReadOnly Property ArrayCommandSupportedElementTypes() As Type()
            Get
                ' A new array is built on every read. The match in ArrayCommandSupported compares
                ' exact runtime types, so a subclass of one of these types is not accepted.
                Return {GetType(eSymbol), GetType(PVArray_Symbol), GetType(PVStringFloorPlan)}
            End Get
        End Property

        ''' <summary>
        ''' Returns if the Array Command is supported for a particular type of element.
        ''' </summary>
        Private Function ArrayCommandSupported(ByVal element As Element) As Boolean
            ' Contains uses Type equality on the runtime type, so only the three listed types
            ' pass. A Nothing element throws on GetType before any check.
            Return ArrayCommandSupportedElementTypes.Contains(element.GetType)
        End Function

        ''' <summary>
        ''' Builds a Rows by Columns grid of clones, skipping cell 1,1, which is the original. For
        ''' example, 2 rows and 3 columns give 5 changes. An unsupported type, or Rows or Columns
        ''' below 1, gives an empty list.
        ''' </summary>
        Public Function GetArrayTabularChanges(ByVal l As Element, ByVal parameters As VelmeMex.Architectural.Tools.ArrayTabularParameters) As System.Collections.Generic.List(Of Undo.UndoableChange) Implements IEditingTools.GetArrayTabularChanges
            Dim changes As New List(Of UndoableChange)
            If Not ArrayCommandSupported(l) Then
                Return changes
            End If

            For m As Integer = 1 To parameters.Rows
                For n As Integer = 1 To parameters.Columns
                    If m = 1 AndAlso n = 1 Then
                        ' First position is the position of the original object.
                        Continue For
                    End If

                    ' The offsets grow linearly with the zero-based index. Column 3 with
                    ' HorizontalDistance 12 gives 24, and row 2 with VerticalDistance 2 gives 2.
                    Dim horizontalDisp As Double = (n - 1) * parameters.HorizontalDistance
                    Dim verticalDisp As Double = (m - 1) * parameters.VerticalDistance

                    ' Both directions pass through Angle.DToR on every pass, though they do not
                    ' change between cells.
                    Dim horizontalAngle As Double = Angle.DToR(parameters.HorizontalAngle, False)
                    Dim verticalAngle As Double = Angle.DToR(parameters.VerticalAngle, False)

                    ' Every type that passes ArrayCommandSupported has a branch in
                    ' GetArrayTabularClone, so the clone is never Nothing here. UpdateGeometry
                    ' runs after positioning so derived geometry matches the new points.
                    Dim clone As Element = GetArrayTabularClone(l, m, n, horizontalAngle, verticalAngle, horizontalDisp, verticalDisp)
                    clone.UpdateGeometry(Nothing)
                    changes.Add(UndoableChange.AddToList(ElementObject:=clone,
                                                         List:=Building.Elements,
                                                         Control:=Nothing,
                                                         ChangeGroup:="Array"))
                Next
            Next
            Return changes
        End Function

        ''' <summary>
        ''' Dispatches with TypeOf and always works on the first item returned by GetCopy, leaving
        ''' the source untouched. Each anchor is moved twice, first along horAngle by horDisp, then
        ''' along verAngle by verDisp, so the two offsets add as vectors. Returns Nothing for any
        ''' other type.
        ''' </summary>
        Private Function GetArrayTabularClone(ByVal l As Element,
                                              ByVal row As Integer,
                                              ByVal column As Integer,
                                              ByVal horAngle As Double,
                                              ByVal verAngle As Double,
                                              ByVal horDisp As Double,
                                              ByVal verDisp As Double) As Element
            If TypeOf (l) Is eSymbol Then
                Dim s As eSymbol = CType(l, eSymbol)
                Dim sClone As eSymbol = GetCopy(s)(0)

                ' Marks the grid cell, so a tag "L1" at row 2, column 3 becomes "L1 2.3".
                sClone.Tag &= String.Format(" {0}.{1}", row, column)

                ' The 2D and 3D insertion points get identical offsets so they stay in step.
                sClone.InsertionPoint = sClone.InsertionPoint.Polar(horAngle, horDisp)
                sClone.InsertionPoint = sClone.InsertionPoint.Polar(verAngle, verDisp)
                sClone.InsertionPoint3D = sClone.InsertionPoint3D.Polar(horAngle, horDisp)
                sClone.InsertionPoint3D = sClone.InsertionPoint3D.Polar(verAngle, verDisp)
                Return sClone
            ElseIf TypeOf (l) Is PVArray_Symbol Then
                Dim pvArray As PVArray_Symbol = CType(l, PVArray_Symbol)
                Dim pvArrayClone As PVArray_Symbol = CType(GetCopy(pvArray)(0), PVArray_Symbol)

                pvArrayClone.Name &= String.Format(" {0}.{1}", row, column)

                ' Point and LegendPoint receive the same two offsets, so the legend keeps its
                ' position relative to the array.
                pvArrayClone.Point = pvArrayClone.Point.Polar(horAngle, horDisp)
                pvArrayClone.Point = pvArrayClone.Point.Polar(verAngle, verDisp)

                pvArrayClone.LegendPoint = pvArrayClone.LegendPoint.Polar(horAngle, horDisp)
                pvArrayClone.LegendPoint = pvArrayClone.LegendPoint.Polar(verAngle, verDisp)

                pvArrayClone.ClearPVStrings()
                Return pvArrayClone
            ElseIf TypeOf (l) Is PVStringFloorPlan Then
                Dim pvString As PVStringFloorPlan = CType(l, PVStringFloorPlan)
                Dim pvStringClone As PVStringFloorPlan = CType(GetCopy(pvString)(0), PVStringFloorPlan)

                ' Same row.column suffix scheme as the symbol tag, applied to the name.
                pvStringClone.Name &= String.Format(" {0}.{1}", row, column)

                pvStringClone.Point = pvStringClone.Point.Polar(horAngle, horDisp)
                pvStringClone.Point = pvStringClone.Point.Polar(verAngle, verDisp)

                ' TagPoint follows Point by the same offsets, keeping the tag beside its string.
                pvStringClone.TagPoint = pvStringClone.TagPoint.Polar(horAngle, horDisp)
                pvStringClone.TagPoint = pvStringClone.TagPoint.Polar(verAngle, verDisp)

                Return pvStringClone
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Places Iterations clones on a circle of Radius. The angular step is (EndAngle -
        ''' StartAngle) / NumberOfCopies. With StartAngle 0, EndAngle 360, NumberOfCopies 4 and
        ''' Iterations 4, the step is 90, and copies sit at 90, 180, 270 and 360 because i starts at
        ''' 1. The "/" is floating-point division, so a zero NumberOfCopies yields an infinite or
        ''' NaN step rather than an exception.
        ''' </summary>
        Public Function GetArrayPolarChanges(ByVal l As Element, ByVal parameters As VelmeMex.Architectural.Tools.ArrayPolarParameters) As System.Collections.Generic.List(Of Undo.UndoableChange) Implements IEditingTools.GetArrayPolarChanges
            Dim changes As New List(Of UndoableChange)
            If Not ArrayCommandSupported(l) Then
                Return changes
            End If

            If TypeOf (l) Is eSymbol Then
                Dim s_orig As eSymbol = CType(l, eSymbol)
                ' Each type branch rebuilds alpha identically on every pass. The only differences
                ' between branches are which points are moved and whether a tag or a name gets the
                ' suffix.
                For i As Integer = 1 To parameters.Iterations
                    Dim alpha As Double = (parameters.EndAngle - parameters.StartAngle) / parameters.NumberOfCopies
                    alpha = Angle.DToR(alpha)
                    Dim s As eSymbol = CType(GetCopy(s_orig)(0), eSymbol)
                    ' The suffix is the plain iteration index, so "L1" becomes "L1 3" for the
                    ' third copy.
                    s.Tag &= " " & i
                    ' When FromCenter is False, the point is first pushed Radius along 3π/2. This
                    ' puts the circle's centre Radius away from the original, so the original lies
                    ' on the circle at angle π/2. When FromCenter is True, the original point
                    ' itself is the centre.
                    If Not parameters.FromCenter Then
                        s.InsertionPoint = s.InsertionPoint.Polar(3 * Math.PI / 2, parameters.Radius)
                        s.InsertionPoint3D = s.InsertionPoint3D.Polar(3 * Math.PI / 2, parameters.Radius)
                    End If
                    ' The copy moves from the centre by Radius at StartAngle plus i steps, both in
                    ' the angle units Polar receives after DToR.
                    s.InsertionPoint = s.InsertionPoint.Polar(Angle.DToR(parameters.StartAngle) + alpha * i, parameters.Radius)
                    s.InsertionPoint3D = s.InsertionPoint3D.Polar(Angle.DToR(parameters.StartAngle) + alpha * i, parameters.Radius)
                    s.UpdateGeometry(Nothing)

                    changes.Add(UndoableChange.AddToList(ElementObject:=s,
                                                         List:=Building.Elements,
                                                         Control:=Nothing,
                                                         ChangeGroup:="Array"))
                Next
            ElseIf TypeOf (l) Is PVArray_Symbol Then
                Dim pvArray_orig As PVArray_Symbol = CType(l, PVArray_Symbol)
                For i As Integer = 1 To parameters.Iterations
                    Dim alpha As Double = (parameters.EndAngle - parameters.StartAngle) / parameters.NumberOfCopies
                    alpha = Angle.DToR(alpha)
                    Dim pvArray As PVArray_Symbol = CType(GetCopy(pvArray_orig)(0), PVArray_Symbol)
                    pvArray.Name &= " " & i
                    ' Same centre shift as the symbol branch, applied only to Point. LegendPoint
                    ' is rebuilt below instead of being shifted.
                    If Not parameters.FromCenter Then pvArray.Point = pvArray.Point.Polar(3 * Math.PI / 2, parameters.Radius)
                    pvArray.Point = pvArray.Point.Polar(Angle.DToR(parameters.StartAngle) + alpha * i, parameters.Radius)

                    ' The legend offset is measured on the original, as an angle and a 2D distance
                    ' from Point to LegendPoint. It is then reapplied at the copy's new Point, so
                    ' the legend keeps the same unrotated offset. A legend 2 units to the right of
                    ' the original stays 2 units to the right of every copy.
                    Dim lpAngle As Double = pvArray_orig.Point.GetAngle(pvArray_orig.LegendPoint)
                    Dim lpDist As Double = pvArray_orig.Point.Distance2D(pvArray_orig.LegendPoint)
                    pvArray.LegendPoint = pvArray.Point.Polar(lpAngle, lpDist)
                    pvArray.UpdateGeometry(Nothing)

                    changes.Add(UndoableChange.AddToList(ElementObject:=pvArray,
                                                         List:=Building.Elements,
                                                         Control:=Nothing,
                                                         ChangeGroup:="Array"))
                Next
            ElseIf TypeOf (l) Is PVStringFloorPlan Then
                Dim pvString_orig As PVStringFloorPlan = CType(l, PVStringFloorPlan)
                For i As Integer = 1 To parameters.Iterations
                    Dim alpha As Double = (parameters.EndAngle - parameters.StartAngle) / parameters.NumberOfCopies
                    alpha = Angle.DToR(alpha)
                    Dim pvString As PVStringFloorPlan = CType(GetCopy(pvString_orig)(0), PVStringFloorPlan)
                    pvString.Name &= " " & i
                    If Not parameters.FromCenter Then pvString.Point = pvString.Point.Polar(3 * Math.PI / 2, parameters.Radius)
                    pvString.Point = pvString.Point.Polar(Angle.DToR(parameters.StartAngle) + alpha * i, parameters.Radius)

                    ' Same measure-and-reapply step for the string's TagPoint, so tags are
                    ' translated with each copy but not rotated around the circle.
                    Dim lpAngle As Double = pvString_orig.Point.GetAngle(pvString_orig.TagPoint)
                    Dim lpDist As Double = pvString_orig.Point.Distance2D(pvString_orig.TagPoint)
                    pvString.TagPoint = pvString.Point.Polar(lpAngle, lpDist)
                    pvString.UpdateGeometry(Nothing)

                    changes.Add(UndoableChange.AddToList(ElementObject:=pvString,
                                                         List:=Building.Elements,
                                                         Control:=Nothing,
                                                         ChangeGroup:="Array"))
                Next
            End If

            Return changes
        End Function

        ''' <summary>
        ''' Only elements(0) is examined, so an empty list throws before any check. PV arrays take
        ''' their spacing from their own ArrayCommand distances. PV strings get fixed 12 and 2, and
        ''' every other type gets 1 and 1. Only the Tabular part is filled here.
        ''' </summary>
        Public Function GetArrayCommandDefaultParameters(ByVal elements As List(Of Element)) As ArrayCommandDefaultParameters Implements IEditingTools.GetArrayCommandDefaultParameters
            If TypeOf (elements(0)) Is PVArray_Symbol Then
                Dim Parameters_PV As PVArray_Symbol = CType(elements(0), PVArray_Symbol)
                Return New ArrayCommandDefaultParameters With {
                            .Tabular = New ArrayTabularParameters With {
                                .HorizontalDistance = Parameters_PV.ArrayCommandHorizontalDistance,
                                .VerticalDistance = Parameters_PV.ArrayCommandVerticalDistance
                            }
                        }
            ElseIf TypeOf (elements(0)) Is PVStringFloorPlan Then
                Dim pvString As PVStringFloorPlan = CType(elements(0), PVStringFloorPlan)
                Return New ArrayCommandDefaultParameters With {
                            .Tabular = New ArrayTabularParameters With {
                                .HorizontalDistance = 12,
                                .VerticalDistance = 2
                                }
                    }
            End If

            Return New ArrayCommandDefaultParameters With {
                            .Tabular = New ArrayTabularParameters With {
                                .HorizontalDistance = 1,
                                .VerticalDistance = 1
                            }
                        }
        End Function

        ''' <summary>
        ''' Never blocks deletion and leaves reason unchanged.
        ''' </summary>
        Public Function CanDeleteFloor(ByVal floor As Floor, ByRef reason As String) As Boolean Implements IEditingTools.CanDeleteFloor
            Return True
        End Function

        ''' <summary>
        ''' Returns Nothing; ApplicationCaresAboutFlats below also answers False.
        ''' </summary>
        Public Function GetFlatManager() As FlatManager Implements IEditingTools.GetFlatManager
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds a new list on each call. Each grouping takes a key, display text from L with
        ''' English and Greek strings, and either a type or a predicate. Walls, slabs, doors,
        ''' windows, rooms and cables match by type. The two symbol groupings use lambdas.
        ''' </summary>
        Public Function GetElementGroupings() As System.Collections.Generic.IEnumerable(Of ElementGrouping) Implements IEditingTools.GetElementGroupings

            Dim groupings As New List(Of ElementGrouping)
            groupings.Add(New ElementGrouping("Walls", L("Walls", "Τοίχοι"), GetType(Architectural.Elements.Wall)))
            groupings.Add(New ElementGrouping("Slabs", L("Slabs", "Πλάκες"), GetType(Architectural.Elements.Slab)))
            groupings.Add(New ElementGrouping("Doors", L("Doors", "Πόρτες"), GetType(Architectural.Elements.Door)))
            groupings.Add(New ElementGrouping("Windows", L("Windows", "Παράθυρα"), GetType(Architectural.Elements.Window)))
            groupings.Add(New ElementGrouping("Rooms", L("Rooms", "Δωμάτια"), GetType(Architectural.Elements.Room)))
            groupings.Add(New ElementGrouping("LowVoltageSymbols", L("Low voltage symbols", "Σύμβολα ασθενών ρευμάτων"),
                                              Function(e)
                                                  ' The low- and high-voltage predicates test separate
                                                  ' eSymbol flags. Nothing here stops one symbol from
                                                  ' falling into both groupings or neither.
                                                  Return TypeOf (e) Is eSymbol AndAlso CType(e, eSymbol).IsLowVoltage
                                              End Function))
            groupings.Add(New ElementGrouping("HighVoltageSymbols", L("High voltage symbols", "Σύμβολα ισχυρών ρευμάτων"),
                                              Function(e)
                                                  Return TypeOf (e) Is eSymbol AndAlso CType(e, eSymbol).IsHighVoltage
                                              End Function))
            groupings.Add(New ElementGrouping("Cables", L("Cables", "Καλώδια"), GetType(CableLine)))

            Return groupings
        End Function

        ''' <summary>
        ''' This overload ignores both arguments and always returns an empty string.
        ''' </summary>
        Public Function GetHelpTopic(ByVal element As Object, ByVal str As String) As String Implements IEditingTools.GetHelpTopic
            Return String.Empty
        End Function

        ''' <summary>
        ''' PV string, PV array and inverter are tested before eSymbol. If any of them is an eSymbol
        ''' subtype, it still gets its own topic rather than a symbol-category one.
        ''' </summary>
        Public Function GetHelpTopic(ByVal element As Object) As String Implements IEditingTools.GetHelpTopic
            If TypeOf (element) Is PVStringFloorPlan Then
                Return "project/buildingmodel/electrical/pvstring_floorplan"
            ElseIf TypeOf (element) Is PVArray_Symbol Then
                Return "project/buildingmodel/electrical/pvarray_symbol"
            ElseIf TypeOf (element) Is Inverter_Symbol Then
                Return "project/buildingmodel/electrical/inverter_symbol"
            ElseIf TypeOf (element) Is eSymbol Then
                ' Maps the library group category of the symbol to a topic path. Categories not
                ' listed fall to the general electrical symbols topic.
                Select Case CType(element, eSymbol).LibSymbol.Group.Type
                    Case Enumerations.SymbolCategory.Appliances_AirConditioning
                        Return "libraries/symbols/apparatus-power/appliances-airconditioning"
                    Case Enumerations.SymbolCategory.Appliances_Cleaning
                        Return "libraries/symbols/apparatus-power/appliances-cleaning"
                    Case Enumerations.SymbolCategory.Appliances_Cooking
                        Return "libraries/symbols/apparatus-power/appliances-cooking"
                    Case Enumerations.SymbolCategory.Appliances_Other
                        Return "libraries/symbols/apparatus-power/appliances-other"
                    Case Enumerations.SymbolCategory.Light_Fluorescent
                        Return "libraries/symbols/apparatus-power/light-fluorescent"
                    Case Enumerations.SymbolCategory.Light_LED
                        Return "libraries/symbols/apparatus-power/light-led"
                    Case Enumerations.SymbolCategory.Light_General
                        Return "libraries/symbols/apparatus-power/light-general"
                    Case Enumerations.SymbolCategory.Sockets
                        Return "libraries/symbols/apparatus-power/sockets-schuco"
                    Case Enumerations.SymbolCategory.Wall_Switches
                        Return "libraries/symbols/apparatus-power/wall-switches"
                    Case Enumerations.SymbolCategory.Weak_AccessControl
                        Return "libraries/symbols/communications/access"
                    Case Enumerations.SymbolCategory.Weak_AlarmControl
                        Return "libraries/symbols/communications/alarm"
                    Case Enumerations.SymbolCategory.Weak_AntennasAndReceivers
                        Return "libraries/symbols/communications/antennas_receivers"
                    Case Enumerations.SymbolCategory.Weak_ClosedCircuitTV
                        Return "libraries/symbols/communications/cctv"
                    Case Enumerations.SymbolCategory.Weak_Clocks
                        Return "libraries/symbols/communications/clocks"
                    Case Enumerations.SymbolCategory.Weak_Data
                        Return "libraries/symbols/communications/data"
                    Case Enumerations.SymbolCategory.Weak_Intercom
                        Return "libraries/symbols/communications/intercom"
                    Case Enumerations.SymbolCategory.Weak_Telephones
                        Return "libraries/symbols/communications/telephones"
                    Case Enumerations.SymbolCategory.Weak_Various
                        Return "libraries/symbols/communications/basic"
                    Case Else
                        Return "project/buildingmodel/electrical/symbols"
                End Select
            ElseIf TypeOf (element) Is CableLine Then
                ' Cable lines and legends have fixed topics. Any other object, including Nothing,
                ' gets an empty string.
                Return "project/buildingmodel/electrical/cablelines"
            ElseIf TypeOf (element) Is Legend Then
                Return "project/buildingmodel/legends"
            Else
                Return String.Empty
            End If
        End Function

        Public Function GetSettingsTabPages() As System.Collections.Generic.IEnumerable(Of SettingsTabPage) Implements IEditingTools.GetSettingsTabPages
            ' Adds no settings pages to the settings dialog.
            Return New List(Of SettingsTabPage)
        End Function

        Public Function GetDeleteExtraChanges(ByVal deletionChanges As System.Collections.Generic.IEnumerable(Of UndoableChange)) As System.Collections.Generic.IEnumerable(Of UndoableChange) Implements IEditingTools.GetDeleteExtraChanges
            ' Always returns an empty list, so deleting elements brings no extra changes from this
            ' class.
            Return New List(Of UndoableChange)
        End Function

        Public ReadOnly Property ApplicationCaresAboutFlats As Boolean Implements IEditingTools.ApplicationCaresAboutFlats
            Get
                ' Always False.
                Return False
            End Get
        End Property

#End Region

    End Class

End Namespace
