' Shows a modal list of surface finishes, each paired with a fixed coefficient, and lets the user
' choose one. The constructor loads language-specific strings, builds the rows and binds them to a
' read-only grid. The caller checks DialogResult and then reads SelectedValue, which returns the
' coefficient of the row that is active in the grid.
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Namespace UI.ConstructionTypes
Public Class frmSelect_asc
    Private _Strings As LocalizedStrings

    Public Sub New()

        InitializeComponent()
        Fonts.SetFont(Me, True)
        ' The resource name is built from the current application language, so language "en" gives
        ' "ConstructionTypes\frmSelect_asc_en". It must be loaded before the grid is bound,
        ' because the layout handler reads the column caption from it.
        _Strings = New LocalizedStrings(String.Format("ConstructionTypes\frmSelect_asc_{0}", Applications.Application.Current.Language))

        ' Several coefficients repeat (0.8 twice, 0.6 three times), so a value alone does not
        ' identify which row was picked.
        Dim SurfaceTypes As New List(Of SurfaceType)
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("WhiteCoatingSmoothSurface"), 0.3))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("LightCoating"), 0.4))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("MediumCoating"), 0.6))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("DarkCoating"), 0.8))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("VisibleBricks"), 0.8))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("VisibleLightColoredBricksOrMasonry"), 0.6))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("SilveryMetalSurfacesEgAluminumLeaves"), 0.2))
        SurfaceTypes.Add(New SurfaceType(_Strings.LocalizedString("OpaquePartOfGlazing"), 0.6))

        GridValues.DataSource = SurfaceTypes
        Text = "Πίνακας 3.15 της ΤΟΤΕΕ 20701-1/2017" + _Strings.LocalizedString("SelectValue")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Public ReadOnly Property SelectedValue As Double
        Get
            ' If no row is active, ActiveRow is Nothing and this read throws, so callers should
            ' read it only after OK.
            Return CType(GridValues.ActiveRow.ListObject, SurfaceType).asc
        End Get
    End Property

    Private Sub GridValues_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridValues.InitializeLayout
        With e.Layout.Override
            .AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .AllowDelete = Infragistics.Win.DefaultableBoolean.False
        End With
        With e.Layout
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        End With
        ' Because cells cannot be edited, a click selects and activates the whole row, which is
        ' what SelectedValue reads.
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.Bands(0).Columns("Name").Width = 300
        e.Layout.Bands(0).Columns("Name").Header.Caption = _Strings.LocalizedString("Surface")
    End Sub

    ''' <summary>
    ''' The grid builds one column from each public property, so Name and asc become the two
    ''' columns.
    ''' </summary>
    Public Class SurfaceType
        Public Property Name As String
        Public Property asc As Double

        Public Sub New(ByVal sName As String, ByVal nAsc As Double)
            Name = sName
            asc = nAsc
        End Sub
    End Class
End Class
End Namespace
