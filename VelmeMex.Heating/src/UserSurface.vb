' Models one user-entered surface of a heated room, such as a wall, slab or opening. It keeps the
' surface's dimensions, count, construction or opening type, contact, orientation and shading
' values in typed field wrappers. From these it derives areas, temperature difference, perimeter
' and display strings. Net area comes from gross area minus the areas of other surfaces in the
' same room whose SubtractedFrom points here, and those child surfaces inherit Contact and
' Orientation from their parent. Several members read the owning Room, so Room must be assigned
' before setting Length on vertical surfaces, reading automatic DT, setting AdjacentSpace on
' openings or calling the thermal bridge methods and ToSurface.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications

<Obsolete> _
Public Class UserSurface
       Implements ISerializable

       Public Property guid As Guid = System.Guid.NewGuid() Implements ISerializable.guid

       ''' <summary>
       ''' Held as Object and cast back to Room only in the Room property.
       ''' </summary>
       Private _Room As Object
       Private _SortNo As New TInteger(1)
       Private _Code As New TString
       Private _Contact As New TInteger(1, , , , , , "ADJACENT")
       Private _AdjacentSpace As New ObjectReference
       ''' <summary>
       ''' Holds either a ConstructionType or an OpeningType, and many properties branch on its
       ''' runtime type; assigning one kind through its property replaces the other.
       ''' </summary>
       Private _ElementType As New ObjectReference
       Private _SubtractedFrom As New ObjectReference
       Private _Length As New TDoubleU(0, 801, "", "N2")
       Private _Height As New TDoubleU(0, 801, "", "N2")
       Private _Perimeter As New TDoubleU(0, 801, "", "N2")
       Private _DepthZ As New TDoubleU(0, 801, "z", "N2")
       Private _NoOfSurfaces As New TInteger(1, , , 1, 99999, , "NoOfWalls")
       ''' <summary>
       ''' Read only while DTManual is true; in automatic mode DT is computed instead.
       ''' </summary>
       Private _DT As New TDoubleU(20, 2301, "Δθ", "N1", , , 1, "", "", True, "", , True)
       Private _DTManual As New TBoolean(False)	'κατά δήλωση ('auto')
       Private _Orientation As New TInteger(-1, , , , , , "ORIENTATION_ID")
       Private _BaselineAngle As New TDouble(0)

       Public Property Room As Room
           Get
               Return CType(_Room, Room)
           End Get
           Set(value As Room)
               _Room = value
           End Set
       End Property

       Public ReadOnly Property ArchRoom As Architectural.Elements.Room
           Get
               Return Room.ArchRoom
           End Get
       End Property

       Public Property SortNo As Integer
           Get
               Return _SortNo.Value
           End Get
           Set(value As Integer)
               _SortNo.Value = value
           End Set
       End Property

       Public Property Code As String
           Get
               Return _Code.Value
           End Get
           Set(value As String)
               _Code.Value = value
           End Set
       End Property

       Public Property Length As Double
           Get
               Return _Length.Value
           End Get
           Set(value As Double)
               _Length.Value = value
               ' When a length is entered for a vertical surface whose height is still zero, the
               ' height defaults to the room height. IsHorizontal is false for openings and unset
               ' types, so they get this default too, and it throws if Room is Nothing.
               If Height = 0 AndAlso Not IsHorizontal Then Height = Me.Room.Height
           End Set
       End Property

       Public Property Height As Double
           Get
               Return _Height.Value
           End Get
           Set(value As Double)
               _Height.Value = value
           End Set
       End Property

	Public Property NoOfSurfaces As Integer
		Get
			Return _NoOfSurfaces.Value
		End Get
		Set(value As Integer)
			_NoOfSurfaces.Value = value
		End Set
	End Property

	Private _WallColor As New TInteger(1, , , , , , "COLOR_FLAG")
	Public Property WallColor As Architectural.WallColor
		Get
			' A stored colour is reported only for Wall and Internal categories; every other
			' surface reads as light whatever was stored.
			Select Case Me.SurfaceType
				Case Architectural.Elements.ConstructionType.UMaxRestrictionsCategory.Wall.ToString
					Return _WallColor.Value
				Case Architectural.Elements.ConstructionType.UMaxRestrictionsCategory.Internal.ToString
					Return _WallColor.Value
				Case Else
					Return WallColor.LightSurface
			End Select
		End Get
		Set(value As Architectural.WallColor)
			_WallColor.Value = value
		End Set
	End Property
	Public ReadOnly Property WallColorName As String
		Get
			Select Case Me.SurfaceType
				Case Architectural.Elements.ConstructionType.UMaxRestrictionsCategory.Wall.ToString
					' Returns the English or Greek label through SimpleLocalization, and only
					' walls and internal surfaces get a colour name.
					If Me.WallColor = WallColor.DarkSurface Then Return SimpleLocalization.L("Dark", "Σκούρο") Else Return SimpleLocalization.L("Light", "Ανοικτό")
				Case Architectural.Elements.ConstructionType.UMaxRestrictionsCategory.Internal.ToString
					If Me.WallColor = WallColor.DarkSurface Then Return SimpleLocalization.L("Dark", "Σκούρο") Else Return SimpleLocalization.L("Light", "Ανοικτό")
				Case Else
					Return "-"
			End Select
		End Get
	End Property

	Public ReadOnly Property GrossArea As Double
		Get
			' For example Length 4, Height 2.8 and NoOfSurfaces 2 give 22.4.
			Return Me.Length * Me.Height * Me.NoOfSurfaces
		End Get
	End Property
	Public ReadOnly Property SubtractedArea As Double
		Get
			Return Me.GrossArea - Me.Area
		End Get
	End Property
	Public ReadOnly Property Area As Double
		Get
			' Each child's net Area is subtracted, so a surface carved out of a child reduces the
			' child, not this surface a second time. A 22.4 wall with a 1.2 × 1.5 window gives
			' Area 20.6 and SubtractedArea 1.8.
			Dim subtractedAreas As Double = 0
			For Each h In Me.SubtractedSurfaces
				subtractedAreas += h.Area
			Next
			Return Me.GrossArea - subtractedAreas
		End Get
	End Property
	Public ReadOnly Property SubtractedSurfaces As IList(Of UserSurface)
		Get
			' Without a room there are no candidates, so Area equals GrossArea.
			If Me.Room IsNot Nothing Then
				' Matches by reference identity on SubtractedFrom, so only surfaces pointing at
				' this exact instance count.
				Return Me.Room.UserSurfaces.GetItems(Function(item As UserSurface) (item.SubtractedFrom IsNot Nothing) AndAlso (item.SubtractedFrom Is Me), "", System.ComponentModel.ListSortDirection.Ascending)
			Else
				Return New ExtendedList(Of UserSurface)
			End If
		End Get
	End Property
	Public Property SubtractedFrom As UserSurface
		Get
			Return CType(_SubtractedFrom.Obj, UserSurface)
		End Get
		Set(value As UserSurface)
			_SubtractedFrom.Obj = value
		End Set
	End Property
	Public ReadOnly Property SurfaceType As String
		Get
			' The result is compared as text elsewhere against the Wall and Internal category
			' names and against "Window" and "Door"; "??" means no type is set.
			If TypeOf _ElementType.Obj Is OpeningType Then
				Return CType(_ElementType.Obj, OpeningType).Type.ToString
			ElseIf TypeOf _ElementType.Obj Is ConstructionType Then
				Return CType(_ElementType.Obj, ConstructionType).UmaxCategory.ToString
			Else
				Return "??"
			End If
		End Get
	End Property
	Public ReadOnly Property SubtractedFromName As String
		Get
			If Me.SubtractedFrom Is Nothing Then
				Return "-"
			Else
				Return Me.SubtractedFrom.Code
			End If
		End Get
	End Property

	Public Property DT As Double
		Get
			' A manual value wins; otherwise the difference is room internal temperature minus
			' ground, unheated or external temperature, chosen by construction category.
			If DTManual Then
				Return _DT.Value
			Else
				' Openings and surfaces without a type keep this 20. With Thita_i 20 and THITA_e
				' -5, an external wall gives 25.
				Dim dTheta As Double = 20
				If TypeOf _ElementType.Obj Is ConstructionType Then
					Select Case CType(_ElementType.Obj, ConstructionType).UmaxCategory
						Case Architectural.Elements.ConstructionType.UMaxRestrictionsCategory.Ground
							dTheta = ArchRoom.Thita_i - Me.Room.Heating.THITA_g
						Case Architectural.Elements.ConstructionType.UMaxRestrictionsCategory.Unheated
							dTheta = ArchRoom.Thita_i - Me.Room.Heating.THITA_u
						Case Else
							dTheta = ArchRoom.Thita_i - Me.Room.Heating.THITA_e
					End Select
				End If
				Return dTheta
			End If
		End Get
		Set(value As Double)
			' Values written while DTManual is false are dropped, so DTManual must be switched on
			' before DT is set.
			If DTManual Then _DT.Value = value
		End Set
	End Property
	Public Property DTManual As Boolean
		Get
			Return _DTManual.Value
		End Get
		Set(value As Boolean)
			_DTManual.Value = value
		End Set
	End Property
	Public Property Contact As SurfaceContactType
		Get
			' A subtracted surface always reports its parent's contact and ignores its own stored
			' value; this repeats up a chain of parents.
			If Not Me.SubtractedFrom Is Nothing Then
				Return Me.SubtractedFrom.Contact
			Else
				Return _Contact.Value
			End If
		End Get
		Set(ByVal value As SurfaceContactType)
			_Contact.Value = value
		End Set
	End Property
	Public ReadOnly Property ContactDescription As String
		Get
			If Me.AdjacentSpace IsNot Nothing Then	'αν 1+ παραπλεύριες αταξίνομες.
				Return Me.AdjacentSpace.Name
			Else	'EXTERIOR ή GROUND_CONTACT ή BASEMENT_CONTACT ή ADJACENT ή OTHER
				Return Contact.ToString
			End If
		End Get
	End Property
	Public Property AdjacentSpace As Architectural.Elements.Room
		Get
			Return CType(_AdjacentSpace.Obj, Architectural.Elements.Room)
		End Get
		Set(ByVal value As Architectural.Elements.Room)
			' Each child's setter also pushes the value to its own children, so the whole
			' subtraction tree gets the same adjacent space.
			_AdjacentSpace.Obj = value

			'και στις ανακτημένες
			For Each x As UserSurface In Me.SubtractedSurfaces
				x.AdjacentSpace = value
			Next

			'ίσως και στην οπή, τις γεφυρώσεις της
			If Me.IsOpening Then
				' Thermal bridges of this opening in the room's list follow the same adjacent
				' space; this step needs Room to be set.
				Dim uTB As ExtendedList(Of UserThermalBridge) = Me.Room.UserThermalBridges.GetItems(Function(item As UserThermalBridge) (item.Opening Is Me), "", System.ComponentModel.ListSortDirection.Ascending)
				For Each uTthb As UserThermalBridge In uTB
					uTthb.AdjacentSpace = value
				Next
			End If
		End Set
	End Property
	Public Property Orientation As Orientations
		Get
			' Order matters: horizontal surfaces are HOR even when exterior, non-exterior surfaces
			' have no orientation, and subtracted surfaces take their parent's orientation before
			' any stored value is used.
			If IsHorizontal Then
				Return Orientations.HOR
			ElseIf Me.Contact <> SurfaceContactType.ToExterior Then
				Return Orientations.None
			ElseIf Not Me.SubtractedFrom Is Nothing Then
				Return SubtractedFrom.Orientation
			Else
				Return _Orientation.Value
			End If
		End Get
		Set(ByVal value As Orientations)
			_Orientation.Value = value
		End Set
	End Property
       Public ReadOnly Property OrientationName As String
		Get
			Return Coordinates.orienToStr(Me.Orientation, Applications.Application.Current.Language)
		End Get
	End Property
	Public Property PerimeterText As String
		Get
			'μόνο για την περίμετρο της πλάκας εδάφους
			If Me.IsHorizontal AndAlso Me.Contact = SurfaceContactType.ToGround Then	'πχ. 11.3, 11.45 κλπ.
				Return Me.Perimeter.ToString(_Perimeter.SchemaInfo.Format)
			Else
				Return "-"
			End If
		End Get
		Set(value As String)
			Dim d As Double = 0
			' Unparseable text leaves the stored value unchanged; parsing uses the current
			' culture. Entering 0 switches back to the computed perimeter.
			If Double.TryParse(value, d) Then _Perimeter.Value = d
		End Set
	End Property
	Public ReadOnly Property Perimeter As Double
		Get
			If _Perimeter.Value = 0 Then
				' A zero stored perimeter means "compute it": 4 × 2.8 with two surfaces gives (8 +
				' 5.6) × 2 = 27.2.
				Return (2 * Me.Length + 2 * Me.Height) * Me.NoOfSurfaces
			Else
				Return _Perimeter.Value
			End If
		End Get
	End Property
	Public Property DepthZText As String
		Get
			'μόνο για z της πλάκας εδάφους
			If Me.Contact = SurfaceContactType.ToGround Then	'πχ. 11.3, 11.45 κλπ.
				Return Me._DepthZ.Value.ToString(_DepthZ.SchemaInfo.Format)
			Else
				Return "-"
			End If
		End Get
		Set(value As String)
			Dim d As Double = 0
			' Like PerimeterText, invalid text keeps the old depth.
			If Double.TryParse(value, d) Then _DepthZ.Value = d
		End Set
	End Property
	Public Property DepthZ As Double	'βάθος από περίμετρο την πρόσοψη του οριζόντιου δομικού στοιχείου.
		Get
			Return _DepthZ.Value
		End Get
		Set(value As Double)
			_DepthZ.Value = value
		End Set
	End Property
	Public Property ConstructionType As ConstructionType
		Get
			If TypeOf _ElementType.Obj Is ConstructionType Then
				Return CType(_ElementType.Obj, ConstructionType)
			Else
				Return Nothing
			End If
		End Get
		Set(ByVal value As ConstructionType)
			' Overwrites the shared element reference, removing any opening type.
			_ElementType.Obj = value
		End Set
	End Property
	Public Property OpeningType As OpeningType
		Get
			If TypeOf _ElementType.Obj Is OpeningType Then
				Return CType(_ElementType.Obj, OpeningType)
			Else
				Return Nothing
			End If
		End Get
		Set(ByVal value As OpeningType)
			' Overwrites the shared element reference, removing any construction type.
			_ElementType.Obj = value

			'το αρχικό μήκος και ύψος
			If Me.Length = 0 AndAlso Me.Height = 0 Then
				Me.Length = value.InitialWidth
				Me.Height = value.InitialHeight
			End If
		End Set
	End Property
	Public ReadOnly Property IsOpening As Boolean
		Get
			Return Me.OpeningType IsNot Nothing
		End Get
	End Property
	''' <summary>
	''' Creates base, top and sides bridges for this opening; for other surfaces the list is empty.
	''' </summary>
	Public Function GetOpeningThermalBridges() As List(Of UserThermalBridge)
		Dim tb As New List(Of UserThermalBridge)
		If Me.IsOpening Then
			Dim l As New UserThermalBridge(Me.Room, Me, UserThermalBridge.OpeningBridgeTypes.Base) : tb.Add(l)
			Dim t As New UserThermalBridge(Me.Room, Me, UserThermalBridge.OpeningBridgeTypes.Top) : tb.Add(t)
			Dim s As New UserThermalBridge(Me.Room, Me, UserThermalBridge.OpeningBridgeTypes.Sides) : tb.Add(s)
		End If
		Return tb
	End Function
	Public Function OpeningPsiString() As String
		Dim s As String = ""
		Dim uTB As ExtendedList(Of UserThermalBridge) = Me.Room.UserThermalBridges.GetItems(Function(item As UserThermalBridge) (item.Opening Is Me), "", System.ComponentModel.ListSortDirection.Ascending)
		' The three Psi values are joined only when exactly three bridges reference this opening,
		' in the order GetItems returns them; otherwise the result is empty.
		If uTB.Count = 3 Then
			s = uTB.Item(0).Psi.ToString("N2") & "/" & uTB.Item(1).Psi.ToString("N2") & "/" & uTB.Item(2).Psi.ToString("N2")
		End If
		Return s
	End Function
	''' <summary>
	''' Sums length times Psi over this opening's bridges with the coefficient fixed at 1. For
	''' example, 1.2 × 0.1 + 1.2 × 0.1 + 3.0 × 0.05 = 0.39.
	''' </summary>
	Public Function SumLPsiCoef() As Double
		Dim coef As Double
		coef = 1
		Dim uTB As ExtendedList(Of UserThermalBridge) = Me.Room.UserThermalBridges.GetItems(Function(item As UserThermalBridge) (item.Opening Is Me), "", System.ComponentModel.ListSortDirection.Ascending)
		Dim tempSum As Double = 0
		For Each uthb As UserThermalBridge In uTB
			tempSum += uthb.FinalLength * uthb.Psi * coef
		Next
		SumLPsiCoef = tempSum
		Return SumLPsiCoef
	End Function
	Public ReadOnly Property ElementType As Object	'Construction Or OpeningType
		Get
			Return _ElementType.Obj
		End Get
	End Property
	Public ReadOnly Property ElementTypeCode As String
		Get
			If TypeOf _ElementType.Obj Is OpeningType Then
				Return (CType(_ElementType.Obj, OpeningType)).Code
			ElseIf TypeOf _ElementType.Obj Is ConstructionType Then
				Return (CType(_ElementType.Obj, ConstructionType)).Code
			End If
			Return ""
		End Get
	End Property
	Public ReadOnly Property ElementTypeDescription As String
		Get
			If TypeOf _ElementType.Obj Is OpeningType Then
				Return (CType(_ElementType.Obj, OpeningType)).Name
			ElseIf TypeOf _ElementType.Obj Is ConstructionType Then
				Return (CType(_ElementType.Obj, ConstructionType)).Name
			End If
			Return ""
		End Get
	End Property
	Public ReadOnly Property ShadingCoefficient As Double
		Get
			' Same value as SC, exposed under a second name.
			Return Me.SC
		End Get
	End Property
	Public ReadOnly Property U As Double
		Get
			' Transmittance comes straight from the assigned type, and 0 when none is set.
			If TypeOf _ElementType.Obj Is OpeningType Then

				Return (CType(_ElementType.Obj, OpeningType)).U

			ElseIf TypeOf _ElementType.Obj Is ConstructionType Then
				Return (CType(_ElementType.Obj, ConstructionType)).U
			End If
			Return 0
		End Get
	End Property
	Public ReadOnly Property IsHorizontal As Boolean
		Get
			' Only a non-vertical construction type counts as horizontal; openings and unset types
			' are treated as vertical.
			If TypeOf _ElementType.Obj Is ConstructionType Then
				Return Not (CType(_ElementType.Obj, ConstructionType)).IsVertical
			Else
				Return False
			End If
		End Get
	End Property


	''' <summary>
	''' The typed list is exposed through its ExtendedList base; an empty list makes the surface
	''' count as user-added.
	''' </summary>
	Private _Triangles As New TList(Of Triangle)
	Public ReadOnly Property Triangles As ExtendedList(Of Triangle)
		Get
			Return _Triangles
		End Get
	End Property

	Public ReadOnly Property BaselineAngle As Double
		Get
			Return _BaselineAngle.Value
		End Get
	End Property
	Public Function GetPerimeterLines() As List(Of Line)
		' Outline lines are built from the triangle mesh, using the baseline angle.
		Return Triangle.GetPerimeterLines(Me.Triangles, Me.BaselineAngle)
	End Function
#Region "Window and Door"
	Private _ShadeName As New TString(, , "SHADE_NAME")
	Public Property ShadeName As String
		Get
			Return _ShadeName.Value
		End Get
		Set(value As String)
			' Kept only when SurfaceType is "Window" or "Door" and cleared otherwise, so the
			' opening type has to be assigned first.
			If Me.SurfaceType = "Window" Or Me.SurfaceType = "Door" Then _ShadeName.Value = value Else _ShadeName.Value = ""
		End Set
	End Property
	Private _GlassType As New TString(, , "GLASS_TYPE")
	Public Property GlassType As String
		Get
			Return _GlassType.Value
		End Get
		Set(value As String)
			' Same rule as ShadeName: non-window and non-door surfaces store an empty glass type.
			If Me.SurfaceType = "Window" Or Me.SurfaceType = "Door" Then _GlassType.Value = value Else _GlassType.Value = ""
		End Set
	End Property

	''' <summary>
	''' Defaults to 1 with range 0 to 1; the setter forces 0 on anything that is not a window or
	''' door.
	''' </summary>
	Private _SC As New TDouble(1, "SC", "N2", 0, 1, 0.1, "SC")
	Public Property SC As Double
		Get
			Return _SC.Value
		End Get
		Set(value As Double)
			If Me.SurfaceType = "Window" Or Me.SurfaceType = "Door" Then _SC.Value = value Else _SC.Value = 0
		End Set
	End Property
#End Region

	Private _LocalShading As New ObjectReference
	Public Property LocalShading As LocalShading
		Get
			Return CType(_LocalShading.Obj, LocalShading)
		End Get
		Set(value As LocalShading)
			_LocalShading.Obj = value
		End Set
	End Property

	Public ReadOnly Property OrderingString As String
		Get
			Return String.Format("{0}", Me.SurfaceType)
		End Get
	End Property

	Public Shared ReadOnly Property TabulationPropertyNames As String()
		Get
			' A comma-separated list of property names, split and trimmed into an array.
			Dim Parameters As String = "Code,Length,Height,WallColor,GrossArea,SubtractedArea,Area,SurfaceType,SubtractedFromName,DT,DTManual,Contact,AdjacentSpace,Orientation,Perimeter,OpeningType,U,Uequiv,Coef,IsHorizontal,BaselineAngle"
			Return (From p As String In Parameters.Split(","c) Select p.Trim()).ToArray
		End Get
	End Property

	''' <summary>
	''' Fixed unit codes and display schemas for the computed values, using two decimals for areas
	''' and three for U.
	''' </summary>
	Private _GrossAreaUnit As Integer = 2101
	Private _GrossAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", , , 1, "", "", False, "", SchemaInfo.PropType.CalculatedValue)
	Private _SubtractedAreaUnit As Integer = 2101
	Private _SubtractedAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", , , 1, "", "", False, "", SchemaInfo.PropType.CalculatedValue)
	Private _AreaUnit As Integer = 2101
	Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", , , 1, "", "", False, "", SchemaInfo.PropType.CalculatedValue)

	Private _PerimeterTextUnit As Integer = 801
	Private _DepthZTextUnit As Integer = 801
	Private _USchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", , , 1, "", "", False, "", SchemaInfo.PropType.CalculatedValue)
	Private _UUnit As Integer = 1301

	Public Function ToSurface() As Architectural.Elements.Surface
		' The user's code becomes the label of the new architectural surface.
		Dim sur As New Architectural.Elements.Surface(Architectural.Elements.AddedBy.User) With {.Label = Code}

		' Only one Length × Height is passed; NoOfSurfaces and subtracted children are not applied
		' here.
		sur.UserSpecifiedArea = CDec(Me.Length * Me.Height)
		sur.AdjacentSpace = Me.AdjacentSpace
		sur.ContactType = Me.Contact
		sur.ElementType = Me.ElementType
		sur.DepthZ = Me.DepthZ
		sur.TiltType = If(Me.IsHorizontal, SurfaceTiltType.Horizontal, SurfaceTiltType.Vertical)

		' Attaches the surface to the architectural room, which throws if Room is Nothing.
		sur.SetRoomAndAngle(Room.ArchRoom)

		Return sur
	End Function

       '# αν δεν είναι ορόφου αλλά χρήστη
       Public ReadOnly Property AddedByUser As Boolean
		Get
			' True when a type is assigned and no triangle geometry exists.
			Return Me.ElementType IsNot Nothing AndAlso Not Me.Triangles.Any
		End Get
	End Property

   End Class
