Imports System.Windows.Forms
Imports VelmeMex.Products.UI

Namespace Products.UI

    ''' <summary>
    ''' The heat pump model panel: the ratings of the active heat pump model (capacities and
    ''' COP/EER at each temperature pair, electrical data, indoor and outdoor unit) in a
    ''' properties grid.
    ''' </summary>
    Public Class pnlHeatPumpModelSpecific
        Inherits UserControl
        Implements IModelSpecificPanel

        Private _Units As Units
        Private _Table As VelmeMex.Products.ModelTable
        Private _Model As VelmeMex.Products.Model
        Private ReadOnly _Grid As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False}

        Public Sub New(ByVal units As Units)
            _Units = units
            Controls.Add(_Grid)
        End Sub

        Public ReadOnly Property Title() As String Implements IModelSpecificPanel.Title
            Get
                Return VelmeMex.Applications.SimpleLocalization.L("Model specific data", "Ειδικά δεδομένα μοντέλου")
            End Get
        End Property

        Public ReadOnly Property Icon() As String Implements IModelSpecificPanel.Icon
            Get
                Return VelmeMex.Products.Manager.Instance.ImageName(VelmeMex.Products.Categories.HeatPumps)
            End Get
        End Property

        Public ReadOnly Property HasNavigator() As Boolean Implements IModelSpecificPanel.HasNavigator
            Get
                Return False
            End Get
        End Property

        Public Property CurrentModelTable(Optional locked As Boolean = False) As VelmeMex.Products.ModelTable Implements IModelSpecificPanel.CurrentModelTable
            Get
                Return _Table
            End Get
            Set(value As VelmeMex.Products.ModelTable)
                _Table = value
            End Set
        End Property

        ''' <summary>
        ''' Setting the model shows it at once; locked makes the grid read-only.
        ''' </summary>
        Public Property CurrentModel(Optional locked As Boolean = False) As VelmeMex.Products.Model Implements IModelSpecificPanel.CurrentModel
            Get
                Return _Model
            End Get
            Set(value As VelmeMex.Products.Model)
                _Model = value
                _Grid.Enabled = Not locked
                Update()
            End Set
        End Property

        ''' <summary>
        ''' Shows the model when it is a heat pump; any other model clears the grid.
        ''' </summary>
        Public Shadows Sub Update() Implements IModelSpecificPanel.Update
            Dim heatPump = TryCast(_Model, HeatPumpModel)
            _Grid.SelectedObject = heatPump
        End Sub

        Public Sub UpdateUnits(units As Units) Implements IModelSpecificPanel.UpdateUnits
            _Units = units
            Update()
        End Sub

    End Class

End Namespace
