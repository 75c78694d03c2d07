' Wraps a double and an integer unit code as properties that carry SchemaInfo. The value is stored
' in Unit and converted to ViewUnit through Units.UnitConverter when read. The Value setters in
' TDoubleC and TDoubleU replace infinities and NaN with schema bounds, then make Unit follow
' ViewUnit. TDoubleC serializes as invariant text with a unit suffix. TDoubleU serializes the bare
' stored number. TListDoubleU keeps its numbers in the view unit and converts the whole list in
' place whenever ViewUnit changes.
Imports System.Globalization
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem.Reflection

Namespace DataTypes
    ''' <summary>
    ''' Keeps one double whose unit is code 801 or 802, which it writes and reads as an "m" or "f"
    ''' suffix on the serialized text.
    ''' </summary>
    <Obsolete("This class is deprecated. Use the DataTypes.IHasUnit interface instead")>
    Public Class TDoubleC
        Implements ISerializableType, IHasSchemaInfo
        ''' <summary>
        ''' The serialize argument only sets the Serialize property; GetSchemaInfo always receives
        ''' False in that position.
        ''' </summary>
        Public Sub New(Optional ByVal value As Double = 0, Optional ByVal symbol As String = "", Optional ByVal Format As String = "", Optional Min As Object = Decimal.MinValue, Optional Max As Object = Decimal.MaxValue, Optional Increment As Object = 1, Optional ByVal OldFieldName As String = "", Optional ByVal Comments As String = "", Optional ByVal serialize As Boolean = True, Optional ByVal Category As String = "", Optional ByVal PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.Setup, Optional DisplayZeroValues As Boolean = False, Optional ResourceFile As String = "")
            Unit = 801
            ViewUnit = 801
            ' SchemaInfo must be assigned before Value is set, because the setter reads
            ' SchemaInfo.Min and Max for infinite or NaN input.
            _value = 0
            SchemaInfo = SchemaInfo.GetSchemaInfo(value, symbol, Format, Min, Max, Increment, OldFieldName, Comments, False, Category, PropertyType, DisplayZeroValues, ResourceFile)
            Me.Value = value
            Me.Serialize = serialize
            Unit = 801
            ViewUnit = 801
        End Sub
        Private _value As Double
        Public Property Serialize As Boolean Implements ISerializableType.Serialize
        Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
            Get
                ' Culture-invariant text plus a suffix, e.g. 2.5 with Unit 802 gives "2.5f". A
                ' unit other than 801 or 802 gets no suffix, and that text reads back as unit 801.
                Return _value.ToString(CultureInfo.InvariantCulture) & getUnitSuffix()
            End Get
            Set(value As Object)
                ' Only Unit comes from the suffix and ViewUnit is left alone, so reading "3f"
                ' while ViewUnit is 801 makes Value return 3 converted from 802 to 801.
                Me.Unit = getSuffixUnit(value.ToString)
                Me._value = getValueFromString(value.ToString)
            End Set
        End Property
        Private Function getValueFromString(ByVal value As String) As Double
            Dim ret As Double = 0
            ' Every "m" and "f" character is removed, not just the suffix. Exponents and group
            ' separators are accepted, e.g. "1e3m" parses to 1000. If parsing fails, ret is 0.
            Double.TryParse(value.Replace("m", "").Replace("f", ""), NumberStyles.Number Or NumberStyles.AllowExponent, CultureInfo.InvariantCulture, ret)
            Return ret
        End Function
        Private Function getUnitSuffix() As String
            Select Case Unit
                Case 801
                    Return "m"
                Case 802
                    Return "f"
                Case Else
                    Return ""
            End Select

        End Function
        Private Function getSuffixUnit(ByVal value As String) As Integer
            ' Any text not ending in "f", including text with no suffix, maps to 801.
            If value.EndsWith("f") Then
                Return 802
            Else
                Return 801
            End If
        End Function
        Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo
        ''' <summary>
        ''' The unit-type of the property. For example Distance, Angle etc.
        ''' </summary>
        Public Property Unit As Integer
        ''' <summary>
        ''' The unit that the property is currently being displayed as.
        ''' </summary>
        Public Property ViewUnit As Integer
        ''' <summary>
        ''' Value of the property
        ''' </summary>
        Public Property Value As Double
            Get
                ' Returns the stored number when both units agree; otherwise it converts from the
                ' stored unit to the display unit on every read without changing _value.
                If Unit = ViewUnit Then
                    Return _value
                Else
                    Return Units.UnitConverter.Convert(_value, Unit, ViewUnit)
                End If
            End Get
            Set(ByVal value As Double)
                Select Case True
                    Case Double.IsNegativeInfinity(value)
                        ' Infinities are replaced by the schema bounds; with the default bounds
                        ' these are Decimal.MinValue or MaxValue as doubles.
                        _value = Convert.ToDouble(SchemaInfo.Min)
                    Case Double.IsPositiveInfinity(value)
                        _value = Convert.ToDouble(SchemaInfo.Max)
                    Case Double.IsNaN(value)
                        ' NaN becomes 0 clamped into [Min, Max]: Min 5 and Max 10 give 5, and Min
                        ' -3 and Max 10 give 0.
                        _value = Convert.ToDouble(Math.Min(Math.Max(0, SchemaInfo.Min), SchemaInfo.Max))
                    Case Else
                        _value = value
                End Select
                ' The assigned number is taken to be in the display unit. With Unit 801 and
                ' ViewUnit 802, setting 3 stores 3 and makes Unit 802, so a later read returns 3
                ' unconverted.
                Unit = ViewUnit
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Holds a double in a caller-chosen unit code. The code -1 means no unit.
    ''' </summary>
    Public Class TDoubleU
        Implements ISerializableType, IHasSchemaInfo, IHasUnit
        Public Sub New(Optional ByVal value As Double = 0, Optional ByVal unit As Integer = -1, Optional ByVal symbol As String = "", Optional ByVal Format As String = "", Optional Min As Object = Decimal.MinValue, Optional Max As Object = Decimal.MaxValue, Optional Increment As Object = 1, Optional ByVal OldFieldName As String = "", Optional ByVal Comments As String = "", Optional ByVal serialize As Boolean = True, Optional ByVal Category As String = "", Optional ByVal PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.Setup, Optional DisplayZeroValues As Boolean = False, Optional ResourceFile As String = "", Optional showInProperties As Boolean = False, Optional IsLibraryFieldLater As Boolean = False)
            ' ShowInProperties and IsLibraryFieldLater are read-only, so the constructor is the
            ' only place they are set.
            Me.ShowInProperties = showInProperties
            Me.IsLibraryFieldLater = IsLibraryFieldLater
            ' Both units are -1 while Value is first assigned, so the setter leaves Unit at -1.
            ' Only afterwards do both units take the given code, which means the number is stored
            ' as given without any conversion.
            Me.Unit = -1
            _viewUnit = -1
            _value = 0
            SchemaInfo = SchemaInfo.GetSchemaInfo(value, symbol, Format, Min, Max, Increment, OldFieldName, Comments, False, Category, PropertyType, DisplayZeroValues, ResourceFile)
            Me.Value = value
            Me.Serialize = serialize
            Me.Unit = unit
            ViewUnit = unit
        End Sub
        ''' <summary>
        ''' True for a value the user sets among the element's properties (the snap step), and for a
        ''' value kept with the element now that is to come from a library later.
        ''' </summary>
        Public ReadOnly Property ShowInProperties As Boolean
        Public ReadOnly Property IsLibraryFieldLater As Boolean
        Private _value As Double
        Public Property Serialize As Boolean Implements ISerializableType.Serialize
        Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
            Get
                ' Gives the raw stored number in Unit, without conversion to ViewUnit. The setter
                ' likewise replaces only the number and leaves both units as they are.
                Return _value
            End Get
            Set(value As Object)
                _value = CDbl(value)
            End Set
        End Property
        Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo
        ''' <summary>
        ''' The unit-type of the property. For example Distance, Angle etc.
        ''' </summary>
        Public Property Unit As Integer Implements IHasUnit.Unit
        ''' <summary>
        ''' The unit that the property is currently being displayed as.
        ''' </summary>
        Private _viewUnit As Integer
        Public Property ViewUnit As Integer Implements IHasUnit.ViewUnit
            Get
                Return _viewUnit
            End Get
            Set(Value As Integer)
                _viewUnit = Value
            End Set
        End Property
        Public ReadOnly Property UnitText(Optional inBrackets As Boolean = False, Optional lViewUnit As Boolean = True) As String Implements IHasUnit.UnitText
            Get
                ' IIf chooses ViewUnit when lViewUnit is True and Unit otherwise. A unit of -1
                ' yields an empty string instead of a description.
                Dim u As Integer = CInt(IIf(lViewUnit, ViewUnit, Unit))
                If u = -1 Then Return ""
                Return Units.UnitConverter.GetUnitDescription(u, inBrackets)
            End Get
        End Property
        ''' <summary>
        ''' The number in the stored Unit, bypassing the view conversion that Value applies.
        ''' </summary>
        Public ReadOnly Property SavedUnitValue As Double
            Get
                Return _value
            End Get
        End Property

        ''' <summary>
        ''' Value of the property
        ''' </summary>
        Public Property Value As Double
            Get
                If Unit = ViewUnit Then
                    Return _value
                Else
                    Return Units.UnitConverter.Convert(_value, Unit, ViewUnit)
                End If
            End Get
            Set(ByVal value As Double)
                Select Case True
                    Case Double.IsNegativeInfinity(value)
                        _value = Convert.ToDouble(SchemaInfo.Min)
                    Case Double.IsPositiveInfinity(value)
                        _value = Convert.ToDouble(SchemaInfo.Max)
                    Case Double.IsNaN(value)
                        _value = Convert.ToDouble(Math.Min(Math.Max(0, SchemaInfo.Min), SchemaInfo.Max))
                    Case Else
                        _value = value
                End Select
                Me.Unit = ViewUnit
            End Set
        End Property
        ''' <summary>
        ''' Setting both units first means the Value setter stores nValue unconverted and Unit ends
        ''' equal to the given code, e.g. SetValue(4, u) makes Value and SavedUnitValue both 4.
        ''' </summary>
        Public Sub SetValue(nValue As Double, Unit As Integer)
            Me.Unit = Unit
            ViewUnit = Unit
            Me.Value = nValue
        End Sub
        ''' <summary>
        ''' Used for treeview node setting
        ''' </summary>
        Public ReadOnly Property TreeNodeLabel(ByVal Name As String) As String Implements IHasUnit.TreeNodeLabel
            Get
                Dim defaultUnit As String = String.Format("[{0}]", Units.UnitConverter.GetUnitDescription(Unit, False))
                Dim viewUnitText As String = String.Format("[{0}]", Units.UnitConverter.GetUnitDescription(ViewUnit, False))
                ' Shows the converted Value in the view unit. When the units differ, the stored
                ' number and its unit follow in parentheses, with no space between the number and
                ' its bracket.
                Dim nodeLabel As String = String.Format("{0}={1} {2}", Name, Value.ToString(SchemaInfo.Format), viewUnitText)
                If ViewUnit <> Unit Then nodeLabel &= String.Format("  ({0}{1})", _value.ToString(SchemaInfo.Format), defaultUnit)
                Return nodeLabel
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Holds a list of doubles that always share one unit. Unlike TDoubleU, it keeps Unit equal to
    ''' ViewUnit by converting the stored numbers themselves.
    ''' </summary>
    Public Class TListDoubleU
        Implements ISerializable
        Implements IHasUnit
        Implements IHasSchemaInfo
        ''' <summary>
        ''' Each instance gets a new Guid when it is constructed.
        ''' </summary>
        Public Property guid As Guid = Guid.NewGuid Implements ISerializable.guid

        ''' <summary>
        ''' This constructor leaves Unit and ViewUnit at their initial -1, so the list has no unit.
        ''' </summary>
        Public Sub New()
            MyBase.new()
            SchemaInfo = SchemaInfo.GetSchemaInfo(0)
        End Sub
        Public Sub New(unit As Integer, Optional values As Double() = Nothing, Optional ByVal symbol As String = "", Optional ByVal Format As String = "", Optional ByVal oldFieldName As String = "", Optional ByVal Comments As String = "", Optional ByVal Category As String = "")
            MyBase.new()
            ' Unit is set before ViewUnit, so the ViewUnit setter sees equal units and converts
            ' nothing. The given values are then added as they are, and are taken to be in that
            ' unit.
            Me.Unit = unit
            ViewUnit = unit
            If values IsNot Nothing Then Me.Values.AddRange(values)
            SchemaInfo = SchemaInfo.GetSchemaInfo(0, symbol, Format, oldFieldName:=oldFieldName, Comments:=Comments, Category:=Category)
        End Sub

        Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo
        ''' <summary>
        ''' The unit-type of the property. For example Distance, Angle etc.
        ''' </summary>
        Private _Unit As New TInteger(-1, "", "")
        ''' <summary>
        ''' Setting Unit directly only relabels the numbers and does not convert them.
        ''' </summary>
        Public Property Unit As Integer Implements IHasUnit.Unit
            Get
                Return _Unit.Value
            End Get
            Set(ByVal value As Integer)
                _Unit.Value = value
            End Set
        End Property
        ''' <summary>
        ''' The unit that the property is currently being displayed as.
        ''' </summary>
        Private _ViewUnit As New TInteger(-1, "", "")
        Public Property ViewUnit As Integer Implements IHasUnit.ViewUnit
            Get
                Return _ViewUnit.Value
            End Get
            Set(ByVal value As Integer)
                _ViewUnit.Value = value
                ' Comparing against the current Unit decides whether the stored numbers need
                ' rescaling.
                Dim conversionNeeded As Boolean = _ViewUnit.Value <> Me.Unit
                If conversionNeeded = True Then
                    'convert values to the new unit:
                    For i As Integer = 0 To _Values.Count - 1
                        ' Each number is converted in place from the old Unit to the new code,
                        ' e.g. [2, 3] in 801 become their 802 equivalents. Unit is then set to
                        ' match, so later reads need no conversion.
                        _Values(i) = Units.UnitConverter.Convert(_Values(i), Me.Unit, value)
                    Next
                    Me.Unit = value
                End If
            End Set
        End Property
        Public ReadOnly Property UnitText(Optional inBrackets As Boolean = False, Optional lViewUnit As Boolean = True) As String Implements IHasUnit.UnitText
            Get
                Dim selectedUnit As Integer = CInt(IIf(lViewUnit, ViewUnit, Unit))
                ' -1 means no unit, so the text is empty.
                If selectedUnit = -1 Then Return ""
                Return Units.UnitConverter.GetUnitDescription(selectedUnit, inBrackets)
            End Get
        End Property

        ''' <summary>
        ''' Used for treeview node setting: the name and the values, which the list keeps in the
        ''' view unit, for example "Lengths=2; 3.5 [m]".
        ''' </summary>
        Public ReadOnly Property TreeNodeLabel(ByVal Name As String) As String Implements IHasUnit.TreeNodeLabel
            Get
                Return String.Format("{0}={1} [{2}]", Name, String.Join("; ", _Values.Select(Function(v) v.ToString(SchemaInfo.Format))), Units.UnitConverter.GetUnitDescription(ViewUnit, False))
            End Get
        End Property

        Private _Values As New TList(Of Double)
        ''' <summary>
        ''' Returns the list object itself, so callers can add or change numbers directly. Such
        ''' numbers should be in the current Unit, because the next ViewUnit change converts them
        ''' along with the rest.
        ''' </summary>
        Public ReadOnly Property Values As ExtendedList(Of Double)
            Get
                Return _Values
            End Get
        End Property

    End Class
End Namespace
