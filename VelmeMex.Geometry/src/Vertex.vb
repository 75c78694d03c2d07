' Adds an arc bulge and a text tag to a point, plus shared helpers over vertex collections. A
' vertex can be built from coordinates, another vertex, a VectorDraw vertex or a point, and only
' the coordinate constructor sets a unit. The nearest-vertex searches, the tolerant membership
' test and the at-sign joining read their lists without changing them.
Imports VelmeMex.DataTypes

Public Class Vertex
    Inherits Point
    ''' <summary>
    ''' Bulge and Tag live in wrapper objects and are exposed as plain Double and String by the
    ''' properties below.
    ''' </summary>
    Private _Bulge As New TDouble(0, , "N3", Decimal.MinValue, Decimal.MaxValue, 1 / 10 ^ 2,, , True)
    Private _Tag As New TString
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies coordinates and bulge only; Tag and unit keep this instance's initial values.
    ''' </summary>
    Public Sub New(v As Vertex)
        _X.Value = v.X
        _Y.Value = v.Y
        _Z.Value = v.Z
        _Bulge.Value = v.Bulge
    End Sub
    ''' <summary>
    ''' The source bulge is not read, so Bulge keeps its initial value.
    ''' </summary>
    Public Sub New(v As VectorDraw.Geometry.Vertex)
        _X.Value = v.x
        _Y.Value = v.y
        _Z.Value = v.z
    End Sub
    ''' <summary>
    ''' Only this constructor sets _Unit and ViewUnit.
    ''' </summary>
    Sub New(X As Double, Y As Double, Optional ByVal Z As Double = 0, Optional ByVal Bulge As Double = 0, Optional ByVal Unit As Integer = 801)
        _Unit.Value = Unit
        ViewUnit = Unit
        Me._X.Value = X
        Me._Y.Value = Y
        Me._Z.Value = Z
        _Bulge.Value = Bulge
    End Sub
    Sub New(P As Point, Optional bulge As Double = 0)
        _X.Value = P.X
        _Y.Value = P.Y
        _Z.Value = P.Z
        _Bulge.Value = bulge
    End Sub
    Property Bulge As Double
        Get
            Return _Bulge.Value
        End Get
        Set(value As Double)
            _Bulge.Value = value
        End Set
    End Property

    Property Tag As String
        Get
            Return _Tag.Value
        End Get
        Set(value As String)
            _Tag.Value = value
        End Set
    End Property

    Function ToVdVertex() As VectorDraw.Geometry.Vertex
        Return New VectorDraw.Geometry.Vertex(TogPoint, Bulge)
    End Function
    ''' <summary>
    ''' Scans in the XY plane after reading Points(0), so at least one vertex is required. The
    ''' strict comparison keeps the earliest of equally near vertices: from (0,0) with (3,4) and
    ''' (0,5), both 5 away, it returns (3,4). If every distance is at least 99999999, the first
    ''' element is returned.
    ''' </summary>
    Public Shared Function GetClosest(ByVal v As Point, ParamArray Points As Vertex()) As Vertex
        Dim sol As Vertex = Points(0)
        Dim sol_dist As Double = 99999999
        For Each vv In Points
            Dim dist As Double = v.Distance2D(vv)
            If dist < sol_dist Then
                sol = vv
                sol_dist = dist
            End If
        Next
        Return sol
    End Function
    Public Shared Function GetClosest(ByVal v As Point, Points As IList(Of Vertex)) As Vertex
        Dim sol As Vertex = Points(0)
        Dim sol_dist As Double = 99999999
        For Each vv In Points
            Dim dist As Double = v.Distance2D(vv)
            If dist < sol_dist Then
                sol = vv
                sol_dist = dist
            End If
        Next
        Return sol
    End Function
    ''' <summary>
    ''' Same scan with Distance3D, so Z differences count.
    ''' </summary>
    Public Shared Function GetClosest3D(ByVal v As Point, ParamArray Points As Vertex()) As Vertex
        Dim sol As Vertex = Points(0)
        Dim sol_dist As Double = 99999999
        For Each vv In Points
            Dim dist As Double = v.Distance3D(vv)
            If dist < sol_dist Then
                sol = vv
                sol_dist = dist
            End If
        Next
        Return sol
    End Function
    Public Shared Function GetClosest3D(ByVal v As Point, Points As IList(Of Vertex)) As Vertex
        Dim sol As Vertex = Points(0)
        Dim sol_dist As Double = 99999999
        For Each vv In Points
            Dim dist As Double = v.Distance3D(vv)
            If dist < sol_dist Then
                sol = vv
                sol_dist = dist
            End If
        Next
        Return sol
    End Function

    ''' <summary>
    ''' Returns at the first vertex that SameCoords accepts with a 0.001 tolerance; an empty list
    ''' gives False.
    ''' </summary>
    Shared Function ListContainsSameVertex(List As IList(Of Vertex), v As Vertex, Optional ByVal TestZ As Boolean = False) As Boolean
        For Each vv In List
            If vv.SameCoords(v, 0.001, TestZ) Then Return True
        Next
        Return False
    End Function

    Shared Function VertexListToString(list As IList(Of Vertex)) As String
        Dim l As New List(Of String)
        For Each p As Vertex In list
            l.Add(p.ToString)
        Next
        Return Concat(l, "@")
    End Function
    Shared Function VertexArrayToString(ar As Vertex()) As String
        Dim l As New List(Of String)
        For Each p As Vertex In ar
            l.Add(p.ToString)
        Next
        Return Concat(l, "@")
    End Function

    ''' <summary>
    ''' Puts the separator only between items: no items give "", one item is returned unchanged, and
    ''' "a","b" with "@" give "a@b".
    ''' </summary>
    Private Shared Function Concat(l As List(Of String), sConcatChar As String) As String
        If l.Count = 0 Then
            Return ""
        ElseIf l.Count = 1 Then
            Return l(0)
        Else
            Dim s As String = ""
            For i As Integer = 0 To l.Count - 2
                s &= l(i) & sConcatChar
            Next
            s &= l(l.Count - 1)
            Return s
        End If
    End Function


    ''' <summary>
    ''' Parses the first three comma-separated fields with the invariant culture, so "1.5,2,-3"
    ''' gives (1.5, 2, -3); later fields are ignored, fewer than three throw, and bulge and tag are
    ''' not restored.
    ''' </summary>
    Public Shared Function FromDetailedDebugString(detailedDebugString As String) As Vertex
        Dim pars = detailedDebugString.Split(","c)
        Dim x As Double = Double.Parse(pars(0), Globalization.CultureInfo.InvariantCulture)
        Dim y As Double = Double.Parse(pars(1), Globalization.CultureInfo.InvariantCulture)
        Dim z As Double = Double.Parse(pars(2), Globalization.CultureInfo.InvariantCulture)
        Return New Vertex(x, y, z)
    End Function

    ''' <summary>
    ''' N3 uses the current culture, rounding to three decimals with group separators: X = 1234.5, Y
    ''' = 2 gives "1,234.500,2.000" under en-US. Vertices differing only in Z give the same text.
    ''' </summary>
    ReadOnly Property TwoDimensionDistinct As String
        Get
            Return X.ToString("N3") & "," & Y.ToString("N3")
        End Get
    End Property

End Class
