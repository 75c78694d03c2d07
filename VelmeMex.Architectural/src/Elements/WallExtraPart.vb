Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem

Namespace Elements
    ''' <summary>
    ''' A part of a wall, that is only visible from the top (plan view)
    ''' It is outside the visible part of the walls, but it is part of the same element (for example a slab)
    ''' </summary>
    Public Class WallExtraPart
        Implements ISerializable
        ''' <summary>
        ''' Each new instance gets a fresh identity. The setter lets a stored identity be restored.
        ''' </summary>
        Private _guid As Guid = Guid.NewGuid

        '**********************************************************************************************************************
        '* For plan view and not for automatic heights of surfaces that are above or below the wall
        '**********************************************************************************************************************
        ''' <summary>
        ''' The top of the part. In a plan view only
        ''' </summary>
        Private _Top As New Geometry.Polyline

        ''' <summary>
        ''' The base of the part. In a plan view only
        ''' </summary>
        Private _Bottom As New Geometry.Polyline

        '**********************************************************************************************************************
        '* Wall sections
        '**********************************************************************************************************************
        Private _Exterior As New Geometry.Polyline
        Private _Interior As New Geometry.Polyline

        '****************************************************************************************************
        '* Public Properties
        '****************************************************************************************************

        Public Property guid As System.Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Public ReadOnly Property Bottom As Geometry.Polyline
            Get
                Return _Bottom
            End Get
        End Property

        Public ReadOnly Property Top As Geometry.Polyline
            Get
                Return _Top
            End Get
        End Property

        Public ReadOnly Property Exterior As Geometry.Polyline
            Get
                Return _Exterior
            End Get
        End Property

        Public ReadOnly Property Interior As Geometry.Polyline
            Get
                Return _Interior
            End Get
        End Property

        '****************************************************************************************************
        '* Public functions
        '****************************************************************************************************

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The polylines are stored as given, without copies, so the caller's objects are shared.
        ''' Any of them may be Nothing.
        ''' </summary>
        Public Sub New(bottom As Geometry.Polyline, top As Geometry.Polyline, exterior As Geometry.Polyline, interior As Geometry.Polyline)
            MyBase.New
            _Bottom = bottom
            _Top = top
            _Exterior = exterior
            _Interior = interior
        End Sub

        ''' <summary>
        '''     Gets the exterior line of the wall section. Used in the ExteriorPolylines property of the wall!
        ''' </summary>
        Friend Shared Function GetExteriorPolyline(bottom As Geometry.Polyline, top As Geometry.Polyline, wall As Wall) As Geometry.Polyline
            Dim exteriorLine As Line = wall.ExteriorLine

            ' Only segments longer than 0.05 in plan count. This drops vertical and very short
            ' segments, which have little or no 2D length.
            Dim bLine As Line = (From seg In bottom.LineSegments Where seg.Length2D > 0.05 AndAlso exteriorLine.Contains(seg)).FirstOrDefault
            Dim tLine As Line = (From seg In top.LineSegments Where seg.Length2D > 0.05 AndAlso exteriorLine.Contains(seg)).FirstOrDefault
            If bLine Is Nothing OrElse tLine Is Nothing Then Return Nothing

            ' The top segment is walked backwards so the loop goes bottom-from, bottom-to, top-to,
            ' top-from. When both segments run the same way, this ring does not cross itself.
            Dim res As New Geometry.Polyline(True, {bLine.FromPoint, bLine.ToPoint, tLine.ToPoint, tLine.FromPoint})
            Return res
        End Function

        ''' <summary>
        ''' Same as GetExteriorPolyline, but for the wall's interior line.
        ''' </summary>
        Friend Shared Function GetInteriorPolyline(bottom As Geometry.Polyline, top As Geometry.Polyline, wall As Wall) As Geometry.Polyline
            Dim interiorLine As Line = wall.InteriorLine

            Dim bLine As Line = (From seg In bottom.LineSegments Where seg.Length2D > 0.05 AndAlso interiorLine.Contains(seg)).FirstOrDefault
            Dim tLine As Line = (From seg In top.LineSegments Where seg.Length2D > 0.05 AndAlso interiorLine.Contains(seg)).FirstOrDefault
            If bLine Is Nothing OrElse tLine Is Nothing Then Return Nothing

            Dim res As New Geometry.Polyline(True, {bLine.FromPoint, bLine.ToPoint, tLine.ToPoint, tLine.FromPoint})
            Return res
        End Function

        ''' <summary>
        ''' Gets the outer borders of this part
        ''' </summary>
        Public ReadOnly Property HeightSpan As Geometry.HeightSpan
            Get
                Dim res As New HeightSpan(Exterior)
                res.ExpandToInclude(New HeightSpan(Bottom))
                res.ExpandToInclude(New HeightSpan(Top))
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Call this only from serialization tests. It will make sure that only certain members will be tested during comparisson
        ''' </summary>
        Public Sub ClearForSerializationTests()
            ' Throws outside unit tests, because it changes the instance.
            If Not UnitTestsUtil.InUnitTests Then Throw New TestsOnlyException
            '****************************************************************************************************
            '* The interior and exterior Points are not considered. Only the basics
            '****************************************************************************************************
            If _Interior IsNot Nothing AndAlso Not _Interior.Vertexes.Any Then _Interior = Nothing
            If _Exterior IsNot Nothing AndAlso Not _Exterior.Vertexes.Any Then _Exterior = Nothing
        End Sub
    End Class
End Namespace
