' Supplies the grid layout for burner tables: which model properties are shown, and how they are
' grouped and coloured. It also names and creates the main panel that displays the burner models.
' The visible-property list extends the base list, while the group list is built from scratch each
' time it is read. ModelMainPanelKey and GetModelMainPanel both point at the heating models panel,
' so the panel's key and the panel created always agree.
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products
Public Class BurnerTable
    Inherits ModelTable

#Region "Constructors"

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(Name As String)
        MyBase.New(Name)
    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            Dim DefaultPropNames = MyBase.ModelVisibleProperties
            ' The twelve burner fields go in at index 3, right after the base list's first three
            ' names. This needs the base list to hold at least three entries, or InsertRange
            ' throws.
            DefaultPropNames.InsertRange(3, {"Qmin", "Qmax", "OILmin", "OILmax",
                                                 "Height", "Length", "Depth", "KG",
                                                 "PHASES", "VOLTAGE", "FREQUENCY", "POWER"})
            Return DefaultPropNames
        End Get
    End Property

    Public Overrides ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), System.Drawing.Color))
        Get
            Dim ModelGroupPropertiesList As New List(Of TSystem.Triple(Of String, String(), System.Drawing.Color))
            ' The first group holds the identifying columns and the Qmin/Qmax range. The UNBOUND_
            ' names are column names that no property on the model backs.
            ModelGroupPropertiesList.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupModels", {"Name", "Qmin", "Qmax", "CatalogueNo", "ProductDataSheet",
                                                                                                       "UNBOUND_PDFButton", "UNBOUND_GSearch"}, System.Drawing.Color.Azure))

            ' The list has one entry here, so Insert(1) and then Insert(2) leave the groups in the
            ' order models, dimensions, motor.
            ModelGroupPropertiesList.Insert(1, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupDimensions", {"Height", "Length", "Depth", "kg"}, System.Drawing.Color.AntiqueWhite))
            ModelGroupPropertiesList.Insert(2, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupMotor",
                                                            {"POWER", "VOLTAGE", "FREQUENCY", "PHASES"}, System.Drawing.Color.LightYellow))

            Return ModelGroupPropertiesList
        End Get
    End Property

    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            ' Uses the type name of the same panel class that GetModelMainPanel builds.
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
