Option Explicit On
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Elements
   ''' <summary>
   ''' Isagogi skiasis apo proezoxi (perigramma)
   ''' </summary>
   Public Class OverhangShading
      Implements ISerializable

      ''' <summary>
      ''' A random unique number for the Shading
      ''' </summary>
      ''' <remarks>We use this number (guid) to recognize the shading in the undo list</remarks>
      Public Property guid As Guid = Guid.NewGuid Implements ISerializable.guid

      ''' <summary>
      ''' The (structure / architecture) surface (e.g. window opening) that the Shading refers to.
      ''' A shading may be a horizontal overhang, or vertical fins on the left and / or on the right of the structure opening
      ''' </summary>
      Private _Surface As New ObjectReference
      ''' <summary>
      ''' Nothing when the shading was built with the parameterless constructor, and members that
      ''' read Surface then fail.
      ''' </summary>
      Public ReadOnly Property Surface As Surface
         Get
            Return _Surface.Obj
         End Get
      End Property

      ''' <summary>
      ''' Returns the type of shade for the winter day (ημερινό κριτήριο)
      ''' </summary>
      Public Property WinterType() As Enums.ShadingType
         Get
            ' The shading type is stored as an integer and cast back to the enum without checking
            ' that the value is defined.
            Return CType(_WinterType.Value, Enums.ShadingType)
         End Get
         Set(ByVal Value As Enums.ShadingType)
            _WinterType.Value = Value
         End Set
      End Property
      Private _WinterType As New TInteger

      ''' <summary>
      ''' Returns the type of shade for the summer night (νυκτερινό κριτήριο)
      ''' </summary>
      Public Property SummerType() As Enums.ShadingType
         Get
            Return CType(_SummerType.Value, Enums.ShadingType)
         End Get
         Set(ByVal Value As Enums.ShadingType)
            _SummerType.Value = Value
         End Set
      End Property
      Private _SummerType As New TInteger

      ''' <summary>
      ''' Returns a reference to the element used to cast a shadow during the winter day
      ''' </summary>
      Public Property WinterShadingElement() As IOverhangShadingElement
         Get
            Return CType(_WinterShadingElement.Obj, IOverhangShadingElement)
         End Get
         Set(ByVal Value As IOverhangShadingElement)
            _WinterShadingElement.Obj = Value
         End Set
      End Property
      Private _WinterShadingElement As New ObjectReference

      ''' <summary>
      ''' Returns a reference to the element used to cast a shadow during the summer nightly
      ''' </summary>
      Public Property SummerShadingElement() As IOverhangShadingElement
         Get
            Return CType(_SummerShadingElement.Obj, IOverhangShadingElement)
         End Get
         Set(ByVal Value As IOverhangShadingElement)
            _SummerShadingElement.Obj = Value
         End Set
      End Property
      Private _SummerShadingElement As New ObjectReference

      ''' <summary>
      ''' Returns the segment of WinterShadingElement used to cast a shadow during the winter day
      ''' </summary>
      Public Property WinterShadingSegment() As Line
      ''' <summary>
      ''' Returns the segment of SummerShadingElement used to cast a shadow during the summer nightly
      ''' </summary>
      Public Property SummerShadingSegment() As Line


      ''' <summary>
      ''' Returns the line of the overhang directly shading the opening during the winter
      ''' </summary>
      Public Property WinterShadeLine As Line

      ''' <summary>
      ''' Returns the line of the overhang directly shading the opening during the summer
      ''' </summary>
      Public Property SummerShadeLine As Line

      ''' <summary>
      ''' Returns the line on the projection of a surface, which is the lowest point of the <see cref="WinterShadeLine" >Winter Shade Line</see> of the overhang.
      ''' </summary>
      Public ReadOnly Property WinterBaseLine() As Line
         Get
            ' Flattens the shade line to the height of its lowest point. Nothing when no winter
            ' shade line is set.
            Return WinterShadeLine?.WithZ(WinterShadeLine.AbsoluteBottom)
         End Get
      End Property

      ''' <summary>
      ''' Returns the line on the projection of a surface, which is the lowest point of the <see cref="SummerShadeLine" >Summer Shade Line</see> of the overhang.
      ''' </summary>
      Public ReadOnly Property SummerBaseLine() As Line
         Get
            Return SummerShadeLine?.WithZ(SummerShadeLine.AbsoluteBottom)
         End Get
      End Property


      ''' <summary>
      ''' Gets or sets the winter heating factor for the shading. 0 is full shading, 1 is full transmittance
      ''' </summary>
      Public Property FactorHeating As Double
         Get
            Return _FactorHeating.Value
         End Get
         Set(value As Double)
            _FactorHeating.Value = value
         End Set
      End Property
      Private _FactorHeating As New TDouble

      ''' <summary>
      ''' Gets or sets the summer cooling factor for the shading. 0 is full shading, 1 is full transmittance
      ''' </summary>
      Public Property FactorCooling As Double
         Get
            Return _FactorCooling.Value
         End Get
         Set(value As Double)
            _FactorCooling.Value = value
         End Set
      End Property
      Private _FactorCooling As New TDouble

      ''' <summary>
      ''' Gets or sets the notes for the winter shading expression of the opening for the cooland heat protocol
      ''' </summary>
      Public Property WinterNotes As String
         Get
            Return _WinterNotes.Value
         End Get
         Set(value As String)
            _WinterNotes.Value = value
         End Set
      End Property
      Private _WinterNotes As New TString

      ''' <summary>
      ''' Gets or sets the notes for the summer shading expression of the opening for the cooland heat protocol
      ''' </summary>
      Public Property SummerNotes As String

         Get
            Return _SummerNotes.Value
         End Get
         Set(value As String)
            _SummerNotes.Value = value
         End Set
      End Property
      Private _SummerNotes As New TString

      ''' <summary>
      ''' Returns a shading that does not more than 90 degrees at at most 1.5707963267948966 = (Math.PI / 2.0) radians
      ''' </summary>
      Public ReadOnly Property WinterShadeAngleRad() As Double
         Get
            ' Needs WinterShadeLine to be set. The result is π/2 minus the line's inclination,
            ' capped at π/2 when the inclination is negative. For example, an inclination of 30°
            ' (0.5236 rad) gives 60° (1.0472 rad).
            Return Math.Min(Math.PI / 2.0, (Math.PI / 2.0) - WinterShadeLine.InclinationAngle)
         End Get
      End Property

      ''' <summary>
      ''' Returns a shading that does not more than 90 degrees at at most 1.5707963267948966 = (Math.PI / 2.0)  radians
      ''' </summary>
      Public ReadOnly Property SummerShadeAngleRad() As Double
         Get
            ' Same rule as the winter angle. Needs SummerShadeLine to be set.
            Return Math.Min(Math.PI / 2.0, (Math.PI / 2.0) - SummerShadeLine.InclinationAngle)
         End Get
      End Property

      ''' <summary>
      ''' Returns the summer shadow angle (shades are limited at 89 degrees at most)
      ''' </summary>
      Public ReadOnly Property SummerShadeAngleDegrees() As Integer
         Get
            ' A result of exactly 90 is reported as 89, so callers never get 90 degrees.
            Dim summerShadeAngle As Integer = Angle.RToD(SummerShadeAngleRad, False)
            Return If(summerShadeAngle = 90, 89, summerShadeAngle)
         End Get
      End Property
      Public ReadOnly Property WinterShadeAngleDegrees() As Integer
         Get
            Dim winterShadeAngle As Integer = Angle.RToD(WinterShadeAngleRad, False)
            Return If(winterShadeAngle = 90, 89, winterShadeAngle)
         End Get
      End Property
      ''' <summary>
      ''' Returns the orientation of the opening to which the Shading is attached
      ''' </summary>
      Public ReadOnly Property SurfaceOrientation() As String
         Get
            ' The orientation text is always produced in Greek, whatever the application language.
            Return Coordinates.orienToStr(Surface.Orientation, "Greek")
         End Get
      End Property


      ''' <summary>
      ''' Gets or sets a string that has been created for the shading by the user.
      ''' When a shading modified by a user, it keeps the new string settings e.g. a room name or a ΟΙΚΕΙΩΘΕΣΑ message
      ''' and is not recalculated by the application any more, unless the user chooses to do so. 
      ''' </summary>
      Public Property UserModification As String
         Get
            Return _UserModification.Value
         End Get
         Set(value As String)
            _UserModification.Value = value
         End Set
      End Property
      Private _UserModification As New TString

      ''' <summary>
      ''' Returns "True" if the the shading overhang is north facing
      ''' </summary>
      Public ReadOnly Property IsNorthFacing() As Boolean
         Get

            Dim buil As Building = Surface.Building
            ' The opening counts as north facing when its out vector lies within 45° of the
            ' building's north angle on either side. For example, an out angle of 100° with north
            ' at 90° differs by 10°, so this returns True.
            Dim outAngle As Double = Angle.RToD(Surface.OutVector.Angle, False)
            Dim diff As Double = Math.Abs(outAngle - buil.NorthAngleDegrees) Mod 360
            Return Math.Min(diff, 360 - diff) < 45

         End Get
      End Property

      ''' <summary>
      ''' Both seasons use DirectValues, so no shade lines are set and the First* properties return
      ''' Nothing. The factors are stored exactly as given.
      ''' </summary>
      Public Shared Function NoShading(surface As Surface, heating As Double, cooling As Double) As OverhangShading

         Dim result As New OverhangShading(surface)
         result.SummerType = Enums.ShadingType.DirectValues
         result.WinterType = Enums.ShadingType.DirectValues
         result.FactorCooling = cooling
         result.FactorHeating = heating

         result.WinterNotes = "Καθόλου σκίαση"
         result.SummerNotes = "Καθόλου σκίαση"
         Return result

      End Function

      ''' <summary>
      ''' A factor of 0 means full shading in both seasons. The same notes are used for winter and
      ''' summer.
      ''' </summary>
      Public Shared Function FullShading(surface As Surface, notes As String) As OverhangShading

         Dim result As New OverhangShading(surface)
         result.SummerType = Enums.ShadingType.DirectValues
         result.WinterType = Enums.ShadingType.DirectValues
         result.FactorCooling = 0.0
         result.FactorHeating = 0.0

         result.WinterNotes = notes
         result.SummerNotes = notes
         Return result

      End Function

      Public Sub New()
      End Sub

      Public Sub New(ByVal surface As Surface)
         ' Only the surface is set. Both types start at the TInteger default, and all lines stay
         ' Nothing.
         Me._Surface.Obj = surface
      End Sub

      Public ReadOnly Property FirstShadeLine() As Line
         Get
            ' The winter value is preferred, and the summer value is used only when the winter one
            ' is Nothing.
            Return If(WinterShadeLine, SummerShadeLine)
         End Get
      End Property


      Public ReadOnly Property FirstBaseLine() As Line
         Get
            Return If(WinterBaseLine, SummerBaseLine)
         End Get
      End Property

      Public ReadOnly Property FirstShadingSegment() As Line
         Get
            Return If(WinterShadingSegment, SummerShadingSegment)
         End Get
      End Property


      Public ReadOnly Property FirstShadingElement() As IOverhangShadingElement
         Get
            Return If(WinterShadingElement, SummerShadingElement)
         End Get
      End Property


      Public ReadOnly Property FirstShadeAngleDegrees() As Integer
         Get
            ' Chooses by WinterShadeLine, so the angle comes from the same season as
            ' FirstShadeLine. With no shade line in either season (NoShading, FullShading) it is
            ' 0, as FirstShadeLine is Nothing.
            Return If(WinterShadeLine IsNot Nothing, WinterShadeAngleDegrees, If(SummerShadeLine IsNot Nothing, SummerShadeAngleDegrees, 0))
         End Get
      End Property

      ''' <summary>
      ''' Gets a list of Shading properties to copy
      ''' </summary>
      Public Shared ReadOnly Property PropertiesToCopy As String() =
         {"WinterType", "WinterShadeLine", "WinterShadingSegment", "WinterShadingElement", "WinterNotes",
         "SummerType", "SummerShadeLine", "SummerShadingSegment", "SummerShadingElement", "SummerNotes",
         "FactorHeating", "FactorCooling", "UserModification"}

      ''' <summary>
      ''' Creates an undo list of changes that need to be done to apply values of current Shading to another Shading
      ''' </summary>
      ''' <param name="other">The other Shading</param>
      ''' <returns>A list of undoable changes</returns>
      Public Function ApplyTo(other As Surface) As IEnumerable(Of UndoableChange)

         ' With no existing shading, the change assigns a new OverhangShading for the other
         ' surface that holds copies of this shading's values.
         If other.OverhangShading Is Nothing Then
            Dim shading As New OverhangShading(other)
            SetValuesTo(shading)
            Return {New UndoableChange(other, "OverhangShading", shading, Nothing, "")}
         Else
            Dim undoCommand As IEnumerable(Of UndoableChange) = ApplyTo(other.OverhangShading)
            ' ToList reads the property values now, not when the caller later enumerates the
            ' changes.
            Return undoCommand.ToList()
         End If

      End Function

      ''' <summary>
      ''' Creates an undo list of changes that need to be done to apply values of current Shading to another Shading
      ''' </summary>
      ''' <param name="other">The other Shading</param>
      ''' <returns>A list of undoable changes</returns>
      Public Function ApplyTo(other As OverhangShading) As IEnumerable(Of UndoableChange)

         ' This Select is lazy: values are read from this shading only when the result is
         ' enumerated. The names in PropertiesToCopy must match public property names exactly.
         ' Unlike SetValuesTo, no Copy of the line properties is made here.
         Return PropertiesToCopy.Select(Function(p) New UndoableChange(other, p, other.GetType.GetProperty(p).GetValue(Me), Nothing, ""))

      End Function

      ''' <summary>
      ''' Sets values of current Shading to other Shading
      ''' </summary>
      ''' <param name="other">The other Shading</param>
      Public Sub SetValuesTo(other As OverhangShading)

         ' Surface and guid are not in PropertiesToCopy, so the target keeps its own surface and
         ' identity.
         For Each op In PropertiesToCopy
            other.GetType.GetProperty(op).SetValue(other, Me.GetType.GetProperty(op).GetValue(Me))
         Next

         ' These lines run after the reflection loop on purpose. They replace the line objects
         ' just assigned with copies, so the two shadings do not share lines.
         other.WinterShadeLine = WinterShadeLine?.Copy
         other.WinterShadingSegment = WinterShadingSegment?.Copy

         other.SummerShadeLine = SummerShadeLine?.Copy
         other.SummerShadingSegment = SummerShadingSegment?.Copy

      End Sub

      ''' <summary>
      ''' Creates a shallow copy of the current Shading
      ''' </summary>
      Public Function Clone() As OverhangShading

         ' The clone points to the same Surface but gets a new guid.
         Dim cln As New OverhangShading(Me.Surface)
         For Each op In PropertiesToCopy
            cln.GetType.GetProperty(op).SetValue(cln, Me.GetType.GetProperty(op).GetValue(Me))
         Next

         cln.WinterShadeLine = WinterShadeLine?.Copy
         cln.WinterShadingSegment = WinterShadingSegment?.Copy

         cln.SummerShadeLine = SummerShadeLine?.Copy
         cln.SummerShadingSegment = SummerShadingSegment?.Copy

         Return cln

      End Function

      Public Iterator Function GetAngles() As IEnumerable(Of Integer)

         ' Only seasons computed from angle, orientation and table produce an angle, so this
         ' yields zero, one or two values.
         If WinterType = Enums.ShadingType.FromAngleOrientationAndTable Then
            Yield WinterShadeAngleDegrees
         End If
         If SummerType = Enums.ShadingType.FromAngleOrientationAndTable Then
            Yield SummerShadeAngleDegrees
         End If

      End Function

   End Class
End Namespace
