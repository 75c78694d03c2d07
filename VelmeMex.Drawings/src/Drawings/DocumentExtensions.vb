' Picks mouse cursors for VectorDraw controls so they stay visible against the active document's
' background. A module-level dictionary maps each CursorType to a CursorTuple that holds a variant
' for light backgrounds and one for dark backgrounds. The dictionary is filled once, on the first
' SetCursor or SetWhiteArrowCursor call, from PNG resources or stock Windows Forms cursors.
' SetCursor then looks up the tuple and lets it choose by background brightness. It only pushes
' the cursor to the control when the cursor's handle differs from the current one.
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports VelmeMex.Imaging
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdObjects
Imports vdControls

Namespace Drawings
Public Module DocumentExtensions
  ''' <summary>
  ''' Pairs a cursor drawn for light backgrounds (Black) with one for dark backgrounds (White). When
  ''' no white cursor is given, both fields hold the same black cursor, so a tuple built with a
  ''' cursor always has something to return for either background.
  ''' </summary>
  Public Class CursorTuple
    Public Black As Cursor
    Public White As Cursor

    Public Sub New(blackCursor As Cursor, Optional whiteCursor As Cursor = Nothing)
      Me.Black = blackCursor
      Me.White = whiteCursor
      If White Is Nothing Then White = blackCursor
    End Sub

    Public Function GetCursorFor(doc As vdDocument) As Cursor
      If IsDarkBackground(doc) Then Return White Else Return Black
    End Function

    ''' <summary>
    ''' Integer division by 150 gives 0 for any channel value below 150, so the sum is 0 only when
    ''' both red and green are under 150; blue is ignored. Example: background (40, 40, 220) gives 0
    ''' + 0 = 0, which counts as dark, so the white cursor is used. Background (160, 20, 20) gives 1
    ''' + 0 = 1, which counts as light.
    ''' </summary>
    Private Function IsDarkBackground(doc As vdDocument) As Boolean
      Return (doc.Background.R \ 150) + (doc.Background.G \ 150) = 0
    End Function
  End Class

  ''' <summary>
  ''' Shared by every control in the process; it is Nothing until EnsureCursorsLoaded runs, then it
  ''' is filled once and never rebuilt.
  ''' </summary>
  Private Cursors As Dictionary(Of Drawings.CursorType, CursorTuple)
  Private Sub EnsureCursorsLoaded()
    If Cursors IsNot Nothing Then Exit Sub
    LoadCursors()
  End Sub
  ''' <summary>
  ''' Kinds given only one image use that cursor on both light and dark backgrounds. Dictionary.Add
  ''' throws on a repeated key, so each CursorType may appear only once here.
  ''' </summary>
  Private Sub LoadCursors()
    Cursors = New Dictionary(Of CursorType, CursorTuple)
    AddCursor(Drawings.CursorType.NoCursor, "EmptyBox16")
    AddCursor(CursorType.Arrow, "black_arrow", "white_arrow")
    AddCursor(CursorType.ArrowPlus, "black_arrow_plus")
    AddCursor(CursorType.ArrowMinus, "black_arrow_minus")
    AddCursor(CursorType.Pencil, "pencil")
    AddCursor(CursorType.Magnet, "magnet")
    AddCursor(CursorType.Keyboard, "keyboard")
    AddCursor(CursorType.Walk, "walk_32")
    AddCursor(CursorType.Move4Ways, "move_object_32", "move_object_32_white")
    AddCursor(CursorType.MovingObject, "move_object_mousedown_32", "move_object_mousedown_32_white")
    AddCursor(CursorType.OverGrip, "move_grip_32", "move_grip_32_white")
    AddCursor(CursorType.ZoomWindow, "zoom_window_16", "zoom_window_16_white")
    AddCursor(CursorType.ZoomIn, "zoom-in-16", "zoom-in-16_white")
    AddCursor(CursorType.ZoomOut, "zoom-out-16", "zoom-out-16_white")
    AddCursor(CursorType.Pan, "pan_16")
    AddCursor(CursorType.PanOn, "panOn_16")
    AddCursor(CursorType.Text, "text_cursor_16")
    AddCursor(CursorType.Check, "check_16")
    AddCursor(CursorType.Window, "window_16")
    AddCursor(CursorType.Door, "door_16")
    AddCursor(CursorType.PolyFill, "room_fill_16")
    AddCursor(CursorType.Invalid, "invalid")
    AddCursor(CursorType.Apart, "apart")
    AddCursor(CursorType.ArrowDot, "black_arrow_dot", "white_arrow_dot")
    AddCursor(CursorType.Forbidden, "forbidden")
    AddCursor(CursorType.Add, "add")

    ' Stock resize and wait cursors are used unchanged for both backgrounds.
    Cursors.Add(CursorType.SizeNESW, New CursorTuple(System.Windows.Forms.Cursors.SizeNESW, System.Windows.Forms.Cursors.SizeNESW))
    Cursors.Add(CursorType.SizeNWSE, New CursorTuple(System.Windows.Forms.Cursors.SizeNWSE, System.Windows.Forms.Cursors.SizeNWSE))
    Cursors.Add(CursorType.Wait, New CursorTuple(System.Windows.Forms.Cursors.WaitCursor, System.Windows.Forms.Cursors.WaitCursor))
  End Sub

  Private Function GetCursorTuple(blackImage As String, Optional whiteImage As String = Nothing) As CursorTuple
    ' Images are read as PNG from a cursors subfolder through Utils.GetIcon and wrapped by icon
    ' handle. The white image is loaded only when its name has non-whitespace text; otherwise the
    ' tuple reuses the black cursor.
    Dim blackCursor As Cursor = New System.Windows.Forms.Cursor(Utils.GetIcon($"cursors\{blackImage}.png", -1).Handle)
    If String.IsNullOrWhiteSpace(whiteImage) Then
      Return New CursorTuple(blackCursor)
    Else
      Dim whiteCursor As Cursor = New System.Windows.Forms.Cursor(Utils.GetIcon($"cursors\{whiteImage}.png", -1).Handle)
      Return New CursorTuple(blackCursor, whiteCursor)
    End If
  End Function

  Private Sub AddCursor(cursorKind As CursorType, blackImage As String, Optional whiteImage As String = Nothing)
    Cursors.Add(cursorKind, GetCursorTuple(blackImage, whiteImage))
  End Sub

  ''' <summary>
  ''' Kinds missing from the dictionary are ignored silently. Comparing handles avoids calling
  ''' SetCustomMousePointer when the control already shows the chosen cursor, for example on
  ''' repeated calls during mouse moves.
  ''' </summary>
  <Extension()> Public Sub SetCursor(drawControl As VectorDrawBaseControl, cursorKind As CursorType)
    EnsureCursorsLoaded()
    If Not Cursors.ContainsKey(cursorKind) Then Exit Sub
    Dim entry As CursorTuple = Cursors.Item(cursorKind)
    Dim newCursor As Cursor = entry.GetCursorFor(drawControl.ActiveDocument)
    If newCursor.Handle <> drawControl.Cursor.Handle Then
      drawControl.SetCustomMousePointer(newCursor)
    End If
  End Sub
  ''' <summary>
  ''' Forces the light arrow whatever the document background, and relies on LoadCursors always
  ''' registering CursorType.Arrow.
  ''' </summary>
  <Extension()> Public Sub SetWhiteArrowCursor(drawControl As VectorDrawBaseControl)
    EnsureCursorsLoaded()
    Dim whiteCursor As Cursor = Cursors(CursorType.Arrow).White
    If whiteCursor.Handle <> drawControl.Cursor.Handle Then
      drawControl.SetCustomMousePointer(whiteCursor)
    End If
  End Sub

  ''' <summary>
  ''' Framed controls delegate to their base control, so the same background test and handle check
  ''' apply.
  ''' </summary>
  <Extension()> Public Sub SetCursor(framedControl As vdFramedControl, cursorKind As CursorType)
    framedControl.BaseControl.SetCursor(cursorKind)
  End Sub
End Module
End Namespace
