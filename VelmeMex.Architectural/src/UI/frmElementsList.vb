' Shows a building's architectural elements in a grid and reports the one the user picks to
' listeners through the ElementSelected event. The constructor fills the grid through
' SetGridDataSource, which is run again whenever the name filter text changes. Each grid row is a
' flattened Element copy whose Guid string SelectedElement uses to find the real building element.
' Three check boxes decide whether activating a row selects or focuses the element; their states
' are read from a JSON settings file on open and written back on Close.
Imports VelmeMex.Applications

Namespace UI
Public Class frmElementsList

#Region "Fields and ctor"

    ''' <summary>
    ''' Source of all listed elements; it must be set before SetGridDataSource runs, which is why
    ''' the constructor assigns it before filling the grid.
    ''' </summary>
    Private building As Elements.Building
    ''' <summary>
    ''' When this is an Elements.Floor, the list is limited to that floor's elements; any other
    ''' value lists every element that has a floor.
    ''' </summary>
    Private argument As Object

    Public Sub New(building As Elements.Building, argument As Object)

        ' This call is required by the designer.
        InitializeComponent()

        Me.building = building
        Me.argument = argument

        ' InitializeComponent must run first so the controls these calls touch already exist.
        Localize()
        InitializeCheckBoxes()
        SetGridDataSource()

    End Sub

    Private Sub Localize()

        ButtonClose.Text = L("Close", "Κλείσε")
        CheckAutoSelect.Text = L("Auto select", "Αυτόματη επιλογή")
        CheckAutoFocus2D.Text = L("Auto focus in 2D", "Αυτόματη εστίαση στο 2Δ")
        CheckAutoFocus3D.Text = L("Auto focus in 3D", "Αυτόματη εστίαση στο 3Δ")
        LabelNameFilter.Text = L("Name filter:", "Φίλτρο ονόματος:")
        cmnuSelect.Text = L("Select", "Επιλογή")
        cmnuFocusIn2D.Text = L("Focus in 2D", "Εστίαση στο 2Δ")
        cmnuFocusin3D.Text = L("Focus in 3D", "Eστίαση στο 3Δ")

    End Sub

    Private Sub InitializeCheckBoxes()

        Dim settings As Settings = Settings.Load()
        CheckAutoSelect.Checked = settings.AutoSelect
        CheckAutoFocus2D.Checked = settings.AutoFocus2D
        CheckAutoFocus3D.Checked = settings.AutoFocus3D

    End Sub

    Private Sub SetGridDataSource()

        ' Elements without a floor are left out because the Element copy reads Floor.Name.
        Dim _elements = (From e In building.Elements Where e.Floor <> Nothing Select New Element(e)).ToList
        If argument IsNot Nothing AndAlso TypeOf argument Is Elements.Floor Then
            ' Matching by reference to the given floor also guarantees a non-null Floor.
            _elements = (From e In building.Elements Where e.Floor Is argument Select New Element(e)).ToList
        End If
        If Not String.IsNullOrWhiteSpace(TextNameFilter.Text) Then
            ' Case-insensitive substring match: a filter of "WALL" keeps "Outer wall 1".
            _elements = (From e In _elements Where e.Name.ToLowerInvariant.Contains(TextNameFilter.Text.ToLowerInvariant)).ToList
        End If
        GridElements.SyncWithCurrencyManager = False
        GridElements.DataSource = (From n In _elements Order By n.Name).ToList

        ' The count in the caption is the number of rows after both filters.
        Me.Text = L($"Architectural elements ({_elements.Count})", $"Αρχιτεκτονικά στοιχεία ({_elements.Count})")

    End Sub

    Private Sub GridElements_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridElements.InitializeLayout

        e.Layout.Bands.Item(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        e.Layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False

        ' The Guid column stays in the row data, hidden, because SelectedElement needs it to map a
        ' row back to the building element.
        e.Layout.Bands(0).Columns("Guid").Hidden = True
        e.Layout.Bands(0).Columns("Floor").Header.Caption = L("Floor", "Όροφος")
        e.Layout.Bands(0).Columns("Name").Header.Caption = L("Name", "Όνομα")
        e.Layout.Bands(0).Columns("Type").Header.Caption = L("Type", "Τύπος")

    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click

        Dim settings As New Settings() With {.AutoSelect = CheckAutoSelect.Checked,
                                             .AutoFocus2D = CheckAutoFocus2D.Checked,
                                             .AutoFocus3D = CheckAutoFocus3D.Checked}
        ' Check box states are saved only here, so closing the form any other way does not store
        ' changes.
        settings.Save()

        Me.Close()

    End Sub

#End Region

#Region "Events and implementation"

    Public Event ElementSelected(element As Elements.Element, selectIt As Boolean, focusIn2D As Boolean, focusIn3D As Boolean)

    Private Sub GridElements_AfterRowActivate(sender As Object, e As EventArgs) Handles GridElements.AfterRowActivate
        If GridElements.ActiveRow Is Nothing Then Return
        ' The check boxes decide what listeners should do with the element, so all three flags may
        ' be false.
        RaiseEvent ElementSelected(SelectedElement, CheckAutoSelect.Checked, CheckAutoFocus2D.Checked, CheckAutoFocus3D.Checked)
    End Sub

    Private ReadOnly Property SelectedElement As Elements.Element
        Get
            If GridElements.ActiveRow Is Nothing Then Return Nothing
            Dim _element As Element = GridElements.ActiveRow.ListObject
            ' Single throws if no element, or more than one, has this Guid.
            Return building.Elements.Single(Function(l) l.guid.ToString = _element.Guid)
        End Get
    End Property

    Private Sub cmnuSelect_Click(sender As Object, e As EventArgs) Handles cmnuSelect.Click
        ' Context menu commands ignore the check boxes and ask for exactly one action each.
        RaiseEvent ElementSelected(SelectedElement, True, False, False)
    End Sub

    Private Sub cmnuFocusIn2D_Click(sender As Object, e As EventArgs) Handles cmnuFocusIn2D.Click
        RaiseEvent ElementSelected(SelectedElement, False, True, False)
    End Sub

    Private Sub cmnuFocusin3D_Click(sender As Object, e As EventArgs) Handles cmnuFocusin3D.Click
        RaiseEvent ElementSelected(SelectedElement, False, False, True)
    End Sub

    Private Sub TextNameFilter_TextChanged(sender As Object, e As EventArgs) Handles TextNameFilter.TextChanged
        SetGridDataSource()
    End Sub

#End Region

#Region "Element class"

    ''' <summary>
    ''' Flat, string-only copy of an element, so each property becomes one grid column.
    ''' </summary>
    Public Class Element
        Public Property Guid As String
        Public Property Floor As String
        Public Property Name As String
        Public Property Type As String
        Public Sub New(e As Elements.Element)
            Guid = e.guid.ToString
            Floor = e.Floor.Name
            Name = e.Name
            Type = e.TypeName
        End Sub
    End Class

#End Region

#Region "Settings"

    Public Class Settings

#Region "Constructor"

        Public Sub New()
            'nothing to do
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' All options default to True, which is what a missing or unreadable settings file yields.
        ''' </summary>
        Public Property AutoSelect As Boolean = True
        Public Property AutoFocus2D As Boolean = True
        Public Property AutoFocus3D As Boolean = True

#End Region

#Region "Persistence"

        Private Shared ReadOnly Property File As String
            Get
                Return VelmeMex.Applications.Application.Current.Folders.GetAppDataFolder("elementsListSettings")
            End Get
        End Property

        Public Shared Function Load() As Settings
            ' A missing file gives default settings without creating the file.
            If IO.File.Exists(File) Then
                Dim json As String = IO.File.ReadAllText(File)
                Try
                    Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of Settings)(json)
                Catch ex As Exception
                    Dim settings As New Settings
                    settings.Save()
                End Try
            End If
            Return New Settings
        End Function

        Public Sub Save()
            IO.File.WriteAllText(File, Newtonsoft.Json.JsonConvert.SerializeObject(Me))
        End Sub

#End Region

    End Class

#End Region

End Class
End Namespace
