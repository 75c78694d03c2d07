' FinShading keeps the shading settings for the left and right sides of one surface: for each side
' a type, a shading element, a shade line, notes, and heating and cooling factors, plus combined
' totals. Most values sit in typed wrapper fields (TInteger, TDouble, TString, ObjectReference)
' behind plain properties. The shade lines and the surface footprint drive the angle properties
' and the fin line builders. Copying between instances goes through the shared PropertiesToCopy
' name list by reflection, and ApplyTo turns that list into UndoableChange records.
' UpdateFactorValues must be called after the side factors change, because the totals are stored
' and not computed on read.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Elements

  Public Class FinShading
    Implements ISerializable

    ''' <summary>
    ''' Each instance gets a new Guid, and Clone and SetValuesTo leave it alone; the setter exists
    ''' for ISerializable.
    ''' </summary>
    Private _guid As System.Guid = System.Guid.NewGuid()
    ''' <summary>
    ''' The parameterless constructor leaves this reference empty, so the angle and fin line members
    ''' need the other constructor or a surface set later.
    ''' </summary>
    Private _Surface As New ObjectReference

    ''' <summary>
    ''' The value 1 becomes the initial ShadingType through LeftType; the right side uses the same
    ''' default.
    ''' </summary>
    Private _LeftType As New TInteger(value:=1)
    Private _LeftShadingElement As New ObjectReference
    ''' <summary>
    ''' The shade lines are plain fields, not wrappers, and Clone and SetValuesTo give them separate
    ''' handling.
    ''' </summary>
    Private _LeftShadeLine As Line
    Private _LeftNotes As New TString(PropertyType:=SchemaInfo.PropType.MultilineText)

    Private _RightType As New TInteger(value:=1)
    Private _RightShadingElement As New ObjectReference
    Private _RightShadeLine As Line
    Private _RightNotes As New TString(PropertyType:=SchemaInfo.PropType.MultilineText)

    Private _UserModification As New TString(PropertyType:=SchemaInfo.PropType.MultilineText)
    Private _FactorLeftHeating As New TDouble(value:=0)
    Private _FactorLeftCooling As New TDouble(value:=0)
    Private _FactorRightHeating As New TDouble(value:=0)
    Private _FactorRightCooling As New TDouble(value:=0)
    ''' <summary>
    ''' Both totals start at 0 and hold the products that UpdateFactorValues writes.
    ''' </summary>
    Private _FactorHeating As New TDouble(value:=0)
    Private _FactorCooling As New TDouble(value:=0)

    Public Sub New()

    End Sub

    Public Sub New(surface As Surface)
      _Surface.Obj = surface
    End Sub

    ''' <summary>
    ''' The totals are set straight to factor here, not multiplied: with factor 0.8 FactorCooling is
    ''' 0.8, and a later UpdateFactorValues would change it to 0.64.
    ''' </summary>
    Public Shared Function DirectValues(surface As Surface, ByVal factor As Double, ByVal notes As String) As FinShading
      Dim shading As FinShading = New FinShading(surface)
      shading.LeftType = Enums.ShadingType.DirectValues
      shading.RightType = Enums.ShadingType.DirectValues
      shading.FactorLeftCooling = factor
      shading.FactorLeftHeating = factor
      shading.FactorRightCooling = factor
      shading.FactorRightHeating = factor
      shading.FactorHeating = factor
      shading.FactorCooling = factor
      shading.LeftNotes = notes
      shading.RightNotes = notes
      Return shading
    End Function

#Region "Serialize"

    Public Property guid As System.Guid Implements ISerializable.Guid
      Get
        Return _guid
      End Get
      Set(ByVal Value As System.Guid)
        _guid = Value
      End Set
    End Property

#End Region

    Public ReadOnly Property Surface As Surface
      Get
        Return _Surface.Obj
      End Get
    End Property

    Public Property LeftType As VelmeMex.Architectural.Enums.ShadingType
      Get
        Return _LeftType.Value
      End Get
      Set(value As VelmeMex.Architectural.Enums.ShadingType)
        _LeftType.Value = value
      End Set
    End Property

    Public Property LeftShadingElement As Element
      Get
        Return _LeftShadingElement.Obj
      End Get
      Set(value As Element)
        _LeftShadingElement.Obj = value
      End Set
    End Property

    ''' <summary>
    ''' The end of the shade line is projected onto the footprint line, extended to infinity. The
    ''' angle is atan of its distance from that projection over the projection's distance from the
    ''' footprint midpoint: 3 and 4 give atan(0.75) ≈ 0.6435 rad. If the projection is Nothing the
    ''' result is 0.
    ''' </summary>
    Public ReadOnly Property LeftShadeAngleRad As Double
      Get
        Dim pointOnRoof As Point = LeftShadeLine.ToPoint.GetProjection(Surface.FootPrint,
                                                                      ExtendLineToInfinity:=True)
        If pointOnRoof Is Nothing Then Return 0
        Dim verticalDistance = pointOnRoof.Distance2D(LeftShadeLine.ToPoint)
        Dim groundDistance = pointOnRoof.Distance2D(Surface.FootPrint.MidPoint)
        Dim angleValue As Double = verticalDistance / groundDistance
        Return Math.Atan(angleValue)
      End Get
    End Property

    ''' <summary>
    ''' CInt rounds the degrees to a whole number, so 0.6435 rad gives 36.87° and then 37, returned
    ''' as Double.
    ''' </summary>
    Public ReadOnly Property LeftShadeAngleDegrees As Double
      Get
        Return CInt(Geometry.Angle.RToD(LeftShadeAngleRad, False))
      End Get
    End Property

    Public Property LeftShadeLine As Line
      Get
        Return _LeftShadeLine
      End Get
      Set(value As Line)
        _LeftShadeLine = value
      End Set
    End Property

    Public Property RightType As VelmeMex.Architectural.Enums.ShadingType
      Get
        Return _RightType.Value
      End Get
      Set(value As VelmeMex.Architectural.Enums.ShadingType)
        _RightType.Value = value
      End Set
    End Property

    Public Property RightShadingElement As Element
      Get
        Return _RightShadingElement.Obj
      End Get
      Set(value As Element)
        _RightShadingElement.Obj = value
      End Set
    End Property

    ''' <summary>
    ''' Same computation as LeftShadeAngleRad, using RightShadeLine.
    ''' </summary>
    Public ReadOnly Property RightShadeAngleRad As Double
      Get
        Dim pointOnRoof As Point = RightShadeLine.ToPoint.GetProjection(Surface.FootPrint,
                                                                      ExtendLineToInfinity:=True)
        If pointOnRoof Is Nothing Then Return 0
        Dim verticalDistance = pointOnRoof.Distance2D(RightShadeLine.ToPoint)
        Dim groundDistance = pointOnRoof.Distance2D(Surface.FootPrint.MidPoint)
        Dim angleValue As Double = verticalDistance / groundDistance
        Return Math.Atan(angleValue)
      End Get
    End Property

    ''' <summary>
    ''' The Double from RToD is narrowed to Integer on return, so this gives whole degrees like the
    ''' left version, but as Integer.
    ''' </summary>
    Public ReadOnly Property RightShadeAngleDegrees As Integer
      Get
        Return Geometry.Angle.RToD(RightShadeAngleRad, False)
      End Get
    End Property

    Public Property RightShadeLine As Line
      Get
        Return _RightShadeLine
      End Get
      Set(value As Line)
        _RightShadeLine = value
      End Set
    End Property

    Public Property FactorLeftHeating As Double
      Get
        Return _FactorLeftHeating.Value
      End Get
      Set(value As Double)
        _FactorLeftHeating.Value = value
      End Set
    End Property

    Public Property FactorLeftCooling As Double
      Get
        Return _FactorLeftCooling.Value
      End Get
      Set(value As Double)
        _FactorLeftCooling.Value = value
      End Set
    End Property

    Public Property LeftNotes As String
      Get
        Return _LeftNotes.Value
      End Get
      Set(value As String)
        _LeftNotes.Value = value
      End Set
    End Property

    Public Property RightNotes As String
      Get
        Return _RightNotes.Value
      End Get
      Set(value As String)
        _RightNotes.Value = value
      End Set
    End Property

    Public Property FactorRightHeating As Double
      Get
        Return _FactorRightHeating.Value
      End Get
      Set(value As Double)
        _FactorRightHeating.Value = value
      End Set
    End Property

    Public Property FactorRightCooling As Double
      Get
        Return _FactorRightCooling.Value
      End Get
      Set(value As Double)
        _FactorRightCooling.Value = value
      End Set
    End Property

    Public Property FactorHeating As Double
      Get
        Return _FactorHeating.Value
      End Get
      Set(value As Double)
        _FactorHeating.Value = value
      End Set
    End Property

    Public Property FactorCooling As Double
      Get
        Return _FactorCooling.Value
      End Get
      Set(value As Double)
        _FactorCooling.Value = value
      End Set
    End Property

    ''' <summary>
    ''' Sides with no line are dropped, so this gives zero, one or two lines, left first.
    ''' </summary>
    Public ReadOnly Property ShadeLines As IEnumerable(Of Line)
      Get
        Dim lines As New List(Of Line)
        lines.Add(LeftShadeLine)
        lines.Add(RightShadeLine)
        Return lines.Where(Function(l) l IsNot Nothing)
      End Get
    End Property

    Public Property UserModification As String
      Get
        Return _UserModification.Value
      End Get
      Set(value As String)
        _UserModification.Value = value
      End Set
    End Property

    Public Shared ReadOnly Property PropertiesToCopy As String()
      Get
        Return _PropertiesToCopy
      End Get
    End Property
    ''' <summary>
    ''' Each name must match a public property exactly, because GetProperty returns Nothing for an
    ''' unknown name and the reflective copy would then fail. Surface and guid are not listed, so
    ''' copies keep their own.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Shared _PropertiesToCopy As String() = New String _
      () {"LeftType", "LeftShadeLine", "LeftShadingElement", "LeftNotes",
                                "RightType", "RightShadeLine", "RightShadingElement", "RightNotes",
                                "FactorLeftHeating", "FactorLeftCooling",
                                "FactorRightHeating", "FactorRightCooling",
                                "FactorHeating", "FactorCooling", "UserModification"}


    ''' <summary>
    ''' The loop first hands over Me's Line instances. The two lines after it then replace them with
    ''' the result of Copy(), or Nothing.
    ''' </summary>
    Public Sub SetValuesTo(other As FinShading)
      For Each propertyName As String In PropertiesToCopy
        other.[GetType].GetProperty(propertyName).SetValue(other, Me.[GetType].GetProperty(propertyName).GetValue(Me))
      Next
      other.LeftShadeLine = LeftShadeLine?.Copy()
      other.RightShadeLine = RightShadeLine?.Copy()
    End Sub

    ''' <summary>
    ''' The clone shares Me's surface but has its own Guid, and its shade lines are set from Copy()
    ''' as in SetValuesTo.
    ''' </summary>
    Public Function Clone() As FinShading
      Dim copy As FinShading = New FinShading(surface:=Surface)
      For Each propertyName As String In PropertiesToCopy
        copy.[GetType].GetProperty(propertyName).SetValue(copy, Me.[GetType].GetProperty(propertyName).GetValue(Me))
      Next
      copy.LeftShadeLine = LeftShadeLine?.Copy()
      copy.RightShadeLine = RightShadeLine?.Copy()
      Return copy
    End Function

    ''' <summary>
    ''' The Select is lazy, so each value is read from Me when the result is enumerated, not when
    ''' ApplyTo is called. There is one change per listed name, and the changes carry Me's Line
    ''' instances.
    ''' </summary>
    Public Function ApplyTo(other As FinShading) As IEnumerable(Of UndoableChange)
      Return PropertiesToCopy.
             Select(Function(p) New UndoableChange(other, p,
                                                   other.GetType().GetProperty(p).GetValue(Me),
                                                   Nothing, ""))
    End Function

    ''' <summary>
    ''' The result is either one change that sets the surface's FinShading property, or the
    ''' per-property changes on the shading the surface already has.
    ''' </summary>
    Public Function ApplyTo(surface As Surface) As IEnumerable(Of UndoableChange)
      If surface.FinShading Is Nothing Then
        ' The surface receives a copy bound to it, not Me itself.
        Dim res As New FinShading(surface)
        SetValuesTo(res)
        Return {New UndoableChange(surface, "FinShading", res, Nothing, "")}
      Else
        Return ApplyTo(surface.FinShading)
      End If
    End Function

    ''' <summary>
    ''' FromPoint of the footprint and the end of the shade line are each placed on a side of the
    ''' surface's OutVector. If they are on the same side, the fin starts at FromPoint, otherwise at
    ''' ToPoint, and it runs to the end of the shade line.
    ''' </summary>
    Public Function GetLeftFinLine() As Line
      If LeftShadeLine Is Nothing Then Return Nothing
      Dim surfaceSide As Line.PointSide = Surface.OutVector.GetPointSide(Surface.FootPrint.FromPoint)
      Dim shadeLineSide As Line.PointSide = Surface.OutVector.GetPointSide(LeftShadeLine.ToPoint)
      Dim shadingFromPoint As VelmeMex.Geometry.Point =
          If(shadeLineSide = surfaceSide, Surface.FootPrint.FromPoint, Surface.FootPrint.ToPoint)
      Return New VelmeMex.Geometry.Line(shadingFromPoint, LeftShadeLine.ToPoint, "")
    End Function

    ''' <summary>
    ''' Mirrors GetLeftFinLine, using RightShadeLine.
    ''' </summary>
    Public Function GetRightFinLine() As Line
      If RightShadeLine Is Nothing Then Return Nothing
      Dim surfaceSide As Line.PointSide = Surface.OutVector.GetPointSide(Surface.FootPrint.FromPoint)
      Dim shadeLineSide As Line.PointSide = Surface.OutVector.GetPointSide(RightShadeLine.ToPoint)
      Dim shadingFromPoint As Point =
          If(shadeLineSide = surfaceSide, Surface.FootPrint.FromPoint, Surface.FootPrint.ToPoint)
      Return New VelmeMex.Geometry.Line(shadingFromPoint, RightShadeLine.ToPoint, "")
    End Function

    ''' <summary>
    ''' The side factors multiply: left cooling 0.9 and right cooling 0.8 give FactorCooling 0.72.
    ''' </summary>
    Public Sub UpdateFactorValues()
      FactorCooling = FactorLeftCooling * FactorRightCooling
      FactorHeating = FactorLeftHeating * FactorRightHeating
    End Sub

    ''' <summary>
    ''' A side is yielded only if its type is DirectValues, it has a line, and its shading element
    ''' is a Wall. TypeOf on Nothing is False, so a side with no element is skipped.
    ''' </summary>
    Public Iterator Function GetShadeLinesFromWalls() As System.Collections.Generic.IEnumerable(Of Geometry.Line)
      If LeftType = Enums.ShadingType.DirectValues AndAlso
         LeftShadeLine IsNot Nothing AndAlso
         TypeOf LeftShadingElement Is Wall Then
        Yield LeftShadeLine
      End If
      If RightType = Enums.ShadingType.DirectValues AndAlso
         RightShadeLine IsNot Nothing AndAlso
         TypeOf RightShadingElement Is Wall Then
        Yield RightShadeLine
      End If
    End Function

  End Class
End Namespace
