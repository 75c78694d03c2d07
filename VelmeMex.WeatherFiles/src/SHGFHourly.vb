' Holds one row of values keyed by SolarTime: a DirectSol value, sixteen compass-point values from
' N round to NNW, and HOR. Each sits in a DataTypes wrapper behind a plain Double or Integer
' property. The default OrientationValue property lets callers read or write these by an
' Orientations value, finding the property by name through reflection. SHGF collects rows of this
' type in its HourlyValues list.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry.Coordinates

Public Class SHGFHourly
    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property
#Region "Properties"
    ' #DATATYPES# Properties
    Private _SolarTime As New TInteger(0, , , 1, 24, , _
                                       , , , , , _
                                       )

    ''' <summary>
    ''' DirectSol differs from the seventeen fields below only in its second constructor argument.
    ''' Those seventeen all share identical arguments, so only their field names tell them apart.
    ''' </summary>
    Private _DirectSol As New TDouble(0, "Id", "N0", , , , , _
                                      )
    Private _N As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _NNE As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _NE As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _ENE As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _E As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _ESE As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _SE As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _SSE As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _S As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _SSW As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _SW As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _WSW As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _W As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _WNW As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _NW As New TDouble(0, "Ι", "N0", , , , , _
                              )
    Private _NNW As New TDouble(0, "Ι", "N0", , , , , _
                              )
    ''' <summary>
    ''' HOR is reachable through OrientationValue like the compass values, provided the Orientations
    ''' enum has a member named HOR.
    ''' </summary>
    Private _HOR As New TDouble(0, "Ι", "N0", , , , , _
                              )

    ' #REGION# Property Accessors      %PROP=DATATYPES
    '-------------------------------- Accessors --------------------------------

    Public Property SolarTime As Integer
        Get
            Return _SolarTime.Value
        End Get
        Set(ByVal value As Integer)
            Me._SolarTime.Value = value
        End Set
    End Property

    Public Property DirectSol As Double
        Get
            Return _DirectSol.Value
        End Get
        Set(ByVal value As Double)
            Me._DirectSol.Value = value
        End Set
    End Property
    Public Property N As Double
        Get
            Return _N.Value
        End Get
        Set(ByVal value As Double)
            Me._N.Value = value
        End Set
    End Property
    Public Property NNE As Double
        Get
            Return _NNE.Value
        End Get
        Set(ByVal value As Double)
            Me._NNE.Value = value
        End Set
    End Property
    Public Property NE As Double
        Get
            Return _NE.Value
        End Get
        Set(ByVal value As Double)
            Me._NE.Value = value
        End Set
    End Property
    Public Property ENE As Double
        Get
            Return _ENE.Value
        End Get
        Set(ByVal value As Double)
            Me._ENE.Value = value
        End Set
    End Property
    Public Property E As Double
        Get
            Return _E.Value
        End Get
        Set(ByVal value As Double)
            Me._E.Value = value
        End Set
    End Property
    Public Property ESE As Double
        Get
            Return _ESE.Value
        End Get
        Set(ByVal value As Double)
            Me._ESE.Value = value
        End Set
    End Property
    Public Property SE As Double
        Get
            Return _SE.Value
        End Get
        Set(ByVal value As Double)
            Me._SE.Value = value
        End Set
    End Property
    Public Property SSE As Double
        Get
            Return _SSE.Value
        End Get
        Set(ByVal value As Double)
            Me._SSE.Value = value
        End Set
    End Property
    Public Property S As Double
        Get
            Return _S.Value
        End Get
        Set(ByVal value As Double)
            Me._S.Value = value
        End Set
    End Property
    Public Property SSW As Double
        Get
            Return _SSW.Value
        End Get
        Set(ByVal value As Double)
            Me._SSW.Value = value
        End Set
    End Property
    Public Property SW As Double
        Get
            Return _SW.Value
        End Get
        Set(ByVal value As Double)
            Me._SW.Value = value
        End Set
    End Property
    Public Property WSW As Double
        Get
            Return _WSW.Value
        End Get
        Set(ByVal value As Double)
            Me._WSW.Value = value
        End Set
    End Property
    Public Property W As Double
        Get
            Return _W.Value
        End Get
        Set(ByVal value As Double)
            Me._W.Value = value
        End Set
    End Property
    Public Property WNW As Double
        Get
            Return _WNW.Value
        End Get
        Set(ByVal value As Double)
            Me._WNW.Value = value
        End Set
    End Property
    Public Property NW As Double
        Get
            Return _NW.Value
        End Get
        Set(ByVal value As Double)
            Me._NW.Value = value
        End Set
    End Property
    Public Property NNW As Double
        Get
            Return _NNW.Value
        End Get
        Set(ByVal value As Double)
            Me._NNW.Value = value
        End Set
    End Property
    Public Property HOR As Double
        Get
            Return _HOR.Value
        End Get
        Set(ByVal value As Double)
            Me._HOR.Value = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Declared as the default property, so row(Orientations.S) reads or writes S. The enum value's
    ''' ToString name is looked up with Type.GetProperty, which matches public properties by exact,
    ''' case-sensitive name, so enum member names must be spelled exactly like the property names
    ''' here.
    ''' </summary>
    Default Public Property OrientationValue(ByVal orientation As Orientations) As Double
        Get
            ' The lookup runs on every access. Searching GetType(SHGFHourly) rather than
            ' Me.GetType means properties declared only in a derived class are never found.
            Dim pI = GetType(SHGFHourly).GetProperty(orientation.ToString)
            If Not pI Is Nothing Then
                ' GetValue returns Object, which Return converts to Double. For example, with S
                ' set to 350, Orientations.S gives "S", the lookup finds S, and the result is
                ' 350.0.
                Return pI.GetValue(Me)
            Else
                ' An unmatched name yields 0 instead of an error, for example an enum value with
                ' no named member, whose ToString is just its number. A renamed property likewise
                ' reads as 0 without any warning.
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            Dim pI = GetType(SHGFHourly).GetProperty(orientation.ToString)
            If Not pI Is Nothing Then
                ' When no property matches, the setter does nothing and raises no error, so a
                ' write through an unmatched orientation is lost.
                pI.SetValue(Me, value)
            End If
        End Set
    End Property
End Class
