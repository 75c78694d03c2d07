' Builds a test room through the UI: walls in a 5 by 5 box, optionally a window and a door on each
' wall and a floor and a ceiling slab, then a room traced through the walls' corner points. The
' opening and slab helpers zoom before clicking, and the slab helper checks the construction types
' it set.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.UI
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Tests.Abbreviations

Namespace Global.VelmeMex.Heating.Tests
    Public Class Macros

        Public Shared Function BuildRoom(Optional addOpenings As Boolean = False, Optional addSlabs As Boolean = False) As Architectural.Elements.Room

            ClickWallTool()
            ClickBoxPoints(0, 0, 5.0, 5.0, True, True)
            If addOpenings Then AddOpeningsTo(bld.Elements.OfType(Of Wall))
            If addSlabs Then AddSlabsFor(bld.Elements.OfType(Of Wall))
            ' The room outline is each wall's RightLine start point, taken in wall order and left
            ' unclosed, unlike the slab outline.
            Dim points = bld.Elements.OfType(Of Wall).Select(Function(w) w.RightLine.FromPoint).ToList
            Dim newRoom = AddRoom(points, Nothing)
            Return newRoom

        End Function

        Private Shared Function AddOpeningsTo(walls As IEnumerable(Of Wall)) As IEnumerable(Of Element)

            ZoomTypical()

            ClickWindowTool()
            ' The window goes 1.0 from the wall's midpoint toward its start and the door 1.0
            ' toward its end, so the two openings do not share a spot.
            walls.ToList.ForEach(Sub(w) Click(w.MiddleLine.MidPoint.PolarTowards(w.MiddleLine.FromPoint, 1.0, 0.0), Keys.None))

            ClickDoorTool()
            walls.ToList.ForEach(Sub(w)
                                     Dim doorPt = w.MiddleLine.MidPoint.PolarTowards(w.MiddleLine.ToPoint, 1.0, 0.0)
                                     ' Adding π/2 to the wall angle gives a point 1.0 off the wall
                                     ' at a right angle; for a wall along +X it lies in +Y, and
                                     ' the second click uses it to set which way the door opens.
                                     Dim openDirPt = doorPt.Polar(w.MiddleLine.Angle + Math.PI / 2, 1.0)
                                     Click(doorPt, openDirPt)
                                 End Sub)

            Return bld.Elements.OfType(Of Opening)
        End Function

        Private Shared Function AddSlabsFor(walls As IEnumerable(Of Wall)) As IEnumerable(Of Element)

            ZoomTypical()

            Dim points = walls.Select(Function(w) w.LeftLine.FromPoint).ToList
            ' Repeating the first point closes the outline, so the last click ends the slab on its
            ' start.
            points.Add(points.First)
            ClickSlabTool(Nothing)
            Dim constructionTypes = GetRibbonGalleryItems("SlabConstructionTypes").Cast(Of ConstructionType).ToList
            ' First throws if the gallery has no type in that category.
            Dim floorConstructionType = constructionTypes.First(Function(c) c.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.FloorGroundBasement)
            SetRibbonGalleryValue("SlabConstructionTypes", floorConstructionType)
            ClickRibbonButton("SlabFloor")
            ' The overlap dialog is mocked to answer Cut, so drawing the ceiling over the floor
            ' does not stop for user input.
            frmSlabOverlaps.MockedSelection = VelmeMex.Architectural.UI.frmSlabOverlaps.SlabOverlapActions.Cut
            Click(points.ToArray)
            ClickRibbonButton("SlabCeiling")
            Dim ceilingConstructionType = constructionTypes.First(Function(c) c.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.AtticCeiling)
            SetRibbonGalleryValue("SlabConstructionTypes", ceilingConstructionType)
            Click(points.ToArray)

            Dim slabs = bld.Elements.OfType(Of Slab).ToList
            ' The checks depend on drawing order: the floor is drawn first and the ceiling last
            ' among the building's slabs.
            Assert.AreEqual(floorConstructionType, slabs.First.ConstructionType)
            Assert.AreEqual(ceilingConstructionType, slabs.Last.ConstructionType)

            Return slabs
        End Function
    End Class
End Namespace
