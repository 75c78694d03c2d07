' Draws the current air diffuser table as a chart in the vd drawing control, and redraws it
' whenever the units, the table, the model or the control's document changes. The constructor
' takes its units from the cached standard air diffuser library, and UpdateUnits can replace them
' later. Every redraw goes through DrawChart.
Imports VelmeMex.Applications
Imports VelmeMex.Undo
Imports VelmeMex.Products
Imports VelmeMex.Products.UI

Namespace Products.UI
Public Class pnlAirDiffuserModel
    Implements IModelSpecificPanel
    Implements IDataChanger

    Private _table As AirDiffuserTable
    Private _model As AirDiffuserModel


    Private units As Units

    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' The units start as those of the cached standard library, so the first chart uses them
        ' until UpdateUnits is called.
        Dim [lib] As AirDiffusersLibrary = Manager.Instance.GetCachedLibrary(Categories.AirDiffusers, VelmeMex.Libraries.LibraryType.Standard)
        UpdateUnits([lib].Units)
    End Sub

    Public Sub UpdateUnits(Units As Units) Implements IModelSpecificPanel.UpdateUnits
        Me.units = Units
        DrawChart()
    End Sub

    Private Sub vdLoaded() Handles vd.AfterNewDocument
        DrawChart()
    End Sub

    Private Sub Update() Implements IModelSpecificPanel.Update
        DrawChart()
    End Sub

    Private Sub DrawChart()
        ' With no active document there is nothing to clear, so this returns before touching
        ' entities.
        If vd.ActiveDocument Is Nothing Then Return
        vd.ActiveDocument.Model.Entities.RemoveAll()
        ' The old entities are already removed, so an unset table or a zero graph limit leaves the
        ' chart blank.
        If _table Is Nothing OrElse _table.Graph.Dpmin = 0 OrElse _table.Graph.Qmin = 0 OrElse _table.Graph.Qmax = 0 OrElse _table.Graph.Dpmax = 0 Then Return

        Dim chart = New AirDiffusersChart(_table, units)
        chart.Draw(New Drawings.Document(vd.ActiveDocument), Nothing)

        ' The background is set to white, the view zooms to fit the new chart, and the control
        ' redraws.
        vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.Redraw(True)
    End Sub

    Private Sub IsoAcousticDataButton_Click(sender As Object, e As EventArgs) Handles IsoAcousticDataButton.Click
    End Sub

    ReadOnly Property Title As String Implements IModelSpecificPanel.Title
        Get
            Return SimpleLocalization.L("IsoAcoutstic Curves", "Ισοακουστικές Καμπύλες")
        End Get
    End Property

    ReadOnly Property Icon As String Implements IModelSpecificPanel.Icon
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property HasNavigator As Boolean Implements IModelSpecificPanel.HasNavigator
        Get
            Return False
        End Get
    End Property

    Property CurrentModelTable(Optional locked As Boolean = False) As ModelTable Implements IModelSpecificPanel.CurrentModelTable
        Get
            Return _table
        End Get
        Set(Value As ModelTable)
            ' Assigning a table redraws at once.
            _table = Value
            DrawChart()
        End Set
    End Property

    Property CurrentModel(Optional locked As Boolean = False) As Model Implements IModelSpecificPanel.CurrentModel
        Get
            Return _model
        End Get
        Set(Value As Model)
            _model = Value
            DrawChart()
        End Set
    End Property

End Class
End Namespace
