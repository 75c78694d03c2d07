' Stores the display and view options of the application (active view type, 3D camera values, grid
' and thumbnail switches, per-element 3D visibility, opacities, surface filters and shading
' overlays) as one object. Most settings sit in typed wrapper objects from VelmeMex.DataTypes
' (TBoolean, TInteger, TString, TDoubleU, Point), and the matching public properties only read and
' write each wrapper's Value. A few settings are plain auto-properties with no wrapper. Per-group
' opacities live in a dictionary with a fallback default. Heating and cooling surface filters are
' kept as comma-separated code strings and parsed into enum sequences when requested.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Elements

    ''' <summary>
    ''' Implements ISerializable through the guid property. Callers work with the plain-typed
    ''' properties, while the wrapper fields hold the actual state.
    ''' </summary>
    Public Class ViewSettings
        Implements ISerializable


        ''' <summary>
        ''' A fresh Guid is created for every new instance. The guid setter can replace it, for
        ''' example when an object is rebuilt and must keep its earlier identity.
        ''' </summary>
        Protected _guid As System.Guid = Guid.NewGuid
        ''' <summary>
        ''' Holds the active view type as an integer. CurrentViewType converts it to and from
        ''' ViewTypes, so the default is the ViewTypes member whose value is 2.
        ''' </summary>
        Private _CurrentViewType As New TInteger(2, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        ''' <summary>
        ''' Default 3D view center is (4, 4, 0). ViewCenter3D returns this object directly, so
        ''' changing the returned Point changes the stored center.
        ''' </summary>
        Private _ViewCenter3D As New Point(4, 4, 0, DataTypes.LieInUnits.units, DataTypes.LieInUnits.units)
        ''' <summary>
        ''' Default 3D view size is 10. ViewSize3D exposes it as a Double.
        ''' </summary>
        Private _ViewSize3D As New TDoubleU(10, DataTypes.LieInUnits.Units, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        ''' <summary>
        ''' The 3D view matrix is kept as text and starts empty. Nothing in this class parses it; it
        ''' is only read and written through View3DMatrix.
        ''' </summary>
        Private _View3DMatrix As New TString("", True)
        ''' <summary>
        ''' Holds the 3D view type as an integer, read back through ViewTypes3D. The default is the
        ''' member with value 3.
        ''' </summary>
        Private _ViewType3D As New TInteger(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)

        ''' <summary>
        ''' On/off display switches follow. Each TBoolean's first argument is its default, so the 2D
        ''' grid starts on, the 3D grid off and the thumbnail on.
        ''' </summary>
        Private _View2DGrid As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _View3DGrid As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)
        Private _ViewThumb As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        ''' <summary>
        ''' Thumbnail size defaults to 200 by 150. The wrapper limits are Decimal.MinValue and
        ''' Decimal.MaxValue, so these wrappers place no practical range on the values.
        ''' </summary>
        Private _ThumbVDWidth As New TInteger(200, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        Private _ThumbVDHeight As New TInteger(150, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        Private _PropertyGridVisible As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        ''' <summary>
        ''' The splitter default is computed once, when the instance is created, from the primary
        ''' screen's working area. For example, a 1920-pixel-wide working area gives 1920 - 350 =
        ''' 1570, and the value stays fixed even if the screen changes later.
        ''' </summary>
        Private _SplitterDistance As New TInteger(My.Computer.Screen.WorkingArea.Width - 350, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        Private _ViewTree As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)
        Private _ShowErrors As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        ''' <summary>
        ''' ArchElements3D and the per-element flags below default to on. FloorPlanPaper3D is the
        ''' only one that defaults to off.
        ''' </summary>
        Private _ArchElements3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Walls3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Doors3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Windows3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Slabs3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Beams3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Columns3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Roofs3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _ThermalBridges3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Obstacles3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _Overhangs3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _FloorPlans3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _FloorPlanPaper3D As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)
        ''' <summary>
        ''' Default cylinder resolution is 6. Like the other TInteger settings, it is stored exactly
        ''' as set, with no narrower bound.
        ''' </summary>
        Private _CylinderResolution As New TInteger(6, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        ''' <summary>
        ''' Default transparency for architectural elements is 15. It is stored separately from
        ''' ArchElementsOpacity, which defaults to 50, and neither value is derived from the other.
        ''' </summary>
        Private _ArchElementsTransparency As New TInteger(15, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        Private _RoomColorCoding As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _AutoZoom3DToSelection As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)

        ''' <summary>
        ''' Unlike most settings here, these two debug flags are plain auto-properties, so no
        ''' wrapper object holds them.
        ''' </summary>
        Public Property DebugBoundingBoxes As Boolean = False
        Public Property AddElementNamesToDebug As Boolean = False

        Public Property AutoZoom3DToSelection As Boolean
            Get
                Return _AutoZoom3DToSelection.Value
            End Get
            Set(ByVal value As Boolean)
                _AutoZoom3DToSelection.Value = value
            End Set
        End Property

        Public Property ViewTree As Boolean
            Get
                Return _ViewTree.Value
            End Get
            Set(ByVal value As Boolean)
                _ViewTree.Value = value
            End Set
        End Property
        Public Property ShowErrors As Boolean
            Get
                Return _ShowErrors.Value
            End Get
            Set(ByVal value As Boolean)
                _ShowErrors.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The getter and setter convert between the ViewTypes3D enum and the integer held by the
        ''' wrapper. The stored value is therefore the enum's numeric value.
        ''' </summary>
        Public Property ViewType3D As ViewTypes3D
            Get
                Return _ViewType3D.Value
            End Get
            Set(value As ViewTypes3D)
                _ViewType3D.Value = value
            End Set
        End Property

        Public Property ArchElements3D As Boolean
            Get
                Return _ArchElements3D.Value
            End Get
            Set(ByVal value As Boolean)
                _ArchElements3D.Value = value
            End Set
        End Property
        Public Property CylinderResolution As Integer
            Get
                Return _CylinderResolution.Value
            End Get
            Set(value As Integer)
                _CylinderResolution.Value = value
            End Set
        End Property

        Public Property ArchElementsTransparency As Integer
            Get
                Return _ArchElementsTransparency.Value
            End Get
            Set(value As Integer)
                _ArchElementsTransparency.Value = value
            End Set
        End Property

        Public Property RoomColorCoding As Boolean
            Get
                Return _RoomColorCoding.Value
            End Get
            Set(value As Boolean)
                _RoomColorCoding.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Required by ISerializable. It returns and replaces the _guid field directly, without any
        ''' wrapper.
        ''' </summary>
        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal Value As Guid)
                _guid = Value
            End Set
        End Property

        Public Property PropertyGridVisible As Boolean
            Get
                Return _PropertyGridVisible.Value
            End Get
            Set(ByVal value As Boolean)
                _PropertyGridVisible.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Pixel position of the splitter, starting from the screen-based default computed in its
        ''' field initializer.
        ''' </summary>
        Public Property SplitterDistance As Integer
            Get
                Return _SplitterDistance.Value
            End Get
            Set(ByVal value As Integer)
                _SplitterDistance.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores a new Point built from the given one rather than the caller's own
        ''' reference. Later changes to the caller's Point therefore do not reach the stored center.
        ''' </summary>
        Public Property ViewCenter3D As Point
            Get
                Return _ViewCenter3D
            End Get
            Set(ByVal value As Point)
                _ViewCenter3D = New Point(value)
            End Set
        End Property
        Public Property ViewSize3D As Double
            Get
                Return _ViewSize3D.Value
            End Get
            Set(ByVal value As Double)
                _ViewSize3D.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Raw text of the 3D view matrix, passed through unchanged in both directions.
        ''' </summary>
        Public Property View3DMatrix As String
            Get
                Return _View3DMatrix.Value
            End Get
            Set(ByVal value As String)
                _View3DMatrix.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Converts the stored integer to the ViewTypes enum on read, and back to its numeric value
        ''' on write.
        ''' </summary>
        Public Property CurrentViewType As ViewTypes
            Get
                Return _CurrentViewType.Value
            End Get
            Set(ByVal value As ViewTypes)
                _CurrentViewType.Value = value
            End Set
        End Property

        Public Property View2DGrid As Boolean
            Get
                Return _View2DGrid.Value
            End Get
            Set(ByVal value As Boolean)
                _View2DGrid.Value = value
            End Set
        End Property

        Public Property View3DGrid As Boolean
            Get
                Return _View3DGrid.Value
            End Get
            Set(ByVal value As Boolean)
                _View3DGrid.Value = value
            End Set
        End Property

        Public Property ViewThumb As Boolean
            Get
                Return _ViewThumb.Value
            End Get
            Set(ByVal value As Boolean)
                _ViewThumb.Value = value
            End Set
        End Property

        Public Property ThumbVDWidth As Integer
            Get
                Return _ThumbVDWidth.Value
            End Get
            Set(ByVal value As Integer)
                _ThumbVDWidth.Value = value
            End Set
        End Property

        Public Property ThumbVDHeight As Integer
            Get
                Return _ThumbVDHeight.Value
            End Get
            Set(ByVal value As Integer)
                _ThumbVDHeight.Value = value
            End Set
        End Property

        Public Property Walls3D As Boolean
            Get
                Return _Walls3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Walls3D.Value = value
            End Set
        End Property
        Public Property Doors3D As Boolean
            Get
                Return _Doors3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Doors3D.Value = value
            End Set
        End Property
        Public Property Windows3D As Boolean
            Get
                Return _Windows3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Windows3D.Value = value
            End Set
        End Property
        Public Property Slabs3D As Boolean
            Get
                Return _Slabs3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Slabs3D.Value = value
            End Set
        End Property
        Public Property Beams3D As Boolean
            Get
                Return _Beams3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Beams3D.Value = value
            End Set
        End Property
        Public Property Columns3D As Boolean
            Get
                Return _Columns3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Columns3D.Value = value
            End Set
        End Property
        Public Property Roofs3D As Boolean
            Get
                Return _Roofs3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Roofs3D.Value = value
            End Set
        End Property
        Public Property ThermalBridges3D As Boolean
            Get
                Return _ThermalBridges3D.Value
            End Get
            Set(ByVal value As Boolean)
                _ThermalBridges3D.Value = value
            End Set
        End Property
        Public Property Obstacles3D As Boolean
            Get
                Return _Obstacles3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Obstacles3D.Value = value
            End Set
        End Property
        Public Property FloorPlans3D As Boolean
            Get
                Return _FloorPlans3D.Value
            End Get
            Set(ByVal value As Boolean)
                _FloorPlans3D.Value = value
            End Set
        End Property

        Public Property Overhangs3D As Boolean
            Get
                Return _Overhangs3D.Value
            End Get
            Set(ByVal value As Boolean)
                _Overhangs3D.Value = value
            End Set
        End Property

        Public Property FloorPlanPaper3D As Boolean
            Get
                Return _FloorPlanPaper3D.Value
            End Get
            Set(ByVal value As Boolean)
                _FloorPlanPaper3D.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The backing fields for this property and PerspectiveLensAngle are declared further down.
        ''' Field initializers still run when the object is constructed, so the property order in
        ''' the file has no effect.
        ''' </summary>
        Public Property PerspectiveProjection As Boolean
            Get
                Return _PerspectiveProjection.Value
            End Get
            Set(ByVal value As Boolean)
                _PerspectiveProjection.Value = value
            End Set
        End Property


        Public Property PerspectiveLensAngle As Integer
            Get
                Return _PerspectiveLensAngle.Value
            End Get
            Set(ByVal value As Integer)
                _PerspectiveLensAngle.Value = value
            End Set
        End Property

        'opacities
        Private _PerspectiveProjection As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        ''' <summary>
        ''' Perspective projection defaults to on, with a lens angle of 30. The angle is an integer
        ''' and is not range-limited here.
        ''' </summary>
        Private _PerspectiveLensAngle As New TInteger(30, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)

        ''' <summary>
        ''' Maps a group key to an opacity. A key with no entry counts as DefaultOpacity, so the
        ''' dictionary only needs entries for groups that differ from it.
        ''' </summary>
        Private _ElementGroupOpacities As New TDictionary(Of String, Integer)

        ''' <summary>
        ''' Default surface opacity is 80 and default architectural-element opacity is 50. These are
        ''' separate settings from the per-group dictionary.
        ''' </summary>
        Private _SurfacesOpacity As New TInteger(80, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        Private _ArchElementsOpacity As New TInteger(50, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True)
        ''' <summary>
        ''' Returned by GetElementGroupOpacity for any key that was never set.
        ''' </summary>
        Private Const DefaultOpacity As Integer = 100
        ''' <summary>
        ''' Returns the stored opacity for groupKey, or DefaultOpacity when the key is absent. For
        ''' example, "Walls" returns 100 until SetElementGroupOpacity("Walls", 40) is called, and 40
        ''' after that.
        ''' </summary>
        Public Function GetElementGroupOpacity(groupKey As String) As Integer
            If Not _ElementGroupOpacities.ContainsKey(groupKey) Then
                Return DefaultOpacity
            End If
            Return _ElementGroupOpacities(groupKey)
        End Function

        ''' <summary>
        ''' Writes through the indexer, so a second call for the same key replaces the earlier
        ''' opacity. The value is stored as given, with no clamping to a range.
        ''' </summary>
        Public Sub SetElementGroupOpacity(groupKey As String, opacity As Integer)
            _ElementGroupOpacities(groupKey) = opacity
        End Sub

        Public Property SurfacesOpacity As Integer
            Get
                Return _SurfacesOpacity.Value
            End Get
            Set(value As Integer)
                _SurfacesOpacity.Value = value
            End Set
        End Property

        Public Property ArchElementsOpacity As Integer
            Get
                Return _ArchElementsOpacity.Value
            End Get
            Set(value As Integer)
                _ArchElementsOpacity.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Like the debug flags, these two are plain auto-properties rather than wrapper-backed
        ''' settings. They default to filled room polylines and ThermalBridges3dSketchType.Both.
        ''' </summary>
        Public Property FilledRoomPolylines As Boolean = True
        Public Property ThermalBridges3dSketchType As ThermalBridges3dSketchType = ThermalBridges3dSketchType.Both

        ''' <summary>
        ''' A comma-separated list of integer heating codes. An empty string means an empty list.
        ''' </summary>
        Private _HeatingVisibleSurfaceTypes As New TString("", True)
        ''' <summary>
        ''' Splits on commas and drops empty pieces, then parses each piece and casts it to
        ''' SurfaceHeatingType. For example, "1,,3" yields the codes 1 and 3, and "" yields an empty
        ''' sequence. Parsing is deferred until the result is enumerated, so a non-numeric piece
        ''' throws a FormatException at that point, not here. The cast does not check that a code is
        ''' a defined enum member.
        ''' </summary>
        Public Function GetHeatingVisibleSurfaceTypes() As IEnumerable(Of SurfaceHeatingType)
            Return _HeatingVisibleSurfaceTypes.Value.Split({","}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) Integer.Parse(s)).Cast(Of SurfaceHeatingType)
        End Function

        Private _VisibleThermalBridgeTypes As New TString("", True)


        Private _CoolingVisibleSurfaceTypes As New TString("", True)
        ''' <summary>
        ''' Works like GetHeatingVisibleSurfaceTypes, but reads the cooling code string and casts to
        ''' SurfaceCoolingType.
        ''' </summary>
        Public Function GetCoolingVisibleSurfaceTypes() As IEnumerable(Of SurfaceCoolingType)
            Return _CoolingVisibleSurfaceTypes.Value.Split({","}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) Integer.Parse(s)).Cast(Of SurfaceCoolingType)
        End Function

        ''' <summary>
        ''' The building type used by the surfaces view is kept as free text and defaults to "Room".
        ''' The surfaces 3D view defaults to on.
        ''' </summary>
        Private _SurfacesViewBuildingType As New TString("Room", True)
        Private _SurfacesView3D As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)

        ''' <summary>
        ''' Exposes the raw code string behind GetHeatingVisibleSurfaceTypes. Assigning text here
        ''' changes what that function returns on its next call.
        ''' </summary>
        Public Property HeatingVisibleSurfaceTypes As String
            Get
                Return _HeatingVisibleSurfaceTypes.Value
            End Get
            Set(value As String)
                _HeatingVisibleSurfaceTypes.Value = value
            End Set
        End Property
        Public Property SurfacesViewBuildingType As String
            Get
                Return _SurfacesViewBuildingType.Value
            End Get
            Set(value As String)
                _SurfacesViewBuildingType.Value = value
            End Set
        End Property
        Public Property SurfacesView3D As Boolean
            Get
                Return _SurfacesView3D.Value
            End Get
            Set(value As Boolean)
                _SurfacesView3D.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the raw code string behind GetCoolingVisibleSurfaceTypes. It uses the same
        ''' comma-separated integer format.
        ''' </summary>
        Public Property CoolingVisibleSurfaceTypes As String
            Get
                Return _CoolingVisibleSurfaceTypes.Value
            End Get
            Set(value As String)
                _CoolingVisibleSurfaceTypes.Value = value
            End Set
        End Property


        ''' <summary>
        ''' The three shading overlays (horizon, overhang and fin) default to off. Besides their
        ''' properties, SetValue can also switch them by name.
        ''' </summary>
        Private _ViewHorizonShading As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)
        Public Property ViewHorizonShading As Boolean
            Get
                Return _ViewHorizonShading.Value
            End Get
            Set(value As Boolean)
                _ViewHorizonShading.Value = value
            End Set
        End Property
        Private _ViewOverhangShading As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)
        Public Property ViewOverhangShading As Boolean
            Get
                Return _ViewOverhangShading.Value
            End Get
            Set(value As Boolean)
                _ViewOverhangShading.Value = value
            End Set
        End Property
        Private _ViewFinShading As New TBoolean(False, True, "", "", "", PropType.YesNoChoice)
        Public Property ViewFinShading As Boolean
            Get
                Return _ViewFinShading.Value
            End Get
            Set(value As Boolean)
                _ViewFinShading.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The facade display flags default to on. Each is read and written only through its own
        ''' property below.
        ''' </summary>
        Private _ViewOpaqueFacades As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _ViewThermalBridgesFacades As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _ViewTransparentFacades As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Private _ViewHorizontalSkarifimata As New TBoolean(True, True, "", "", "", PropType.YesNoChoice)
        Public Property ViewOpaqueFacades As Boolean
            Get
                Return _ViewOpaqueFacades.Value
            End Get
            Set(value As Boolean)
                _ViewOpaqueFacades.Value = value
            End Set
        End Property
        Public Property ViewTransparentFacades As Boolean
            Get
                Return _ViewTransparentFacades.Value
            End Get
            Set(value As Boolean)
                _ViewTransparentFacades.Value = value
            End Set
        End Property

        Public Property ViewThermalBridgesFacades As Boolean
            Get
                Return _ViewThermalBridgesFacades.Value
            End Get
            Set(value As Boolean)
                _ViewThermalBridgesFacades.Value = value
            End Set
        End Property

        Public Property ViewHorizontalSkarifimata As Boolean
            Get
                Return _ViewHorizontalSkarifimata.Value
            End Get
            Set(value As Boolean)
                _ViewHorizontalSkarifimata.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Matches propertyName by substring, not by exact name, and makes three separate checks. A
        ''' name that contains several of the fragments sets every matching flag, and a name that
        ''' contains none changes nothing. For example, "ViewFinShading" sets only ViewFinShading.
        ''' The match is case-sensitive, and a Nothing propertyName throws a NullReferenceException
        ''' at the first Contains call.
        ''' </summary>
        Public Sub SetValue(propertyName As String, value As Boolean)
            If propertyName.Contains("HorizonShading") Then
                ViewHorizonShading = value
            End If
            If propertyName.Contains("OverhangShading") Then
                ViewOverhangShading = value
            End If
            If propertyName.Contains("FinShading") Then
                ViewFinShading = value
            End If
        End Sub

    End Class
End Namespace
