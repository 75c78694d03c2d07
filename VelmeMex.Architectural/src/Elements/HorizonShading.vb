Imports System.Reflection
Imports VelmeMex.Architectural.Enums
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Elements

    ''' <summary>
    ''' A Horizon Shading only makes sense in a surface. A Surface can only have zero or one HorizonShading
    ''' </summary>
    Public Class HorizonShading
        Implements ISerializable

        Private _guid As Guid = Guid.NewGuid
        Private _Surface As New ObjectReference

        Private _Type As New TInteger(0)
        Private _ShadingBuilding As New ObjectReference
        Private _ShadingSegment As Line
        Private _ShadeLine As Line ' The line of the governing surface at whose height the obstacle blocks the view to the sky from the surface
        Private _FactorHeating As New TDouble(0) 'The factor fak
        Private _FactorCooling As New TDouble(0)
        ''' <summary>
        ''' Notes are not used to pick the type. DirectValues stores whatever text it is given.
        ''' </summary>
        Private _Notes As New TString  'If directly given, then the notes. But, if they are automatic (e.g. type = no shading), then the notes of the operator are given.
        Private _UserModification As New TString


        ''' <summary>
        ''' The parameterless constructor leaves Surface empty. Members that read Surface need the
        ''' other constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(surface As Surface)
            MyBase.New
            _Surface.Obj = surface
        End Sub

        ''' <summary>
        ''' 100% exposure
        ''' </summary>
        Public Shared Function NoShading(surface As Surface) As HorizonShading
            Const factor As Double = 1
            ' The note text is fixed here, unlike in FullShading.
            Return DirectValues(surface, factor, "Καθόλου σκίαση")
        End Function

        ''' <summary>
        ''' Just like giving (the obsolete) direct shading
        ''' </summary>
        Public Shared Function FullShading(surface As Surface, notes As String) As HorizonShading
            Const factor As Double = 0
            ' The default note replaces only Nothing. An empty string is kept as it is.
            Return DirectValues(surface, factor, If(notes, "Πλήρης σκίαση"))
        End Function

        Public Shared Function PilotisShading(surface As Surface, factor As Double, notes As String) As HorizonShading
            Return DirectValues(surface, factor, notes)
        End Function

        ''' <summary>
        ''' The heating and cooling factors are always set to the same value here.
        ''' </summary>
        Public Shared Function DirectValues(surface As Surface, factor As Double, notes As String) As HorizonShading
            Dim res As New HorizonShading(surface)
            res.Type = Enums.ShadingType.DirectValues
            res.FactorCooling = factor
            res.FactorHeating = factor
            res.Notes = notes
            Return res
        End Function

        '****************************************************************************************************
        '* Public properties
        '****************************************************************************************************
        ReadOnly Property Surface As Surface
            Get
                Return _Surface.Obj
            End Get
        End Property

        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(Value As Guid)
                _guid = Value
            End Set
        End Property

        Public Property Type As ShadingType
            Get
                Return _Type.Value
            End Get
            Set(value As ShadingType)
                _Type.Value = value
            End Set
        End Property

        Public Property ShadingBuilding As NeighboringBuilding
            Get
                Return _ShadingBuilding.Obj
            End Get
            Set(value As NeighboringBuilding)
                _ShadingBuilding.Obj = value
            End Set
        End Property

        Public Property ShadingSegment As Line
            Get
                Return _ShadingSegment
            End Get
            Set(value As Line)
                _ShadingSegment = value
            End Set
        End Property

        Public Property ShadeLine As Line
            Get
                Return _ShadeLine
            End Get
            Set(Value As Line)
                _ShadeLine = Value
            End Set
        End Property

        ''' <summary>
        ''' Same as the ShadeLine, but on the base of the wall
        ''' </summary>
        Public ReadOnly Property BaseLine As Line
            Get
                ' The shade line moved down to its lowest Z. This needs ShadeLine to be set.
                Return _ShadeLine.WithZ(_ShadeLine.AbsoluteBottom)
            End Get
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

        Public Property Notes As String
            Get
                Return _Notes.Value
            End Get
            Set(value As String)
                _Notes.Value = value
            End Set
        End Property

        Public Property UserModification As String
            Get
                Return _UserModification.Value
            End Get
            Set(value As String)
                _UserModification.Value = value
            End Set
        End Property

        ReadOnly Property ShadeLineHorizontalAngleDiff As Double 'in rads
            Get
                ' Absolute difference in radians between the shade line and the surface's out
                ' vector. Needs both ShadeLine and Surface.
                Return Math.Abs(ShadeLine.Angle - Surface.OutVector.Angle)
            End Get
        End Property

        ReadOnly Property SurfaceOrientation As String
            Get
                Return Coordinates.orienToStr(Surface.Orientation, "Greek")
            End Get
        End Property

        ReadOnly Property ShadeAngleRad As Double
            Get
                ' With no shade line the angle is 0, so ShadeAngleDegrees is 0 as well.
                If ShadeLine Is Nothing Then Return 0
                Return ShadeLine.InclinationAngle
            End Get
        End Property

        ReadOnly Property ShadeAngleDegrees As Integer
            Get
                Return VelmeMex.Geometry.Angle.RToD(ShadeAngleRad, False)
            End Get
        End Property

        ''' <summary>
        ''' The angle of the facade to the south. This is the angle of the ShadingLineOrigin, and directly depends on the NorthAngle of the GoverningSurface. Measured from the North
        ''' This is the angle of the OutVector
        ''' </summary>
        ReadOnly Property AzimuthDegrees As Double
            Get
                Dim a = VelmeMex.Geometry.Angle.RToD(ShadeLine.Angle, False)
                ' Needs ShadeLine, and Surface.Building must be a Building. Otherwise the cast or
                ' the access throws.
                Dim res = NorthAngle.GetAzimuth(CType(Surface.Building, Building).NorthAngleDegrees, a)
                Return res
            End Get
        End Property

        '****************************************************************************************************
        '* Misc
        '****************************************************************************************************
        Public Sub SetValuesTo(other As HorizonShading)
            For Each s In PropertiesToCopy 'Make the values equal
                ' Properties are looked up by name at run time. A renamed property makes
                ' GetProperty return Nothing and this line throws.
                other.GetType.GetProperty(s).SetValue(other, Me.GetType.GetProperty(s).GetValue(Me))
            Next
            ' The loop assigned the same line objects to other. Here they are replaced by copies,
            ' so the two shadings do not share lines. ShadingBuilding stays shared.
            other.ShadeLine = ShadeLine?.Copy
            other.ShadingSegment = ShadingSegment?.Copy
        End Sub

        Public Function Clone() As HorizonShading
            ' The clone gets a new identity but keeps the same surface.
            Dim res As New HorizonShading(Surface)
            For Each s In PropertiesToCopy 'Make the values equal
                res.GetType.GetProperty(s).SetValue(res, Me.GetType.GetProperty(s).GetValue(Me))
            Next
            res.ShadeLine = ShadeLine?.Copy
            res.ShadingSegment = ShadingSegment?.Copy
            Return res
        End Function

        Public Function ApplyTo(other As HorizonShading) As IEnumerable(Of UndoableChange)
            ' The changes are built lazily, so values are read from Me when the result is
            ' enumerated. Unlike SetValuesTo, the lines are passed as the same objects, not
            ' copies.
            Return PropertiesToCopy.Select(Function(p) New UndoableChange(other, p, other.GetType.GetProperty(p).GetValue(Me), Nothing, ""))
        End Function

        Public Function ApplyTo(surface As Surface) As IEnumerable(Of UndoableChange)
            ' A surface without a shading receives a copy bound to that surface. A surface that already
            ' has one keeps its object and gets property-by-property changes.
            If surface.HorizonShading Is Nothing Then
                Dim res As New HorizonShading(surface)
                SetValuesTo(res)
                Return {New UndoableChange(surface, "HorizonShading", res, Nothing, "")}
            End If
            Return ApplyTo(surface.HorizonShading)
        End Function

        ''' <summary>
        ''' Used by name in SetValuesTo, Clone and ApplyTo. Each entry must match a public property,
        ''' and the order is the order of the undoable changes.
        ''' </summary>
        Public Shared ReadOnly Property PropertiesToCopy As String() = New String() _
            {
                "Type",
                "ShadingBuilding",
                "ShadingSegment",
                "ShadeLine",
                "FactorHeating",
                "FactorCooling",
                "Notes",
                "UserModification"
            }

    End Class
End Namespace
