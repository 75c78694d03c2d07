' Stores one library characteristic as two point lists, an upper and a lower curve, each with the
' path of its source file, plus X and Y range limits. It also holds a reference to the
' CharacteristicDevice that owns it. Reading either curve property first trims both lists, so
' every consumer, including the copy constructor and the Has flags, sees curves without negative-Y
' points. Axis symbols and units come from checking which of the owning device's curves this
' instance is, so Device must be set before those properties are read.
Imports VelmeMex.Geometry

Namespace Libraries

    Public Class CharacteristicCurve
        Implements DataTypes.ISerializable, DataTypes.IHasResources
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Builds a deep copy: each point is copied through the Point copy constructor, so scaling
        ''' the copy's X values leaves the source unchanged. Reading C.UpperCurve and C.LowerCurve
        ''' trims the source's lists first. The copy gets a fresh GUID from the field initializer,
        ''' and its Device reference is left unset.
        ''' </summary>
        Public Sub New(C As CharacteristicCurve)
            For Each p As Point In C.UpperCurve
                UpperCurve.Add(New Point(p))
            Next
            UpperFilepath = C.UpperFilepath
            For Each p As Point In C.LowerCurve
                LowerCurve.Add(New Point(p))
            Next
            LowerFilepath = C.LowerFilepath
            XMin = C.XMin
            XMax = C.XMax
            YMin = C.YMin
            YMax = C.YMax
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

        ''' <summary>
        ''' Back-reference to the owning device, kept in an ObjectReference wrapper. The
        ''' CharacteristicDevice constructor sets it, and YAxisSymbol and YAxisUnit depend on it.
        ''' </summary>
        Private _Device As New DataTypes.ObjectReference()
        Public Property Device As CharacteristicDevice
            Get
                Return _Device.Obj
            End Get
            Set(value As CharacteristicDevice)
                _Device.Obj = value
            End Set
        End Property

        Private _Kind As New DataTypes.TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "")
        Private ReadOnly _UpperCurve As New DataTypes.TList(Of Point)
        Public ReadOnly Property UpperCurve As TSystem.ComponentModel.ExtendedList(Of Point)
            Get
                ' The getter changes data: each read removes points below Y = 0 from both the
                ' upper and lower lists. With 0.001 passed in, the cut-off inside the method is
                ' 0.001 − 0.001 = 0. A point at Y = −0.0005 is dropped, and one at Y = 0 is kept.
                Me.AcceptPointsByCheckingCoordinate_y(0.001) ' CAD problem around 0
                Return _UpperCurve
            End Get
        End Property
        Private _UpperFilepath As New DataTypes.TString("", True, "", "", "")
        Public Property UpperFilepath As String
            Get
                Return _UpperFilepath.Value
            End Get
            Set(value As String)
                _UpperFilepath.Value = value
            End Set
        End Property
        Public Property UpperFilename As String
            Get
                Return System.IO.Path.GetFileName(UpperFilepath)
            End Get
            Set(value As String)
                ' Keeps the folder of the current path and replaces only the file name. For
                ' example, "curves\a.txt" with the value "b.txt" gives "curves\b.txt". An empty
                ' path gives just "b.txt". If(Folder, "") covers GetDirectoryName returning
                ' Nothing.
                Dim Folder As String = If(String.IsNullOrEmpty(UpperFilepath), "", System.IO.Path.GetDirectoryName(UpperFilepath))
                UpperFilepath = System.IO.Path.Combine(If(Folder, ""), value)
            End Set
        End Property

        Private ReadOnly _LowerCurve As New DataTypes.TList(Of Point)
        Public ReadOnly Property LowerCurve As TSystem.ComponentModel.ExtendedList(Of Point)
            Get
                Me.AcceptPointsByCheckingCoordinate_y(0.001) ' CAD problem around 0
                Return _LowerCurve
            End Get
        End Property
        Private _LowerFilepath As New DataTypes.TString("", True, "", "", "")
        Public Property LowerFilepath As String
            Get
                Return _LowerFilepath.Value
            End Get
            Set(value As String)
                _LowerFilepath.Value = value
            End Set
        End Property
        Public Property LowerFilename As String
            Get
                Return System.IO.Path.GetFileName(LowerFilepath)
            End Get
            Set(value As String)
                Dim Folder As String = If(String.IsNullOrEmpty(LowerFilepath), "", System.IO.Path.GetDirectoryName(LowerFilepath))
                LowerFilepath = System.IO.Path.Combine(If(Folder, ""), value)
            End Set
        End Property

        ''' <summary>
        ''' The defaults are X from 1 to 100000 and Y from 0.001 to 10000.
        ''' CharacteristicDevice.TrippingTime uses YMin and YMax of the tripping curve to size its
        ''' search line.
        ''' </summary>
        Private _Xmin As New DataTypes.TDouble(1.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "")
        Public Property XMin As Double
            Get
                Return _Xmin.Value
            End Get
            Set(value As Double)
                _Xmin.Value = value
            End Set
        End Property
        Private _Xmax As New DataTypes.TDouble(100000.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "")
        Public Property XMax As Double
            Get
                Return _Xmax.Value
            End Get
            Set(value As Double)
                _Xmax.Value = value
            End Set
        End Property

        Private _Ymin As New DataTypes.TDouble(0.001, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "")
        Public Property YMin As Double
            Get
                Return _Ymin.Value
            End Get
            Set(value As Double)
                _Ymin.Value = value
            End Set
        End Property
        Private _Ymax As New DataTypes.TDouble(10000.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "")
        Public Property YMax As Double
            Get
                Return _Ymax.Value
            End Get
            Set(value As Double)
                _Ymax.Value = value
            End Set
        End Property

        Private ReadOnly _UpperFilenameSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Files")
        Private ReadOnly _LowerFilenameSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Files")

        ''' <summary>
        ''' Goes through the UpperCurve getter, so the trim runs before the count is taken. A curve
        ''' holding only negative-Y points reports False.
        ''' </summary>
        Public ReadOnly Property HasUpperCurve As Boolean
            Get
                Return UpperCurve.Count > 0
            End Get
        End Property
        Public ReadOnly Property HasLowerCurve As Boolean
            Get
                Return LowerCurve.Count > 0
            End Get
        End Property
#End Region
#Region "Methods"
        ''' <summary>
        ''' Scales each point's X in place on both curves, for example Factor 2 moves a point from X
        ''' = 10 to X = 20. The loops read the public properties, so negative-Y points are removed
        ''' before the scaling.
        ''' </summary>
        Public Sub ShiftXPointsByMultiply(Factor As Double)
            ' Shift each point multiply by factor
            For Each P As Point In UpperCurve
                P.X *= Factor
            Next
            For Each P As Point In LowerCurve
                P.X *= Factor
            Next
        End Sub
        ''' <summary>
        ''' Walks each list from the last index down, so a removal never shifts an index still to be
        ''' visited. The cut-off is Ymin − 0.001, a point is removed only when its Y is strictly
        ''' below that value, and both lists are always processed together.
        ''' </summary>
        Public Sub AcceptPointsByCheckingCoordinate_y(Ymin As Double)
            ' Remove all points in curve under ymin
            For ip = _UpperCurve.Count - 1 To 0 Step -1
                Dim p = _UpperCurve.ElementAt(ip)
                If p.Y < Ymin - 0.001 Then
                    _UpperCurve.Remove(p)
                End If
            Next
            For ip = _LowerCurve.Count - 1 To 0 Step -1
                Dim p = _LowerCurve.ElementAt(ip)
                If p.Y < Ymin - 0.001 Then
                    _LowerCurve.Remove(p)
                End If
            Next
        End Sub
        Public ReadOnly Property XAxisSymbol As String
            Get
                Return "I"
            End Get
        End Property
        Public ReadOnly Property XAxisUnit As String
            Get
                Return "A"
            End Get
        End Property
        Public ReadOnly Property YAxisSymbol As String
            Get
                ' Select Case True returns the first case whose identity test holds. The
                ' comparison is by reference with the device's current curve fields, so a copy of
                ' a device curve falls to "Y", and "" for the unit.
                Select Case True
                    Case Device.TrippingCurve Is Me
                        Return "t"
                    Case Device.LetThroughEnergyCurve Is Me
                        Return "I²t"
                    Case Device.LetThroughCurrentCurve Is Me
                        Return "I"
                    Case Else
                        Return "Y"
                End Select
            End Get
        End Property
        Public ReadOnly Property YAxisUnit As String
            Get
                Select Case True
                    Case Device.TrippingCurve Is Me
                        Return "s"
                    Case Device.LetThroughEnergyCurve Is Me
                        Return "A²·s"
                    Case Device.LetThroughCurrentCurve Is Me
                        Return "A"
                    Case Else
                        Return ""
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Names the resource set this class reports through IHasResources.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
            Get
                Return "Electrical.Libraries.CharacteristicCurve"
            End Get
        End Property
#End Region

    End Class
End Namespace
