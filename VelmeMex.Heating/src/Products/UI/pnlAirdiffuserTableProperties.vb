' Edits an AirDiffuserTable in a panel. The constructor stores the table and binds the controls to
' it through an XControlList. Edits to any of the six numeric inputs are raised as
' NumericValueChanged for the host.
Imports VelmeMex.WindowsForms

Namespace Products.UI
Public Class pnlAirdiffuserTableProperties
#Region "Public Declarations"
#Region "Constructors"
    Public Sub New(ByVal table As AirDiffuserTable)
        InitializeComponent()

        Me.Table = table

        'Create the xcontrols
        _xControls = New XControlList(Me, String.Format("Heating\{0}", Me.Name), False)
        ' This uses _table, so Table must be assigned first; otherwise the list would bind to
        ' Nothing.
        _xControls.SetDatasource(_table, "AirDiffuserTable")
    End Sub

#End Region

#Region "Properties"
    Public Property Table As AirDiffuserTable
        Get
            Return _table
        End Get
        Set(value As AirDiffuserTable)
            _table = value
        End Set
    End Property
#End Region

#Region "Handles"
    ''' <summary>
    ''' The event carries no arguments, so listeners cannot tell which input changed.
    ''' </summary>
    Private Sub NumericUpDownValueChanged(sender As Object, e As EventArgs) Handles Qmax.ValueChanged, Qmin.ValueChanged, Dptmax.ValueChanged, Dptmin.ValueChanged, yAxisLength.ValueChanged, xAxisLength.ValueChanged
        RaiseEvent NumericValueChanged()
    End Sub

#End Region

#Region "Public Event"
    Public Event NumericValueChanged()
#End Region
#End Region

#Region "Private Declarations"
    Private WithEvents _xControls As XControlList

    Private _table As AirDiffuserTable
#End Region
End Class
End Namespace
