' Describes an underfloor heating plate product table through four unit-aware dimensions:
' insulation height, plaster height, pipe diameter and pipe spacing. Each is exposed as a Double
' property, and further values are derived from them. The class also supplies the property lists
' and panels that the base ModelTable uses to show the product in the browser and the UI. Each
' list override starts from the base class result and adds this table's entries.
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products
Public Class UFHPlateTable
    Inherits ModelTable

#Region " -> Fields "


    ' -- distancia desde el plano inferior de la planta hacia abajo a la que están los tubos
    Private _InsulationHeight As New DataTypes.TDoubleU(0.02, 801, , , , , , , , , "Cat_Specific")
    ' -- Alto del mortero de recubrimiento
    Private _PlasterHeight As New DataTypes.TDoubleU(0.015, 801, , , , , , , , , "Cat_Specific")

    ' -- Propiedades de la tubería
    Private _PipeDiameter As New DataTypes.TDoubleU(0.01, 801, , , , , , , , , "Cat_Specific")
    ''' <summary>
    ''' Each TDoubleU field keeps a value together with its unit settings; the Double properties
    ''' below read and write only its Value.
    ''' </summary>
    Private _PipeSpacing As New DataTypes.TDoubleU(0.1, 801, , , , , , , , , "Cat_Specific")

#End Region

#Region " -> Ctors & Disposers "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Name As String)
        MyBase.New(Name)

    End Sub
#End Region

#Region " -> Properties "
    ''' <summary>
    ''' Computed on each read from the two layer heights, so the defaults give 0.02 + 0.015 = 0.035;
    ''' it has no setter and changes only through those two heights.
    ''' </summary>
    Public ReadOnly Property Height As Double
        Get
            Return Me.InsulationHeight + Me.PlasterHeight
        End Get
    End Property

    Public Property InsulationHeight() As Double
        Get
            Return _InsulationHeight.Value
        End Get
        Set(ByVal Value As Double)
            _InsulationHeight.Value = Value
        End Set
    End Property

    Public Property PlasterHeight() As Double
        Get
            Return _PlasterHeight.Value
        End Get
        Set(ByVal Value As Double)
            _PlasterHeight.Value = Value
        End Set
    End Property

    Public Property PipeDiameter() As Double
        Get
            Return _PipeDiameter.Value
        End Get
        Set(ByVal Value As Double)
            _PipeDiameter.Value = Value
        End Set
    End Property

    Public Property PipeSpacing() As Double
        Get
            Return _PipeSpacing.Value
        End Get
        Set(ByVal Value As Double)
            _PipeSpacing.Value = Value
        End Set
    End Property

    Public ReadOnly Property CurveRadius() As Double
        Get
            ' Half the spacing, rounded to three decimals with the default to-even rule of
            ' Math.Round: 0.1 gives 0.05, while 0.125 gives 0.0625, which rounds to 0.062.
            Return System.Math.Round(PipeSpacing / 2, 3)
        End Get
    End Property

#End Region

#Region " -> Funciones de listados de propiedades (Browser) "

    Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            Dim coll As New List(Of String)
            ' A new list is built here, so the list returned by the base class is left untouched.
            coll.AddRange(MyBase.TableVisibleProperties)
            coll.AddRange(New String() {"PipeSpacing", "PipeDiameter"})
            Return coll
        End Get
    End Property

    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            Dim coll As List(Of String) = MyBase.ModelVisibleProperties
            ' Unlike the table list, this inserts directly into the list the base class returned,
            ' and InsertRange throws unless that list has at least three items.
            coll.InsertRange(3, New String() {"Width", "Depth", "Height", "Positioning", "PatternFilepath"})
            Return coll
        End Get
    End Property

    Public Overrides ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
        Get
            Dim coll As List(Of TSystem.Triple(Of String, String(), Color)) = MyBase.ModelGroupProperties
            ' Inserting at index 1 needs the base list to hold at least one group already.
            coll.Insert(1, New TSystem.Triple(Of String, String(), Color)("GridGroupDimensions", New String() {"Width", "Depth", "Height", "Positioning", "PatternFilepath"}, Color.AntiqueWhite))
            Return coll
        End Get
    End Property

    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            ' The key is the panel's type name, which matches the type that GetModelMainPanel
            ' creates.
            Return GetType(UI.pnlHeatingModels).Name
        End Get
    End Property

    Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
        Return New UI.pnlHeatingModels(pnl)
    End Function

    Public Overrides ReadOnly Property ModelPanelKeys As String()
        Get
            Return New String() {GetType(UI.pnlUFHPlateSpecificForDeveloper).Name}
        End Get
    End Property

    Public Overrides Function GetModelPanel(ByVal key As String, units As Units, language As String) As IModelSpecificPanel
        ' Only the key listed in ModelPanelKeys builds a panel; any other key returns Nothing.
        Select Case key
            Case GetType(UI.pnlUFHPlateSpecificForDeveloper).Name
                Return New UI.pnlUFHPlateSpecificForDeveloper(units, language)
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

End Class
End Namespace
