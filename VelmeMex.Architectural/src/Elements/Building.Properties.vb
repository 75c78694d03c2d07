' Holds the building model's state and the queries over it: the element, floor, flat and room
' lists, construction and opening types with their categories, settings, active selections and
' site location. Most queries are linear scans of the element list, filtered by type, floor, name
' or assigned type, and each call builds a new list, so results do not follow later changes. Floor
' order comes from sorting a copy of the floor list by elevation, and FirstFloor, LastFloor,
' HeightSpan, FloorAbove and FloorBelow all rely on it. Setters for the north angle and location
' raise events for listeners, and assigning Units moves the units change subscription.
Imports VelmeMex.Models

Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes.Reflection
Imports VelmeMex.Tests
Imports VectorDraw.Geometry
Imports VelmeMex.ErrorHandling
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries.Hatches
Imports VelmeMex.Reports
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Applications
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements
Partial Public Class Building

    ''' <summary>
    ''' Leaves every field at its declared initializer; event wiring and data fixes happen later in
    ''' Initialize.
    ''' </summary>
    Public Sub New()

    End Sub

#Region "Data"

#Region "Base Components"

    'Base Components
    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Master list of all elements; the query methods below scan it, and Initialize attaches the
    ''' added and removed handlers to it.
    ''' </summary>
    Private _Elements As New TList(Of Element)
    Private _CTypesCategories As New TList(Of Category)
    Private _ConstructionTypes As New TList(Of ConstructionType)
    Private _OTypesCategories As New TList(Of Category)
    Private _OpeningTypes As New TList(Of OpeningType)
    Private _Floors As New TList(Of Floor)
    Private _Flats As New TList(Of Flat)
    Private _Rooms As New TList(Of Room)
    ''' <summary>
    ''' Initialize hands the construction type and opening type lists to this object.
    ''' </summary>
    Private _DefaultValues As New DefaultValues
    Private _SnapSettings As New SnapSettings
    Private _ViewSettings As New ViewSettings
    Private _ToolSettings As New ToolSettings
    Private _SolarSettings As New SolarSettings

#End Region

    ''' <summary>
    ''' The active floor, zone, flat and room are held through ObjectReference wrappers; the getters
    ''' below decide what is returned when nothing is set.
    ''' </summary>
    Private _ActiveFloor As New ObjectReference
    Private _ActiveZone As New ObjectReference
    Private _ActiveFlat As New ObjectReference
    Private _ActiveRoom As New ObjectReference


    'Orientation
    ''' <summary>Κατεύθυνση Βορά Ως προς την εικόνα (By default 90.0° . Stays Modifiable deg)</summary>
    Private _NorthAngleDegrees As New TDouble(90)

    'Location
    Private Const LatitudeAtElliniko = 37.8925
    ''' <summary>
    ''' Default longitude for a new building, paired with the latitude constant above; both feed the
    ''' initial values of _Latitude and _Longitude.
    ''' </summary>
    Private Const LongitudeAtElliniko = 23.754522

    'Greek Reference Longitude
    Private Const RefLongitudeGreece As Integer = 30
    ''' <summary>Γεωγραφικό πλάτος, γωνία από τον ισημερινό (από -90° έως Ν, 90)</summary>
    ''' <remarks>Αντιστοιχεί στο Ύψος Ήλιου=90-latitude στις 21/12 και -21/12</remarks>
    Private _Latitude As New TDouble(LatitudeAtElliniko, "φ", "N5", -90, 90, 1, "", "Γεωγραφικό πλάτος, γωνία από τον ισημερινό")
    ''' <summary>Γεωγραφικό μήκος (μεσημβρινός) γωνία από το Γκρίνουιτς (0-180)</summary>
    Private _Longitude As New TDouble(LongitudeAtElliniko, "λ", "N5", 0, 180, 1, "", "Γεωγραφικό μήκος (μεσημβρινός) γωνία από το Γκρίνουιτς")
    ''' <summary>
    ''' Reference meridian, initialized from RefLongitudeGreece and exposed through RefLongitude.
    ''' </summary>
    Private _RefLongitude As New TDouble(RefLongitudeGreece, "", "N5", 0, 180, 1, "", "μεσηβρινός αναφοράς, για την Ελλάδα είναι 30 deg")

    Private _EmbeddedFormFiles As New TList(Of EmbeddedFile)

    ''' <summary>
    ''' Declared As Object and cast to Units in the property; it stays Nothing until a Units
    ''' instance is assigned, and LengthUnit falls back to centimetres in that case.
    ''' </summary>
    Private _Units As Object
    Private _UserElevations As New TList(Of UserElevation)

    Private _ElementsHash As New TString("")

#End Region

#Region "Properties"

    Public Property Units() As Units
        Get
            Return _Units
        End Get
        Set(ByVal value As Units)
            Dim bInitializeUnitsEvent As Boolean = False
            ' Each assignment moves the UnitsChanged subscription from the old instance to the new
            ' one. A value of Nothing leaves no subscription.
            If _Units IsNot Nothing Then
                ' Unsubscribing first stops a replaced Units instance from still calling
                ' UnitsChanged.
                RemoveHandler CType(_Units, Units).UnitsChanged, AddressOf UnitsChanged
            End If
            bInitializeUnitsEvent = value IsNot Nothing
            _Units = value
            If bInitializeUnitsEvent Then AddHandler CType(_Units, Units).UnitsChanged, AddressOf UnitsChanged
        End Set
    End Property

    Public ReadOnly Property EmbeddedFormFiles() As TList(Of EmbeddedFile)
        Get
            Return _EmbeddedFormFiles
        End Get
    End Property

    ''' <summary>
    ''' Keeps walls, slabs, roofs, beams and columns whose construction type is the same instance as
    ''' c (compared with Is); other element kinds never match, and c = Nothing returns the elements
    ''' of those five kinds that have no type.
    ''' </summary>
    Public Function GetElementsWithConType(ByVal c As ConstructionType) As List(Of Element)

        Dim el As New List(Of Element)

        For Each e As Element In _Elements

            If TypeOf e Is Wall Then
                If CType(e, Wall).ConstructionType Is c Then el.Add(e)

            ElseIf TypeOf e Is Slab Then
                If CType(e, Slab).ConstructionType Is c Then el.Add(e)

            ElseIf TypeOf e Is Roof Then
                If CType(e, Roof).ConstructionType Is c Then el.Add(e)

            ElseIf TypeOf e Is Beam Then
                If CType(e, Beam).ConstructionType Is c Then el.Add(e)

            ElseIf TypeOf e Is Column Then
                If CType(e, Column).ConstructionType Is c Then el.Add(e)
            End If

        Next

        Return el

    End Function

    ''' <summary>
    ''' Same reference match for openings against o; the result is a new list, empty when no opening
    ''' uses o.
    ''' </summary>
    Public Function GetElementsWithOpeningType(ByVal o As OpeningType) As List(Of Element)

        Dim el As New List(Of Element)

        For Each e As Element In _Elements
            If TypeOf e Is Opening Then
                If CType(e, Opening).OpeningType Is o Then el.Add(e)
            End If

        Next

        Return el

    End Function

    ''' <summary>
    ''' Returns the first floor in list order whose name equals FloorName, or Nothing when none
    ''' matches.
    ''' </summary>
    Public Function GetFloor(ByVal FloorName As String) As Floor

        For Each Floor As Floor In Floors
            If Floor.Name = FloorName Then Return Floor
        Next


        Return Nothing

    End Function

    Public ReadOnly Property Floors() As IList(Of Floor)
        Get
            Return _Floors
        End Get
    End Property

    ''' <summary>
    ''' The building's legends: each floor holds one, in the order of the floors.
    ''' </summary>
    Public ReadOnly Property Legends As IEnumerable(Of FloorLegend)
        Get
            ' Select is deferred, so each enumeration reads the current floors and their current
            ' Legend values.
            Return _Floors.Select(Function(f) f.Legend)
        End Get
    End Property

    ''' <summary>
    ''' Enumerable elements of Floor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFloorElements(ByVal floor As Floor) As List(Of Element)

        ' Collects the elements whose Floor is this exact floor instance; passing Nothing returns
        ' the elements that have no floor.
        Dim el As New List(Of Element)

        For Each e In _Elements
            If e.Floor Is floor Then el.Add(e)
        Next

        Return el

    End Function

    ''' <summary>
    ''' Active Floor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ActiveFloor() As Floor
        Get

            ' With no floor set, falls back to the first floor in list order (not by elevation),
            ' so the building is expected to hold at least one floor when this is read.
            If _ActiveFloor.Obj IsNot Nothing Then
                Return _ActiveFloor.Obj

            Else

                Return Floors(0)

            End If

        End Get
        Set(ByVal value As Floor)
            _ActiveFloor.Obj = value
            ' Raises with the getter's result, so assigning Nothing reports Floors(0) rather than
            ' Nothing.
            RaiseEvent ActiveFloorChanged(ActiveFloor)

        End Set
    End Property
    Public Event ActiveFloorChanged(ByVal ActiveFloor As Floor)

    ''' <summary>
    ''' Floor Top
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Top As Decimal
        Get

            ' Top and Bottom both come from HeightSpan, which is rebuilt on each read.
            Return HeightSpan.Top

        End Get
    End Property

    Public ReadOnly Property Bottom As Decimal
        Get

            Return HeightSpan.Bottom

        End Get
    End Property

    Public ReadOnly Property HeightSpan As HeightSpan
        Get
            ' Runs from the lowest floor's elevation to the top of the highest floor, elevation
            ' plus height; floors at 0 and 300, each 300 high, give a span from 0 to 600.
            Return New HeightSpan(FirstFloor.Elevation, LastFloor.Elevation + LastFloor.Height, True)
        End Get
    End Property

    Public ReadOnly Property Floors_SortedByElevation() As List(Of Floor)
        Get

            ' Sorts a copy so the building's own floor order is left unchanged;
            ' Floor.ElevationComparer decides the order.
            Dim Floors As New List(Of Floor)
            For Each Floor In Me.Floors
                Floors.Add(Floor)
            Next


            Floors.Sort(New Floor.ElevationComparer)

            Return Floors

        End Get
    End Property

    ''' <summary>
    ''' Default property, so building(floor) returns the floor above. With sorted floors A at 0, B
    ''' at 300 and C at 600, passing B gives C, passing C gives Nothing, and a floor not in the
    ''' building also gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property FloorAbove(ByVal Floor As Floor) As Floor
        Get

            Dim Floors As List(Of Floor) = Floors_SortedByElevation
            For i = 0 To Floors_SortedByElevation.Count - 1

                If Floors.Item(i) Is Floor Then
                    If i + 1 > Floors.Count - 1 Then
                        Return Nothing

                    Else
                        Return Floors.Item(i + 1)

                    End If
                End If
            Next


            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Mirror of FloorAbove: with the same A, B, C, passing B gives A and passing A gives Nothing.
    ''' </summary>
    Public ReadOnly Property FloorBelow(ByVal Floor As Floor) As Floor
        Get

            Dim Floors As List(Of Floor) = Floors_SortedByElevation
            For i = 0 To Floors_SortedByElevation.Count - 1

                If Floors.Item(i) Is Floor Then
                    If i - 1 < 0 Then
                        Return Nothing

                    Else
                        Return Floors.Item(i - 1)

                    End If
                End If
            Next


            Return Nothing

        End Get
    End Property


    Public Function LastFloor() As Floor

        ' _Floors.Count indexes the sorted copy, which has the same count; a building with no
        ' floors has no valid index here.
        Return Floors_SortedByElevation(_Floors.Count - 1)

    End Function

    Public Function FirstFloor() As Floor

        ' Lowest floor by elevation, used as the bottom of HeightSpan.
        Return Floors_SortedByElevation.Item(0)

    End Function

    Public Property ActiveRoom() As Room
        Get
            ' Unlike ActiveFloor, falls back to the first room only when one exists, and otherwise
            ' returns Nothing.
            If _ActiveRoom.Obj IsNot Nothing Then
                Return _ActiveRoom.Obj

            Else

                If _Rooms.Count > 0 Then
                    Return _Rooms(0)
                Else
                    Return Nothing
                End If

            End If
        End Get
        Set(ByVal value As Room)
            _ActiveRoom.Obj = value
        End Set
    End Property


    ''' <summary>
    ''' Flats
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Flats() As IList(Of Flat)
        Get
            Return _Flats
        End Get
    End Property

    Public Property ActiveFlat() As Flat
        Get
            ' No fallback: returns Nothing until a flat is assigned; ClearAllElements assigns the
            ' first flat.
            Return _ActiveFlat.Obj
        End Get
        Set(ByVal value As Flat)
            _ActiveFlat.Obj = value
        End Set
    End Property


    ''' <summary>
    ''' Unique ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property guid() As Guid Implements ISerializable.Guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property


    ' Elements
    ''' <summary>Elements</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Elements() As ExtendedList(Of Element)
        Get
            ' Returns the field itself, so additions and removals made through this property
            ' change the building's element list.
            Return _Elements
        End Get
    End Property

    ' Rooms
    Public ReadOnly Property Rooms() As IList(Of Room)
        Get
            Return _Rooms
        End Get
    End Property

    'Construction Types
    Public ReadOnly Property CTypesCategories() As ExtendedList(Of Category)
        Get
            Return _CTypesCategories
        End Get
    End Property
    Public ReadOnly Property ConstructionTypes() As IList(Of ConstructionType)
        Get
            Return _ConstructionTypes
        End Get
    End Property

    'Opening Types
    Public ReadOnly Property OTypesCategories() As ExtendedList(Of Category)
        Get
            Return _OTypesCategories
        End Get
    End Property
    Public ReadOnly Property OpeningTypes() As IList(Of OpeningType)
        Get
            Return _OpeningTypes
        End Get
    End Property


#Region "Orientation"

    ''' <summary>Κατεύθυνση Βορά Ως προς την εικόνα (By default 90.0° . Stays Modifiable deg)</summary>
    Public Property NorthAngleDegrees() As Double
        Get
            Return _NorthAngleDegrees.Value
        End Get
        Set(ByVal Value As Double)

            ' NorthAngleModified is raised on every assignment, even when the value does not
            ' change.
            _NorthAngleDegrees.Value = Value
            RaiseEvent NorthAngleModified()

        End Set
    End Property

    ''' <summary>Γωνία του στοιχείου με την κατεύθυνση του Βορά, φερεται σε deg, και είναι στο διάστημα [0-180)</summary>
    ''' <param name="element2dAngleDegrees"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetElementOrientationAngle(ByVal element2dAngleDegrees As Double) As Double

        ' The azimuth comes from NorthAngle.GetAzimuth, using the building's current north angle
        ' and the element's 2D angle.
        Dim azimuth As Double = NorthAngle.GetAzimuth(NorthAngleDegrees, element2dAngleDegrees)

        Return azimuth

    End Function

    ''' <summary>Ταυτοποιεί ως Ν, Β, Α, Δ, για 45&lt;=γ&lt;315.</summary>
    ''' <param name="element2dAngleDegrees">Element 2d Angle DEG</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetElementNormalizedOrientation(ByVal element2dAngleDegrees As Double) As Coordinates.Orientations

        Dim azimuth As Double = NorthAngle.GetAzimuth(NorthAngleDegrees, element2dAngleDegrees)

        ' Same azimuth as GetElementOrientationAngle, then mapped to a Coordinates.Orientations
        ' value by NorthAngle.GetNormalizedOrientation.
        Return NorthAngle.GetNormalizedOrientation(azimuth)

    End Function

#End Region

#Region "Settings"

    ''' <summary>
    ''' The settings objects are exposed without setters, so callers change them in place.
    ''' </summary>
    Public ReadOnly Property SnapSettings() As SnapSettings
        Get
            Return _SnapSettings
        End Get
    End Property
    Public ReadOnly Property ToolSettings() As ToolSettings
        Get
            Return _ToolSettings
        End Get
    End Property

    Public ReadOnly Property ViewSettings() As ViewSettings
        Get
            Return _ViewSettings
        End Get
    End Property
    Public ReadOnly Property SolarSettings() As SolarSettings
        Get
            Return _SolarSettings
        End Get
    End Property
    Public ReadOnly Property DefaultValues() As DefaultValues
        Get
            Return _DefaultValues
        End Get
    End Property

#End Region

    Public ReadOnly Property UserElevations() As ExtendedList(Of UserElevation)
        Get
            Return _UserElevations
        End Get
    End Property

    ''' <summary>
    ''' Return alphabetical sorted usages for a constructiontypes
    ''' </summary>
    Public ReadOnly Property ConstructionTypesUsages() As Dictionary(Of ConstructionType, List(Of Element))
        Get

            ' Groups the five element kinds that carry a construction type by that type. Other
            ' kinds and elements whose type is Nothing are left out, and a construction type that
            ' no element uses does not appear as a key.
            Dim dict As New Dictionary(Of ConstructionType, List(Of Element))

            For Each el In Elements

                Dim cont As ConstructionType = Nothing

                Select Case True
                    Case TypeOf el Is Wall
                        cont = CType(el, Wall).ConstructionType

                    Case TypeOf el Is Beam
                        cont = CType(el, Beam).ConstructionType

                    Case TypeOf el Is Column
                        cont = CType(el, Column).ConstructionType

                    Case TypeOf el Is Slab
                        cont = CType(el, Slab).ConstructionType

                    Case TypeOf el Is Roof
                        cont = CType(el, Roof).ConstructionType

                End Select


                If cont IsNot Nothing Then

                    ' Creates the list on the first element of a type, so each key's list holds
                    ' its elements in element order.
                    If Not dict.ContainsKey(cont) Then dict.Add(cont, New List(Of Element))
                    dict(cont).Add(el)

                End If

            Next

            Return dict

        End Get
    End Property

    ''' <summary>
    ''' Return list of used construction materials in the building.
    ''' </summary>
    Public ReadOnly Property ConstructionMaterialsUsages() As List(Of ConstructionMaterial)

        Get
            Dim materialsused As New List(Of ConstructionMaterial)

            ' Only types in use count, since the keys come from ConstructionTypesUsages; each
            ' material is listed once, in the order first met, with duplicates caught by
            ' List.Contains.
            For Each contyuse In ConstructionTypesUsages.Keys

                For Each detail In contyuse.Details

                    If materialsused.Contains(detail.Material) Then Continue For
                    materialsused.Add(detail.Material)

                Next

            Next

            Return materialsused


        End Get
    End Property

    ''' <summary>
    ''' Return new list of all used Construction Materials.
    ''' </summary>
    Public ReadOnly Property ConstructionMaterials() As ExtendedList(Of ConstructionMaterial)

        Get


            ' Unlike ConstructionMaterialsUsages, walks every construction type, used or not, and
            ' treats materials with the same Code as one material.
            Dim include As Boolean = False
            Dim cml As New ExtendedList(Of ConstructionMaterial)
            For Each con In Me.ConstructionTypes
                For Each detail In con.Details

                    include = False
                    For Each mat In cml
                        ' If two types each have a detail whose material has the same Code, only
                        ' the material object met first is added.
                        If mat.Code = detail.Material.Code Then
                            include = True
                            Exit For
                        End If
                    Next

                    If Not include Then cml.Add(detail.Material)

                Next
            Next

            ' The result is the list returned by ExtendedList.Sort on Code, ascending.
            Return cml.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)

        End Get
    End Property
    ''' <summary>
    ''' Return alphabetical sorted usages for a openingtypes
    ''' </summary>
    ''' <remarks>
    ''' Includes orphan openings, that is openings without a wall.
    ''' </remarks>
    Public ReadOnly Property OpeningTypesUsages() As Dictionary(Of OpeningType, List(Of Element))
        Get
            ' Groups openings by opening type. A Nothing type cannot be a Dictionary key, so every
            ' opening must have a type; FixErrors assigns one during Initialize.
            Dim dict As New Dictionary(Of OpeningType, List(Of Element))

            For Each el In Elements

                If TypeOf el Is Opening Then

                    Dim o As OpeningType = CType(el, Opening).OpeningType

                    If Not dict.ContainsKey(o) Then dict.Add(o, New List(Of Element))
                    dict(o).Add(el)

                End If

            Next

            Return dict
        End Get
    End Property

    ''' <summary>
    ''' Get room from guid
    ''' </summary>
    ''' <param name="sGuid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRoomByGuid(ByVal sGuid As String) As Room

        For Each room As Room In _Rooms
            ' Compares the Guid's default string form, lower-cased, with the lower-cased argument,
            ' so case is ignored but the argument must be in the hyphenated 8-4-4-4-12 form
            ' without braces.
            If room.guid.ToString.ToLowerInvariant = sGuid.ToLowerInvariant Then Return room
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Matches rooms by floor instance; rooms live in their own list, separate from Elements.
    ''' </summary>
    Public Function GetRooms(ByVal Floor As Floor) As List(Of Room)

        Dim rrooms As New List(Of Room)

        For Each r As Room In _Rooms

            If r.Floor Is Floor Then rrooms.Add(r)

        Next


        Return rrooms

    End Function

    ''' <summary>
    ''' TypeOf also admits subclasses of Wall, and Floor = Nothing means all floors. GetDoors,
    ''' GetWindows, GetColumns, GetBeams, GetSlabs, GetRoofs and GetThermalBridges follow the same
    ''' pattern for their own types.
    ''' </summary>
    Public Function GetWalls(Optional ByVal Floor As Floor = Nothing) As List(Of Wall)

        Dim objs As New List(Of Wall)

        For Each e In _Elements

            If TypeOf e IsNot Wall Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (e.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(e)

        Next


        Return objs
    End Function

    Public Function GetDoors(Optional ByVal Floor As Floor = Nothing) As List(Of Door)

        Dim objs As New List(Of Door)

        For Each e In _Elements

            If TypeOf e IsNot Door Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (e.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(e)

        Next


        Return objs
    End Function

    Public Function GetWindows(Optional ByVal Floor As Floor = Nothing) As List(Of Window)

        Dim objs As New List(Of Window)

        For Each e In _Elements

            If TypeOf e IsNot Window Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (e.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(e)

        Next


        Return objs
    End Function

    ''' <summary>
    ''' Unlike GetColumns, the floor is required here: passing Nothing returns only the columns that
    ''' have no floor.
    ''' </summary>
    Public Function GeColumns(ByVal Floor As Floor) As List(Of Column)

        Dim objs As New List(Of Column)

        For Each e In _Elements

            If TypeOf e IsNot Column Then Continue For

            Dim c As Column = CType(e, Column)
            If c.Floor Is Floor Then objs.Add(c)

        Next


        Return objs

    End Function

    ''' <summary>Counts all the elements assignable to those types</summary>
    ''' <param name="tp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CountElements(ParamArray tp As System.Type()) As Integer

        ' An element is counted once for each listed type it is assignable to, so
        ' CountElements(GetType(Wall), GetType(Element)) counts a wall twice; passing no types
        ' gives 0.
        Dim c As Integer = 0

        For Each e In _Elements
            For Each t In tp
                If t.IsAssignableFrom(e.GetType) Then c += 1
            Next
        Next


        Return c
    End Function

    ''' <summary>Returns the first element with that name. Nothing if none matches</summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetElement(Of T)(ByVal name As String) As T
        ' Goes through CObj so any T compiles; a match that is not a T fails the cast, and no
        ' match yields Nothing converted to T.
        Return CType(CObj(GetElement(name)), T)
    End Function

    ''' <summary>Returns the first element with that name. Nothing if none matches</summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetElement(ByVal name As String) As Element

        ' First match in element order by name equality, or Nothing when there is none.
        Return (From e In Elements Where e.Name = name).FirstOrDefault

    End Function

    ''' <summary>
    ''' tp is compared with GetType exactly, so unlike GetWalls and CountElements, subclasses of tp
    ''' are not returned. Both filters are optional and combine.
    ''' </summary>
    Public Function GetElements(Optional ByVal tp As System.Type = Nothing, Optional ByVal Floor As Floor = Nothing) As List(Of Element)

        Dim objs As New List(Of Element)

        For Each e In _Elements

            Dim ff As Boolean = True
            If tp IsNot Nothing AndAlso e.GetType IsNot tp Then ff = False
            If Floor IsNot Nothing AndAlso (e.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(e)

        Next


        Return objs

    End Function

    Public Function GetColumns(Optional ByVal Floor As Floor = Nothing) As List(Of Column)

        Dim objs As New List(Of Column)

        For Each c In _Elements

            If TypeOf c IsNot Column Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (c.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(CType(c, Column))

        Next


        Return objs
    End Function

    Public Function GetBeams(Optional ByVal Floor As Floor = Nothing) As List(Of Beam)

        Dim objs As New List(Of Beam)

        For Each b In _Elements

            If TypeOf b IsNot Beam Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (b.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(CType(b, Beam))

        Next

        Return objs
    End Function

    Public Function GetSlabs(Optional ByVal Floor As Floor = Nothing) As List(Of Slab)

        Dim objs As New List(Of Slab)

        For Each s In _Elements

            If TypeOf s IsNot Slab Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (s.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(CType(s, Slab))

        Next

        Return objs
    End Function

    Public Function GetRoofs(Optional ByVal Floor As Floor = Nothing) As List(Of Roof)

        Dim objs As New List(Of Roof)

        For Each ro In _Elements

            If TypeOf ro IsNot Roof Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (ro.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(CType(ro, Roof))

        Next
        Return objs
    End Function

    Public Function GetThermalBridges(Optional ByVal Floor As Floor = Nothing) As List(Of ThermalBridge)

        Dim objs As New List(Of ThermalBridge)

        For Each ro In _Elements

            If TypeOf ro IsNot ThermalBridge Then Continue For

            Dim ff As Boolean = True
            If Floor IsNot Nothing AndAlso (ro.Floor IsNot Floor) Then ff = False

            If ff Then objs.Add(CType(ro, ThermalBridge))

        Next


        Return objs
    End Function

    ''' <summary>Γεωγραφικό πλάτος, γωνία από τον ισημερινό. (από -90° έως Ν, 90)</summary>
    ''' <remarks>Αντιστοιχεί στο Ύψος Ήλιου=90-latitude στις 21/12 και -21/12</remarks>
    Public Property Latitude() As Double

        Get
            Return _Latitude.Value
        End Get
        Set(ByVal value As Double)
            _Latitude.Value = value
            RaiseEvent LocationModified()

        End Set

    End Property

    ''' <summary>Γεωγραφικό μήκος (μεσημβρινός) γωνία από το Γκρίνουιτς (0-180)</summary>
    Public Property Longitude() As Double
        Get
            Return _Longitude.Value
        End Get
        Set(ByVal value As Double)
            _Longitude.Value = value
            RaiseEvent LocationModified()

        End Set
    End Property
    ''' <summary>μεσηβρινός αναφοράς, για την Ελλάδα είναι 30 deg
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RefLongitude() As Double
        Get
            Return _RefLongitude.Value
        End Get
        Set(ByVal value As Double)
            _RefLongitude.Value = value

            RaiseEvent LocationModified()
        End Set
    End Property
    Public Event NorthAngleModified()
    Public Event LocationModified()
    Public Event ElectricianStampModified()

#End Region

    ''' <summary>
    ''' Takes a snapshot of Building
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TakeSnapshot() As Snapshot

        ' The snapshot is kept in lastSnapshot as well as returned.
        lastSnapshot = New Snapshot(Me)

        Return lastSnapshot
    End Function

    ''' <summary>
    ''' Clear construction. Keep only one empty floor. Zones generator floor becames
    ''' empty.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearAllElements()

        ' Runs only inside unit tests and throws anywhere else.
        If Not UnitTestsUtil.InUnitTests Then Throw New Exception("Not in unit tests")

        '1. Remove all elements/doors/windows etc
        '----------------------------------------
        For Each e As Element In Elements.Where(Function(el) Not el.GetType.Name.Contains("Zone")).ToList

            ' Elements whose type name contains Zone are kept; ToList copied the selection first,
            ' so the loop does not enumerate the list it removes from.
            Elements.Remove(e)

        Next

        '2. Remove all rooms
        '-------------------
        Rooms.Clear()

        '3. Remove all floors but keep first one
        '---------------------------------------
        For Each f In Floors.Skip(1).ToList

            ' Keeps only the first floor in list order.
            Floors.Remove(f)

        Next

        ' Clears each remaining floor's selection before ActiveFloor is pointed at the floor that
        ' remains.
        Floors.ToList.ForEach(Sub(f) f.Selection.Clear())

        ActiveFloor = Floors.First

        '4. Building mustn't include any other flat other than Building.Flats(0)
        '-----------------------------------------------------------------------
        For Each fl In Flats.Skip(1).ToList

            ' Keeps only Flats(0), which becomes the active flat when there is one.
            Flats.Remove(fl)

        Next

        If Flats.Any Then ActiveFlat = Flats.First
        ActiveFloor.Selection.Clear()

    End Sub

    Public Function Contains(element As Element) As Boolean

        ' A Room that is not in Elements is then looked up in Rooms.
        If Elements.Contains(element) Then Return True

        If TypeOf element Is Room Then
            Return Rooms.Contains(element)
        Else
            Return Elements.Contains(element)
        End If

    End Function

    Public Function Get3dNorthAngleRotationMatrix() As Matrix

        ' Rotates about Z by the north angle's offset from the default 90°, with the sign
        ' reversed: at 90° there is no rotation, and at 120° the angle is -30°, about -0.524 rad.
        Dim angleRadians As Double = -Angle.DToR(NorthAngleDegrees - 90, False)
        Dim rotationMatrix As New Matrix()
        rotationMatrix.RotateZMatrix(angleRadians)

        Return rotationMatrix
    End Function

    Public Function GetNewElementName(prefix As String) As String

        'Find a name that doesn't exists
        Dim bIsNameUnique As Boolean
        Dim newName As String

        'Try from 1 to 1000 to find an unused name
        Dim namesList = Elements.Select(Function(t) t.Name).ToList

        ' With elements named Wall1 and Wall2 and prefix Wall, i = 3 is the first free value and
        ' Wall3 is returned; List.Contains compares names case-sensitively.
        For i = 1 To 1000

            newName = prefix & i.ToString()
            bIsNameUnique = Not namesList.Contains(newName)

            If bIsNameUnique Then Exit For
        Next

        'If everything (1 to 1000 names) already exists, just use 1 postfix=`Room1`
        If Not bIsNameUnique Then newName = prefix & "1"

        Return newName
    End Function


    Public Function GetNewRoomName() As String

        'Get the basic name
        Dim roomName As String = SimpleLocalization.L("Room ", "Δωμάτιο ")

        'Find a name that doesn't exists
        Dim bIsNameUnique As Boolean
        Dim newName As String

        'Try from 1 to 1000 to find an unused name
        Dim namesList = Rooms.Select(Function(t) t.Name).ToList

        ' Checks only room names, not element names; the localized base already ends in a space,
        ' so results read Room 1, Room 2 and so on.
        For i = 1 To 1000

            newName = roomName & i.ToString()
            bIsNameUnique = Not namesList.Contains(newName)

            If bIsNameUnique Then Exit For
        Next

        'If everything (1 to 1000 names) already exists, just use 1 postfix=`Room1`
        If Not bIsNameUnique Then newName = roomName & "1"

        Return newName
    End Function

    Public Function GetSnapPointsOf(floor As Floor) As IEnumerable(Of aPoint)

        ' Starts from the floor's own snap points and adds those of the floor below and the floor
        ' above, each only when it exists and is set to be shown.
        Dim listpoins As List(Of aPoint) = floor.GetSnapPoints
        If floor.HasFloorBelow AndAlso floor.ShowFloorBelow Then listpoins.AddRange(floor.FloorBelow.GetSnapPoints)
        If floor.HasFloorAbove AndAlso floor.ShowFloorAbove Then listpoins.AddRange(floor.FloorAbove.GetSnapPoints)

        Return listpoins

    End Function

    Public Property ElementsHash() As String
        Get
            Return _ElementsHash.Value
        End Get
        Set(ByVal value As String)
            _ElementsHash.Value = value
        End Set
    End Property


    Public ReadOnly Property TopMostFloor() As Floor

        Get


            ' Orders by elevation and takes the last floor, so the highest floor is returned; Last
            ' throws when the building has no floors.
            Return Floors.OrderBy(Function(f) f.Elevation).Last

        End Get

    End Property

    Private lastSnapshot As Snapshot

    Public Sub ClearForSerializationTests()


        ' Each list is copied with ToList before the calls; only walls and columns are cleared.
        For Each w In Elements.OfType(Of Wall).ToList()

            w.ClearForSerializationTests()

        Next

        For Each c In Elements.OfType(Of Column).ToList()

            c.ClearForSerializationTests()

        Next


    End Sub

End Class

End Namespace
