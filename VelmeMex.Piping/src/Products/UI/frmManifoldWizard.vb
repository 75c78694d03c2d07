' A modal dialog that collects manifold dimensions, port coordinates, and the connection size and
' thread type for ports 5 and 6. The constructor localizes the form, seeds the dimension,
' datasheet and port 1 and 2 fields from the family's first model, and fills the port 5 and 6
' combo boxes. The read-only properties return the current control values, so the caller reads
' them after the dialog returns, normally only when the result is OK. On load the form takes the
' accessories library for the given units from the shared cache and builds an accessories data
' panel from it.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.Products
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.ApplicationInfrastructure
Imports VelmeMex.WindowsForms.GraphicalInterfaces
Imports VelmeMex.WindowsForms.XControls


Namespace Products.UI
Public Class frmManifoldWizard

    ''' <summary>
    ''' Bound to this form under the resource path "Products\" plus the form name, and used to
    ''' localize its controls.
    ''' </summary>
    Private WithEvents _Controls As XControlList

    ''' <summary>
    ''' Taken from the constructor and used only in the Load handler to pick which cached
    ''' accessories library is fetched.
    ''' </summary>
    Dim _Units As Units

    Public Sub New(ManifoldFamily As ManifoldTable, Units As Units)
        InitializeComponent()

        ' Runs after InitializeComponent because the path uses the form's Name, which the designer
        ' code sets; renaming the form changes the path used.
        _Controls = New XControlList(Me, "Products\" & Name, False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        SetIcons()

        _Units = Units


        ' With an empty family nothing is seeded and all four combo boxes stay empty, so the port
        ' 5 and 6 size and thread properties return None.
        If ManifoldFamily.Models.Count > 0 Then
            ' Only the first model supplies the starting values; any other models in the family
            ' are ignored here.
            Dim Table As ManifoldModel = CType(ManifoldFamily.Models(0), ManifoldModel)

            ProductDataSheet.Text = Table.ProductDataSheet

            NumericDIM_L1.Value = Table.DIM_L1
            NumericDIM_L2.Value = Table.DIM_L2
            NumericDIM_L3.Value = Table.DIM_L3
            NumericDIM_L4.Value = Table.DIM_L4
            NumericDIM_L5.Value = Table.DIM_L5
            NumericDIM_L6.Value = Table.DIM_L6
            NumericDIM_L7.Value = Table.DIM_L7
            NumericDIM_L8.Value = Table.DIM_L8
            NumericDIM_L9.Value = Table.DIM_L9
            NumericDIM_L10.Value = Table.DIM_L10

            ' Only ports 1 and 2 are seeded; the port 3 to 6 fields keep whatever values the
            ' designer gave them.
            NumericPort1x.Value = Table.Port1.X
            NumericPort1y.Value = Table.Port1.Y
            NumericPort1z.Value = Table.Port1.Z

            NumericPort2x.Value = Table.Port2.X
            NumericPort2y.Value = Table.Port2.Y
            NumericPort2z.Value = Table.Port2.Z

            ' Clearing first ensures each list holds only the entries added below.
            cbPort5DNViewUnit.Items.Clear()
            cbPort6DNViewUnit.Items.Clear()
            ' Each entry shows the DN text from GetPipeISO_228_DN and carries the enum value as
            ' its Item, which Port5DNViewUnit and Port6DNViewUnit cast back.
            For Each Unit As ModelConnection.ISO_228 In Enumeration.GetAllEnumValues(ModelConnection.ISO_228.None)
                cbPort5DNViewUnit.Items.Add(New XComboItem(ModelConnection.GetPipeISO_228_DN(Unit), Unit))
                cbPort6DNViewUnit.Items.Add(New XComboItem(ModelConnection.GetPipeISO_228_DN(Unit), Unit))
            Next

            cbPort5ThreadType.Items.Clear()
            cbPort6ThreadType.Items.Clear()
            ' Thread entries show the enum name from ToString and carry the enum value itself,
            ' which the ThreadType properties read back.
            For Each Type As ModelConnection.TypeOfThread In Enumeration.GetAllEnumValues(ModelConnection.TypeOfThread.None)
                cbPort5ThreadType.Items.Add(New XComboItem(Type.ToString(), Type))
                cbPort6ThreadType.Items.Add(New XComboItem(Type.ToString(), Type))
            Next

        End If

    End Sub

    Private Sub SetIcons()
        ' The image is loaded by a path relative to the shared image store, so the file must exist
        ' there under Common.
        LabelWarning.Image = VelmeMex.Imaging.Utils.GetImage("Common\exclamation_32.png")
    End Sub

    Public ReadOnly Property CommonDIM_L1 As Double
        Get
            ' Each dimension property returns the control's live value, so whatever the user last
            ' entered is what the caller receives.
            Return NumericDIM_L1.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L2 As Double
        Get
            Return NumericDIM_L2.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L3 As Double
        Get
            Return NumericDIM_L3.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L4 As Double
        Get
            Return NumericDIM_L4.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L5 As Double
        Get
            Return NumericDIM_L5.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L6 As Double
        Get
            Return NumericDIM_L6.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L7 As Double
        Get
            Return NumericDIM_L7.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L8 As Double
        Get
            Return NumericDIM_L8.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L9 As Double
        Get
            Return NumericDIM_L9.Value
        End Get
    End Property

    Public ReadOnly Property CommonDIM_L10 As Double
        Get
            Return NumericDIM_L10.Value
        End Get
    End Property

    Public ReadOnly Property CommonProductDataSheet As String
        Get
            ' Returns the text as edited, starting from the first model's datasheet when the
            ' family had one.
            Return ProductDataSheet.Text
        End Get
    End Property


    Public ReadOnly Property Port1x As Double
        Get
            Return NumericPort1x.Value
        End Get
    End Property

    Public ReadOnly Property Port1y As Double
        Get
            Return NumericPort1y.Value
        End Get
    End Property

    Public ReadOnly Property Port1z As Double
        Get
            Return NumericPort1z.Value
        End Get
    End Property

    Dim _lCheckByCode As Boolean
    ''' <summary>
    ''' Created in the Load handler; it is Nothing until the form has loaded.
    ''' </summary>
    Private WithEvents _pnlAccessoriesData As pnlAccessoriesData


    Public ReadOnly Property Port2x As Double
        Get
            Return NumericPort2x.Value
        End Get
    End Property

    Public ReadOnly Property Port2y As Double
        Get
            Return NumericPort2y.Value
        End Get
    End Property

    Public ReadOnly Property Port2z As Double
        Get
            Return NumericPort2z.Value
        End Get
    End Property

    Public ReadOnly Property Port3x As Double
        Get
            Return NumericPort3x.Value
        End Get
    End Property

    Public ReadOnly Property Port3y As Double
        Get
            Return NumericPort3y.Value
        End Get
    End Property

    Public ReadOnly Property Port3z As Double
        Get
            Return NumericPort3z.Value
        End Get
    End Property

    Public ReadOnly Property Port4x As Double
        Get
            Return NumericPort4x.Value
        End Get
    End Property

    Public ReadOnly Property Port4y As Double
        Get
            Return NumericPort4y.Value
        End Get
    End Property

    Public ReadOnly Property Port4z As Double
        Get
            Return NumericPort4z.Value
        End Get
    End Property

    Public ReadOnly Property Port5x As Double
        Get
            Return NumericPort5x.Value
        End Get
    End Property

    Public ReadOnly Property Port5y As Double
        Get
            Return NumericPort5y.Value
        End Get
    End Property

    Public ReadOnly Property Port5z As Double
        Get
            Return NumericPort5z.Value
        End Get
    End Property

    Public ReadOnly Property Port5DNViewUnit As ModelConnection.ISO_228
        Get
            ' No selection, including the case where the list was never filled, yields None
            ' instead of failing on the cast.
            If cbPort5DNViewUnit.SelectedItem Is Nothing Then
                Return ModelConnection.ISO_228.None
            Else
                ' The outer cast relies on every list entry being an XComboItem whose Item holds
                ' an ISO_228 value, as the constructor adds them.
                Return CType(CType(cbPort5DNViewUnit.SelectedItem, XComboItem).Item, ModelConnection.ISO_228)
            End If
        End Get
    End Property

    Public ReadOnly Property Port5ThreadType As ModelConnection.TypeOfThread
        Get
            If cbPort5ThreadType.SelectedItem Is Nothing Then
                Return ModelConnection.TypeOfThread.None
            Else
                ' Same unwrapping as the size combo; the Item holds the TypeOfThread value stored
                ' in the constructor.
                Return CType(CType(cbPort5ThreadType.SelectedItem, XComboItem).Item, ModelConnection.TypeOfThread)
            End If
        End Get
    End Property

    Public ReadOnly Property Port6x As Double
        Get
            Return NumericPort6x.Value
        End Get
    End Property

    Public ReadOnly Property Port6y As Double
        Get
            Return NumericPort6y.Value
        End Get
    End Property

    Public ReadOnly Property Port6z As Double
        Get
            Return NumericPort6z.Value
        End Get
    End Property

    Public ReadOnly Property Port6DNViewUnit As ModelConnection.ISO_228
        Get
            ' Same None fallback as port 5, so an empty or unselected list never throws here.
            If cbPort6DNViewUnit.SelectedItem Is Nothing Then
                Return ModelConnection.ISO_228.None
            Else
                Return CType(CType(cbPort6DNViewUnit.SelectedItem, XComboItem).Item, ModelConnection.ISO_228)
            End If

        End Get
    End Property

    Public ReadOnly Property Port6ThreadType As ModelConnection.TypeOfThread
        Get
            If cbPort6ThreadType.SelectedItem Is Nothing Then
                Return ModelConnection.TypeOfThread.None
            Else
                Return CType(CType(cbPort6ThreadType.SelectedItem, XComboItem).Item, ModelConnection.TypeOfThread)
            End If
        End Get
    End Property


    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Setting OK before Close tells the caller that the properties hold accepted input.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' Cancel signals that the caller should ignore the property values.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmSelectAccessory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The library is looked up by the accessories category, the product models type and the
        ' units passed to the constructor, then cast to PipeAccessoriesLibrary.
        Dim AccessoriesLibrary As PipeAccessoriesLibrary = CType(Manager.Instance.GetCachedLibrary(Categories.AccessoriesProductsCategory, LibraryType.ProductModels, _Units), PipeAccessoriesLibrary)

        ' The panel is built from the library's categories and its accessories list, with Nothing
        ' as the third argument and False for both flags.
        _pnlAccessoriesData = New pnlAccessoriesData(AccessoriesLibrary.Categories, AccessoriesLibrary.GetAccessories, Nothing, False, False)
        _pnlAccessoriesData.Dock = DockStyle.Fill

    End Sub

End Class
End Namespace
