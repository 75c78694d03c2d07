' Stores numeric data for one motor model (KW, FLA, I_n, CosF, efficiency, Mm2). Each value sits
' in its own TDoubleU field, which also carries a label, a format and bounds. Each public property
' only reads or writes that field's Value, and hp is computed from KW each time it is read. The
' parameterized constructor can insert the new model into an ElectricMotorTable at a 1-based
' position. Both figure builders return empty lists.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products

Namespace Products
    Partial Public Class ElectricMotorModel
        Inherits Model

#Region " Properties "
        ''' <summary>
        ''' The property below exposes only the Double Value, so the label, the N2 format and the
        ''' 4301 passed here do not change what KW returns.
        ''' </summary>
        Private _KW As TDoubleU = New TDoubleU(0, 4301, "Pn", "N2", Decimal.MinValue, Decimal.MaxValue, 1,, , True,, SchemaInfo.PropType.NumericUpDown)
        Public Property KW As Double
            Get
                Return Me._KW.Value
            End Get
            Set(value As Double)
                Me._KW.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Not stored: hp is computed from KW through kWTohp on every read, so it has no setter and
        ''' always follows the current KW.
        ''' </summary>
        Public ReadOnly Property hp As Double
            Get
                Return VelmeMex.Math.Util.kWTohp(Me.KW)
            End Get
        End Property

        Private _FLA As TDoubleU = New TDoubleU(0, 4101, "FLA", "N1", Decimal.MinValue, Decimal.MaxValue, 1,, , True,, SchemaInfo.PropType.NumericUpDown)
        ''' <summary>
        ''' _FLA and _In are built with the same arguments apart from their labels, so they share
        ''' the 4101 value and the N1 format but keep separate values.
        ''' </summary>
        Private _In As TDoubleU = New TDoubleU(0, 4101, "In", "N1", Decimal.MinValue, Decimal.MaxValue, 1,, , True,, SchemaInfo.PropType.NumericUpDown)
        Public Property FLA As Double
            Get
                Return Me._FLA.Value
            End Get
            Set(value As Double)
                Me._FLA.Value = value
            End Set
        End Property
        Public Property I_n As Double
            Get
                Return Me._In.Value
            End Get
            Set(value As Double)
                Me._In.Value = value
            End Set
        End Property

        ''' <summary>
        ''' This field passes 0.1 and 1 where the current and power fields pass Decimal.MinValue and
        ''' Decimal.MaxValue. _efficiency does the same with 0.5 and 1, and _mm2 with 1 and
        ''' Decimal.MaxValue.
        ''' </summary>
        Private _CosF As TDoubleU = New TDoubleU(0, , "συνφ", "N2", 0.1, 1, 1,, , True,, SchemaInfo.PropType.NumericUpDown)
        Public Property CosF As Double
            Get
                Return Me._CosF.Value
            End Get
            Set(value As Double)
                Me._CosF.Value = value
            End Set
        End Property

        Private _efficiency As TDoubleU = New TDoubleU(0, , "η", "N2", 0.5, 1, 1,, , True,, SchemaInfo.PropType.NumericUpDown)
        Public Property efficiency As Double
            Get
                Return Me._efficiency.Value
            End Get
            Set(value As Double)
                Me._efficiency.Value = value
            End Set
        End Property

        Private _mm2 As TDoubleU = New TDoubleU(0, , "S", "N2", 1, Decimal.MaxValue, 1,, , True,, SchemaInfo.PropType.NumericUpDown)
        Public Property Mm2 As Double
            Get
                Return Me._mm2.Value
            End Get
            Set(value As Double)
                Me._mm2.Value = value
            End Set
        End Property

#End Region

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' SortNo is treated as 1-based: SortNo 1 inserts at index 0, ahead of every existing
        ''' model, and SortNo 3 makes this model the third entry. With no table, the model is
        ''' created but placed in no collection.
        ''' </summary>
        Public Sub New(ByVal SortNo As Integer, ByVal Name As String, Optional ByVal table As ElectricMotorTable = Nothing)
            MyBase.New(Name)
            If table IsNot Nothing Then
                table.Models.Insert(SortNo - 1, Me)
            End If
        End Sub

#Region " Methods "
        Private _hpSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0,, "N2", Decimal.MinValue, Decimal.MaxValue, 1,, , False,, SchemaInfo.PropType.Undefined)
        ''' <summary>
        ''' _I_nSchema pairs the label In with format N2, and _I_nUnit holds the same 4101 that is
        ''' passed to the _FLA and _In fields.
        ''' </summary>
        Private _I_nSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "In", "N2", Decimal.MinValue, Decimal.MaxValue, 1,, , False,, SchemaInfo.PropType.Undefined)
        Private _I_nUnit As Integer = 4101

        ''' <summary>
        ''' Returns a new empty list on every call without reading its arguments, so callers get no
        ''' 2D figures for a motor and can add to the result freely.
        ''' </summary>
        Public Function GetModel2DFigures(ByVal Document As VelmeMex.Drawings.Document, ByVal point As VelmeMex.Geometry.Point, ByVal angleInRads As Double, ByVal LengthUnit As Integer, ByVal penColor As System.Drawing.Color, ByVal fillColor As System.Drawing.Color) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Return New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        End Function

        ''' <summary>
        ''' Works like the 2D version: it returns a fresh empty list whatever the render mode, arrow
        ''' flag or cylinder resolution.
        ''' </summary>
        Public Function GetModel3DFigures(ByVal document As VelmeMex.Drawings.Document, ByVal p0 As VelmeMex.Geometry.Point, ByVal angleInRads As Double, ByVal LenUnit As Integer, ByVal RenderMode As Drawings.ViewTypes3D, Optional ByVal AddDirectionArrows As Boolean = False, Optional CylinderResolution As Integer = 12) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Return New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        End Function
#End Region
    End Class
End Namespace
