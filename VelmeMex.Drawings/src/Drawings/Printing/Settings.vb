' Holds a drawing's print layout: paper size in millimetres, the drawing's scale and bottom-left
' position on the paper, the form to use, and the legend's scale, position and visibility, as read
' by Prepare.Place and vdPrintExtensions.AdjustFrom. Setting the paper size, either position,
' LegendScale or LegendVisible clears NeverSetBefore, but setting Scale or Form does not, so the
' flag tells whether any of those setters has run since construction or Clear.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Namespace Drawings.Printing
Public Class Settings
    Implements VelmeMex.DataTypes.ISerializable


    Private Const MinScale As Double = 1 / 1000 '  --  mm -> meter 
    Private Const MaxScale As Double = 999
    Private _Scale As New TDouble
    Private _Form As New FormFile()
    Private _PaperWidth As New TDouble
    Private _PaperHeight As New TDouble
    Private _DocumentPosition As New Point
    Private _LegendScale As New TDouble(-1)
    Private _LegendPosition As New Point
    Private _LegendVisible As New TBoolean(True)
    Private _NeverSetBefore As New TBoolean(True)
    ''' <summary>
    ''' Scale makes the drawing span 90% of the paper width once its width is multiplied by 1000: a
    ''' document 2 wide on 297 mm paper gives 297*0.9/2000 = 0.13365. The legend is scaled to the
    ''' given share of the paper width (297*0.2/50 = 1.188 for a legend 50 wide) and placed at x =
    ''' 297*(0.95-0.2) = 222.75, so its right edge ends at 95% of the width. A legend width of zero
    ''' or less leaves LegendScale unchanged.
    ''' </summary>
    Public Sub SetDefaultValues(ByVal sFormFile As String,
                                ByVal PaperWidth_mm As Double,
                                ByVal PaperHeight_mm As Double,
                                ByVal DocumentWidth As Double,
                                ByVal DocumentHeigth As Double,
                                ByVal LegendWidth As Double,
                                ByVal LegendHeight As Double,
                                Optional ByVal LegendWidth_As_PaperWidthPercent As Double = 0.2)
        Me.PaperWidth = PaperWidth_mm
        Me.PaperHeight = PaperHeight_mm
        Dim DocWidth = DocumentWidth * 1000
        Dim DocHeight = DocumentHeigth * 1000
        Me.Scale = PaperWidth_mm * 0.9 / DocWidth
        If LegendWidth > 0 Then Me.LegendScale = Me.PaperWidth * LegendWidth_As_PaperWidthPercent / LegendWidth
        Me.LegendPosition = New Point(Me.PaperWidth * (0.95 - LegendWidth_As_PaperWidthPercent), 50)
        Me.DocumentPosition = New Point(10, 30)
    End Sub
    ''' <summary>
    ''' Fields are written directly so that the setters don't clear NeverSetBefore, which is set
    ''' back to True, while Scale, Form and guid are left as they are. The positions are zeroed in
    ''' place, so any Point object that was passed to DocumentPosition or LegendPosition is zeroed
    ''' too.
    ''' </summary>
    Public Sub Clear()
        _PaperWidth.Value = 0
        _PaperHeight.Value = 0
        _DocumentPosition.X = 0
        _DocumentPosition.Y = 0
        _LegendScale.Value = 5
        _LegendPosition.X = 0
        _LegendPosition.Y = 0
        _LegendVisible.Value = True
        _NeverSetBefore.Value = True
    End Sub
    Public Property Form As FormFile
        Get
            Return _Form
        End Get
        Set(value As FormFile)
            _Form = value
        End Set
    End Property
    ''' <summary>
    ''' Landscape and Portrait are both False when width equals height, as after Clear.
    ''' </summary>
    Public ReadOnly Property Landscape As Boolean
        Get
            Return _PaperWidth.Value > _PaperHeight.Value
        End Get
    End Property
    Public ReadOnly Property Portrait As Boolean
        Get
            Return _PaperWidth.Value < _PaperHeight.Value
        End Get
    End Property
    Public Property Scale As Double
        Get
            Return _Scale.Value
        End Get
        Set(value As Double)
            _Scale.Value = value
        End Set
    End Property

    Public Property LegendVisible As Boolean
        Get
            Return _LegendVisible.Value
        End Get
        Set(value As Boolean)
            _LegendVisible.Value = value
            _NeverSetBefore.Value = False
        End Set
    End Property


    Public Property LegendScale As Double
        Get
            Return _LegendScale.Value
        End Get
        Set(value As Double)
            _LegendScale.Value = value
            _NeverSetBefore.Value = False
        End Set
    End Property


    Public Property PaperWidth As Double
        Get
            Return _PaperWidth.Value
        End Get
        Set(value As Double)
            _PaperWidth.Value = value
            _NeverSetBefore.Value = False
        End Set
    End Property
    Public Property PaperHeight As Double
        Get
            Return _PaperHeight.Value
        End Get
        Set(value As Double)
            _PaperHeight.Value = value
            _NeverSetBefore.Value = False
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the held Point itself, so changing its X or Y changes the settings
    ''' without clearing NeverSetBefore.
    ''' </summary>
    Public Property DocumentPosition As Point
        Get
            Return _DocumentPosition
        End Get
        Set(value As Point)
            _DocumentPosition = value
            _NeverSetBefore.Value = False
        End Set
    End Property
    Public Property LegendPosition As Point
        Get
            Return _LegendPosition
        End Get
        Set(value As Point)
            _LegendPosition = value
            _NeverSetBefore.Value = False
        End Set
    End Property
    Public ReadOnly Property NeverSetBefore As Boolean
        Get
            Return _NeverSetBefore.Value
        End Get
    End Property

    ''' <summary>
    ''' Each instance gets a new Guid as its ISerializable identity, which can be replaced through
    ''' guid.
    ''' </summary>
    Protected _guid As System.Guid = System.Guid.NewGuid


    Public Property guid As System.Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As System.Guid)
            _guid = value
        End Set
    End Property
End Class
End Namespace
