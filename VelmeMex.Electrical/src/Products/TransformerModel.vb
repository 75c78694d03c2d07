' Holds a transformer model's ratings, losses, dimensions and weights, each kept inside a typed
' wrapper field and exposed as a plain Double or Integer property that reads and writes the
' wrapper's Value. A model can insert itself into a TransformerTable at a chosen position when it
' is built, and it reaches that table through the base class's Table. The dimension strings are
' built from the Length, Width and Height properties.
Namespace Products
Public Class TransformerModel
  Inherits VelmeMex.Products.Model
#Region "Public Properties"

  ''' <summary>
  ''' Each wrapper gets a starting value, a numeric code, a short symbol and a .NET format string:
  ''' "N0" prints no decimals and "N1" prints one. _In alone starts at 10; the rest start at 0.
  ''' </summary>
  Private _KVA As New VelmeMex.DataTypes.TDoubleU(0.0#, 5201, "Sn", "N0")
  Private _In As New VelmeMex.DataTypes.TDoubleU(10.0#, 4101, "In", "N1")
  Private _P0 As New VelmeMex.DataTypes.TDoubleU(0.0#, 4201, "Po", "N1")
  Private _PK As New VelmeMex.DataTypes.TDoubleU(0.0#, 4201, "Pk", "N1")
  Private _UZ As New VelmeMex.DataTypes.TDoubleU(0.0#, 5001, "Uz", "N1")
  Private _Length As New VelmeMex.DataTypes.TDoubleU(0.0#, 2001, "L", "N0")
  Private _Width As New VelmeMex.DataTypes.TDoubleU(0.0#, 2001, "W", "N0")
  Private _Height As New VelmeMex.DataTypes.TDoubleU(0.0#, 2001, "H", "N0")
  Private _Weight As New VelmeMex.DataTypes.TDoubleU(0.0#, 1101, "G", "N0")
  Private _OilWeight As New VelmeMex.DataTypes.TDoubleU(0.0#, 1101, "G1", "N0")
  ''' <summary>
  ''' ProductID uses an integer wrapper whose bounds are passed as Decimal.MinValue and
  ''' Decimal.MaxValue.
  ''' </summary>
  Private _ProductID As New VelmeMex.DataTypes.TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "PRODUCTID")

  Public Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' SortNo is 1-based: SortNo 3 inserts at index 2 and moves later models down one place. When no
  ''' table is given, the model is created without being added anywhere.
  ''' </summary>
  Public Sub New(SortNo As Integer, Name As String, Optional table As TransformerTable = Nothing)
    MyBase.New(Name)

    If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
  End Sub
  ''' <summary>
  ''' This reuses the base Table. A Nothing table comes back as Nothing, but the cast fails with
  ''' InvalidCastException if Table holds a ModelTable that is not a TransformerTable.
  ''' </summary>
  Public Property TransformerTable() As TransformerTable
    Get
      Return CType(Me.Table, TransformerTable)
    End Get
    Set(value As TransformerTable)
      Me.Table = CType(value, VelmeMex.Products.ModelTable)
    End Set
  End Property
  ''' <summary>
  ''' This property and the ones after it keep no state of their own, so they always match their
  ''' wrapper field.
  ''' </summary>
  Public Property KVA() As Double
    Get
      Return _KVA.Value
    End Get
    Set(value As Double)
      _KVA.Value = value
    End Set
  End Property
  ''' <summary>
  ''' The brackets are needed because In is a Visual Basic keyword.
  ''' </summary>
  Public Property [In]() As Double
    Get
      Return _In.Value
    End Get
    Set(value As Double)
      _In.Value = value
    End Set
  End Property
  Public Property P0() As Double
    Get
      Return _P0.Value
    End Get
    Set(value As Double)
      _P0.Value = value
    End Set
  End Property
  Public Property PK() As Double
    Get
      Return _PK.Value
    End Get
    Set(value As Double)
      _PK.Value = value
    End Set
  End Property
  Public Property UZ() As Double
    Get
      Return _UZ.Value
    End Get
    Set(value As Double)
      _UZ.Value = value
    End Set
  End Property
  Public Property Length() As Double
    Get
      Return _Length.Value
    End Get
    Set(value As Double)
      _Length.Value = value
    End Set
  End Property
  Public Property Width() As Double
    Get
      Return _Width.Value
    End Get
    Set(value As Double)
      _Width.Value = value
    End Set
  End Property
  Public Property Height() As Double
    Get
      Return _Height.Value
    End Get
    Set(value As Double)
      _Height.Value = value
    End Set
  End Property
  Public Property Weight() As Double
    Get
      Return _Weight.Value
    End Get
    Set(value As Double)
      _Weight.Value = value
    End Set
  End Property
  Public Property OilWeight() As Double
    Get
      Return _OilWeight.Value
    End Get
    Set(value As Double)
      _OilWeight.Value = value
    End Set
  End Property
  Public Property ProductID() As Integer
    Get
      Return _ProductID.Value
    End Get
    Set(value As Integer)
      _ProductID.Value = value
    End Set
  End Property
  ''' <summary>
  ''' N0 rounds to whole numbers and uses the current culture's group separator, so 1250.4, 800 and
  ''' 1500 give "LxWxH = 1,250 x 800 x 1,500 mm" under en-US.
  ''' </summary>
  Public ReadOnly Property Dimensions() As String
    Get
      Return String.Format("LxWxH = {0:N0} x {1:N0} x {2:N0} mm", Me.Length, Me.Width, Me.Height)
    End Get
  End Property
  ''' <summary>
  ''' This uses the same rounding as Dimensions but leaves out the label and the unit, for example
  ''' "1,250 x 800 x 1,500".
  ''' </summary>
  Public ReadOnly Property DimensionsOnly() As String
    Get
      Return String.Format("{0:N0} x {1:N0} x {2:N0}", Me.Length, Me.Width, Me.Height)
    End Get
  End Property
#End Region
#Region "Drawing properties"
  Public Function GetModel2DFigures(Document As VelmeMex.Drawings.Document, point As VelmeMex.Geometry.Point, angleInRads As Double, LengthUnit As Integer, penColor As System.Drawing.Color, fillColor As System.Drawing.Color) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    Dim vdFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

    Return vdFigures
  End Function
  Public Function GetModel3DFigures(document As VelmeMex.Drawings.Document, p0 As VelmeMex.Geometry.Point, angleInRads As Double, LenUnit As Integer, RenderMode As VelmeMex.Drawings.ViewTypes3D, Optional AddDirectionArrows As Boolean = False, Optional CylinderResolution As Integer = 12) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    Dim vdFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

    Return vdFigures
  End Function
#End Region
End Class
End Namespace
