' Describes one UPS catalogue model with its apparent power, weight and length, width and height.
' Each value is kept in a unit-typed wrapper and exposed as a plain Double. The model can insert
' itself into a UPSTable's Models when it is built, and it reaches that table through the
' inherited Table property. Two read-only strings turn the three sizes into whole-number text for
' display.
Option Explicit On
Option Strict On
Option Infer Off

Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry

Namespace Products

    ''' <summary>
    ''' UPS Model.
    ''' </summary>
    Public Class UPSModel
        Inherits VelmeMex.Products.Model

#Region "Constructors"

        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates an UPS model with it's name and table.
        ''' </summary>
        ''' <param name="SortNo">Position in table</param>
        ''' <param name="Name">Name</param>
        ''' <param name="table">Table</param>
        Sub New(SortNo As Integer, Name As String, Optional table As UPSTable = Nothing)
            ' SortNo is one-based, so SortNo 1 inserts at index 0 and SortNo 3 inserts at index 2.
            ' Without a table, the model is created but added to no list.
            MyBase.New(Name)
            If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Table
        ''' </summary>
        Public Overloads Property UPSTable As UPSTable
            Get
                ' Casts the inherited Table with CType, which throws if Table holds a table of
                ' another type. A Table of Nothing returns Nothing.
                Return CType(Table, UPSTable)
            End Get
            Set(ByVal Value As UPSTable)
                Table = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0. The getter and setter only read and write the wrapper's Value, so apparent
        ''' power is handled as a bare Double.
        ''' </summary>
        Private _KVA As New VelmeMex.DataTypes.TDoubleU(0, UnitTypes.ApparentPower, "Sn", "N0")
        Public Property KVA As Double
            Get
                Return _KVA.Value
            End Get
            Set(ByVal Value As Double)
                _KVA.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The length, width, height and weight wrappers below follow the same pattern and also
        ''' start at 0, each tagged with its own unit type and short label.
        ''' </summary>
        Private _Length As New VelmeMex.DataTypes.TDoubleU(0, UnitTypes.Length, "L", "N0")
        Public Property Length As Double
            Get
                Return _Length.Value
            End Get
            Set(ByVal Value As Double)
                _Length.Value = Value
            End Set
        End Property

        Private _Width As New VelmeMex.DataTypes.TDoubleU(0, UnitTypes.Length, "W", "N0")
        Public Property Width As Double
            Get
                Return _Width.Value
            End Get
            Set(ByVal Value As Double)
                _Width.Value = Value
            End Set
        End Property

        Private _Height As New VelmeMex.DataTypes.TDoubleU(0, UnitTypes.Length, "H", "N0")
        Public Property Height As Double
            Get
                Return _Height.Value
            End Get
            Set(ByVal Value As Double)
                _Height.Value = Value
            End Set
        End Property

        Private _Weight As New VelmeMex.DataTypes.TDoubleU(0, UnitTypes.Weight, "G", "N0")
        Public Property Weight As Double
            Get
                Return _Weight.Value
            End Get
            Set(ByVal Value As Double)
                _Weight.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Length x Width x Height
        ''' </summary>
        Public ReadOnly Property Dimensions As String
            Get
                ' N0 rounds each value to a whole number and adds the current culture's group
                ' separator. For example, 1200.4, 600 and 1800 become "LxWxH = 1,200 x 600 x 1,800
                ' mm". The "mm" text is fixed and does not depend on the unit type.
                Return $"LxWxH = {Length:N0} x {Width:N0} x {Height:N0} mm"
            End Get
        End Property

        ''' <summary>
        ''' Length x Width x Height
        ''' </summary>
        Public ReadOnly Property DimensionsOnly As String
            Get
                ' Uses the same rounding and separators as Dimensions but drops the prefix and the
                ' unit. For example, 1200.4, 600 and 1800 give "1,200 x 600 x 1,800".
                Return $"{Length:N0} x {Width:N0} x {Height:N0}"
            End Get
        End Property

#End Region

#Region "Methods"

        Public Function GetModel2DFigures(Document As VelmeMex.Drawings.Document,
                                          point As VelmeMex.Geometry.Point,
                                          angleInRads As Double,
                                          LengthUnit As Integer,
                                          penColor As System.Drawing.Color,
                                          fillColor As System.Drawing.Color) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ee As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Return ee
        End Function

        Public Function GetModel3DFigures(document As VelmeMex.Drawings.Document,
                                          p0 As VelmeMex.Geometry.Point,
                                          angleInRads As Double,
                                          LenUnit As Integer,
                                          RenderMode As VelmeMex.Drawings.ViewTypes3D,
                                          Optional AddDirectionArrows As Boolean = False,
                                          Optional CylinderResolution As Integer = 12) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim ee As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Return ee
        End Function

#End Region

    End Class

End Namespace
