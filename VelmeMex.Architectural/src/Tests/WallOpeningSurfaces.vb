Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.SurfaceDiscovery
Imports VelmeMex.Geometry

Namespace Tests
''' <summary>
''' A room of four external walls on a floor, with a door and a window in its south wall: the
''' surface discovery gives the wall's net surface (the openings cut out of it), a surface for each
''' opening and the thermal bridges round the openings, each joined to its opening's surface.
''' The model is put together the way the wall, door, window and room tools do it.
''' </summary>
<TestClass()> Public Class WallOpeningSurfaces

  ''' <summary>
  ''' The program the model lives in; the room and the discovery read it (its name, its data folder).
  ''' </summary>
  Private Class ArchitecturalTestApplication
    Inherits VelmeMex.Applications.Application
    Public Sub New()
      MyBase.New(0, "ArchitecturalTests", "Architectural tests")
    End Sub
    Public Overrides ReadOnly Property ProductUrl As String = ""
    Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String = "ArchitecturalTests"
    Public Overrides ReadOnly Property ProjectSchemaVersion As System.Version = New System.Version(1, 0)
    Public Overrides ReadOnly Property ProjectTemplateFile As String = ""
    Public Overrides ReadOnly Property Icon As String = ""
    Public Overrides ReadOnly Property FileExtensions As List(Of String) = New List(Of String) From {"tst"}
    Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
      Return New Dictionary(Of String, String)
    End Function
  End Class

  Private Shared Function Bridge(code As String, psi As Decimal) As ThermalBridge
    Return New ThermalBridge With {.Code = code, .Psi = psi}
  End Function

  Private Shared Function NewOpeningType(type As OpeningType.SubType, name As String) As OpeningType
    Return New OpeningType With {.Type = type, .Name = name, .Code = name,
                                 .ThermalBridgeTop = Bridge("AK-5", 0.5D), .ThermalBridgeBase = Bridge("AK-5", 0.5D), .ThermalBridgeSides = Bridge("L-2", 0.3D)}
  End Function

  <TestMethod()> Public Sub WallWithDoorAndWindowGivesNetSurfacesAndBridges()
    VelmeMex.Applications.Application.SetInstance(New ArchitecturalTestApplication)
    Dim bld As New Building With {.Units = New VelmeMex.Units}
    bld.Initialize()
    Dim floor As New Floor("Ground floor", 0, bld) With {.Height = 3}
    bld.Floors.Add(floor)
    bld.ActiveFloor = floor

    ' A 0.25 m wall: plaster, brick, insulation, brick between the air films.
    Dim ct As New ConstructionType("EW1", ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, "External wall")
    For Each layer In {New With {.M = New ConstructionMaterial With {.AirFilmFlag = True, .R = 0.13}, .D = 0.0},
                       New With {.M = New ConstructionMaterial With {.Lamda = 0.87}, .D = 0.02},
                       New With {.M = New ConstructionMaterial With {.Lamda = 0.52}, .D = 0.09},
                       New With {.M = New ConstructionMaterial With {.Lamda = 0.035}, .D = 0.05},
                       New With {.M = New ConstructionMaterial With {.Lamda = 0.52}, .D = 0.09},
                       New With {.M = New ConstructionMaterial With {.AirFilmFlag = True, .R = 0.04}, .D = 0.0}}
      Dim det As New ConstructionTypeDetail
      ct.Details.Add(det)
      det.Material = layer.M
      det.Thickness = layer.D
    Next
    bld.ConstructionTypes.Add(ct)

    ' Four walls drawn clockwise on the outline 5 x 4, their exterior (left) faces on the points.
    Dim corners = {New Point(0, 0), New Point(0, 4), New Point(5, 4), New Point(5, 0)}
    Dim walls As New List(Of Wall)
    For i = 0 To 3
      walls.Add(New Wall("WALL_" & (i + 1), corners(i), corners((i + 1) Mod 4), floor.Height, 0, ct, floor, bld,
                         Wall.WallContactType.ExteriorAir, Wall.PointModes.Left))
    Next
    For i = 0 To 3
      walls(i).ConnectedTo = walls((i + 1) Mod 4)
      walls((i + 1) Mod 4).ConnectedFrom = walls(i)
    Next
    walls.ForEach(Sub(w) bld.Elements.Add(w))
    walls.ForEach(Sub(w) w.UpdateGeometry(New Wall.UpdateWallGeometryArguments(True, True, True)))
    Dim south = walls(3)   ' from (5,0) to (0,0)
    Assert.AreEqual(0.25, south.Thickness, 0.0001)

    ' A door 0.9 x 2.2 and a window 1.2 x 1.4 (sill at 0.9) on the south wall's exterior face,
    ' from the end nearer the wall's from-point, as the tools place them.
    Dim doorType = NewOpeningType(OpeningType.SubType.Door, "D1")
    Dim windowType = NewOpeningType(OpeningType.SubType.Window, "W1")
    bld.OpeningTypes.Add(doorType)
    bld.OpeningTypes.Add(windowType)
    Dim door As New Door(floor, "DOOR_1", New Point(1.9, 0), New Point(1, 0), 2.2, 0, doorType, Door.DoorTypes.InLeft, south, False, 0.05D)
    Dim window As New Window(floor, "WINDOW_1", New Point(4, 0), New Point(2.8, 0), 1.4, 0.9, windowType, south, False, 0.05D)
    bld.Elements.Add(door)
    bld.Elements.Add(window)

    ' The room on the interior faces.
    Dim outline As New Geometry.Polyline
    outline.IsClosed = True
    For Each p In {New Point(0.25, 0.25), New Point(4.75, 0.25), New Point(4.75, 3.75), New Point(0.25, 3.75)}
      outline.Vertexes.Add(New Vertex(p.X, p.Y, 0, 0, bld.LengthUnit))
    Next
    Dim room As New Room("Room 1", floor, outline)
    room.UpdateGeometry()
    bld.Rooms.Add(room)

    Dim discoverer As New RoomSurfaceDiscoverer(bld)
    Dim thrown As Exception = Nothing
    AddHandler discoverer.ExceptionThrown, Sub(s, ex) thrown = ex
    Dim result = discoverer.Discover()
    If thrown IsNot Nothing Then Throw New AssertFailedException("Discovery threw: " & thrown.ToString)
    Assert.IsNotNull(result)

    Dim surfaces = result.Surfaces.ToList
    Dim southSurface = surfaces.Single(Function(x) x.Element Is south)
    Dim doorSurface = surfaces.Single(Function(x) x.Element Is door)
    Dim windowSurface = surfaces.Single(Function(x) x.Element Is window)
    Assert.AreEqual(6, surfaces.Count)   ' four walls and the two openings
    Assert.IsTrue(surfaces.All(Function(x) x.ContactType = SurfaceContactType.ToExterior))

    ' The south wall's interior face is 4.5 x 3 = 13.5 m²; the door (0.9 x 2.2 = 1.98) and the
    ' window (1.2 x 1.4 = 1.68) are cut out of it: 9.84 m² net.
    Assert.AreEqual(2, southSurface.InnerPolylines.Count)
    Assert.AreEqual(13.5, southSurface.OuterPolyline.Area, 0.001)
    Assert.AreEqual(9.84D, southSurface.Area)
    Assert.AreEqual(1.98D, doorSurface.Area)
    Assert.AreEqual(1.68D, windowSurface.Area)
    ' The other walls keep their whole interior faces: 4.5 x 3 and 3.5 x 3.
    Assert.AreEqual(13.5D + 10.5D + 10.5D, surfaces.Where(Function(x) TypeOf x.Element Is Wall AndAlso x.Element IsNot south).Sum(Function(x) x.Area))

    ' Each opening has a top, a base and two sides, on its own surface and in its room.
    Dim bridges = result.ThermalBridges.ToList
    Assert.AreEqual(8, bridges.Count)
    Assert.IsTrue(bridges.All(Function(b) b.Room Is room AndAlso b.Surface.Element Is b.AttachedToElement))
    Dim describe = Function(o As Opening) String.Join(", ", bridges.Where(Function(b) b.AttachedToElement Is o).
                                                            Select(Function(b) $"{b.Code} {b.Length:0.00}").OrderBy(Function(x) x))
    Assert.AreEqual("AK-5 0.90, AK-5 0.90, L-2 2.20, L-2 2.20", describe(door))
    Assert.AreEqual("AK-5 1.20, AK-5 1.20, L-2 1.40, L-2 1.40", describe(window))
    ' Ψ·L: door 2 x 0.5 x 0.9 + 2 x 0.3 x 2.2, window 2 x 0.5 x 1.2 + 2 x 0.3 x 1.4: 2.22 + 2.04 = 4.26 W/K.
    Assert.AreEqual(4.26, bridges.Sum(Function(b) CDbl(b.Psi * b.Length)), 0.001)
  End Sub

End Class
End Namespace
