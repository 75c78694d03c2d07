Namespace Drawings
Public Class Constants

  ''' <summary>
  ''' Entry order fixes the 1-based FilterIndex a file dialog reports, so inserting or reordering
  ''' entries changes which index maps to which format.
  ''' </summary>
  Public Const AutoCADFileDialogFilter As String = "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf|Google Sketchup (*.skp)|*.skp|BMP (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPG (*.jpg)|*.jpg|TIF (*.tif)|*.tif|PNG (*.png)|*.png|ICO (*.ico)|*.ico|PDF (*.pdf)|*.pdf|VDF (*.vdf)|*.vdf"
  Public Const DWG_DXF_FileDialogFilter As String = "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf"

  Public Const AutoCADFileDialogFilter_old2 As String = "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf|Google Sketchup (*.skp)|*.skp|JPG (*.jpg)|*.jpg|PNG (*.png)|*.png"



  ''' <summary>
  ''' None is -1, so an unset field of this type holds 0 and reads as Solid. Brick3 and Floor2 share
  ''' 10, and ToGround and Cross share 36, so a stored value cannot tell those names apart.
  ''' </summary>
  Public Enum Hatches
    None = -1
    Solid = 0
    Roof1 = 38
    Roof2 = 27
    Brick1 = 32
    Brick2 = 33
    Brick3 = 10
    Brick4 = 55
    Brick5 = 45
    Ceiling1 = 50
    Ceiling2 = 37
    ToGround = 36
    Pilotis = 42
    FloorAboveBasement1 = 35
    FloorAboveBasement2 = 61
    FloorAboveBasement3 = 62
    Concrete1 = 05
    Concrete2 = 12
    Concrete3 = 14
    Floor1 = 08
    Floor2 = 10
    Floor3 = 17
    DiagonalB = 5
    DiagonalF = 6
    Cross = 36
    ''' <summary>The names of the engine's hatch indexes: no hatch, and the first (solid).</summary>
    ciHTNone = None
    ciHT0 = Solid

  End Enum

  ''' <summary>
  ''' Members start at 1, so a default value of 0 matches no member.
  ''' </summary>
  Public Enum FanLocationSide
    FrontSide = 1
    TopSide = 2
  End Enum

  ''' <summary>
  ''' Directions are angles in radians, counterclockwise from the positive X axis: right 0, up PI/2,
  ''' left PI, down 3PI/2.
  ''' </summary>
  Public Const MOVE_RIGHT = 0
  Public Const MOVE_UP = System.Math.PI / 2
  Public Const MOVE_LEFT = System.Math.PI
  Public Const MOVE_DOWN = 1.5 * System.Math.PI

  ''' <summary>The name of the drawing's default layer, which every drawing has.</summary>
  Public Const LayerZero As String = "0"


  ''' <summary>
  ''' An unset field holds 0, which is Red rather than ByLayer or ByBlock. Lime and LightGreen share
  ''' 80.
  ''' </summary>
  Public Enum PenColors
    ByLayer = -2
    ByBlock = -1
    Red = 0
    Yellow = 1
    Green = 2
    Cyan = 3
    Blue = 4
    Magenta = 5
    White = 6
    DarkGrey = 7
    Grey = 8
    Black = 249
    Lime = 80
    Violet = 211
    Pink = 10
    Orange = 30
    LightYellow = 50
    LightGreen = 80
    LightBlue = 150
    LightPurple = 190
    ''' <summary>
    ''' The names of the engine's pen indexes (ciPENn is pen n), and the default pen: Undefined and
    ''' ciPENColor draw with the layer's colour.
    ''' </summary>
    ciPEN0 = 0
    ciPEN1 = 1
    ciPEN4 = 4
    ciPEN5 = 5
    ciPEN8 = 8
    ciPEN80 = 80
    ciPENDarkRed = Red
    ciPENColor = ByLayer
    Undefined = ByLayer
    DarkGray = DarkGrey

      ''' <summary>Other names: black on white paper, light grey, the default (by layer).</summary>
      BlackWhite = 7
      LtGray = 9
      ''' <summary>The engine's bright blue, pen 150 (0, 127, 255).</summary>
      BrightBlue = 149
      [Default] = ByLayer
      ''' <summary>The program's own black for texts on previews: the black pen.</summary>
      TiBlack = Black
      ''' <summary>
      ''' Pens of the engine's 256-colour palette the electrical drawings name: sky blue (0, 191, 255),
      ''' dark orange (204, 102, 0), green-yellow (191, 255, 0) and lagoon blue (0, 204, 204).
      ''' </summary>
      BlueSky = 140
      DarkOrange = 32
      GreenYellow = 60
      BlueLagoon = 132
  End Enum

  ''' <remarks>
  ''' 07/15/2010 not used at the moment, not consistent with section 3.3 from white paper
  ''' </remarks>
  Public Enum LineTypes_OLD
    Solid = 0
    Dashed = 1
    End Enum

  ''' <remarks>
  ''' 07/15/2010 version used after section 3.3 from white paper confirmation
  ''' </remarks>
  Public Enum LineTypes
    ''' <summary>
    ''' No explicit values, so each member's number is its position from 0 (CENTER 0, INVISIBLE 31);
    ''' inserting or reordering members renumbers stored values.
    ''' </summary>
    CENTER
    DASHDOT
    DASHED
    HIDDEN
    HIDDEN2
    BORDER
    BORDER2
    BORDERX2
    CENTER2
    CENTERX2
    DASHDOT2
    DASHDOTX2
    DASHED2
    DASHEDX2
    DIVIDE
    DIVIDE2
    DIVIDEX2
    DOT
    DOT2
    DOTX2
    HIDDENX2
    PHANTOM
    PHANTOM2
    PHANTOMX2
    SOLID
    BYLAYER
    BYBLOCK
    DASHED0
    DOT0
    DASHDOT0
    DASHDOTDOT0
    INVISIBLE
    ''' <summary>
    ''' The line types of the older program's drawings, which ProjectConverterBase.ConvertVDLineType
    ''' maps from their stored codes. They follow INVISIBLE, so the members above keep their numbers.
    ''' </summary>
    Type00_DOTLONG
    Type01_DOTSHORT
    Type02_DASH05
    Type03_DASH10
    Type04_DASHER10
    Type05_Continuous
    Type06_DASHX2
    Type07_LOGM
    Type08_DOTSHORT
    Type09_DOTER15
    Type10_DOTER20
    Type11_DOTER20
    Type12_DASHER20
    Type13_DASHER15
    Type14_DASHER11
    Type15_DASH10
    Type16_DASH15
    Type17_DASH20
    Type18_DASH24
    Type19_DASH26
    Type20_RECTANGLE
    Type21_SOLIBEAM
    Type22_SEWAGEPIPE
    Type23_MANHOLE
    Type25_FLOWSYMBOLS
    Type26_PLINE
    TypeUnknown
      ''' <summary>A dashed (discontinuous) line.</summary>
      DiscontinueLine = DASHED
      SolidLine = SOLID
      ''' <summary>A continuous line: solid.</summary>
      Continuous = SOLID
  End Enum


#Region "Enum PaperSize "
  ''' <summary>
  ''' Numbered by position, A4 = 0 through Custom = 5, so A4 is the default and reordering changes
  ''' stored values.
  ''' </summary>
  Public Enum PaperSize
    A4
    A3
    A2
    A1
    A0
    Custom
  End Enum
#End Region

#Region "Enum PaperOrientation "
  Public Enum PaperOrientation
    Landscape
    Portrait
  End Enum
#End Region

  Public Enum Justify
    Aligned = 103
    Center = 6
    Fit = 105
    Left = 0
    Right = 2


  End Enum

  ''' <summary>
  ''' Horizontal text justification, numbered as the engine's VdConstHorJust, so a value can be
  ''' passed where the engine's justification is asked for.
  ''' </summary>
  Public Enum HorJustify
    Left = 0
    Middle = 1
    Right = 2
  End Enum

  ''' <summary>
  ''' Vertical text justification, numbered as the engine's VdConstVerJust.
  ''' </summary>
  Public Enum VerJustify
    Baseline = 0
    Bottom = 1
    Middle = 2
    Top = 3
  End Enum

  ''' <summary>
  ''' DWG and DXF members share one numbering; a value repeated across the groups would make two
  ''' versions indistinguishable.
  ''' </summary>
  Public Enum AutoCADVersions

    DWG2013 = 11
    DWG2010 = 10
    DWG2007 = 9
    DWG2004 = 8
    DWG2000 = 7
    DWG12 = 6

    DXF2010 = 12
    DXF2013 = 13
    DXF2004 = 1
    DXF2000 = 2
    DXF12 = 3
    ''' <summary>Other names for the DWG versions: R2000, and 2018 saved as the newest here (2013).</summary>
    R2000 = DWG2000
    vR2000 = DWG2000
    AutoCAD2018 = DWG2013
    ''' <summary>The version new drawings are saved in.</summary>
    CurrentDocumentVersion = DWG2013

  End Enum

  Public Enum LineIntersectionOption
    ''' <summary>
    ''' Consider both lines as infinite
    ''' </summary>
    ExtendBoth = 0
    ''' <summary>
    ''' Consider only the first lines as infinite
    ''' </summary>
    ExtendLine1 = 1
    ''' <summary>
    ''' Consider only the second lines as infinite
    ''' </summary>
    ExtendLine2 = 2
    ''' <summary>
    ''' Do not consider any line as infinite
    ''' </summary>
    DoNotExtend = 3
  End Enum


End Class
End Namespace
