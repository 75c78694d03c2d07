' Holds a catalogue table of transformer models together with table-level settings: Phases, V1,
' V2, insulation type and block name. Each setting is kept in a typed holder behind a plain
' property. The ModelTable overrides tell the products UI which properties to show for the table
' and for its models, how to group model columns, and which panel to build. Models are found by
' kVA through the default property or chosen from V1 by GetDefaultModel.
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Imports VelmeMex.NationalStandards
Imports VelmeMex.Physics
Imports VelmeMex.Localization
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products


Public Class TransformerTable

    Inherits ModelTable

    ''' <summary>
    ''' Dry is 0 and Oil 1; the property converts between this enum and the integer holder.
    ''' </summary>
    Public Enum InsulationTypes
        Dry
        Oil
    End Enum

    ''' <summary>
    ''' The properties below read and write the holders' Value, so any limits a holder applies on
    ''' assignment also apply to these properties.
    ''' </summary>
    Private _V1 As New TDoubleU(20, -1, "V1", "N3", Decimal.MinValue, Decimal.MaxValue, 1,,, True)
    Private _V2 As New TDoubleU(0.4, -1, "V2", "N3", Decimal.MinValue, Decimal.MaxValue, 1,,, True)

    Private _Phases As New TInteger(3,,, 1, 3, 2)
    Private _InsulationType As New TInteger(0,,, Decimal.MinValue, Decimal.MaxValue)
    Private _BlockIEC As New TString("MT3P1L_I.DWG",)
    Private _TableID As New TInteger(0,,,,,,, "TABLEID",, "")

    Public Sub New()

    End Sub

    Public Sub New(ByVal Name As String)
        MyBase.New(Name)
    End Sub

    Public Property Phases As Integer
        Get
            Return _Phases.Value
        End Get
        Set(value As Integer)
            _Phases.Value = value
        End Set
    End Property


    Public Property V1() As Double
        Get
            Return _V1.Value
        End Get
        Set(value As Double)
            _V1.Value = value
        End Set
    End Property


    Public Property V2() As Double
        Get
            Return _V2.Value
        End Get
        Set(value As Double)
            _V2.Value = value
        End Set
    End Property

    Public Property TableID() As Integer
        Get
            Return _TableID.Value
        End Get
        Set(ByVal value As Integer)
            _TableID.Value = value
        End Set
    End Property

    Public Property InsulationType As InsulationTypes
        Get
            Return _InsulationType.Value
        End Get
        Set(value As InsulationTypes)
            _InsulationType.Value = value
        End Set
    End Property

    Public Property BlockIEC As String
        Get
            Return _BlockIEC.Value
        End Get
        Set(value As String)
            _BlockIEC.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first model in Models order whose KVA equals the argument after both are rounded
    ''' to 4 decimals. For example, 630.00001 finds a 630 model. The result is Nothing when no model
    ''' matches. Each item is cast to TransformerModel, so Models must hold only that type.
    ''' </summary>
    Default Public ReadOnly Property ModelBy(ByVal KVA As Double) As TransformerModel
        Get
            For Each Model As TransformerModel In Models
                If Math.Round(Model.KVA, 4) = Math.Round(KVA, 4) Then
                    Return Model
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' This names the same panel class that GetModelMainPanel instantiates, so the key and the
    ''' panel it creates stay paired.
    ''' </summary>
    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            Return GetType(Products.UI.pnlElectricalModels).Name
        End Get
    End Property

    Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
        ' Every call builds a new panel bound to the given container.
        Dim newpnlModels As New UI.pnlElectricalModels(pnl)
        Return newpnlModels
    End Function

    Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            Dim result As New List(Of String)
            result.AddRange(MyBase.TableVisibleProperties)
            ' The table-level settings are appended after the base table properties.
            result.AddRange({"Phases", "V1", "V2", "InsulationType", "BlockIEC"})
            Return result
        End Get
    End Property


    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            Dim result As List(Of String) = MyBase.ModelVisibleProperties
            ' The ten transformer columns are inserted at index 3, after the first three base
            ' entries, so the base list must hold at least three items or InsertRange throws.
            result.InsertRange(3, {"KVA", "P0", "PK", "UZ", "In", "Length", "Width", "Height", "Weight", "OilWeight"})

            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), System.Drawing.Color))
        Get
            Dim Result As New List(Of Triple(Of String, String(), System.Drawing.Color))
            ' Each Triple holds a group key, the property names it gathers and a colour for that
            ' group in the grid.
            Result.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupModels", {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, Color.WhiteSmoke))
            Result.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupElectricalProperties", {"KVA", "P0", "PK", "UZ", "In"}, Color.Azure))
            Result.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupDimensions", {"Length", "Width", "Height"}, Color.Aquamarine))
            Result.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupWeights", {"Weight", "OilWeight"}, Color.AntiqueWhite))
            Return Result
        End Get
    End Property

    Public ReadOnly Property TransformerModels As List(Of TransformerModel)
        Get
            ' A fresh list is built on every read, so adding to it does not change Models.
            Return Models.Cast(Of TransformerModel).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Returns the first model, in catalogue order, whose KVA reaches the threshold: 500 when V1
    ''' exceeds 1, otherwise 10. Example: V1 20 with models 250, 400, 630 and 1000 gives 630. When
    ''' no model reaches the threshold the last model is returned, and an empty table returns
    ''' Nothing.
    ''' </summary>
    Public Overrides Function GetDefaultModel() As VelmeMex.Products.Model
        ' V1 equal to exactly 1 takes the second branch, so the threshold is 10.
        If V1 > 1 Then
            Return If(TransformerModels.FirstOrDefault(Function(m) m.KVA >= 500), TransformerModels.LastOrDefault)
        Else
            Return If(TransformerModels.FirstOrDefault(Function(m) m.KVA >= 10), TransformerModels.LastOrDefault)
        End If
    End Function

End Class

End Namespace
