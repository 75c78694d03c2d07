' A catalog model for one pipe accessory row in a PipeAccessoryTable. It keeps its pressure
' rating, loss coefficient, weight, port count, up to four port connections and seventeen length
' dimensions in typed value wrappers, and exposes them as plain Double and Integer properties.
' Size builds a display string from the port sizes, using the table's Ways shape name, and
' ToString returns that string. AssembledLength, Size and Zeta_testing all read
' PipeAccessoryTable, so the table must be assigned first. For straight two-way shapes
' AssembledLength also reads the modeler, so Initialize or UpdateInformationModeler must have run
' before then.
Namespace Products
    ''' <summary>
    ''' Both interfaces are met by single members further down: ConnectionProperties for
    ''' IModelWithConnections and ValveKVs for IHasValveKVs.
    ''' </summary>
    Public Class PipeAccessoryModel
        Inherits VelmeMex.Products.Model
        Implements IModelWithConnections
        Implements IHasValveKVs


        Private _OldAccessoryDetailGuid As Guid


        'Connections
        Private _Port1 As New Products.ModelConnection
        ''' <summary>
        ''' Each port, including Port1 above, starts as a new ModelConnection, so Size can read
        ''' Port1 and Port2 without null checks; Port3 and Port4 are only read for three-way and
        ''' four-way shapes.
        ''' </summary>
        Private _Port2 As New Products.ModelConnection
        Private _Port3 As New Products.ModelConnection
        Private _Port4 As New Products.ModelConnection

        ''' <summary>
        ''' Created empty with the model; the ValveKVs setter can replace the whole collection.
        ''' </summary>
        Private _ValveKVs As New Products.ValveKVs

        '-PARAMETERS-
        'General
        Private _PN_bar As New VelmeMex.DataTypes.TDouble(0, , "N0",,,,,,,,, False)
        ''' <summary>
        ''' The PN wrapper above shows whole numbers (N0) and Zeta shows two decimals (N2); Zeta is
        ''' the only parameter here built with True as the final constructor flag.
        ''' </summary>
        Private _Zeta As New VelmeMex.DataTypes.TDouble(0, , "N2",,,,,,,,, True)
        ''' <summary>
        ''' Stored on its own: nothing in this class derives it from Ways or from the four Port
        ''' properties.
        ''' </summary>
        Private _Ports As New VelmeMex.DataTypes.TInteger(0)
        '
        Private _DIM_L0 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L0", "N2",,,,,,,,, False)
        ''' <summary>
        ''' Like L0 above, every L wrapper uses DimensionIndex.LENGTH_LARGE with N2 format; only L0
        ''' and L8 take part in this class's own calculations.
        ''' </summary>
        Private _DIM_L1 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L1", "N2",,,,,,,,, False)
        Private _DIM_L2 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L2", "N2",,,,,,,,, False)
        Private _DIM_L3 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L3", "N2",,,,,,,,, False)
        Private _DIM_L4 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L4", "N2",,,,,,,,, False)
        Private _DIM_L5 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L5", "N2",,,,,,,,, False)
        Private _DIM_L6 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L6", "N2",,,,,,,,, False)
        Private _DIM_L7 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L7", "N2",,,,,,,,, False)
        Private _DIM_L8 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L8", "N2",,,,,,,,, False)
        Private _DIM_L9 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L9", "N2",,,,,,,,, False)
        Private _DIM_L10 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L10", "N2",,,,,,,,, False)
        Private _DIM_L11 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L11", "N2",,,,,,,,, False)
        Private _DIM_L12 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L12", "N2",,,,,,,,, False)
        Private _DIM_L13 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L13", "N2",,,,,,,,, False)
        Private _DIM_L14 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L14", "N2",,,,,,,,, False)
        Private _DIM_L15 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L15", "N2",,,,,,,,, False)
        Private _DIM_L16 As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.LENGTH_LARGE, "L16", "N2",,,,,,,,, False)
        ''' <summary>
        ''' Weight uses the MASS dimension with three decimals and the label "W".
        ''' </summary>
        Private _Kg As New VelmeMex.DataTypes.TDoubleU(0, DimensionIndex.MASS, "W", "N3",,,,,,,,, False)

        'Drawing
        Private _InformationModeler As Sketches.Accessories.InformationModeler


        ''' <summary>
        ''' Leaves the table unset; assign PipeAccessoryTable before reading Size, ToString,
        ''' AssembledLength or Zeta_testing, since each one dereferences it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' SortNo is one-based, so SortNo 1 inserts this model at index 0 of table.Models. Only the
        ''' table's Models list is changed here; this constructor does not assign the Table
        ''' property.
        ''' </summary>
        Public Sub New(SortNo As Integer, Name As String, Optional table As Piping.Products.PipeAccessoryTable = Nothing)
            MyBase.New(Name)
            If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)

        End Sub

        ''' <summary>
        ''' A typed view over the base Table. Reads and writes both go to MyBase.Table, so only one
        ''' table reference is stored.
        ''' </summary>
        Public Overloads Property PipeAccessoryTable As VelmeMex.Piping.Products.PipeAccessoryTable
            Get
                Return MyBase.Table
            End Get
            Set(ByVal value As VelmeMex.Piping.Products.PipeAccessoryTable)
                MyBase.Table = value
            End Set
        End Property

        ''' <summary>
        ''' Each Port setter replaces the whole connection. The modeler is not rebuilt, so call
        ''' UpdateInformationModeler afterwards if the drawing must follow.
        ''' </summary>
        Public Property Port1 As ModelConnection
            Get
                Return _Port1
            End Get
            Set(ByVal value As ModelConnection)
                _Port1 = value
            End Set
        End Property

        Public Property Port2 As ModelConnection
            Get
                Return _Port2
            End Get
            Set(ByVal value As ModelConnection)
                _Port2 = value
            End Set
        End Property

        Public Property Port3 As ModelConnection
            Get
                Return _Port3
            End Get
            Set(ByVal value As ModelConnection)
                _Port3 = value
            End Set
        End Property

        Public Property Port4 As ModelConnection
            Get
                Return _Port4
            End Get
            Set(ByVal value As ModelConnection)
                _Port4 = value
            End Set
        End Property

        ''' <summary>
        ''' A new two-element array is returned on every read.
        ''' </summary>
        Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
            Get
                Return {"DN1_UNITS", "DN2_UNITS"}
            End Get
        End Property

        Public Property Ports As Integer
            Get
                Return _Ports.Value
            End Get
            Set(ByVal Value As Integer)
                _Ports.Value = Value
            End Set
        End Property

        Public Property Zeta() As Double
            Get
                Return _Zeta.Value
            End Get
            Set(ByVal value As Double)
                _Zeta.Value = value
            End Set
        End Property

        Public Property Kg() As Double
            Get
                Return _Kg.Value
            End Get
            Set(ByVal value As Double)
                _Kg.Value = value
            End Set
        End Property

        'Pressures
        Public Property PN_bar() As Double
            Get
                Return _PN_bar.Value
            End Get
            Set(ByVal value As Double)
                _PN_bar.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Derived from the bar value with a fixed factor, for example PN 16 bar gives 16 × 14.5 =
        ''' 232 psi.
        ''' </summary>
        Public ReadOnly Property PN_psi As Double
            Get
                Return PN_bar * 14.5
            End Get
        End Property
        Public ReadOnly Property PN_MPa As Double
            Get
                ' One bar is 0.1 MPa, so PN 16 gives 1.6.
                Return PN_bar * 0.1
            End Get
        End Property

        'Properties
        Public Property ValveKVs As ValveKVs Implements IHasValveKVs.ValveKVs
            Get
                Return _ValveKVs
            End Get
            Set(ByVal value As ValveKVs)
                _ValveKVs = value
            End Set
        End Property


        '-DIMENSIONS-
        Public Property DIM_L0() As Double
            Get
                ' Each DIM_Ln property reads and writes the Value of its own wrapper, with no
                ' conversion in this class.
                Return _DIM_L0.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L0.Value = value
            End Set
        End Property
        Public Property DIM_L1() As Double
            Get
                Return _DIM_L1.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L1.Value = value
            End Set
        End Property
        Public Property DIM_L2() As Double
            Get
                Return _DIM_L2.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L2.Value = value
            End Set
        End Property
        Public Property DIM_L3() As Double
            Get
                Return _DIM_L3.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L3.Value = value
            End Set
        End Property
        Public Property DIM_L4() As Double
            Get
                Return _DIM_L4.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L4.Value = value
            End Set
        End Property
        Public Property DIM_L5() As Double
            Get
                Return _DIM_L5.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L5.Value = value
            End Set
        End Property
        Public Property DIM_L6() As Double
            Get
                Return _DIM_L6.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L6.Value = value
            End Set
        End Property
        Public Property DIM_L7() As Double
            Get
                Return _DIM_L7.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L7.Value = value
            End Set
        End Property
        Public Property DIM_L8() As Double
            Get
                Return _DIM_L8.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L8.Value = value
            End Set
        End Property
        Public Property DIM_L9() As Double
            Get
                Return _DIM_L9.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L9.Value = value
            End Set
        End Property
        Public Property DIM_L10() As Double
            Get
                Return _DIM_L10.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L10.Value = value
            End Set
        End Property
        Public Property DIM_L11() As Double
            Get
                Return _DIM_L11.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L11.Value = value
            End Set
        End Property
        Public Property DIM_L12() As Double
            Get
                Return _DIM_L12.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L12.Value = value
            End Set
        End Property
        Public Property DIM_L13() As Double
            Get
                Return _DIM_L13.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L13.Value = value
            End Set
        End Property
        Public Property DIM_L14() As Double
            Get
                Return _DIM_L14.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L14.Value = value
            End Set
        End Property
        Public Property DIM_L15() As Double
            Get
                Return _DIM_L15.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L15.Value = value
            End Set
        End Property
        Public Property DIM_L16() As Double
            Get
                Return _DIM_L16.Value
            End Get
            Set(ByVal value As Double)
                _DIM_L16.Value = value
            End Set
        End Property

        'Drawing =================================================================================================================================================================================================================
        'InformationModeler -----------------------------------------------------------------------------------------------------------------------------------------------------------
        Public ReadOnly Property Modeler As Sketches.Accessories.InformationModeler
            Get
                ' Returns Nothing until Initialize or UpdateInformationModeler has run.
                Return _InformationModeler
            End Get
        End Property


        Public ReadOnly Property Link As String
            Get
                ' Exposes the base ProductDataSheet value under another name; nothing is added to
                ' it.
                Return MyBase.ProductDataSheet
            End Get
        End Property

        Public ReadOnly Property Size As String
            Get

                ' Starts as the Port1 value alone, which is also the result when the Ways name
                ' contains none of the tested prefixes.
                Dim sizeText As String = Port1.DNViewValue.ToString
                ' Matching uses substrings of the enum name, so a shape such as
                ' TWO_WAY_ELBOW_90deg takes the TWO_WAY branch. ONE_WAY is tested first.
                If PipeAccessoryTable.Ways.ToString.Contains("ONE_WAY") Then

                    Select Case Me.Port1.DNViewUnits
                        ' For the three threaded view units, the first letter of the thread type's
                        ' enum name is appended. For example, Port1 showing 15 with ThreadType1
                        ' Male gives "15M".
                        Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.American_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                            sizeText = Me.Port1.DNViewValue.ToString + Me.PipeAccessoryTable.ThreadType1.ToString.Substring(0, 1)
                        Case Else
                            sizeText = Me.Port1.DNViewValue.ToString
                    End Select


                ElseIf PipeAccessoryTable.Ways.ToString.Contains("TWO_WAY") Or _
                    PipeAccessoryTable.Ways.ToString.Contains("THREE_WAY") Or _
                    PipeAccessoryTable.Ways.ToString.Contains("FOUR_WAY") Then

                    ' The first port is formatted exactly as in the one-way branch, and the
                    ' following ports are joined with " x ".
                    Select Case Me.Port1.DNViewUnits
                        Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.American_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                            sizeText = Me.Port1.DNViewValue.ToString + Me.PipeAccessoryTable.ThreadType1.ToString.Substring(0, 1)
                        Case Else
                            sizeText = Me.Port1.DNViewValue.ToString
                    End Select

                    ' For example, Port1 "15M" and a Port2 value of 22 in a non-threaded unit give
                    ' "15M x 22".
                    Select Case Me.Port2.DNViewUnits
                        Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.American_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                            sizeText &= " x " & Me.Port2.DNViewValue.ToString + Me.PipeAccessoryTable.ThreadType2.ToString.Substring(0, 1)
                        Case Else
                            sizeText &= " x " & Me.Port2.DNViewValue.ToString
                    End Select

                    ' Port3 is appended when the Ways name contains "THREE_WAY" or "FOUR_WAY".
                    If PipeAccessoryTable.Ways.ToString.Contains("THREE_WAY") Or _
                        PipeAccessoryTable.Ways.ToString.Contains("FOUR_WAY") Then
                        Select Case Me.Port3.DNViewUnits
                            Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.American_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                                sizeText &= " x " & Me.Port3.DNViewValue.ToString + Me.PipeAccessoryTable.ThreadType3.ToString.Substring(0, 1)
                            Case Else
                                sizeText &= " x " & Me.Port3.DNViewValue.ToString
                        End Select
                    End If

                    ' Only four-way shapes reach here, so the result then holds four sizes in port
                    ' order.
                    If PipeAccessoryTable.Ways.ToString.Contains("FOUR_WAY") Then
                        Select Case Me.Port4.DNViewUnits
                            Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.American_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                                sizeText &= " x " & Me.Port4.DNViewValue.ToString + Me.PipeAccessoryTable.ThreadType4.ToString.Substring(0, 1)
                            Case Else
                                sizeText &= " x " & Me.Port4.DNViewValue.ToString
                        End Select
                    End If
                End If
                Return sizeText
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Lists and combo boxes that call ToString show the Size text, so this throws if
            ' PipeAccessoryTable is unset.
            Return Size
        End Function

        '-Calculations-
        Public ReadOnly Property AssembledLength As Double
            Get
                ' The geometric branch is used only for the three straight two-way shapes, and
                ' only when the modeler reports exactly two connection ports. Otherwise the
                ' thread-based branch runs. AndAlso means the modeler is not touched for any other
                ' shape.
                If (PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER OrElse _
                    PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL OrElse _
                    PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER) _
                    AndAlso Me.Modeler.GetConnectionPorts(Nothing).Count = 2 Then
                    ' Measures the 3D distance between the two port points and converts it from
                    ' the base unit to LENGTH_SHORT. GetConnectionPorts is called three times,
                    ' once for the count check and once for each point.
                    Return Units.ConvertFromBaseUnit(Me.Modeler.GetConnectionPorts(Nothing).Item(0).Point.Distance3D(Me.Modeler.GetConnectionPorts(Nothing).Item(1).Point), DimensionIndex.LENGTH_SHORT)
                Else
                    ' L0 is reduced by L8 for each of ports 1 and 2 that is a male thread. For
                    ' example, L0 = 100 and L8 = 12 give 76 with both ports male, 88 with one, and
                    ' 100 with none. No unit conversion is applied here.
                    Dim Threadadd As Double = 0
                    If PipeAccessoryTable.Connection1 = ModelConnection.Connections.Thread_Connection AndAlso PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Male Then Threadadd += Me.DIM_L8
                    If PipeAccessoryTable.Connection2 = ModelConnection.Connections.Thread_Connection AndAlso PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then Threadadd += Me.DIM_L8
                    Return DIM_L0 - Threadadd
                End If

            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                ' Plain L0, without the thread deduction that AssembledLength makes.
                Return DIM_L0
            End Get
        End Property

        Public ReadOnly Property Zeta_testing As Double
            Get
                ' The result does not read the stored Zeta value. Any function, shape, port unit
                ' or empty case not matched below leaves res at 0.
                Dim res As Double = 0

                Select Case PipeAccessoryTable.Function
                    Case PipeAccessoryTable.PrimaryFunction.PipeFittings

                        Select Case PipeAccessoryTable.Ways
                            Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg
                                Select Case Port1.DNViewUnits
                                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                                        ' Looked up by the copper outside diameter of Port1 only.
                                        ' For example, Diam22 gives 0.49, and an unlisted diameter
                                        ' falls to 0.3.
                                        Select Case Port1.DN_CopperPipe
                                            Case ModelConnection.Cu_OD.Diam10, ModelConnection.Cu_OD.Diam12 : res = 0.61
                                            Case ModelConnection.Cu_OD.Diam14, ModelConnection.Cu_OD.Diam16 : res = 0.3
                                            Case ModelConnection.Cu_OD.Diam15 : res = 0.91
                                            Case ModelConnection.Cu_OD.Diam18, ModelConnection.Cu_OD.Diam20 : res = 0.51
                                            Case ModelConnection.Cu_OD.Diam22 : res = 0.49
                                            Case ModelConnection.Cu_OD.Diam28 : res = 0.25
                                            Case ModelConnection.Cu_OD.Diam35 : res = 0.2
                                            Case ModelConnection.Cu_OD.Diam42 : res = 0.18
                                            Case ModelConnection.Cu_OD.Diam54 : res = 0.14
                                            Case Else : res = 0.3
                                        End Select
                                End Select
                            ' The 135° elbow and THREE_WAY cases set nothing, so they return 0.
                            Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_135deg
                            Case PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY
                        End Select

                End Select

                Return res
            End Get
        End Property

        ''' <summary>
        ''' Runs after the model is read from a library: builds its modeler.
        ''' </summary>
        Public Overrides Sub Initialize()
            ' Each call builds a new modeler and discards the old one.
            UpdateInformationModeler()
        End Sub

        Public Sub UpdateInformationModeler()
            ' The factory receives this model, so ports, dimensions and the table should be set
            ' before calling. Changing a DIM or Port property later does not rebuild the modeler
            ' by itself.
            _InformationModeler = Piping.Products.Sketches.Accessories.InformationModeler.Factory(Me)
        End Sub


        Public Function GetModel2DFigures(Document As Drawings.Document, LengthUnit As Integer, penColor As System.Drawing.Color, fillColor As System.Drawing.Color) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' Returns a new empty list on each call, and none of the parameters is read.
            Dim _figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Return _figures
        End Function

        Public Function GetModel3DFigures(document As Drawings.Document, pColor As System.Drawing.Color, LenUnit As Integer, RenderMode As Drawings.ViewTypes3D, Optional CurveResolution As Integer = 12, Optional AddConnectionPipes As Boolean = True, Optional AddDirectionArrows As Boolean = False) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            ' As with the 2D figures, a new empty list is returned, whatever render mode,
            ' resolution or flags are passed.
            Dim _figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Return _figures
        End Function


    End Class
End Namespace
