Namespace Drawings
''' <summary>
''' Values are explicit and not contiguous. Source order does not follow numeric order: ArrowDot is
''' 43 but is listed second, and 19, 22 to 29, 32 to 39 and 44 have no member. Keep existing numbers
''' unchanged when adding members, and check any integer before casting it to this type.
''' </summary>
Public Enum CursorType       
'
' Summary:
'     No cursor
    NoCursor = 0

    '
    ' Summary:
    '     Arrow cursor. Standard pointing cursor of Windows.
    Arrow = 1

    '
    ' Summary:
    '     Arrow cursor with dot.
    ArrowDot = 43

    '
    ' Summary:
    '     Pencil cursor.
    Pencil = 2

    '
    ' Summary:
    '     Magnet cursor.
    Magnet = 3

    '
    ' Summary:
    '     Keyboard cursor.
    Keyboard = 4

    '
    ' Summary:
    '     Map cursor.(4 Ways)
    Move4Ways = 5

    '
    ' Summary:
    '     Undefined
    Undefined = 6

    '
    ' Summary:
    '     Walk or Pedestrian cursor.
    Walk = 7

    '
    ' Summary:
    '     Moving an object.
    MovingObject = 8

    '
    ' Summary:
    '     Over a grip.
    OverGrip = 9

    '
    ' Summary:
    '     Zoom window.
    ZoomWindow = 10

    '
    ' Summary:
    '     Pan cursor.
    Pan = 11

    '
    ' Summary:
    '     An opened hand cursor.
    PanOn = 12

    '
    ' Summary:
    '     Text cursor.
    Text = 13

    '
    ' Summary:
    '     Checked cursor.
    Check = 14

    '
    ' Summary:
    '     A window cursor.
    Window = 15

    '
    ' Summary:
    '     A door cursor.
    Door = 16

    '
    ' Summary:
    '     A polyfill cursor.
    PolyFill = 17

    '
    ' Summary:
    '     Invalid position of a selection.
    Invalid = 18

    '
    ' Summary:
    '     Size cursor. Arrows to N-S-W-E directions.
    SizeNESW = 20

    '
    ' Summary:
    '     Size cursor. Arrows to N-W-S-E directions.
    SizeNWSE = 21

    '
    ' Summary:
    '     Arrow cursor with + simbol in it.
    ArrowPlus = 30

    '
    ' Summary:
    '     Arrow cursor with - simbol in it.
    ArrowMinus = 31

    '
    ' Summary:
    '     Zoom - to the + direction cursor.
    ZoomIn = 40

    '
    ' Summary:
    '     Zoom - to the - direction cursor.
    ZoomOut = 41

    '
    ' Summary:
    '     Apart cursor.
    Apart = 42

    '
    ' Summary:
    '     Forbidden cursor.
    Forbidden = 45

    '
    ' Summary:
    '     Rotate cursor.
    Rotate = 46

    '
    ' Summary:
    '     Plus cursor.
    Add = 47
    '
    ' Summary:
    '     The other names the tools call the cursors by. Each is the cursor above that shows
    '     the same thing: drawing (Pencil), moving (MovingObject), pointing and picking (Arrow),
    '     grips (OverGrip), refused (Forbidden), cutting (Apart), snapping (Magnet).
    Cross = Pencil
    Crosshair = Pencil
    CrossHairCursor = Pencil
    CrossArrow = Pencil
    Arrow_Cross = Pencil
    SnapDisableCrosshair = Pencil
    DrawingArea = Pencil
    createArea = PolyFill
    PEN = Pencil
    Line = Pencil
    Polyline = Pencil
    Wall = Pencil
    Quadratic = Pencil
    DrawEdit = Pencil
    WindowIcon = Window
    Move = MovingObject
    MoveGrip = OverGrip
    Grab = PanOn
    Grabbing = MovingObject
    hShapeDrag = MovingObject
    SelectMove = Move4Ways
    [Default] = Arrow
    normal = Arrow
    NoActionCursor = Arrow
    LeftPointer = Arrow
    ArrowPointerWhite = Arrow
    [Select] = Arrow
    SelectObject = Arrow
    ClickToSelect = Arrow
    Pick = Arrow
    Pick_Custom = Arrow
    Pick__Enforce_Pick_Filter = Arrow
    SmallPickBox = Arrow
    SquareOutline = Arrow
    NoSnap = Arrow
    Finger = PanOn
    Hand = PanOn
    hShapePointerHandOpen = PanOn
    Disabled = Forbidden
    No = Forbidden
    [Error] = Invalid
    FobidenSmall = Forbidden
    Poof = Invalid
    ''' <summary>The busy cursor, while a drawing is being built.</summary>
    Wait = 48
    Cut = Apart
    GripPointWhite = OverGrip
    Grip = OverGrip
    AddPlineVertex = Add
    DeletePlineVertex = ArrowMinus
    ConnectToWall = Magnet
    InvisibleCursor = NoCursor
    PointerLineIcon = ArrowDot
    c2 = Pencil
    c14 = Check
    c17 = PolyFill
    SizeAll = Move4Ways
    ''' <summary>Cursors the piping tools ask for by name.</summary>
    defaultCursor = Arrow
    LittleSquareCursor = OverGrip
    CloseEnough = Magnet
    TrimExtendPipe = Pencil
    ''' <summary>The heat emitter tool's cursor while it places an emitter: the Add cursor.</summary>
    InsertHeatEmitter = Add
    ''' <summary>Cursors the electrical tools ask for by name: drawing equipment, a cross, a polyline
    ''' (Pencil), the small pointer (Arrow), moving a panel (MovingObject).</summary>
    DrawEquipment = Pencil
    CURSOR_CROSS = Pencil
    DRAW_PLINE = Pencil
    Micro = Arrow
    MovePanel = MovingObject
End Enum

End Namespace
