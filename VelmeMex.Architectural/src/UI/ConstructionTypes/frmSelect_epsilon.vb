' Shows four surface types with fixed epsilon values in a read-only grid and returns the one the
' user picks. The constructor loads localized strings, builds the SurfaceType list and binds it to
' the grid. The InitializeLayout handler then blocks editing and captions the Name column. OK and
' Cancel set DialogResult and close, after which the caller reads SelectedValue.
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications

Namespace UI.ConstructionTypes
Public Class frmSelect_epsilon

    Public Class SurfaceType
        Public Sub New(ByVal sName As String, ByVal nEpsilon As Double)
            Me.Name = sName
            Me.epsilon = nEpsilon
        End Sub
        Public Property Name As String
        Public Property epsilon As Double
    End Class

    Private _Strings As VelmeMex.Localization.LocalizedStrings


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        ' The resource path ends with the current application language, so a language of "en"
        ' loads "ConstructionTypes\frmSelect_epsilon_en".
        _Strings = New Localization.LocalizedStrings($"ConstructionTypes\frmSelect_epsilon_{VelmeMex.Applications.Application.Current.Language}")

        Dim Surfaces As New System.Collections.Generic.List(Of frmSelect_epsilon.SurfaceType)
        ' Only the captions are localized; the epsilon numbers are constants.
        Surfaces.Add(New SurfaceType(_Strings.LocalizedString("TypicalConstructionType"), 0.8))
        Surfaces.Add(New SurfaceType(_Strings.LocalizedString("Glass"), 0.9))
        Surfaces.Add(New SurfaceType(_Strings.LocalizedString("SilveryMetalSurfaces"), 0.2))
        Surfaces.Add(New SurfaceType(_Strings.LocalizedString("Gravel"), 0.2))

        GridValues.DataSource = Surfaces

        Me.Text = "Πίνακας 3.16 της ΤΟΤΕΕ 20701-1/2017" & _Strings.LocalizedString("SelectValue")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property SelectedValue() As Double
        Get
            ' Reads epsilon from the SurfaceType bound to the grid's active row, so a row must be
            ' active when this is read.
            Return CType(Me.GridValues.ActiveRow.ListObject, SurfaceType).epsilon
        End Get
    End Property

    Private Sub GridValues_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridValues.InitializeLayout
        e.Layout.Override.AllowAddNew = AllowAddNew.No
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
        ' A click activates the whole row, and SelectedValue reads that row.
        e.Layout.Override.CellClickAction = CellClickAction.RowSelect
        ' The "Name" key is the bound property's name, so renaming that property breaks this
        ' lookup.
        e.Layout.Bands(0).Columns("Name").Width = 300
        e.Layout.Bands(0).Columns("Name").Header.Caption = _Strings.LocalizedString("Surface")
    End Sub
End Class
End Namespace
