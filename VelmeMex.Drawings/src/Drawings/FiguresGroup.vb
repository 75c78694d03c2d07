' Groups VectorDraw figures under an arbitrary Element key and nests further groups, each keyed by
' its own Element, into a tree. Figure accessors return read-only snapshots: own figures first,
' then subgroup figures depth-first when recursive. Attaching through AddToDocument or
' InsertToDocument sets the owning document and builds a vdGroup. It registers the group in the
' document's _groups under Element and in its VectorDraw groups, adds any figures not yet among
' the entities, and records their index range; both methods then recurse into subgroups. UnGroup
' and RemoveFromDocument reverse the registration and remove the figures.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Drawings
Public Class FiguresGroup
  'Logic to handle a selection of figures (grouping,transformations,etc)
  'It is also possible to create nested groups of figures

  Protected _Element As Object
  ''' <summary>
  ''' Figures owned directly by this group, excluding subgroups; Item(False) and GetFigures(False)
  ''' return copies of it.
  ''' </summary>
  Protected _Figures As New List(Of vdFigure)
  Protected _vdGroup As vdGroup = Nothing
  Protected _Document As Document
  ''' <summary>
  ''' Keyed by each subgroup's Element, so two subgroups with the same Element cannot coexist.
  ''' </summary>
  Protected _SubGroups As New Dictionary(Of Object, FiguresGroup)

  Public Property Tag As Object

  ''' <summary>
  ''' Index range in the document's entities where the group's figures were placed on attaching;
  ''' both values stay -1 until then.
  ''' </summary>
  Public Property StartIndex As Integer = -1
  Public Property EndIndex As Integer = -1

  ''' <summary>
  ''' If you add all elements to the group and then insert them into document, this property will tell you that Figures are consecutive(e.g StartIndex=10,EndIndex=25)
  ''' </summary>
  ''' <returns></returns>
  Public ReadOnly Property HasConsecutiveFigures As Boolean
    Get
      ' Only the first and last figures are compared with the entities at StartIndex and EndIndex,
      ' so figures in between are not checked. Figures that were already in the document before
      ' attaching are not placed in the range, so the test can fail for such groups.
      If _Figures.Count > 0 AndAlso Document IsNot Nothing Then
        Return Document.Entities(StartIndex) Is _Figures(0) AndAlso Document.Entities(EndIndex) Is _Figures(_Figures.Count - 1)
      End If
      Return False
    End Get
  End Property

  Public Sub New(Element As Object)
    _Element = Element
  End Sub
  ''' <summary>
  ''' Keeps the caller's list object, so later AddFigure or RemoveFigure calls also change that
  ''' list.
  ''' </summary>
  Public Sub New(Element As Object, Figures As List(Of vdFigure))
    _Figures = Figures
    _Element = Element
  End Sub

  Public ReadOnly Property Element As Object
    Get
      Return _Element
    End Get
  End Property
  Public ReadOnly Property Document As Drawings.Document
    Get
      Return _Document
    End Get
  End Property

  Public Function UnGroup() As Boolean
    ' _Document stays set, so a later AddToDocument on this group skips its own registration and
    ' only visits subgroups.
    If Document Is Nothing OrElse Not Document._groups.ContainsKey(Element) Then Return False
    Document._groups.Remove(Element)
    Return Document.vdDoc.Groups.RemoveItem(_vdGroup)
  End Function

  Public Sub AddToDocument(Doc As Drawings.Document)

    ' Attaches only once, and not when a group with the same Element is already registered in Doc.
    ' Subgroups are visited either way.
    If Document Is Nothing AndAlso Not Doc._groups.ContainsKey(Element) Then
      _Document = Doc
      _vdGroup = New vdGroup(Document.vdDoc, Guid.NewGuid().ToString)
      ' StartIndex is the entity count before appending, and EndIndex is the count after appending
      ' minus one; figures already in the document are not appended. Example: with 10 entities and
      ' 3 figures, one of them already present, StartIndex is 10 and EndIndex is 11.
      StartIndex = Doc.Entities.Count
      For Each fig In Me(False)
        _vdGroup.AddItem(fig)
        If Not Document.Entities.FindItem(fig) Then
          Document.AddFigure(fig, "")
        End If
      Next
      EndIndex = Document.Entities.Count - 1
      _vdGroup.Selectable = True
      Document._groups.Add(Element, Me)
      Document._vdDoc.Groups.Add(_vdGroup)
    End If
    For Each g In SubGroups
      g.AddToDocument(Doc)
    Next
  End Sub
  ''' <summary>
  ''' Adds all entities of the figure group AS CONSECUTIVE ones in the FigureList
  ''' </summary>
  ''' <param name="doc">Document that the Figures will be inserted to</param>
  ''' <param name="startAt">Index of Figure List that this figuregroup will be inserted </param>
  ''' <returns>The index in which the next figuregroup will be inserted</returns>
  Public Function InsertToDocument(doc As Document, startAt As Integer) As Integer
    ' startAt is clamped to the range 0 through the entity count, so 50 with 20 entities becomes
    ' 20.
    If startAt < 0 Then startAt = 0
    Dim start As Integer = System.Math.Min(startAt, doc.Entities.Count)
    If Document Is Nothing AndAlso Not doc._groups.ContainsKey(Element) Then
      _Document = doc
      _vdGroup = New vdGroup(doc.vdDoc, Guid.NewGuid().ToString)
      StartIndex = start
      ' Only figures not yet in the document are inserted, each right after the previous one, so
      ' start advances past exactly the inserted ones. Example: start 20 and 3 new figures fill
      ' 20, 21 and 22, EndIndex becomes 22, and 23 is passed on.
      For Each fig In Me(False)
        _vdGroup.AddItem(fig)
        If Not Document Is Nothing AndAlso Not Document.Entities.FindItem(fig) Then
          Document.Entities.InsertAt(start, fig)
          start += 1
        End If
      Next
      EndIndex = start - 1
      _vdGroup.Selectable = True
      Document._groups.Add(Element, Me)
      Document._vdDoc.Groups.Add(_vdGroup)
    End If

    ' Each subgroup continues from the index the previous one returned, so the whole tree lands
    ' contiguously. A group that was skipped passes start through unchanged.
    For Each g In SubGroups
      start = g.InsertToDocument(doc, start)
    Next
    Return start
  End Function
  Public Sub RemoveFromDocument()
    If Not Document Is Nothing Then
      ' The figure list is taken before UnGroup. Only this group's own figures are removed here,
      ' because each subgroup removes its own in the loop below.
      Dim figurs As IList(Of vdFigure) = Me(False)
      UnGroup()
      Document.RemoveFigures(figurs)
    End If
    For Each g In SubGroups
      g.RemoveFromDocument()
    Next
  End Sub
  Public Overrides Function ToString() As String
    Return _Element.ToString
  End Function


  Public Overridable Sub TransformBy(Matrix As Matrix, Optional Recursive As Boolean = True)
    For Each fig In Me(Recursive)
      fig.Transformby(Matrix)
    Next
  End Sub
  ''' <summary>
  ''' Scales all three axes by the same factor through TransformBy; a Scale of 2 doubles every
  ''' figure's size.
  ''' </summary>
  Public Sub Resize(Scale As Double, Optional Recursive As Boolean = True)
    Dim m As New Matrix
    m.ScaleMatrix(Scale, Scale, Scale)
    TransformBy(m, Recursive)
  End Sub
  Public Function GetBoundingBox(Optional Recursive As Boolean = True) As Box
    ' A temporary selection gathers the figures so that VectorDraw computes their combined box.
    Dim selection As New vdSelection
    For Each fig In Me(Recursive)
      selection.AddItem(fig, True)
    Next
    Return selection.GetBoundingBox
  End Function
  ''' <summary>
  ''' Unlike TransformBy and GetBoundingBox, this defaults to this group's own figures only.
  ''' </summary>
  Public Sub Invalidate(Optional Recursive As Boolean = False)
    For Each f In Me(Recursive)
      f.Invalidate()
      f.Update()
    Next
  End Sub
  ''' <summary>
  ''' Adds a Figure to this entityGroup,but no subGroup only to this one
  ''' </summary>
  ''' <param name="f"></param>
  ''' <returns>True if it was not already in the group</returns>
  Public Function AddFigure(f As vdFigure) As Boolean
    Dim ret As Boolean = False
    ' Pens that Colors.IsGrey reports as grey are marked IsForGround, so such figures take the
    ' document foreground colour.
    If VelmeMex.vdUtil.Colors.IsGrey(f.PenColor.SystemColor) Then
      f.PenColor.IsForGround = True
    End If

    ' The return value reflects only this list; the vdGroup and document steps below run even for
    ' a figure already in the group. A figure new to the document is appended at the end of its
    ' entities, outside any StartIndex to EndIndex range.
    If Not Me(False).Contains(f) Then
      _Figures.Add(f)
      ret = True
    End If
    If _vdGroup IsNot Nothing Then
      _vdGroup.Add(f)
    End If
    If Document IsNot Nothing AndAlso Not Document.Entities.FindItem(f) Then
      Document.AddFigure(f, "")
    End If
    Return ret
  End Function
  ''' <summary>
  ''' The index positions the figure within this group's own list only. In the document the figure
  ''' is appended as in AddFigure, and grey pens are not changed.
  ''' </summary>
  Public Function InsertFigure(index As Integer, f As vdFigure) As Boolean
    Dim ret As Boolean = False
    If Not Me(False).Contains(f) Then
      _Figures.Insert(index, f)
      ret = True
    End If
    If _vdGroup IsNot Nothing Then
      _vdGroup.Add(f)
    End If
    If Document IsNot Nothing AndAlso Not Document.Entities.FindItem(f) Then
      Document.AddFigure(f, "")
    End If
    Return ret
  End Function
  Public Sub AddFigures(fc As IList(Of vdFigure))
    For Each fig In fc
      AddFigure(fig)
    Next

  End Sub
  ''' <summary>
  ''' Detaches the figure from this group and its vdGroup only; the figure stays among the
  ''' document's entities and in any subgroup.
  ''' </summary>
  Public Function RemoveFigure(f As vdFigure) As Boolean
    If _vdGroup IsNot Nothing Then
      _vdGroup.RemoveItem(f)
    End If
    Return _Figures.Remove(f)
  End Function
  Public Function RemoveFigureRecursive(f As vdFigure) As Boolean
    Dim ret As Boolean = RemoveFigure(f)
    ' Checks this group's own list first, then the subgroups in order, and stops after the first
    ' group that held the figure.
    For Each gr In SubGroups
      If ret Then Exit For
      ret = ret Or gr.RemoveFigureRecursive(f)
    Next
    Return ret
  End Function
  Public Sub ClearFigures(Optional Recursive As Boolean = True)
    ' The snapshot includes subgroup figures, but RemoveFigure only drops those in this group's
    ' own list. Iterating a copy lets _Figures change during the loop. Subgroups are then cleared
    ' by their own calls.
    Dim figList As IList(Of vdFigure) = Me(Recursive)
    For Each f In figList
      RemoveFigure(f)
    Next
    If Recursive Then
      For Each gr In SubGroups
        gr.ClearFigures(Recursive)
      Next
    End If
  End Sub
  ''' <summary>
  ''' Me(Recursive) reads GetFigures(Recursive); a default property needs a required parameter.
  ''' </summary>
  Default Public ReadOnly Property Item(Recursive As Boolean) As IList(Of vdFigure)
    Get
      Return GetFigures(Recursive)
    End Get
  End Property
  ''' <summary>
  ''' The figures of the group and of its subgroups.
  ''' </summary>
  Public ReadOnly Property FigureObjects As IList(Of vdFigure)
    Get
      Return GetFigures(True)
    End Get
  End Property
  Public ReadOnly Property GetFigures(Optional Recursive As Boolean = True) As IList(Of vdFigure)
    Get
      ' Subgroups are always read with their default recursion, so a recursive call gathers every
      ' depth. The result is a new list wrapped read-only, not a live view.
      Dim ret As New List(Of vdFigure)
      ret.AddRange(_Figures)
      If Recursive Then
        For Each g In SubGroups
          ret.AddRange(g.GetFigures)
        Next
      End If
      Return New ObjectModel.ReadOnlyCollection(Of vdFigure)(ret)
    End Get
  End Property
  Public Function AddSubGroup(g As FiguresGroup) As Boolean
    ' Returns False for a repeated Element. When this group is attached and the subgroup is not,
    ' the subgroup's figures missing from the document are appended and its index range is set.
    ' The subgroup still gets no document, vdGroup or _groups entry.
    If _SubGroups.ContainsKey(g.Element) Then Return False
    _SubGroups.Add(g.Element, g)
    If Document Is Nothing OrElse g.Document IsNot Nothing Then Return True
    g.StartIndex = Document.Entities.Count
    For Each f In g.GetFigures()
      If Not Document Is Nothing AndAlso Not Document.Entities.FindItem(f) Then
        Document.AddFigure(f, "")
      End If
    Next
    g.EndIndex = Document.Entities.Count - 1
    Return True
  End Function
  Public Sub AddSubGroups(groups As ICollection(Of FiguresGroup))
    For Each g In groups
      AddSubGroup(g)
    Next
  End Sub
  Public Function RemoveSubGroup(GroupElement As Object) As Boolean
    Return _SubGroups.Remove(GroupElement)
  End Function
  Public Function RemoveSubGroup(Group As FiguresGroup) As Boolean
    Return _SubGroups.Remove(Group.Element)
  End Function
  ''' <summary>
  ''' Removes the Element from this group's dictionary and from every descendant's, and returns True
  ''' if any of them held it.
  ''' </summary>
  Public Function RemoveGroupRecursive(GroupElement As Object) As Boolean
    Dim ret As Boolean = RemoveSubGroup(GroupElement)
    For Each g In SubGroupsRecursive
      ret = ret Or g.RemoveSubGroup(GroupElement)
    Next
    Return ret
  End Function
  ''' <summary>
  ''' Unlike the Element overload, this does not search this group's own dictionary, only those of
  ''' its descendants.
  ''' </summary>
  Public Function RemoveGroupRecursive(Group As FiguresGroup) As Boolean
    Dim ret As Boolean = False
    For Each g In SubGroupsRecursive
      ret = ret Or g.RemoveSubGroup(Group.Element)
    Next
    Return ret
  End Function
  Public Function GetSubGroup(Element As Object, Optional Recursive As Boolean = True) As FiguresGroup
    ' This group is checked first, then descendants in the order SubGroupsRecursive gives them.
    ' Matching is by reference identity with Is.
    Dim lst As New List(Of FiguresGroup) From {Me}
    If Recursive Then
      lst.AddRange(SubGroupsRecursive)
    End If

    For Each gr In lst
      If gr.Element Is Element Then Return gr
    Next
    Return Nothing
  End Function
  ReadOnly Property SubGroups As ObjectModel.ReadOnlyCollection(Of FiguresGroup)
    Get
      Dim l As New List(Of FiguresGroup)
      l.AddRange(_SubGroups.Values)
      Return New ObjectModel.ReadOnlyCollection(Of FiguresGroup)(l)
    End Get
  End Property
  ReadOnly Property SubGroupsRecursive As ObjectModel.ReadOnlyCollection(Of FiguresGroup)
    Get
      ' Deeper descendants are gathered before the direct subgroups are appended. Contains keeps a
      ' group that is reached twice from being listed twice.
      Dim gr As New List(Of FiguresGroup)
      For Each g In SubGroups
        gr.AddRange(g.SubGroupsRecursive)
      Next
      For Each g In SubGroups
        If Not gr.Contains(g) Then gr.Add(g)
      Next
      Return New ObjectModel.ReadOnlyCollection(Of FiguresGroup)(gr)
    End Get
  End Property
  ReadOnly Property ContainsSubGroup(WithGroupElement As Object, Optional Recursive As Boolean = True) As Boolean
    Get
      Return Not GetSubGroup(WithGroupElement, Recursive) Is Nothing
    End Get
  End Property

  ''' <summary>
  ''' Merges each group's recursive bounding box; an empty collection returns a new default Box.
  ''' </summary>
  Public Shared Function GetBoundingBox(FiguresGroup As ICollection(Of FiguresGroup)) As VectorDraw.Geometry.Box
    Dim ret As Box = New Box()
    For Each g In FiguresGroup
      ret.AddBox(g.GetBoundingBox())
    Next
    Return ret
  End Function
End Class
End Namespace
