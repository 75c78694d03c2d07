' Fills a radiator family dialog with starting values and hands back whatever the user edits,
' through read-only properties. The constructor copies dimensions, ports 1–4 and the data sheet
' from the family's first model. It takes heat outputs, water content and weight from the first
' model whose length is 1000, and fills the port 5/6 combo boxes. The caller shows the form,
' checks the DialogResult set by OK or Cancel, then reads the properties. Load uses the units
' stored by the constructor to build an accessories panel from the cached local pipe accessories
' library.
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.UI
Imports VelmeMex.Piping.Products.ModelConnection

Namespace Products.UI
Public Class frmRadiatorWizard


    ''' <summary>
    ''' Order matters here: InitializeComponent must run first so the designer controls exist before
    ''' they are localized, styled and filled. Units must be stored before Load fires, because Load
    ''' passes them to the library lookup.
    ''' </summary>
    Sub New(RadiatorFamily As RadiatorTable, Units As Units)
        Me.InitializeComponent()
        Me._Controls = New XControlList(Me, Me.Name, False)
        Me._Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)

        SetIcons()
        _Units = Units


        ' The port 5/6 x labels change with the connection type. For a centrally connected family
        ' the offset is measured either side of half the length (L/2 - and L/2 +). Otherwise both
        ' are measured back from the full length (L -).
        If RadiatorFamily.CentrallyConnected Then
            LabelSymbol5X.Text = "x = L/2 -"
            LabelSymbol6X.Text = "x = L/2 +"
        Else
            LabelSymbol5X.Text = "x = L -"
            LabelSymbol6X.Text = "x = L -"
        End If

        ' When the family has no models, every numeric control keeps its designer default. The
        ' port 5/6 combo boxes also stay unfilled, so their properties return 0.
        If (RadiatorFamily.Models.Count > 0) Then

            ' Model 0 alone supplies the shared geometry, muff wall, port 1–4 coordinates and data
            ' sheet. Differences in these values among the other models are not shown.
            Dim Model1 As RadiatorModel = RadiatorFamily.Models.Item(0)

            ProductDataSheet.Text = Model1.ProductDataSheet

            Me.NumericDepth.Value = Model1.Depth
            Me.NumericHeight.Value = Model1.Height
            Me.NumericMuffWall.Value = Model1.SOMA_C

            Me.NumericPort1x.Value = Model1.Port1.X
            Me.NumericPort1y.Value = Model1.Port1.Y
            Me.NumericPort1z.Value = Model1.Port1.Z

            Me.NumericPort2x.Value = Model1.Port2.X
            Me.NumericPort2y.Value = Model1.Port2.Y
            Me.NumericPort2z.Value = Model1.Port2.Z

            Me.NumericPort3x.Value = Model1.Port3.X
            Me.NumericPort3y.Value = Model1.Port3.Y
            Me.NumericPort3z.Value = Model1.Port3.Z

            NumericPort4x.Value = Model1.Port4.X
            NumericPort4y.Value = Model1.Port4.Y
            NumericPort4z.Value = Model1.Port4.Z

            ' Only a model with Length exactly 1000 supplies the heat outputs, water content and
            ' weight. Exit For makes the first such model win over any later duplicates. If no
            ' model matches, these fields keep their defaults.
            For Each Model As RadiatorModel In RadiatorFamily.Models
                If Model.Length = 1000 Then
                    NumericHeatOutput60.Value = Model.Q60
                    NumericHeatOutput50.Value = Model.Q50
                    NumericHeatOutput42.Value = Model.Q42
                    NumericHeatOutput30.Value = Model.Q30
                    NumericHeatOutput22.Value = Model.Q22
                    NumericWaterContent.Value = Model.WATER_LT
                    NumericWeight.Value = Model.KG
                    Exit For
                End If
            Next

            cbPort5DNViewUnit.Items.Clear()
            cbPort6DNViewUnit.Items.Clear()
            ' Every ISO_228 value is added to both DN combos in the same order. The display text
            ' comes from GetPipeISO_228_DN, while the item keeps the enum value that the
            ' Port5/6DNViewUnit properties cast back.
            Dim dnUnits As System.Array = VelmeMex.TSystem.Enumeration.GetAllEnumValues(New ISO_228())
            For Each item As ISO_228 In dnUnits
                cbPort5DNViewUnit.Items.Add(New XComboItem(GetPipeISO_228_DN(item), item))
                cbPort6DNViewUnit.Items.Add(New XComboItem(GetPipeISO_228_DN(item), item))
            Next

            cbPort5ThreadType.Items.Clear()
            cbPort6ThreadType.Items.Clear()
            ' Thread types are shown by their enum name, and each value is added to both port 5
            ' and port 6 combos.
            Dim threadtypes As System.Array = VelmeMex.TSystem.Enumeration.GetAllEnumValues(New TypeOfThread())
            For Each item As TypeOfThread In threadtypes
                cbPort5ThreadType.Items.Add(New XComboItem(item.ToString, item))
                cbPort6ThreadType.Items.Add(New XComboItem(item.ToString, item))
            Next

        End If


    End Sub

    Private Sub SetIcons()

        Me.LabelWarning.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_32.png")

    End Sub

    ''' <summary>
    ''' Each of these properties reads its control live on every call. They therefore return the
    ''' value on screen at that moment, not the value loaded in the constructor.
    ''' </summary>
    Public ReadOnly Property HeatOutput60() As Double
        Get
            Return Me.NumericHeatOutput60.Value
        End Get
    End Property

    Public ReadOnly Property HeatOutput50() As Double
        Get
            Return Me.NumericHeatOutput50.Value
        End Get
    End Property

    Public ReadOnly Property HeatOutput42() As Double
        Get
            Return Me.NumericHeatOutput42.Value
        End Get
    End Property

    Public ReadOnly Property HeatOutput30() As Double
        Get
            Return Me.NumericHeatOutput30.Value
        End Get
    End Property

    Public ReadOnly Property HeatOutput22() As Double
        Get
            Return Me.NumericHeatOutput22.Value
        End Get
    End Property

    Public ReadOnly Property WeightFactor() As Double
        Get
            Return Me.NumericWeight.Value
        End Get
    End Property

    Public ReadOnly Property WaterContentFactor() As Double
        Get
            Return Me.NumericWaterContent.Value
        End Get
    End Property

    Public ReadOnly Property CommonHeight() As Double
        Get
            Return Me.NumericHeight.Value
        End Get
    End Property

    Public ReadOnly Property CommonDepth() As Double
        Get
            Return Me.NumericDepth.Value
        End Get
    End Property

    Public ReadOnly Property CommonMuffWall() As Double
        Get
            Return Me.NumericMuffWall.Value
        End Get
    End Property

    Public ReadOnly Property CommonProductDataSheet() As String
        Get
            Return Me.ProductDataSheet.Text
        End Get
    End Property

    ''' <summary>
    ''' Ports 1–4 start from the first model's coordinates. Ports 5 and 6 below are never set in the
    ''' constructor, so they start at their designer values.
    ''' </summary>
    Public ReadOnly Property Port1x() As Double
        Get
            Return Me.NumericPort1x.Value
        End Get
    End Property

    Public ReadOnly Property Port1y() As Double
        Get
            Return Me.NumericPort1y.Value
        End Get
    End Property

    Public ReadOnly Property Port1z() As Double
        Get
            Return Me.NumericPort1z.Value
        End Get
    End Property

    Public ReadOnly Property Port2x() As Double
        Get
            Return Me.NumericPort2x.Value
        End Get
    End Property

    Public ReadOnly Property Port2y() As Double
        Get
            Return Me.NumericPort2y.Value
        End Get
    End Property

    Public ReadOnly Property Port2z() As Double
        Get
            Return Me.NumericPort2z.Value
        End Get
    End Property

    Public ReadOnly Property Port3x() As Double
        Get
            Return Me.NumericPort3x.Value
        End Get
    End Property

    Public ReadOnly Property Port3y() As Double
        Get
            Return Me.NumericPort3y.Value
        End Get
    End Property

    Public ReadOnly Property Port3z() As Double
        Get
            Return Me.NumericPort3z.Value
        End Get
    End Property

    Public ReadOnly Property Port4x() As Double
        Get
            Return Me.NumericPort4x.Value
        End Get
    End Property

    Public ReadOnly Property Port4y() As Double
        Get
            Return Me.NumericPort4y.Value
        End Get
    End Property

    Public ReadOnly Property Port4z() As Double
        Get
            Return Me.NumericPort4z.Value
        End Get
    End Property

    Public ReadOnly Property Port5x() As Double
        Get
            Return Me.NumericPort5x.Value
        End Get
    End Property

    Public ReadOnly Property Port5y() As Double
        Get
            Return Me.NumericPort5y.Value
        End Get
    End Property

    Public ReadOnly Property Port5z() As Double
        Get
            Return Me.NumericPort5z.Value
        End Get
    End Property

    ''' <summary>
    ''' With nothing selected this returns 0. That is the same value as an ISO_228 member whose
    ''' underlying value is 0, if one exists.
    ''' </summary>
    Public ReadOnly Property Port5DNViewUnit() As ISO_228
        Get
            If cbPort5DNViewUnit.SelectedItem Is Nothing Then Return 0
            ' The double cast relies on the constructor adding only XComboItem entries, each
            ' holding an ISO_228.
            Return CType(CType(cbPort5DNViewUnit.SelectedItem, XComboItem).Item, ISO_228)
        End Get
    End Property

    ''' <summary>
    ''' With nothing selected this returns 0, like the DN property, so a caller cannot tell "no
    ''' selection" from a zero-valued member.
    ''' </summary>
    Public ReadOnly Property Port5ThreadType() As TypeOfThread
        Get
            If cbPort5ThreadType.SelectedItem Is Nothing Then Return 0
            Return CType(CType(cbPort5ThreadType.SelectedItem, XComboItem).Item, TypeOfThread)
        End Get
    End Property

    Public ReadOnly Property Port6x() As Double
        Get
            Return Me.NumericPort6x.Value
        End Get
    End Property

    Public ReadOnly Property Port6y() As Double
        Get
            Return Me.NumericPort6y.Value
        End Get
    End Property

    Public ReadOnly Property Port6z() As Double
        Get
            Return Me.NumericPort6z.Value
        End Get
    End Property

    Public ReadOnly Property Port6DNViewUnit() As ISO_228
        Get
            ' This mirrors Port5DNViewUnit but reads the port 6 combo, which was filled with the
            ' same items.
            If cbPort6DNViewUnit.SelectedItem Is Nothing Then Return 0
            Return CType(CType(cbPort6DNViewUnit.SelectedItem, XComboItem).Item, ISO_228)

        End Get
    End Property

    Public ReadOnly Property Port6ThreadType() As TypeOfThread
        Get
            If cbPort6ThreadType.SelectedItem Is Nothing Then Return 0
            Return CType(CType(cbPort6ThreadType.SelectedItem, XComboItem).Item, TypeOfThread)
        End Get
    End Property

    ''' <summary>
    ''' Setting DialogResult before Close lets a caller of ShowDialog see OK and then read the
    ''' properties.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel reports DialogResult.Cancel, so the caller knows to ignore the edited values.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Built in the constructor for the form under its own name and used for localization. It is
    ''' declared WithEvents so handlers can be attached to its events.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' Stored by the constructor and used only in Load to fetch the library for these units.
    ''' </summary>
    Private _Units As Units
    ''' <summary>
    ''' Created in Load from the accessories library's categories and accessories.
    ''' </summary>
    Private WithEvents _pnlAccessoriesData As pnlAccessoriesData
    Private _lCheckByCode As Boolean

    Private Sub frmRadiatorWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' DirectCast assumes the cached PipeAccessories library is a PipeAccessoriesLibrary and
        ' throws InvalidCastException if it is another type.
        Dim paLib = DirectCast(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.Local, _Units), PipeAccessoriesLibrary)
        ' The panel is built with the library's categories and accessory list, Nothing for the
        ' third argument and False for both flags. It then gets Fill docking.
        _pnlAccessoriesData = New pnlAccessoriesData(paLib.Categories, paLib.GetAccessories, Nothing, False, False)
        Me._pnlAccessoriesData.Dock = System.Windows.Forms.DockStyle.Fill

    End Sub


End Class
End Namespace
