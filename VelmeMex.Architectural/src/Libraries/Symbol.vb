' Describes one symbol of the symbols library as a Guid plus a set of typed value wrappers
' (TString, TDouble, TBoolean) and a dictionary of names by language. Each public property only
' reads or writes the Value of its own wrapper, so the class adds no checks, conversions or links
' between values. The wrappers are created with the object and never replaced; only their values
' change. The guid, through ISerializable, is the one member whose field can be swapped.
Imports VelmeMex.DataTypes

Namespace Libraries
''' <summary>
''' A symbol drawing kept in a folder of the symbols library: the block it inserts, its names in
''' each language, its size and how it is placed (height, rotation and snapping on walls and cables).
''' </summary>
Public Class Symbol
    Implements ISerializable

    ''' <summary>
    ''' Each new instance gets a fresh Guid; the setter below can overwrite it with an existing one,
    ''' since it is the only field not marked ReadOnly.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' The dictionary instance is fixed for the symbol's life; callers change its entries through
    ''' Names, they cannot replace it.
    ''' </summary>
    Private ReadOnly _Names As New TDictionary(Of String, String)
    ''' <summary>
    ''' The wrapper fields are ReadOnly, so a setter writes into the same wrapper object rather than
    ''' swapping it. New symbols start at False, 0 or "" as given here.
    ''' </summary>
    Private ReadOnly _AutoRotateOnWall As New TBoolean(False)
    Private ReadOnly _BlockLX As New TDouble(0)
    Private ReadOnly _BlockName As New TString("")
    Private ReadOnly _BlockRX As New TDouble(0)
    Private ReadOnly _BlockY As New TDouble(0)
    Private ReadOnly _Comments As New TString("")
    Private ReadOnly _ConnectionHeight As New TDouble(0)
    Private ReadOnly _DimensionDepth As New TDouble(0)
    Private ReadOnly _DimensionHeight As New TDouble(0)
    Private ReadOnly _DimensionWidth As New TDouble(0)
    Private ReadOnly _HeightAboveFloor As New TDouble(0)
    Private ReadOnly _IEC_No As New TString("")
    Private ReadOnly _NoOfAttributes As New TDouble(0)
    Private ReadOnly _SnapOnCables As New TBoolean(False)
    Private ReadOnly _SnapOnWalls As New TBoolean(False)
    Private ReadOnly _Weight As New TDouble(0)

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    ''' <summary> The symbol's name in each language, by language name ("English", "Greek"). </summary>
    Public ReadOnly Property Names As TDictionary(Of String, String)
        Get
            ' Returns the live dictionary, not a copy, so adding or removing a language here
            ' changes the symbol itself.
            Return _Names
        End Get
    End Property

    Public Property AutoRotateOnWall As Boolean
        Get
            ' Like every property below, this only forwards to the wrapper's Value: setting
            ' BlockLX to 2.5 stores 2.5 in _BlockLX and reading it gives back 2.5, with no range
            ' check.
            Return _AutoRotateOnWall.Value
        End Get
        Set(value As Boolean)
            _AutoRotateOnWall.Value = value
        End Set
    End Property

    Public Property BlockLX As Double
        Get
            Return _BlockLX.Value
        End Get
        Set(value As Double)
            _BlockLX.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The empty string is the default, so a new symbol names no block until this is set.
    ''' </summary>
    Public Property BlockName As String
        Get
            Return _BlockName.Value
        End Get
        Set(value As String)
            _BlockName.Value = value
        End Set
    End Property

    Public Property BlockRX As Double
        Get
            Return _BlockRX.Value
        End Get
        Set(value As Double)
            _BlockRX.Value = value
        End Set
    End Property

    Public Property BlockY As Double
        Get
            Return _BlockY.Value
        End Get
        Set(value As Double)
            _BlockY.Value = value
        End Set
    End Property

    Public Property Comments As String
        Get
            Return _Comments.Value
        End Get
        Set(value As String)
            _Comments.Value = value
        End Set
    End Property

    Public Property ConnectionHeight As Double
        Get
            Return _ConnectionHeight.Value
        End Get
        Set(value As Double)
            _ConnectionHeight.Value = value
        End Set
    End Property

    Public Property DimensionDepth As Double
        Get
            Return _DimensionDepth.Value
        End Get
        Set(value As Double)
            _DimensionDepth.Value = value
        End Set
    End Property

    Public Property DimensionHeight As Double
        Get
            Return _DimensionHeight.Value
        End Get
        Set(value As Double)
            _DimensionHeight.Value = value
        End Set
    End Property

    Public Property DimensionWidth As Double
        Get
            Return _DimensionWidth.Value
        End Get
        Set(value As Double)
            _DimensionWidth.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here ties it to ConnectionHeight or DimensionHeight, which are kept
    ''' separately.
    ''' </summary>
    Public Property HeightAboveFloor As Double
        Get
            Return _HeightAboveFloor.Value
        End Get
        Set(value As Double)
            _HeightAboveFloor.Value = value
        End Set
    End Property

    Public Property IEC_No As String
        Get
            Return _IEC_No.Value
        End Get
        Set(value As String)
            _IEC_No.Value = value
        End Set
    End Property

    Public Property NoOfAttributes As Double
        Get
            Return _NoOfAttributes.Value
        End Get
        Set(value As Double)
            _NoOfAttributes.Value = value
        End Set
    End Property

    Public Property SnapOnCables As Boolean
        Get
            Return _SnapOnCables.Value
        End Get
        Set(value As Boolean)
            _SnapOnCables.Value = value
        End Set
    End Property

    ''' <summary>
    ''' SnapOnWalls, SnapOnCables and AutoRotateOnWall are three independent flags, each False by
    ''' default; setting one leaves the others unchanged.
    ''' </summary>
    Public Property SnapOnWalls As Boolean
        Get
            Return _SnapOnWalls.Value
        End Get
        Set(value As Boolean)
            _SnapOnWalls.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a plain Double in whatever unit the caller uses; no conversion happens here.
    ''' </summary>
    Public Property Weight As Double
        Get
            Return _Weight.Value
        End Get
        Set(value As Double)
            _Weight.Value = value
        End Set
    End Property
End Class
End Namespace
