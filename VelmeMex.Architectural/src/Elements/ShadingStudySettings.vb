' Holds the inputs of a shading study: the study type, an orientation, a window width and height,
' and a date with a solar hour. Each value sits in a typed wrapper tagged with the
' "Cat_ShadeStudy" category, and the public properties only read and write that wrapper's Value.
' AzimuthAngle and NDay are not stored. They are derived from the orientation and from the month
' and day on every read, so they never go stale when those inputs change.
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.DataTypes.Dimension
Imports VelmeMex.Physics

Namespace Elements

    Public Class ShadingStudySettings
        Private _ShadingStudyType As New TInteger(1, Category:="Cat_ShadeStudy")
        Private _OrientationEnum As New TInteger(8, Category:="Cat_ShadeStudy")
        Private _WindowW As New TDoubleU(1, 801, "W", "N2", 0, 100, 0.1, "", "", True, "Cat_ShadeStudy")
        Private _WindowH As New TDoubleU(1, 801, "H", "N2", 0, 100, 0.1, "", "", True, "Cat_ShadeStudy")
        ''' <summary>
        ''' Month starts at 8 and MonthDay at 21. Their wrappers are given 1 to 12 and 1 to 30 as
        ''' limits, so the day limit is the same for every month.
        ''' </summary>
        Private _Month As New TInteger(8, "", "N0", 1, 12, 1, "", "", True, "Cat_ShadeStudy")
        Private _MonthDay As New TInteger(21, "", "N0", 1, 30, 1, "", "", True, "Cat_ShadeStudy")
        ''' <summary>
        ''' Solar hour starts at 12, with limits 4 and 24.
        ''' </summary>
        Private _SolarHour As New TInteger(12, "", "N0", 4, 24, 1, "", "", True, "Cat_ShadeStudy")
        ''' <summary>
        ''' These are read-only schema entries for the two derived values, and the azimuth label
        ''' states the same rule that AzimuthAngle computes.
        ''' </summary>
        Private _AzimuthAngleSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "γ=β-180", "N0", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_ShadeStudy", SchemaInfo.PropType.Read, False)
        Private _NDaySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "Cat_ShadeStudy", SchemaInfo.PropType.Read, False)

        Public Property WindowW As Double
            Get
                Return _WindowW.Value
            End Get
            Set(value As Double)
                _WindowW.Value = value
            End Set
        End Property

        Public Property WindowH As Double
            Get
                Return _WindowH.Value
            End Get
            Set(value As Double)
                _WindowH.Value = value
            End Set
        End Property

        Public Property ShadingStudyType As TypeOfShadingStudy
            Get
                Return _ShadingStudyType.Value
            End Get
            Set(value As TypeOfShadingStudy)
                _ShadingStudyType.Value = value
            End Set
        End Property

        Public Property OrientationEnum As Orientations
            Get
                Return _OrientationEnum.Value
            End Get
            Set(value As Orientations)
                _OrientationEnum.Value = value
            End Set
        End Property

        Public ReadOnly Property AzimuthAngle As Double ' The angle between the solar ray projection onto the horizontal plane and the north-south direction. Is positive towards west and negative towards east
            Get
                ' Shifts the orientation angle by 180 degrees. If GetAngle gives 270 for the
                ' chosen orientation, the result is 90, and 180 gives 0.
                Return GetAngle(OrientationEnum) - 180
            End Get
        End Property

        Public Property Month As Integer
            Get
                Return _Month.Value
            End Get
            Set(value As Integer)
                _Month.Value = value
            End Set
        End Property

        Public Property MonthDay As Integer
            Get
                Return _MonthDay.Value
            End Get
            Set(value As Integer)
                _MonthDay.Value = value
            End Set
        End Property

        Public Property SolarHour As Integer
            Get
                Return _SolarHour.Value
            End Get
            Set(value As Integer)
                _SolarHour.Value = value
            End Set
        End Property

        Public ReadOnly Property NDay As Integer ' The (solar) day of the year
            Get
                ' Recomputed from Month and MonthDay on each read, so changing either of them
                ' changes NDay at once.
                Return LegacyCode.GetDayOfTheYear(Month, MonthDay)
            End Get
        End Property

    End Class
End Namespace
