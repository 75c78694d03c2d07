' Checks whether a skylight can be placed at a plan point on a roof of the building's active
' floor, and prepares its preview. The constructor does all the work once. It finds the roof and
' face under the point, builds the outline at the origin, lifts the point onto the face plane,
' tilts and moves the outline with a matrix, then tests fit and overlap and stores the outcome in
' Result. GetActionDrawResult and GetNewSkylight later read the fields set there. The dimension
' helpers measure from the skylight's box to the face edges and correct each length for the roof
' slope.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools.Roofs.Handlers

	Public Class AddSkylightActionResult

		Private parameters As SkylightCreationParameters
		Private document As VectorDraw.Professional.vdObjects.vdDocument

		Public ReadOnly Roof As Elements.Roof
		Public ReadOnly Face As RoofFace
		Public ReadOnly Polyline As Geometry.Polyline
		''' <summary>
		''' Set only when a face was found, so only the face-found path may use it; GetSkylightBox
		''' relies on this and is reached only when Result is OKToAdd.
		''' </summary>
		Private matrix As VectorDraw.Geometry.Matrix
		Public ReadOnly Result As AddSkylightResult
		''' <summary>
		''' Stays Nothing when the constructor returns early, which is why GetActionDrawResult
		''' checks it for Nothing before use.
		''' </summary>
		Private colliding() As Skylight

		Public Sub New(ByVal parameters As SkylightCreationParameters, ByVal document As VectorDraw.Professional.vdObjects.vdDocument)

			Result = AddSkylightResult.Undefined
			Me.parameters = parameters
			Me.document = document

			' Takes the first roof of the active floor that holds the plan point within a 0.05
			' tolerance; Roof is Nothing if none does.
			Roof = parameters.Building.Elements.OfType(Of Elements.Roof)().
				Where(Function(r) r.Floor Is parameters.Building.ActiveFloor).
				Where(Function(r) r.IsPointInside(parameters.CenterPoint, 0.05)).
				FirstOrDefault()
			' The face outline is flattened to Z 0 so the plan point can be tested against it;
			' Face is Nothing when there is no roof or no face holds the point.
			Face = Roof?.Faces.FirstOrDefault(Function(f) f.ToPolyline().WithZ(0).Includes(parameters.CenterPoint))

			Polyline = GetPolyline(parameters.Shape, parameters.Width, parameters.Height, parameters.Diameter)

			If Face Is Nothing Then
				'No roof underneath
				Polyline.Displace(New Geometry.Line(Geometry.Point.Zero(), parameters.CenterPoint, ""))
				Result = AddSkylightResult.NoRoofUnderneath
				Return

			Else
				' Overwrites CenterPoint on the shared parameters object with the point on the
				' face plane, and the later draw result reports this lifted point.
				parameters.CenterPoint = GetSkylight3dPoint(parameters.CenterPoint, Face)
				' The outline is built at the origin, so the matrix tilts it, turns it to the face
				' edge direction and then moves it to the centre.
				matrix = GetSkylightTransformationMatrix(Face, parameters.CenterPoint)
				Polyline.TransformBy(matrix)
				' Shifts the transformed outline in Z by the roof thickness.
				Polyline.AddZ(Roof.Thickness)

				' A skylight that sticks out past the face outline is rejected before any
				' collision search.
				If Not FitsInside(Polyline, Face) Then
					Result = AddSkylightResult.DoesNotFitInside
					Return
				End If

			End If

			colliding = GetColliding().ToArray

			' Every path through the constructor sets Result, so it is never left as Undefined.
			If colliding.Any Then
				'Collides with existing skylight
				Result = AddSkylightResult.CollidesWithExisting
			Else
				Result = AddSkylightResult.OKToAdd
			End If

		End Sub

		Private Function GetPolyline(shape As String, width As Double, height As Double, diameter As Double) As Geometry.Polyline

			' Any shape name containing "Rectangle" gives a width by height rectangle; anything
			' else gives a circle drawn as a 50-sided polygon of radius diameter/2 (a diameter of
			' 1.2 gives radius 0.6).
			If shape.Contains("Rectangle") Then
				Return New Geometry.Rectangle(width, height, Geometry.Point.Zero(), 0).ToPolyline()
			Else
				Return Geometry.Polyline.GetNGon(Geometry.Point.Zero(), 50, diameter / 2)
			End If

		End Function

		Private Function GetSkylight3dPoint(point2d As Geometry.Point, roofFace As RoofFace) As Geometry.Point

			' A vertical segment through the plan point, cut by the face plane, gives the roof
			' point directly above or below it.
			Dim verticalLine = New Geometry.Line(point2d.WithZ(-10), point2d.WithZ(10), "")
			Dim facePlane = roofFace.GetPlane(False)
			Return facePlane.GetIntersection(verticalLine, True)

		End Function

		Private Function GetSkylightTransformationMatrix(roofFace As RoofFace, centerPoint As Geometry.Point) As VectorDraw.Geometry.Matrix

			Dim matrix = New VectorDraw.Geometry.Matrix()
			' Rotations turn about the origin, so the translation to the centre is applied last.
			matrix.RotateXMatrix(System.Math.PI / 2 - roofFace.Edge.FaceSlope)
			matrix.RotateZMatrix(DirectCast(roofFace.Edge, Geometry.Line).Angle)
			matrix.TranslateMatrix(centerPoint.TogPoint())

			Return matrix

		End Function

		Private Function FitsInside(newSkylightPolyline As Geometry.Polyline, roofFace As RoofFace) As Boolean

			Dim flatFace = roofFace.ToPolyline().WithZ(0)
			' Every vertex must lie inside the flattened face; one vertex outside rejects the
			' skylight.
			Return newSkylightPolyline.Vertexes.All(Function(p) flatFace.Includes(p))

		End Function

		Private Function GetColliding() As IEnumerable(Of Skylight)

			' The cheap bounding-box overlap, with a 0.001 tolerance, filters candidates before
			' the exact outline intersection test.
			Dim searchBox = New Box(Polyline)
			Return parameters.Building.Elements.OfType(Of Skylight).
				Where(Function(s) s.BoundingBox.Overlaps(searchBox, 0.001F)).
				Where(Function(s) s.ExteriorPolyline.Intersects(Polyline, False))

		End Function

		Friend Function GetActionDrawResult() As ActionDrawResult

			Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
			' The skylight outline is always drawn, whatever the result.
			figures.Add(Polyline.ToVdPolyline(document, Nothing, VectorDraw.Professional.Constants.VdConstLineWeight.LW_000, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

			If Result = AddSkylightResult.OKToAdd Then

				'Add face
				figures.Add(Face.ToPolyline().ToVdPolyline(document, System.Drawing.Color.Gray, VectorDraw.Professional.Constants.VdConstLineWeight.LW_100, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

				'Add distances
				figures.AddRange(GetSkylightDistances())

			End If

			' Existing skylights that the new one would overlap are drawn in red.
			If (colliding IsNot Nothing AndAlso colliding.Any) Then
				figures.AddRange(colliding.Select(Function(s) s.ExteriorPolyline.ToVdPolyline(document, System.Drawing.Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_100, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)))
			End If

			Return New ActionDrawResult(parameters.CenterPoint, figures, GetTooltip())

		End Function

		Private Function GetTooltip() As String

			If Result = AddSkylightResult.NoRoofUnderneath Then
				Return SimpleLocalization.L("Move over a roof", "Πλησιάστε πάνω από μία στέγη")
			Else
				Return String.Empty
			End If

		End Function

		Private Function GetSkylightDistances() As IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)

			'Get Skylight box
			Dim skylightBox = GetSkylightBox()

			' Each side of the box yields ray distances to the face edges it faces and edge
			' distances along those edges. ToList is needed because the items are changed in place
			' below.
			Dim distances = (skylightBox.LineSegments.SelectMany(Function(side) GetSkylightSideDistances(Face, side))).ToList()

			'Groups with more than two mirror edge distances
			Dim skylightEdgeGroups = distances.OfType(Of EdgeDistance).GroupBy(Function(e) e.Edge, New Geometry.LineComparer).
				Where(Function(g) g.Count > 2).ToList

			' Plan lengths become true lengths on the sloped face. A 3 m plan span running
			' straight down a 30° slope becomes 3/cos 30° ≈ 3.46 m.
			distances.ForEach(Sub(d) AdjustDistanceForRooFacePlane(d, Face))
			'Keep them one each other
			skylightEdgeGroups.ForEach(
				Sub(c)
					' The third and later distances on the same edge each get 0.2 added to their
					' offset, so they are drawn apart from the first two.
					c.Skip(2).ToList().ForEach(Sub(d) d.Offset += 0.2)
				End Sub)

			Return distances.SelectMany(Function(d) d.GetSketch(document, True)).ToList()

		End Function

		Private Function GetSkylightBox() As Geometry.Polyline

			Dim polyline As Geometry.Polyline = GetPolyline(parameters.Shape, parameters.Width, parameters.Height, parameters.Diameter)
			' The box is taken from the untransformed outline and then sent through the same
			' matrix, so it stays aligned with the face edge; Z is then set to 0 for plan
			' measuring.
			Dim polylineBox As Geometry.Polyline = Box.FromPoints(polyline.Points).ToPolyline()
			polylineBox.TransformBy(matrix)
			polylineBox.Z = 0

			Return polylineBox

		End Function

		Private Sub AdjustDistanceForRooFacePlane(distance As Sketches.Distance, roofFace As RoofFace)

			Dim facePlane As New Plane(roofFace.Points)
			Dim edge1VerticalRay = New Geometry.Line(distance.p1.WithZ(-1), distance.p1.WithZ(1), "")
			Dim edge2VerticalRay = New Geometry.Line(distance.p2.WithZ(-1), distance.p2.WithZ(1), "")
			Dim ip1 = facePlane.GetIntersection(edge1VerticalRay, True)
			Dim ip2 = facePlane.GetIntersection(edge2VerticalRay, True)

			' Only Length changes; p1 and p2 stay in plan, so the sketch is drawn in plan but
			' shows the sloped length.
			distance.Length = ip1.Distance3D(ip2)

			Return

		End Sub

		Private Function GetSkylightSideDistances(roofFace As RoofFace, skylightBoxSide As Geometry.Line) As Sketches.Distance()

			Dim skylightSideRays = GetSkylightBoxSideRays(skylightBoxSide)

			' Each side has two rays, so at most two distinct edges are found here.
			Dim skylightSideIntersectedEdges As Geometry.Line() = skylightSideRays.Select(Function(ray) GetIntersectedEdge(roofFace, ray)).
				Where(Function(e) e IsNot Nothing).Distinct(New LineComparer).ToArray()

			Dim rayDistances As Sketches.Distance() = skylightSideRays.Select(Function(r) GetRayDistance(r, skylightSideIntersectedEdges)).
				Where(Function(rd) rd IsNot Nothing).ToArray()

			Dim edgeDistances As EdgeDistance() = GetEdgeDistances(rayDistances, skylightSideIntersectedEdges)

			Return rayDistances.Concat(edgeDistances).ToArray()

		End Function

		Private Function GetRayDistance(ray As Geometry.Line, intersectedEdges() As Geometry.Line) As Sketches.Distance

			Dim ip As Geometry.Point = intersectedEdges.Where(Function(e) e IsNot Nothing).Select(Function(e) e.GetIntersection(ray, True, Geometry.Line.IntersectionType.NoExtend)).Where(Function(p) p IsNot Nothing).FirstOrDefault()
			If ip Is Nothing Then
				Return Nothing
			Else
				' Runs from the box corner where the ray starts to the first edge hit.
				Return New Sketches.Distance(ray.FromPoint, ip, TenPixels, "m", 3, 0, True, True, "", -1)
			End If

		End Function

		Private Function GetEdgeDistances(rayDistances() As Sketches.Distance, intersectedEdges() As Geometry.Line) As EdgeDistance()

			' An edge here was hit by a ray, so its ray distance exists; rayDistances is therefore
			' non-empty whenever edges are.
			If Not intersectedEdges.Any() Then

				Return New List(Of EdgeDistance)().ToArray()

			ElseIf intersectedEdges.Count = 1 Then

				Return GetEdgeDistances(rayDistances, intersectedEdges.First())

			Else

				' With two edges, each is split at its ray's hit point into two pieces, giving
				' four edge distances.
				Return {New EdgeDistance(intersectedEdges.First(), intersectedEdges.First.FromPoint, rayDistances.First.p2, TenPixels, "m", 3, 0.1, True, True, "", -1),
						New EdgeDistance(intersectedEdges.First(), rayDistances.First.p2, intersectedEdges.First.ToPoint, TenPixels, "m", 3, 0.1, True, True, "", -1),
						New EdgeDistance(intersectedEdges.Last(), rayDistances.Last.p2, intersectedEdges.Last.ToPoint, TenPixels, "m", 3, 0.1, True, True, "", -1),
						New EdgeDistance(intersectedEdges.Last(), intersectedEdges.Last.FromPoint, rayDistances.Last.p2, TenPixels, "m", 3, 0.1, True, True, "", -1)}

			End If

		End Function

		Private ReadOnly Property TenPixels() As Double
			Get
				' Ten screen pixels in drawing units at the current view scale, passed to every
				' distance sketch.
				Return document.ActiveLayOut.PixelSize * 10
			End Get
		End Property

		Private Function GetEdgeDistances(rayDistances() As Sketches.Distance, intersectedEdge As Geometry.Line) As EdgeDistance()

			Return intersectedEdge.Points.
				Select(Function(p)
						   Dim closest = p.GetClosest(rayDistances.Select(Function(d) d.p2).ToArray())
						   If p Is intersectedEdge.ToPoint Then
							   ' At ToPoint the ends are swapped so that both pieces run in the
							   ' edge's own direction.
							   TSystem.Util.Swap(p, closest)
						   End If
						   Return New EdgeDistance(intersectedEdge, p, closest, TenPixels, "m", 3, 0.1, True, True, "", -1)
					   End Function).ToArray()

		End Function

		''' <summary>
		''' Returns a line (ray) for each end of a side of Skylight's box
		''' </summary>
		''' <returns>Array of two lines</returns>
		Private Function GetSkylightBoxSideRays(side As Geometry.Line) As Geometry.Line()

			Return {New Geometry.Line(side.FromPoint, side.FromPoint.Polar(side.Angle + System.Math.PI / 2, 100), ""),
					New Geometry.Line(side.ToPoint, side.ToPoint.Polar(side.Angle + System.Math.PI / 2, 100), "")}

		End Function

		Private Function GetIntersectedEdge(roofFace As Elements.RoofFace, ray As Geometry.Line) As Geometry.Line

			' NoExtend counts only hits within both segments; the result is Nothing when the ray
			' meets no edge.
			Return roofFace.Edges.FirstOrDefault(Function(e) e.GetIntersection(ray, True, Geometry.Line.IntersectionType.NoExtend) IsNot Nothing)

		End Function

		Friend Function GetNewSkylight() As Elements.Skylight

			Dim skylightName = (New Elements.Labeler(parameters.Building)).GetNewSkylightName
			' Uses the transformed outline together with Roof and Face. These are Nothing when
			' Result is NoRoofUnderneath.
			Return New Elements.Skylight(skylightName, Polyline, parameters.OpeningType, Roof, Face)

		End Function

		Public Enum AddSkylightResult

			Undefined
			NoRoofUnderneath
			DoesNotFitInside
			CollidesWithExisting
			OKToAdd

		End Enum

	End Class

End Namespace
