' A UPS node acting as an AC source, whose rating, phases and voltage come from a UPSModel held
' through an ObjectReference. The settings constructor assigns Settings.DefaultUPSModel.
' Properties build labels, attributes and estimate items from that model, with zero, empty text or
' three phases as fallbacks while Model is Nothing. Phases cannot be assigned directly: it always
' follows the model's table.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Products
Imports VelmeMex.Applications

Namespace Elements

    Public Class UPS
        Inherits Source
        Implements IHasProductReferences

        Public Sub New()
            ' No model is assigned here, so kVA reads 0 and Phases reads 3 until Model is set.
            MyBase.New()
        End Sub
        Public Sub New(ByVal Settings As Settings, Optional Floor As Architectural.Elements.Floor = Nothing, Optional ByVal UPSName As String = "")
            ' UPSName goes to the base constructor, and the default UPS model is then taken from
            ' Settings.
            MyBase.New(Settings, Floor, UPSName)
            Me.Model = Settings.DefaultUPSModel
        End Sub
        Public Overrides Sub Initialize(ByVal Settings As Settings)
            MyBase.Initialize(Settings)
        End Sub

        Public ReadOnly Property GetEstimateOfQuantitiesItem As List(Of EstimateOfQuantities.Item)
            Get
                If Model IsNot Nothing Then
                    ' Builds one item with the table and model name and the rating text (for
                    ' example "20 kVA"). The list is empty when there is no model.
                    Dim item As New EstimateOfQuantities.Item(Me.ShortName, $"{Model.Table.Name}, {Model.Name}", $"{Me.kVA:N0} kVA", 1, -1, "", Model, Model.CatalogueNo)
                    Return New List(Of EstimateOfQuantities.Item) From {item}
                Else
                    Return New List(Of EstimateOfQuantities.Item)
                End If
            End Get
        End Property
        ''' <summary>
        ''' This same ObjectReference is given to ProductReference, so Model and the product
        ''' reference share one reference.
        ''' </summary>
        Private _Model As New ObjectReference
        Public Property Model As UPSModel
            Get
                Return _Model.Obj
            End Get
            Set(value As UPSModel)
                _Model.Obj = value
            End Set
        End Property
        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim list As New List(Of IProductReference)
            list.Add(New ProductReference(Me, Nothing, _Model))
            Return list
        End Function

        Private _libUPSGUID As New TString("40eb587a-765f-4b72-b089-4ea326b60259", True, "", "UPS 3phase 20KVA")

        Public Overrides ReadOnly Property kVA As Double
            Get
                Return If(Model IsNot Nothing, Model.KVA, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property Attributes As Dictionary(Of String, String)
            Get
                Dim _dict = New Dictionary(Of String, String)
                _dict.Add("ITEM_NO", ShortName)
                ' The VALUE entry is always present, but VOLTAGE is empty text when there is no
                ' model.
                _dict.Add("VOLTAGE", If(Model IsNot Nothing, $"{Model.UPSTable.RatedVoltage:N0} V", ""))
                _dict.Add("VALUE", $"{kVA:N0} kVA")
                Return _dict
            End Get
        End Property

        Public Overrides Property Phases As Integer
            Get
                ' Three phases is the fallback when no model is set.
                Return If(Model IsNot Nothing, Model.UPSTable.Phases, 3)
            End Get
            Set(value As Integer)
                ' Every assignment throws. To change phases, assign a Model whose UPSTable has the
                ' wanted phase count.
                Throw New Exception("UPS phases change through selecting different library object")
            End Set
        End Property

        Public Overrides ReadOnly Property ObjectTypeName As String
            Get
                Return SimpleLocalization.L("Uninterrupted Power Supply (UPS) (AC Source)", "Σύστημα Αδιάλειπτης Ισχύος (UPS) (Πηγή AC)")
            End Get
        End Property

        Public Overrides ReadOnly Property NameWithData As String
            Get
                If Model IsNot Nothing Then
                    ' For example, a model with 3 phases, 400 V and 20 kVA gives ", 3~400V, 20kVA"
                    ' after the short name.
                    Return $"{ShortName}, {Model.UPSTable.Phases}~{Model.UPSTable.RatedVoltage:N0}V, {Model.KVA:N0}kVA"
                Else
                    Return ShortName
                End If
            End Get
        End Property


    End Class
End Namespace
