' Holds a single identified list of points with a source file name. It offers in-place X scaling
' and removal of low points. Unlike CharacteristicCurve, reading Points never trims the list.
Imports VelmeMex.Geometry

Namespace Libraries

    Public Class Curve
        Implements DataTypes.ISerializable
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Copies ID and deep-copies each point. Filename is not copied, and the copy gets a new
        ''' GUID.
        ''' </summary>
        Public Sub New(Curve As Curve)
            ID = Curve.ID
            For Each P In Curve.Points
                Points.Add(New Point(P))
            Next
        End Sub

#Region "Properties"

        Private _GUID As Guid = Guid.NewGuid()
        Public Property guid As Guid Implements DataTypes.ISerializable.GUID
            Get
                Return _GUID
            End Get
            Set(value As Guid)
                _GUID = value
            End Set
        End Property

        Private _ID As New DataTypes.TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "")
        Public Property ID As Integer
            Get
                Return _ID.Value
            End Get
            Set(value As Integer)
                _ID.Value = value
            End Set
        End Property
        Private _Points As New DataTypes.TList(Of Point)
        Public ReadOnly Property Points As TSystem.ComponentModel.ExtendedList(Of Point)
            Get
                Return _Points
            End Get
        End Property
        Private _Filename As New DataTypes.TString("", True, "", "", "")
        Public Property Filename As String
            Get
                Return _Filename.Value
            End Get
            Set(value As String)
                _Filename.Value = value
            End Set
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Multiplies each X in place, for example Factor 0.5 turns X = 40 into 20.
        ''' </summary>
        Public Sub ShiftXPointByMultiply(Factor As Double)
            ' Shift each point multiply by factor
            For Each P As Point In Points
                P.X *= Factor
            Next
        End Sub
        ''' <summary>
        ''' Iterates backwards so removals don't skip elements. Points with Y strictly below Ymin
        ''' are removed, with no 0.001 tolerance: Ymin 0 removes Y = −0.0005 and keeps Y = 0.
        ''' </summary>
        Public Sub AcceptPointsByCheckingCoordinate_y(Ymin As Double)
            ' Remove all points in curve under ymin
            For ip = Points.Count - 1 To 0 Step -1
                Dim p = Points.ElementAt(ip)
                If p.Y < Ymin Then
                    Points.Remove(p)
                End If
            Next
        End Sub
#End Region

    End Class
End Namespace
