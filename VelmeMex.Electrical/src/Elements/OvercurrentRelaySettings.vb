' Holds the settings of a three-stage overcurrent relay: pickup currents I1 to I3, delays t1 to
' t3, and a flag enabling each stage. It turns them into stepped upper and lower tolerance curves
' for a time-current plot. Every setter stores its value and then raises CurveDataChanged, and the
' flag setters also raise AvailableOptionsChanged with their property name. GetUpperCurve and
' GetLowerCurve serve the Tripping kind from the private step builders, scaling currents by the
' transformer ratio. The Production and Limited kinds are read from the protective device's
' characteristics group instead.
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel

Namespace Elements
    Public Class OvercurrentRelaySettings
        Inherits ProtectiveDeviceSettings
        ' Stores Protective Device Settings

        Public Sub New()
        End Sub

        Public Sub New(obj As IProtectiveDeviceCurves)
            MyBase.New(obj)
        End Sub

        ''' <summary>
        ''' The defaults keep I1 &lt; I2 &lt; I3 and t1 &gt; t2 &gt; t3, so a fresh instance follows
        ''' the full three-stage branch of the curve builders.
        ''' </summary>
        Private _I1 As New TDoubleU(0.5, 4101, "", "N2", 0.5, 175, 0.01, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        Private _I2 As New TDoubleU(10.0, 4101, "", "N2", 0.5, 175, 0.01, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        Private _I3 As New TDoubleU(175.0, 4101, "", "N2", 0.5, 175, 0.01, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        Private _t1 As New TDoubleU(60.0, 4101, "", "N2", 0.001, 60, 0.01, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        Private _t2 As New TDoubleU(10.0, 4101, "", "N2", 0.001, 60, 0.01, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        Private _t3 As New TDoubleU(0.05, 4101, "", "N2", 0.001, 60, 0.01, "", "", True, "", SchemaInfo.PropType.Double, False, "")
        ''' <summary>
        ''' All three stages start enabled, which picks the "3red" curve image and draws every step.
        ''' </summary>
        Private _Adjustable_I1 As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        Private _Adjustable_I2 As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")
        Private _Adjustable_I3 As New TBoolean(True, True, "", "", "", SchemaInfo.PropType.Boolean, "YesNo", "")

        Public Property I1() As Double
            Get
                Return _I1.Value
            End Get

            Set(ByVal value As Double)
                _I1.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property


        Public Property I2() As Double
            Get
                Return _I2.Value
            End Get

            Set(ByVal value As Double)
                _I2.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property I3() As Double
            Get
                Return _I3.Value
            End Get

            Set(ByVal value As Double)
                _I3.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property t1() As Double
            Get
                Return _t1.Value
            End Get

            Set(ByVal value As Double)
                _t1.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property t2() As Double
            Get
                Return _t2.Value
            End Get

            Set(ByVal value As Double)
                _t2.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property t3() As Double
            Get
                Return _t3.Value
            End Get

            Set(ByVal value As Double)
                _t3.Value = value
                RaiseEvent_CurveDataChanged(Me)
            End Set
        End Property

        Public Property Adjustable_I1() As Boolean
            Get
                Return _Adjustable_I1.Value
            End Get
            Set(value As Boolean)
                _Adjustable_I1.Value = value
                RaiseEvent_CurveDataChanged(Me)
                ' Beyond the curve change, toggling a stage also announces which option changed by
                ' name, since it alters which steps are drawn.
                RaiseEvent_AvailableOptionsChanged(Me, "Adjustable_I1")
            End Set
        End Property

        Public Property Adjustable_I2() As Boolean
            Get
                Return _Adjustable_I2.Value
            End Get
            Set(value As Boolean)
                _Adjustable_I2.Value = value
                RaiseEvent_CurveDataChanged(Me)
                RaiseEvent_AvailableOptionsChanged(Me, "Adjustable_I2")
            End Set
        End Property

        Public Property Adjustable_I3() As Boolean
            Get
                Return _Adjustable_I3.Value
            End Get
            Set(value As Boolean)
                _Adjustable_I3.Value = value
                RaiseEvent_CurveDataChanged(Me)
                RaiseEvent_AvailableOptionsChanged(Me, "Adjustable_I3")
            End Set
        End Property


        Public Overrides ReadOnly Property CurvesImageDeployed As String
            Get
                ' Counts the enabled stages (0 to 3), and that count selects the image file.
                Dim n As Integer = 0
                If Adjustable_I1 Then n += 1
                If Adjustable_I2 Then n += 1
                If Adjustable_I3 Then n += 1
                Dim c As String = ""
                ' Only the fully enabled case gets the "red" suffix. For example, stages 1 and 3
                ' on give "Curves\OvercurrentRelay2.png", and all three on give
                ' "Curves\OvercurrentRelay3red.png".
                If n = 3 Then
                    c = "red"
                End If

                Return $"Curves\OvercurrentRelay{n.ToString & c}.png"
            End Get
        End Property

        Private ReadOnly Property OvercurrentRelay_UpperCurve() As ExtendedList(Of Point)
            Get
                Dim r As New ExtendedList(Of Point)
                Dim _t1 = t1
                Dim _t2 = t2
                Dim _t3 = t3

                ' Local copies are clamped so that _t2 >= t3 and _t1 >= _t2, which keeps the step
                ' curve non-increasing in time. For example, t1=5, t2=2, t3=8 give _t2=8 and
                ' _t1=8.
                If t2 < t3 Then _t2 = t3
                If t1 < _t2 Then _t1 = _t2

                ' The upper band sits at +5% current, and 7200 is the top time a step starts from.
                ' With the defaults the points run (0.525,7200), (0.525,60), (10.5,60), (10.5,10),
                ' (183.75,10), (183.75,0.05), then to Ics*1000.
                Dim p1 As New Point(1.05 * I1, 7200)
                Dim p2 As New Point(1.05 * I1, _t1)
                Dim p3 As New Point(1.05 * I2, _t1)
                Dim p4 As New Point(1.05 * I2, _t2)
                Dim p5 As New Point(1.05 * I3, _t2)
                Dim p6 As New Point(1.05 * I3, _t3)
                ' The last step runs at Ics scaled by 1000 from _t3 down to 0.01.
                Dim p7 As New Point(Ics * 1000, _t3)
                Dim p8 As New Point(Ics * 1000, 0.01)

                ' With ordered pickups, a disabled stage 1 makes stage 2 begin at 7200. If stage 2
                ' is off, stage 3's step starts at _t1 when stage 1 is on, or at 7200 when both
                ' are off. The stage 3 points are added whatever Adjustable_I3 holds.
                If I1 < I2 And I2 < I3 Then
                    If Adjustable_I1 Then
                        r.Add(p1)
                        r.Add(p2)
                    Else
                        p3 = New Point(1.05 * I2, 7200)
                    End If

                    If Adjustable_I2 Then
                        r.Add(p3)
                        r.Add(p4)
                    End If

                    If Adjustable_I1 And Not Adjustable_I2 Then
                        p5 = New Point(1.05 * I3, _t1)
                    ElseIf Not Adjustable_I1 And Not Adjustable_I2 Then
                        p5 = New Point(1.05 * I3, 7200)
                    End If

                    r.Add(p5)
                    r.Add(p6)
                ElseIf I1 >= I2 And I2 < I3 Then
                    If Adjustable_I2 Then
                        p3 = New Point(1.05 * I2, 7200)
                        r.Add(p3)
                        r.Add(p4)
                    Else
                        p5 = New Point(1.05 * I3, 7200)
                    End If

                    r.Add(p5)
                    r.Add(p6)
                Else
                    ' In every other ordering, only stage 3 is drawn, starting from 7200.
                    p5 = New Point(1.05 * I3, 7200)
                    r.Add(p5)
                    r.Add(p6)
                End If

                r.Add(p7)
                r.Add(p8)

                Return r
            End Get
        End Property

        Private ReadOnly Property OvercurrentRelay_LowerCurve() As ExtendedList(Of Point)
            Get
                Dim r As New ExtendedList(Of Point)
                Dim _t1 = t1
                Dim _t2 = t2
                Dim _t3 = t3

                If t2 < t3 Then _t2 = t3
                If t1 < _t2 Then _t1 = _t2

                ' The lower band uses -5% current and 90% of the clamped times. With the defaults
                ' the points run (0.475,7200), (0.475,54), (9.5,54), (9.5,9), (166.25,9),
                ' (166.25,0.01).
                Dim p1 As New Point(0.95 * I1, 7200)
                Dim p2 As New Point(0.95 * I1, 0.9 * _t1)
                Dim p3 As New Point(0.95 * I2, 0.9 * _t1)
                Dim p4 As New Point(0.95 * I2, 0.9 * _t2)
                Dim p5 As New Point(0.95 * I3, 0.9 * _t2)
                ' Unlike the upper curve, this one ignores _t3 and ends with a vertical drop at
                ' 0.95*I3 down to 0.01, with no Ics step.
                Dim p6 As New Point(0.95 * I3, 0.01)

                If I1 < I2 And I2 < I3 Then
                    If Adjustable_I1 Then
                        r.Add(p1)
                        r.Add(p2)
                    Else
                        p3 = New Point(0.95 * I2, 7200)
                    End If

                    If Adjustable_I2 Then
                        r.Add(p3)
                        r.Add(p4)
                    End If

                    If Adjustable_I1 And Not Adjustable_I2 Then
                        p5 = New Point(0.95 * I3, 0.9 * _t1)
                    ElseIf Not Adjustable_I1 And Not Adjustable_I2 Then
                        p5 = New Point(0.95 * I3, 7200)
                    End If

                    r.Add(p5)
                    r.Add(p6)
                ElseIf I1 >= I2 And I2 < I3 Then
                    If Adjustable_I2 Then
                        p3 = New Point(0.95 * I2, 7200)
                        r.Add(p3)
                        r.Add(p4)
                    Else
                        p5 = New Point(0.95 * I3, 7200)
                    End If

                    r.Add(p5)
                    r.Add(p6)
                Else
                    p5 = New Point(0.95 * I3, 7200)
                    r.Add(p5)
                    r.Add(p6)
                End If

                Return r
            End Get
        End Property

        Public Overrides ReadOnly Property GetLowerCurve(ByVal CurveKind As CharacteristicDevice.CurvesTypes, Optional MediumVoltageTrafoRatio As Double = 1) As ExtendedList(Of Point)
            Get
                Select Case CurveKind
                    Case CharacteristicDevice.CurvesTypes.Tripping
                        ' The private builder creates a new list of new points on every read, so
                        ' multiplying X by MediumVoltageTrafoRatio here never compounds across
                        ' calls.
                        Dim p0 = OvercurrentRelay_LowerCurve
                        For Each p In p0
                            p.X = p.X * MediumVoltageTrafoRatio
                        Next
                        Return p0
                    Case CharacteristicDevice.CurvesTypes.Production, CharacteristicDevice.CurvesTypes.Limited
                        ' These kinds come from the device data selected by ProtectiveDeviceIn and
                        ' indexed by CurveKind, and no ratio scaling is applied.
                        Dim DevData As New CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn)(CurveKind))
                        Return DevData.LowerCurve
                    Case Else
                        ' Any other curve kind yields an empty list rather than Nothing.
                        Return New ExtendedList(Of Point)
                End Select
            End Get
        End Property

        Public Overrides ReadOnly Property GetUpperCurve(ByVal CurveKind As CharacteristicDevice.CurvesTypes, Optional MediumVoltageTrafoRatio As Double = 1) As ExtendedList(Of Point)
            Get
                Select Case CurveKind
                    Case CharacteristicDevice.CurvesTypes.Tripping
                        Dim p0 = OvercurrentRelay_UpperCurve
                        For Each p In p0
                            p.X = p.X * MediumVoltageTrafoRatio
                        Next
                        Return p0
                    Case CharacteristicDevice.CurvesTypes.Production, CharacteristicDevice.CurvesTypes.Limited
                        Dim DevData As New CharacteristicCurve(ProtectiveDevice.CharacteristicsGroup.GetDevice(ProtectiveDevice.ProtectiveDeviceIn)(CurveKind))
                        Return DevData.UpperCurve
                    Case Else
                        Return New ExtendedList(Of Point)
                End Select
            End Get
        End Property

        Private Function ShiftPointHorizontally(ByVal p0 As Point, ByVal TolerancePercent As Double) As Point
            ' The percentage becomes a factor, for example 5 gives 1.05 and -10 gives 0.9. Only X
            ' is scaled, and Y and Z are kept.
            Dim k = 1 + TolerancePercent / 100
            Return New Point(p0.X * k, p0.Y, p0.Z)
        End Function

        Private Function ShiftPointVertically(ByVal p0 As Point, ByVal TolerancePercent As Double) As Point
            ' Same factor as the horizontal shift, but it scales only Y, for example a time of 60
            ' with -10 gives 54.
            Dim k = 1 + TolerancePercent / 100
            Return New Point(p0.X, p0.Y * k, p0.Z)
        End Function

        Public ReadOnly Property SinglelineSettingsBlock As String
            Get
                Return ""
            End Get
        End Property

    End Class
End Namespace
