' A generator power source whose kVA rating, voltage and phase count all come from the diesel
' generator catalogue model it references, not from values stored on the element. That model is
' held in an ObjectReference, which is also returned as this element's product reference.
' Replacing the product through that reference therefore changes the rating, the drawing
' attributes and the quantity line together. When no model is set, kVA reads 0, the voltage
' attribute is blank and phases fall back to 3.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Projects
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Graphs
Imports VelmeMex.Documents
Imports VelmeMex.Drawings.Elements
Imports VelmeMex.Electrical.Graphs
Imports VelmeMex.Localization
Imports VelmeMex.Serialization
Imports VelmeMex.Drawings.Serialization
Imports VelmeMex.Libraries
Imports VelmeMex.Physics.CE
Imports VelmeMex.TSystem
Imports VelmeMex.Data
Imports VelmeMex.Electrical.Products
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements

    Public Class Generator
        Inherits Source
        Implements IHasProductReferences

        ''' <summary>
        ''' Every property below reads the model through this one reference, and
        ''' GetProductReferences hands out the same instance.
        ''' </summary>
        Protected _Model As New ObjectReference()
        Private _libGeneratorGUID As New VelmeMex.DataTypes.TString("12c31793-edf6-4a39-affc-fe7011fc58ca")

        Public Sub New()
        End Sub
        Public Sub New(ByVal Settings As Settings, Optional Floor As Floor = Nothing, Optional GeneratorName As String = "")
            MyBase.New(Settings, Floor, GeneratorName)
            ' The default low-voltage diesel model is assigned here, so a generator built this way
            ' starts with a rating. The parameterless constructor leaves the model empty.
            Model = Settings.DefaultLowVoltDieselGeneratorModel
            Initialize(Settings)
        End Sub

        Public Overrides Sub Initialize(ByVal Settings As Electrical.Settings)
            MyBase.Initialize(Settings)
        End Sub

        Public ReadOnly Property GetEstimateOfQuantitiesItem As List(Of EstimateOfQuantities.Item)
            Get
                If Model IsNot Nothing Then
                    ' There is one quantity line per generator with a count of 1. The description
                    ' is "table name, model name", and kVA is shown with no decimals, so 250.4
                    ' becomes "250 kVA".
                    Dim ModelItem As New EstimateOfQuantities.Item(ShortName, String.Format("{0}, {1}", Model.Table.Name, Model.Name), String.Format("{0:N0} kVA", kVA), 1, -1, "", Model, Model.CatalogueNo)
                    Return New List(Of EstimateOfQuantities.Item)({ModelItem})
                Else
                    ' With no model the list is empty, so the generator adds nothing to the
                    ' estimate.
                    Return New List(Of EstimateOfQuantities.Item)
                End If
            End Get
        End Property


        Public Overrides ReadOnly Property ObjectTypeName() As String
            Get
                Return SimpleLocalization.L("Diesel Generator Set (DGS) (AC Source)", "Ηλεκτροπαραγωγό Ζεύγος (Η/Ζ) (Πηγή AC)")
            End Get
        End Property

        Public Property Model As DieselGeneratorModel
            Get
                Return CType(_Model.Obj, DieselGeneratorModel)
            End Get
            Set(value As DieselGeneratorModel)
                _Model.Obj = value
            End Set
        End Property

        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim refs As New List(Of IProductReference)
            ' The reference object is passed rather than the model, so a product swapped through
            ' it becomes this generator's Model.
            refs.Add(New ProductReference(Me, Nothing, _Model))
            Return refs
        End Function

        Public Overrides ReadOnly Property kVA As Double
            Get
                If Model IsNot Nothing Then
                    Return Model.KVA
                End If
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property Attributes As Dictionary(Of String, String)
            Get
                Dim attr As New Dictionary(Of String, String)
                attr.Add("ITEM_NO", ShortName)
                If Model IsNot Nothing Then
                    ' The rated voltage comes from the model's generator table, so 400 is
                    ' formatted as "400V".
                    attr.Add("VOLTAGE", String.Format("{0:N0}V", Model.GeneratorTable.RatedVoltage))
                Else
                    attr.Add("VOLTAGE", "")
                End If
                attr.Add("VALUE", String.Format("{0:N0} kVA", kVA))
                Return attr
            End Get
        End Property


        Public Overrides Property Phases As Integer
            Get
                If Model IsNot Nothing Then Return Model.GeneratorTable.Phases
                ' This value applies only when no model is selected.
                Return 3 'Default diesel Generator phases
            End Get
            Set(value As Integer)
                ' Any assignment throws, so the phase count changes only by picking a different
                ' model.
                Throw New Exception("Generator phases change through selecting different library object")
            End Set
        End Property

    End Class

End Namespace
