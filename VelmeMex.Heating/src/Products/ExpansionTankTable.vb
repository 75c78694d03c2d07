' Supplies the grid layout for expansion tank tables and reports which model property is a pipe
' connection. The visible columns extend the base list with the Port1 sub-fields and the tank's
' dimensions. The group list is rebuilt on each read, with one group each for the models, the
' connection and the dimensions. The panel key and panel factory both refer to the heating models
' panel, so they always match.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.Vertical
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products

Namespace Products
Public Class ExpansionTankTable
    Inherits ModelTable
    Implements IModelWithConnections

#Region "Constructors"

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(Name As String)
        MyBase.New(Name)
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
        Get
            ' The only connection is named here, and ExpansionTankModel must expose a property
            ' with exactly this name.
            Return {"Port1"}
        End Get
    End Property

    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            Dim VisiblePropNames = MyBase.ModelVisibleProperties
            ' Dotted names such as "Port1.X" reach into the fields of the Port1 ModelConnection.
            ' All eleven names go in at index 3, after the base list's first three entries, which
            ' requires the base list to hold at least three.
            VisiblePropNames.InsertRange(3, {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z", "Port1.DNViewValue", "Port1.ThreadType", "Port1.DNViewUnits",
                                                        "Diameter", "Height", "KG", "WATER_LT"})
            Return VisiblePropNames
        End Get
    End Property

    Public Overrides ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), Drawing.Color))
        Get
            Dim ModelGroupPropertiesList As New List(Of TSystem.Triple(Of String, String(), Drawing.Color))
            ' Unlike the burner layout, this group also shows SortNo, so the tank's 1-based
            ' position in the table appears as a column.
            ModelGroupPropertiesList.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupModels",
                                                                                                     {"SortNo", "Name", "WATER_LT", "CatalogueNo", "ProductDataSheet",
                                                                                                     "UNBOUND_PDFButton",
                                                                                                     "UNBOUND_GSearch"}, Drawing.Color.Azure))
            ' This connection group lists the same seven Port1 sub-fields that
            ' ModelVisibleProperties inserts.
            ModelGroupPropertiesList.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridConnectionA", {"Port1.Side", "Port1.X", "Port1.Y", "Port1.Z",
                                                                                                       "Port1.DNViewValue", "Port1.ThreadType", "Port1.DNViewUnits"},
                                                                                                 Drawing.Color.Lavender))
            ModelGroupPropertiesList.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupDimensions", {"Diameter", "Height", "kg"}, Drawing.Color.AntiqueWhite))
            Return ModelGroupPropertiesList
        End Get
    End Property

    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            ' Uses the type name of the same panel class that GetModelMainPanel creates.
            Return GetType(UI.pnlHeatingModels).Name
        End Get
    End Property

#End Region

#Region "Methods"

    Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
        Return New UI.pnlHeatingModels(pnl)
    End Function

#End Region
End Class
End Namespace
