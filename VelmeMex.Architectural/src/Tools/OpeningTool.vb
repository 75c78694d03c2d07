' Appends extra changes to a command that toggles the tag text visibility of doors or windows. For
' each such opening whose tag point still sits at the origin, it adds the changes that move the
' tag next to the opening. They go into the same command, so they are undone and redone together
' with the visibility change.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Undo

Namespace Tools

   Public Class OpeningTool

      Friend Shared Sub PrefilterCommand(cmd As Command)
         ' Only changes to the TagTextVisible property of a Door or Window object are picked up
         ' here.
         Dim visibilityChanges As List(Of UndoableChange) = cmd.Changes.Where(Function(c) IsTagVisibilityChange(c)).ToList()
         Dim afterDisappearRepositions As List(Of UndoableChange) =
            visibilityChanges.Where(Function(c) NeedToRepositionTag(CType(c.DataObject, Opening))).
                              SelectMany(Function(c)
                                            Dim opening As Opening = CType(c.DataObject, Opening)
                                            Return GetTagPointRepositioningChanges(opening.TagPoint, opening)
                                         End Function).
                              ToList()
         cmd.Changes.AddRange(afterDisappearRepositions)
      End Sub

      Private Shared Function IsTagVisibilityChange(change As UndoableChange) As Boolean
         Return (GetType(Door).IsAssignableFrom(change.DataObject.GetType()) Or
            GetType(Window).IsAssignableFrom(change.DataObject.GetType())) AndAlso
            change.PropertyName = NameOf(Door.TagTextVisible)
      End Function

      Private Shared Function NeedToRepositionTag(opening As Opening) As Boolean
         ' A tag point within 0.001 of the origin in X and Y is treated as needing a position.
         Return Point.Zero().Equals2D(opening.TagPoint, 0.001)
      End Function

      Private Shared Function GetTagPointRepositioningChanges(tagPoint As Point, opening As Opening) As IEnumerable(Of UndoableChange)
         ' The target is the midpoint of FromPoint and ToPoint, moved at right angles to the
         ' opening angle by the wall thickness. For example, an opening along the X axis in a 0.2
         ' thick wall puts the tag 0.2 off the midpoint at angle π/2.
         Return GeometryUtil.GetModifyPointChanges(tagPoint,
            opening.FromPoint.Middle(opening.ToPoint).Polar(opening.AngleRad + Math.PI / 2,
               opening.Wall.Thickness))
      End Function

   End Class

End Namespace
