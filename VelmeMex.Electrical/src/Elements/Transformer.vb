' A distribution transformer node whose ratings all come from a TransformerModel held through an
' ObjectReference. The constructors pick the medium- or low-voltage default model from Settings.
' Properties derive kVA, kW, current, Uz, ratio text, output voltage and reactance from that
' model, and fall back to zero, placeholder text or base values while Model is Nothing. The cable
' properties walk the node tree: the parent Pinakas gives the feeding circuit, and the first
' sub-node or an extra incomer circuit gives the outgoing cable. GetProductReferences hands out
' the same ObjectReference that backs Model.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Models
Imports System.Math
Imports VelmeMex.Serialization
Imports VelmeMex.Reports
Imports VelmeMex.Products
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Applications


Namespace Elements


Public Class Transformer
    Inherits Source
    Implements IHasProductReferences

    Public Sub New()
        ' No model is assigned here, so kVA, In and Uz read 0 until Model is set.
        MyBase.New()
        Me.Phases = 3
    End Sub

    Sub New(ByVal Settings As Settings, Optional Floor As Architectural.Elements.Floor = Nothing)
        ' The base constructor always gets the medium-voltage default model's table name.
        MyBase.New(Settings, Floor, Settings.DefaultMediumVoltTransformerModel.Table.Name)
        Me.Model = Settings.DefaultMediumVoltTransformerModel
        Me.Phases = 3
        Me.Name = "TRANSFORMER"
    End Sub

    Sub New(ByVal Settings As Settings, ByVal ParentVoltage_in_kV As Double, Optional ByVal Phases As Integer = 3, Optional Floor As Architectural.Elements.Floor = Nothing)
        ' The base constructor still gets the medium-voltage table name even when the low-voltage
        ' model is chosen below.
        MyBase.New(Settings, Floor, Settings.DefaultMediumVoltTransformerModel.Table.Name)
        ' The parent voltage is in kV. For example, 20 selects the medium-voltage default, while
        ' 0.4 or exactly 1 selects the low-voltage one.
        If ParentVoltage_in_kV > 1 Then
            Me.Model = Settings.DefaultMediumVoltTransformerModel
        Else
            Me.Model = Settings.DefaultLowVoltTransformerModel
        End If
        Me.Phases = Phases
        Me.Name = "TRANSFORMER"
    End Sub

    Public Overrides Sub Initialize(ByVal Settings As Settings)
        MyBase.Initialize(Settings)
    End Sub

    Public Sub SetElectricalSettings(ByVal Settings As Settings)
        ' Assigns the inherited settings field directly, without running Initialize.
        _ElectricalSettings = Settings
    End Sub

    Private _cosf As New TDouble(0.85, , "N2", 0, 1, 0.01)
    Public Property cosf As Double
        Get
            Return _cosf.Value
        End Get
        Set(value As Double)
            _cosf.Value = value
        End Set
    End Property

    Private _libTransofrmerDetailGUID As New TString("", True)

    Public ReadOnly Property GetEstimateOfQuantitiesItem As List(Of EstimateOfQuantities.Item)
        Get
            If Model IsNot Nothing Then
                ' Builds one item from the model's table and name, with the rating as text (for
                ' example "1,000 kVA"). The list is empty when there is no model.
                Dim item As New EstimateOfQuantities.Item(Me.ShortName, $"{Model.Table.Name}, {Model.Name}", $"{Me.kVA:N0} kVA", 1, -1, "", Model, Model.CatalogueNo)
                Return New List(Of EstimateOfQuantities.Item) From {item}
            Else
                Return New List(Of EstimateOfQuantities.Item)
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectTypeName As String
        Get
            If Model IsNot Nothing Then
                ' V1 is in kV, so a primary above 1 kV is treated as medium voltage.
                If Model.TransformerTable.V1 > 1 Then
                    Return SimpleLocalization.L("Medium Voltage Distribution Τransformer", "Μετασχηματιστής Διανομής Μέσης Τάσης")
                Else
                    Return SimpleLocalization.L("Low Voltage Distribution Τransformer", "Μετασχηματιστής Διανομής Χαμηλής Τάσης")
                End If
            Else
                Return SimpleLocalization.L("Distribution Τransformer", "Μετασχηματιστής Διανομής")
            End If
        End Get
    End Property

    Public ReadOnly Property Ratio As String
        Get
            If Model IsNot Nothing Then
                If Model.TransformerTable.V1 > 1 Then
                    ' For example, V1=20 and V2=0.4 give "20/0.4 kV". V1=0.4 and V2=0.23 are shown
                    ' in volts as "400/230 V".
                    Return $"{Model.TransformerTable.V1:N0}/{Model.TransformerTable.V2:N1} kV"
                Else
                    Return $"{1000 * Model.TransformerTable.V1:N0}/{1000 * Model.TransformerTable.V2:N0} V"
                End If
            Else
                Return $"../.."
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property NameWithData As String
        Get
            If Model IsNot Nothing Then
                Return $"{ShortName}, {Ratio}, Sn={Model.KVA:N0} kVA"
            Else
                Return ShortName
            End If
        End Get

    End Property

    Public Overrides ReadOnly Property NameWithDataAndCable As String
        Get
            ' A transformer that feeds sub-nodes shows only its data. Otherwise the cable form and
            ' parent Pinakas name are appended, or a not-connected marker when either is missing.
            If SubNodes.Count > 0 Then
                Return NameWithData
            Else
                Dim parent = Pinakas
                Dim _cable_ = Circuit
                If parent IsNot Nothing AndAlso _cable_ IsNot Nothing Then
                    Return $"{NameWithData}, {Circuit.Cable.Form}, {Pinakas.ShortName}"
                Else
                    Return $"{NameWithData}, Not Connected !!!"
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' The same ObjectReference instance is passed to ProductReference, so Model and the product
    ''' reference share one reference.
    ''' </summary>
    Protected _Model As New ObjectReference
    Public Property Model As TransformerModel
        Get
            Return _Model.Obj
        End Get
        Set(value As TransformerModel)
            _Model.Obj = value
        End Set
    End Property
    Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
        Dim list As New List(Of IProductReference)
        list.Add(New ProductReference(Me, Nothing, _Model))
        Return list
    End Function


    Public ReadOnly Property kW As Double
        Get
            ' For example, 630 kVA with cosf 0.85 gives 535.5 kW.
            Return kVA * cosf
        End Get
    End Property

    Public ReadOnly Property MediumVoltageCable As Cable
        Get
            Dim cbl As Cable = Nothing
            ' The exact type test means a subclass of Pinakas as parent never matches. Only a
            ' medium-voltage board is searched.
            If ParentNode IsNot Nothing AndAlso ParentNode.GetType Is GetType(Pinakas) Then
                Dim pin As Pinakas = ParentNode
                If pin.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    For Each c As Circuit In pin.AllCircuits
                        If c.Load.SubNode IsNot Nothing AndAlso c.Load.SubNode.GetType Is GetType(Electrical.Elements.Transformer) = True Then
                            Dim t As Transformer = c.Load.SubNode
                            ' Matches by reference, returning the cable of the circuit whose load
                            ' feeds this very instance. Otherwise it returns Nothing.
                            If t Is Me = True Then Return c.Cable
                        End If
                    Next
                End If
            End If
            Return cbl
        End Get
    End Property

    Public ReadOnly Property LowVoltageCable As Cable
        Get
            ' The first sub-node is taken as the fed board, and its incomer cable is returned.
            If SubNodes.Count > 0 Then
                Dim pin As Pinakas = SubNodes(0)
                If pin IsNot Nothing Then Return pin.IncomerCable
            End If
            If Pinakas IsNot Nothing Then
                ' With no sub-node, the cable comes from the extra incomer circuit that the
                ' Pinakas keeps for this transformer.
                Return Pinakas.GetExtraIncomerCircuit(Me).Cable
            End If
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property kVA As Double
        Get
            Return If(Model IsNot Nothing, Model.KVA, 0)
        End Get
    End Property

    Public Overrides ReadOnly Property Attributes As Dictionary(Of String, String)
        Get
            Dim _dict = New Dictionary(Of String, String)
            _dict.Add("ITEM_NO", ShortName)
            _dict.Add("RATIO", Ratio)
            _dict.Add("VALUE", $"{kVA:N0} kVA")
            Return _dict
        End Get
    End Property

    Public ReadOnly Property [In] As Double
        Get
            Return If(Model IsNot Nothing, Model.In, 0)
        End Get
    End Property

    Public ReadOnly Property Uz As Double
        Get
            Return If(Model IsNot Nothing, Model.UZ, 0)
        End Get
    End Property

    ''' <summary>
    ''' Returns the Output Voltage of the transformers Winding 2 in Volts, even if the transformer is not connected to any Bus.
    ''' For Dilule elements with different phases, returns de line to line Voltage  
    ''' </summary>
    Public Overrides ReadOnly Property OutputVoltage As Double
        Get
            If Model IsNot Nothing Then
                ' V2 is stored in kV, so 0.4 becomes 400 V.
                Return Model.TransformerTable.V2 * 1000
            Else
                Return MyBase.OutputVoltage
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property IsLowVoltage As Boolean 'Μετασχηματής διανομής ΜΤ/ΧΤ
        Get
            ' The checks run in order. A parent whose output rounds to at most 400 V decides
            ' first. Next comes the model's V1 converted to volts (0.4 gives 400, so True; 20
            ' gives 20000, so False). Last is the base output voltage.
            If ParentNode IsNot Nothing AndAlso Round(ParentNode.OutputVoltage, 0) <= 400 Then 'if transformer is connected to lv board
                Return True
            ElseIf Model IsNot Nothing Then 'if transformer is not connected, it is a low voltage transformer if, has low voltage output
                Return Round(Model.TransformerTable.V1 * 1000, 0) <= 400
            Else 'no model
                Return Round(MyBase.OutputVoltage, 0) <= 400
            End If
        End Get
    End Property

    Public ReadOnly Property Reactance As Double
        Get
            ' Uz is a percentage: Uz/100 × 400² / VA. For example, Uz=6 and 1000 kVA give 0.06 ×
            ' 160000 / 1000000 = 0.0096. Zero kVA returns 0 instead of dividing by zero.
            If kVA > 0 Then
                Return (Uz / 100) * (400 ^ 2) / (kVA * 1000)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property Resistance As Double
        Get
            Return 0
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Lists and combo boxes show the transformer by its ShortName.
        Return ShortName
    End Function

End Class
End Namespace
