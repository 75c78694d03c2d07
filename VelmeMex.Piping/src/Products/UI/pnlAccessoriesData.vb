Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Documents
Imports VelmeMex.Piping.Products.Reports
Imports VelmeMex.WindowsForms.Infragistics

Namespace Products.UI

    ''' <summary>
    ''' Shows accessory families in one grid and the models of the active family in a second one
    ''' (GridDetails). The data source is a list of families or a single family; the categories
    ''' are those of the library the families come from.
    ''' </summary>
    Public Class pnlAccessoriesData
        Inherits UserControl
        Implements Undo.IDataChanger

        Public Event DataChanged(ByVal cmd As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged

        Public WithEvents GridFamilies As New UltraGrid
        Public WithEvents GridDetails As New UltraGrid
        Private ReadOnly _split As New SplitContainer

        Private ReadOnly _Categories As IEnumerable(Of Models.CategoryMultilingual)
        Private _Units As Units
        Private ReadOnly _MultiSelect As Boolean
        Private ReadOnly _Editable As Boolean
        Private _Datasource As Object

        Public AcceptablePort1Size As Integer = 0
        Public AcceptablePort2Size As Integer = 0
        Public AcceptablePort3Size As Integer = 0

        Public Sub New(categories As IEnumerable(Of Models.CategoryMultilingual), accessories As IEnumerable(Of PipeAccessoryTable), units As Units,
                       Optional multiSelect As Boolean = False, Optional editable As Boolean = False)
            _Categories = categories
            _Units = units
            _MultiSelect = multiSelect
            _Editable = editable
            _split.Orientation = Orientation.Horizontal
            _split.Dock = DockStyle.Fill
            GridFamilies.Dock = DockStyle.Fill
            GridDetails.Dock = DockStyle.Fill
            _split.Panel1.Controls.Add(GridFamilies)
            _split.Panel2.Controls.Add(GridDetails)
            Controls.Add(_split)
            Datasource = If(accessories Is Nothing, Nothing, accessories.ToList)
        End Sub

        ''' <summary>
        ''' A list of families, a single family, or Nothing to clear the grids.
        ''' </summary>
        Public Property Datasource As Object
            Get
                Return _Datasource
            End Get
            Set(value As Object)
                _Datasource = value
                GridFamilies.DataSource = Families
                ShowModels(Families.FirstOrDefault)
            End Set
        End Property

        ''' <summary>
        ''' The families the data source holds.
        ''' </summary>
        Public ReadOnly Property Families As List(Of PipeAccessoryTable)
            Get
                If TypeOf _Datasource Is PipeAccessoryTable Then Return New List(Of PipeAccessoryTable) From {DirectCast(_Datasource, PipeAccessoryTable)}
                Dim items = TryCast(_Datasource, IEnumerable)
                If items Is Nothing Then Return New List(Of PipeAccessoryTable)
                Return items.OfType(Of PipeAccessoryTable).ToList
            End Get
        End Property

        Public ReadOnly Property ActiveFamily As PipeAccessoryTable
            Get
                If GridFamilies.ActiveRow Is Nothing Then Return Families.FirstOrDefault
                Return TryCast(GridFamilies.ActiveRow.ListObject, PipeAccessoryTable)
            End Get
        End Property

        ''' <summary>
        ''' The model of the active row of GridDetails; setting it shows its family and activates
        ''' its row.
        ''' </summary>
        Public Property ActiveMaterialModel As PipeAccessoryModel
            Get
                If GridDetails.ActiveRow Is Nothing Then Return Nothing
                Return TryCast(GridDetails.ActiveRow.ListObject, PipeAccessoryModel)
            End Get
            Set(value As PipeAccessoryModel)
                If value Is Nothing Then Return
                ShowModels(value.PipeAccessoryTable)
                Dim row = Grids.GetUltraGridRow(GridDetails, value)
                If row IsNot Nothing Then GridDetails.ActiveRow = row
            End Set
        End Property

        Private Sub ShowModels(family As PipeAccessoryTable)
            GridDetails.DataSource = If(family Is Nothing, Nothing, family.Models.OfType(Of PipeAccessoryModel).Where(AddressOf PortSizesFit).ToList)
        End Sub

        ''' <summary>
        ''' A model fits when each acceptable port size that is set (not 0) equals the DN of that
        ''' port.
        ''' </summary>
        Private Function PortSizesFit(model As PipeAccessoryModel) As Boolean
            If AcceptablePort1Size <> 0 AndAlso model.Port1 IsNot Nothing AndAlso model.Port1.DN_Enum <> AcceptablePort1Size Then Return False
            If AcceptablePort2Size <> 0 AndAlso model.Port2 IsNot Nothing AndAlso model.Port2.DN_Enum <> AcceptablePort2Size Then Return False
            If AcceptablePort3Size <> 0 AndAlso model.Port3 IsNot Nothing AndAlso model.Port3.DN_Enum <> AcceptablePort3Size Then Return False
            Return True
        End Function

        Private Sub GridFamilies_AfterRowActivate(sender As Object, e As EventArgs) Handles GridFamilies.AfterRowActivate
            ShowModels(ActiveFamily)
        End Sub

        Public Sub ExportExcel()
            Grids.ExportListOfDBGridToExcel(New List(Of UltraGrid) From {GridFamilies, GridDetails})
        End Sub

        Public Sub AutoSizeColumns()
            GridFamilies.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
            GridDetails.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand, True)
        End Sub

        ''' <summary>
        ''' The accessories list report of the shown families.
        ''' </summary>
        Public Sub PrintReport()
            Dim doc = New Document("", Template.Reports("", Nothing), "VelmeMex", "", "", DateTime.Now, "", True)
            doc.Sections.Add(New PipeAccessoriesList(doc, Families.Cast(Of VelmeMex.Products.ModelTable).ToList))
            doc.Title = doc.Sections(0).Title
            PDFConverter.ProduceAndShow(doc, "")
        End Sub

        ''' <summary>
        ''' Ends a grid edit in progress so its value is committed.
        ''' </summary>
        Public Sub EndVDAction()
            GridFamilies.PerformAction(UltraGridAction.ExitEditMode)
            GridDetails.PerformAction(UltraGridAction.ExitEditMode)
        End Sub

        Protected Sub OnDataChanged(cmd As Undo.Command)
            RaiseEvent DataChanged(cmd, Me)
        End Sub

    End Class

End Namespace
