' Turns a building into a frame-by-frame construction animation and renders any chosen frame from
' it. CreateAnimation must run first. It fills the shared keyframe list by scheduling line
' drawing, vertical construction, fading and a landing drop for the building's elements. Sketch
' and SketchAll then replay the keyframes up to a frame number through GetStates to get each
' element's State. They turn that state into figures and add them to the lazily created drawing
' document. Each keyframe sets one value of one element, and the last matching keyframe in list
' order decides that value for the frame.
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.vdUtil
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace UI
Public Class Animator

    Public Class State
        ''' <summary>
        ''' Contains the current state information of an <see cref="Element"/>.
        ''' </summary>

        Public Element As Element
        ''' <summary>
        ''' All four values start at zero, so an element with no applied keyframe keeps all four at
        ''' zero.
        ''' </summary>
        Public DrawnLinesLength As Double = 0
        Public ConstructionPercent As Double = 0
        Public TransparencyPercent As Double = 0
        Public ZOffset As Double = 0

        Public Sub New(ByVal l As Element, Optional ByVal nDrawnLinesLength As Double = 0, Optional ByVal nConstructionPercent As Double = 0, Optional ByVal nOpacity As Double = 0, Optional ByVal nZOffset As Double = 0)
            Element = l
            DrawnLinesLength = nDrawnLinesLength
            ConstructionPercent = nConstructionPercent
            TransparencyPercent = nOpacity
            ZOffset = nZOffset
        End Sub

        ''' <summary>
        ''' Overwrites only the field matching the keyframe type, so applying keyframes in sequence
        ''' leaves each field at the last value seen; a type outside the four cases changes nothing.
        ''' </summary>
        Public Sub Update(ByVal k As KeyFrame)
            Select Case k.Type
                Case KeyFrame.Types.ConstructedPercent
                    ConstructionPercent = k.Value
                Case KeyFrame.Types.DrawnLineLength
                    DrawnLinesLength = k.Value
                Case KeyFrame.Types.Transparency
                    TransparencyPercent = k.Value
                Case KeyFrame.Types.ZOffset
                    ZOffset = k.Value
            End Select
        End Sub

        Public Overrides Function ToString() As String
            Return Element.Name + "  DrawnLinesLength=" + DrawnLinesLength.ToString("N2") + ",  ConstructionPercent=" + ConstructionPercent.ToString("N0") + ", Transparency=" + TransparencyPercent.ToString("N0") + ", ZOffset=" + ZOffset.ToString("N3")
        End Function
    End Class

    ''' <summary>
    ''' A single scheduled change: from frame FrameNo, the given kind of value of Element becomes
    ''' Value, until a later-applied keyframe of the same kind replaces it.
    ''' </summary>
    Public Class KeyFrame
        Public FrameNo As Integer = 0
        Public Element As Element
        Public Type As KeyFrame.Types
        Public Value As Double

        Public Sub New(ByVal nFrameNo As Integer, ByVal l As Element, ByVal tType As KeyFrame.Types, ByVal nValue As Double)
            FrameNo = nFrameNo
            Element = l
            Type = tType
            Value = nValue
        End Sub

        Public Overrides Function ToString() As String
            Return "Frame " & FrameNo & ", " & Element.Name & ", " & Type.ToString() & ", Value=" & Value.ToString("N2")
        End Function

        Public Enum Types
            DrawnLineLength = 1
            ConstructedPercent = 2
            Transparency = 3
            ZOffset = 4
        End Enum

    End Class

    ''' <summary>
    ''' Timing settings read by the scheduling methods; changing them only affects keyframes created
    ''' by a later CreateAnimation call.
    ''' </summary>
    Public Property DrawLengthPerFrame As Double = 0.5
    Public Property ConstructionFrames As Integer = 25
    Public Property LandIntoPlaceFrames As Integer = 25
    Public Property LandingSpeed As Double = 1.3
    Public Property LandingMaxOffset As Double = 15
    Public Property TransparencyFrames As Integer = 25
    ''' <summary>
    ''' EventTiming is the start-frame gap between consecutive elements in the drawing and
    ''' construction phases, and Pause is the gap inserted between phases.
    ''' </summary>
    Public Property EventTiming As Integer = 15
    Public Property Pause As Integer = 5

    ''' <summary>
    ''' Filled by CreateAnimation in scheduling order and read by GetStates in that same order, so
    ''' list order, not frame order, decides which of two keyframes of the same kind and element
    ''' wins.
    ''' </summary>
    Private _KeyFrames As New List(Of KeyFrame)
    Private _Building As Building
    Private _ExtraTools As IEditingTools
    Private _vd As VectorDrawBaseControl
    Private _doc As VelmeMex.Drawings.Document
    Private _Sketches As New List(Of Sketch)

    ''' <summary>
    ''' Rebuilds the keyframe list from scratch and returns the frame count of the whole animation.
    ''' n is the running start frame; each phase staggers elements by a fixed step instead of
    ''' waiting for the previous element to finish, so neighbouring elements overlap.
    ''' </summary>
    Public Function CreateAnimation() As Integer
        _KeyFrames.Clear()
        Dim n As Integer = 0

        'form list of elements , 
        'first walls, than windows and doors, last of all teh other floor objects like rooms
        Dim ElementList As New List(Of Element)
        ' Each wall is followed at once by its openings, so a wall's doors and windows are
        ' scheduled right after it.
        For Each l In _Building.Elements
            If TypeOf l Is Wall Then
                ElementList.Add(l)
                For Each ow In DirectCast(l, Wall).GetOpenings
                    ElementList.Add(ow)
                Next
            End If
        Next
        ' Contains skips elements already added above, so no element is scheduled twice.
        For Each l In _Building.Elements
            If Not ElementList.Contains(l) Then ElementList.Add(l)
        Next

        'lines
        For Each l In ElementList
            ' The returned end frame is not used, so the next element starts EventTiming frames
            ' later even if this one needs more frames; e.g. a 20-unit wall at 0.5 per frame takes
            ' 40 frames, but the next element starts after 15.
            Dim r1 As Integer = DrawStepByStep(l, n)
            n += EventTiming
        Next
        'construction
        For Each l In ElementList
            If l.Domain = Element.Domains.Architectural Then
                ' Sets transparency to 0 at the element's construction start frame.
                _KeyFrames.Add(New KeyFrame(n, l, KeyFrame.Types.Transparency, 0))
                Dim r2 As Integer = ConstructStepByStep(l, n)
                n += EventTiming
            End If
        Next
        n += Pause
        'alpha exactable objecten
        For Each l In ElementList
            If l.Domain = Element.Domains.Architectural Then
                ' Each element fades to 85 percent, starting only one frame after the previous
                ' one, so the fades run almost together.
                Dim r3 As Integer = MakeTransparent(l, n, 85)
                n += 1
            End If
        Next
        n += Pause
        'revit objecten
        For Each l In ElementList
            If l.Domain <> Element.Domains.Architectural Then
                ' Landing keyframes run from n minus LandIntoPlaceFrames up to n, so each landing
                ' begins before its scheduled end frame and overlaps earlier phases; n advancing
                ' by 2 makes successive landings end two frames apart.
                Dim r4 As Integer = LandIntoPlace(l, n)
                n += 2
            End If
        Next

        ' Adds 50 trailing frames after the last landing end.
        Return n + 50
    End Function

    Public Sub New(ByVal Building As Building, ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ExtraTools As IEditingTools)
        _Building = Building
        _vd = vd
        _ExtraTools = ExtraTools
    End Sub

    ''' <summary>
    ''' Clears the drawing document and the sketch list, then sketches each building element at the
    ''' given frame; only entries of _Building.Elements are sketched here, not those of
    ''' _Building.Rooms.
    ''' </summary>
    Public Sub SketchAll(ByVal FrameNr As Integer)
        Document.Entities.RemoveAll()
        _Sketches.Clear()
        For Each l In _Building.Elements
            Sketch(l, FrameNr)
        Next
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Created on first access and cached; while the control has no active document it returns
    ''' Nothing and tries again on the next access.
    ''' </summary>
    Private ReadOnly Property Document As VelmeMex.Drawings.Document
        Get
            If _doc Is Nothing Then
                If _vd.ActiveDocument Is Nothing Then Return Nothing
                _doc = New VelmeMex.Drawings.Document(_vd)
            End If
            Return _doc
        End Get
    End Property

    Public Function Sketch(ByVal e As Element, ByVal FrameNr As Integer) As Sketch
        Dim s As Sketch = Nothing

        ' States are rebuilt from all keyframes on each call, so the result reflects the requested
        ' frame regardless of earlier calls.
        Dim States As Dictionary(Of Element, State) = GetStates(FrameNr)

        If TypeOf e Is Wall Then
            Dim Figures2D As New List(Of vdFigure)
            Dim w As Wall = DirectCast(e, Wall)
            Dim WallState As State = States(w)
            If WallState.DrawnLinesLength > 0 Then
                Figures2D.AddRange(GetWall2DFigures(Document.vdDoc, w, WallState.DrawnLinesLength))
            End If
            s = New Sketch(e, Figures2D, False, "")

        ElseIf TypeOf e Is Door Then
            Dim d As Door = e
            Dim State As State = States(d)
            Dim Figures2D As New List(Of vdFigure)
            If State.DrawnLinesLength > 0 Then
                Figures2D.AddRange(GetDoor2DFigures(Document.vdDoc, d, State.DrawnLinesLength))
            End If
            If State.ConstructionPercent > 0 Then
                ' Construction height is the percent of the door height, e.g. 40 percent of a
                ' height of 2.1 gives 0.84, and the transparency percent is converted to the pen
                ' alpha of each 3D figure.
                Dim Figures3D As List(Of vdFigure) = d.Get3DFigures(Document.vdDoc, False, Drawings.ViewTypes3D.Unknown, False, State.ConstructionPercent / 100 * d.Height)
                For Each f In Figures3D
                    f.PenColor.AlphaBlending = vdUtil.Conversions.TransToAlpha(CInt(State.TransparencyPercent))
                Next
                Figures2D.AddRange(Figures3D)
            End If
            s = New Sketch(e, Figures2D, False, "")

        ElseIf TypeOf e Is Window Then
            Dim w As Window = DirectCast(e, Window)
            Dim State As State = States(w)
            Dim Figures2D As New List(Of vdFigure)
            If State.DrawnLinesLength > 0 Then
                Dim f2d As List(Of vdFigure) = w.Get2DFigures(Document.vdDoc, False, Sketcher2D.SketchType.Normal, False, State.DrawnLinesLength)
                Figures2D.AddRange(f2d)
            End If
            If State.ConstructionPercent > 0 Then
                Dim Figures3D As List(Of vdFigure) = w.Get3DFigures(Document.vdDoc, False, Drawings.ViewTypes3D.Unknown, False, State.ConstructionPercent / 100 * w.Height)
                For Each f In Figures3D
                    f.PenColor.AlphaBlending = vdUtil.Conversions.TransToAlpha(CInt(State.TransparencyPercent))
                Next
                Figures2D.AddRange(Figures3D)
            End If
            s = New Sketch(e, Figures2D, False, "")

        ElseIf TypeOf e Is Room Then
            Dim State As State = States(e)
            ' A room with essentially zero drawn length produces no sketch and adds nothing to the
            ' document.
            If Math.Abs(State.DrawnLinesLength) < 0.001 Then Return Nothing
            Dim r As Room = e
            Dim p As Geometry.Polyline = r.Polyline
            ' Rooms count as 25 units long in GetTotalLinesLength, so a drawn length below 25
            ' gives a shrink argument of DrawnLinesLength/25*100; e.g. 12.5 gives 50. At 25 or
            ' more, the full outline is used.
            If State.DrawnLinesLength < 25 Then
                p = p.GetShrinked(State.DrawnLinesLength / 25 * 100)
            End If
            Dim v As vdPolyline = p.ToVdPolyline(Document.vdDoc, r.Color, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, r.Color, False, "", Nothing)
            For Each pt As Global.VectorDraw.Geometry.Vertex In v.VertexList
                ' Places every vertex at the room's floor elevation.
                pt.z = r.Floor.Elevation
            Next
            v.HatchProperties.FillColor.AlphaBlending = 100
            s = New Sketch(e, New List(Of vdFigure)(New vdFigure() {v}), False, "")
        Else
            ' Other element types use their own 3D sketch; only when that yields Nothing does the
            ' extra tool build one from the full animated state.
            s = e.GetSketch3D(Document.vdDoc, False)
            If s Is Nothing Then
                Dim State As State = States(e)
                s = _ExtraTools.GetAnimationSketch(Document.vdDoc, e, State.DrawnLinesLength, State.ConstructionPercent, State.TransparencyPercent, State.ZOffset)
            End If
        End If

        If s IsNot Nothing Then
            _Sketches.Add(s)
            For Each f In s.Figures
                Document.Entities.AddItem(f)
            Next
        End If

        Return s

    End Function

    ''' <summary>
    ''' Emits one DrawnLineLength keyframe per frame, growing by DrawLengthPerFrame, and returns the
    ''' frame after the last one. The last value can exceed the total: a total of 2.2 with a step of
    ''' 0.5 gives 0.5, 1.0, 1.5, 2.0, 2.5 over five frames, and a total of zero gives none and
    ''' returns StartFrame.
    ''' </summary>
    Private Function DrawStepByStep(ByVal l As Element, ByVal StartFrame As Integer) As Integer
        Dim c As Double = 0
        Dim n As Integer = StartFrame
        Dim Total As Double = GetTotalLinesLength(l)
        Do While c < Total
            c += DrawLengthPerFrame
            _KeyFrames.Add(New KeyFrame(n, l, KeyFrame.Types.DrawnLineLength, c))
            n += 1
        Loop
        Return n
    End Function

    Private Function ConstructStepByStep(ByVal l As Element, ByVal StartFrame As Integer) As Integer
        Dim n As Integer = StartFrame
        ' Runs ConstructionFrames + 1 times, from 0 to exactly 100 percent; with 25 frames that is
        ' 0, 4, 8 ... 100 over 26 frames.
        For i = 0 To ConstructionFrames
            _KeyFrames.Add(New KeyFrame(n, l, KeyFrame.Types.ConstructedPercent, 100 / ConstructionFrames * i))
            n += 1
        Next
        Return n
    End Function

    ''' <summary>
    ''' Lands the element into place. Sets the element to "Constructed 100%" and then applies the landing motion.
    ''' </summary>
    ''' <param name="l">The element to land</param>
    ''' <param name="ToFrame">The brek time at which the animation stops</param>
    ''' <returns>Breaktime for resuming the animation</returns>
    Private Function LandIntoPlace(ByVal l As Element, ByVal ToFrame As Integer) As Integer
        ' Marks the element fully constructed at the landing start frame, then lowers the offset
        ' each frame by dividing it by LandingSpeed. With the defaults there are 26 offset
        ' keyframes, starting at 15 and ending at 15/1.3^25, about 0.02, so the last value is
        ' small but not zero.
        Dim ZOffset As Double = LandingMaxOffset
        _KeyFrames.Add(New KeyFrame(ToFrame - LandIntoPlaceFrames, l, KeyFrame.Types.ConstructedPercent, 100))
        For t = ToFrame - LandIntoPlaceFrames To ToFrame
            _KeyFrames.Add(New KeyFrame(t, l, KeyFrame.Types.ZOffset, ZOffset))
            ZOffset /= LandingSpeed
        Next
        Return ToFrame
    End Function

    ''' <summary>
    ''' Raises transparency in steps of 100/TransparencyFrames and stops at the first step at or
    ''' above EndTransparency. With 25 frames and a target of 85, steps of 4 stop at 88 after 23
    ''' keyframes, so the end value can overshoot the target. Returns the frame after the last
    ''' keyframe.
    ''' </summary>
    Private Function MakeTransparent(ByVal l As Element, ByVal StartFrame As Integer, ByVal EndTransparency As Double) As Integer
        Dim n As Integer = StartFrame
        For t = 0 To TransparencyFrames
            Dim tr As Double = 100 / TransparencyFrames * t
            _KeyFrames.Add(New KeyFrame(n, l, KeyFrame.Types.Transparency, tr))
            n += 1
            If tr >= EndTransparency Then Exit For
        Next

        Return n
    End Function

    ''' <summary>
    ''' Starts every element and room at a zero State, then applies each keyframe at or before
    ''' FrameNr in list order; every keyframed element must be a key of this dictionary.
    ''' </summary>
    Private Function GetStates(ByVal FrameNr As Integer) As Dictionary(Of Element, State)
        Dim dict As New Dictionary(Of Element, State)
        For Each el In _Building.Elements
            dict.Add(el, New State(el))
        Next
        For Each rm In _Building.Rooms
            dict.Add(rm, New State(rm))
        Next
        For Each k In _KeyFrames
            If k.FrameNo <= FrameNr Then dict(k.Element).Update(k)
        Next
        Return dict
    End Function

    Private Sub ReduceSketch(ByVal s As Sketch)
        Dim NewFigures As New List(Of vdFigure)
        For Each f In s.Figures
            If TypeOf f Is vdLine Then
                Dim l As vdLine = DirectCast(f, vdLine)
                l.Length()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The draw order is stored in the figure's Label.
    ''' </summary>
    Public Shared Sub SetDrawOrder(ByVal v As vdFigure, ByVal DrawOrder As String)
        v.Label = DrawOrder
    End Sub

    Private Function GetDoor2DFigures(ByVal d As vdDocument, ByVal door As Door, ByVal DrawnLength As Double) As List(Of vdFigure)
        Dim Figures2D As New List(Of vdFigure)
        Dim TotalLength As Double = GetTotalLinesLength(door)
        ' Below the total length, only a reduced black snippet of the door outline is drawn; at or
        ' beyond it, the whole outline is drawn as one polyline.
        If DrawnLength < TotalLength Then
            Dim SnippetFigs As List(Of vdFigure) = door.FullPolyline.GetReduced(DrawnLength, d, System.Drawing.Color.Black)
            Figures2D.AddRange(SnippetFigs)
        Else
            Figures2D.Add(door.FullPolyline.ToVdPolyline(d, Nothing, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing))
        End If
        Return Figures2D
    End Function

    Public Shared Sub SetDrawOrder(ByVal Figs As List(Of vdFigure), ByVal DrawOrder As String)
        For Each f In Figs
            f.Label = DrawOrder
        Next
    End Sub

    ''' <summary>
    ''' Passes the drawn length to Geometry.Line.GetReducedLines over the wall's 2D lines and
    ''' converts each resulting line to a black vdLine.
    ''' </summary>
    Private Shared Function GetWall2DFigures(ByVal Document As vdDocument, ByVal w As Wall, ByVal DrawnLinesLength As Double) As List(Of vdFigure)
        Dim Figs As New List(Of vdFigure)
        Dim ReducedLines As List(Of Geometry.Line) = Geometry.Line.GetReducedLines(w.Lines2D, DrawnLinesLength)
        For Each l In ReducedLines
            Figs.Add(l.ToVdline(Document, System.Drawing.Color.Black, VdConstLineWeight.LW_0, Nothing, "", Nothing))
        Next
        Return Figs
    End Function

    ''' <summary>
    ''' Gives the total length that DrawStepByStep draws towards, so it sets how many frames each
    ''' element's line drawing takes.
    ''' </summary>
    Private Function GetTotalLinesLength(ByVal el As Element) As Double
        If TypeOf el Is Wall Then
            Dim w As Wall = DirectCast(el, Wall)
            Dim c As Double = 0
            For Each l In w.Lines2D
                c += l.Length
            Next
            Return c
        ElseIf TypeOf el Is Door Then
            Dim d As Door = DirectCast(el, Door)
            Return d.FullPolyline.Length
        ElseIf TypeOf el Is Window Then
            Dim win As Window = DirectCast(el, Window)
            ' A window counts four times its left line plus the length of its side lines.
            Dim c As Double = win.LeftLine.Length * 4
            For Each l In win.SideLines
                c += l.Length
            Next
            Return c
        ElseIf TypeOf el Is Room Then
            ' Rooms use a fixed length of 25, which takes 50 frames at the default 0.5 per frame.
            Return 25
        Else
            Return _ExtraTools.GetLinesLength(el)
        End If
    End Function

End Class
End Namespace
