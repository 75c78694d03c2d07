' Lets the user pick a measurement file exported by one of several test-instrument brands, read it
' with the matching reader, and preview the readings in a grid before confirming. The open-file
' filter list drives the whole flow: the instrument name passed in picks the default filter, and
' the filter the user ends up on is turned back into an instrument name that selects the
' IFileReader. A successful read stores the result in Measurement and binds its General group to
' the grid. Only then are OK and the extra-data checkbox enabled. The caller reads Measurement,
' SelectedFolder and InstrumentName after the dialog closes with OK.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.StringFunctions

Namespace Instruments.UI
Public Class frmInstrumentMeasurement
    ''' <summary>
    ''' Set only after a successful read. The grid layout handler reads it, so it must be assigned
    ''' before the grid gets its data source.
    ''' </summary>
    Public Measurement As MeasurementFile
    ''' <summary>
    ''' Start folder and instrument for the next dialog. Both are overwritten after each pick, so a
    ''' repeated Select reopens where the user left off.
    ''' </summary>
    Private _InitialFolder As String
    Private _InstrumentName As String
    ''' <summary>
    ''' Output for the caller, filled on each accepted pick even when the read that follows fails.
    ''' </summary>
    Public SelectedFolder As String
    Public InstrumentName As String

    ''' <summary>
    ''' Επιστρέφει μια φόρμα (για internal χρήση, από την <see cref="frmInstrumentsConnect"/>.
    ''' </summary>
    ''' <param name="InitialFolder">Ο φάκελος που θα ανοίξει κατ'αρχήν το dialog για να διαβάσει το αρχείο μέτρησης</param>
    ''' <param name="InstrumentName">Το όργανο για το οποίο θα κατατέθει το αρχείο.</param>
    Public Sub New(InitialFolder As String, InstrumentName As String)
        MyBase.New()
        InitializeComponent()
        _InitialFolder = InitialFolder
        _InstrumentName = InstrumentName
        ' Kept disabled until a read succeeds, because its handler re-runs the grid layout, which
        ' needs Measurement.
        CheckShowExtraData.Enabled = False
    End Sub

    ''' <summary>
    ''' Each entry is a description|pattern pair. The word before the first space, lowercased, must
    ''' match a case in GetReader, and the list order defines the 1-based FilterIndex values, so a
    ''' new instrument needs an entry here and a case there.
    ''' </summary>
    Private ReadOnly Property FiletypeFilters As List(Of String)
        Get
            Dim ReturnValue As New List(Of String)
            ReturnValue.Add("Benning (*.txt)|*.txt")
            ReturnValue.Add("Fluke (*.csv)|*.csv")
            ReturnValue.Add("Macrotest (*.xls)|*.xls")
            ReturnValue.Add("Macrotest5035 (*.xls)|*.xls")
            ReturnValue.Add("MacrotestG3 (*.xls)|*.xls")
            ReturnValue.Add("Megger (*.csv)|*.csv")
            ReturnValue.Add("Metrel (*.txt)|*.txt")
            ReturnValue.Add("Metrel-MI-3152 (*.xml)|*.xml")
            ReturnValue.Add("Sonel (*.xls)|*.xls")
            ReturnValue.Add("Testboy (*.txt)|*.txt")
            Return ReturnValue
        End Get
    End Property

    Private Function GetFilterIndex(ByVal InstrumentName As String) As Integer
        ' Γυρίζει το index του όργανου, για να ξέρει η λίστα ποιο είναι το default.
        For Each f As String In FiletypeFilters
            ' This is a case-insensitive substring match that returns the first hit as a 1-based
            ' index, as FilterIndex expects. For "Metrel" the first containing entry is at
            ' position 6, so it returns 7. "Macrotest" stops at position 2 (returns 3) before the
            ' 5035 and G3 entries. An empty name matches the first entry.
            If f.ToLowerInvariant.Contains(InstrumentName.ToLowerInvariant) Then Return FiletypeFilters.IndexOf(f) + 1
        Next
        ' With no match the dialog falls back to the first filter, Benning.
        Return 1
    End Function

    Private Function GetInstrumentName(ByVal FilterIndex As Integer) As String
        ' Γυρίζει το όνομα του οργάνου, για να ρωτήσει στην select return το index. και πάει λέγοντας.
        FilterIndex -= 1
        FilterIndex = Math.Max(FilterIndex, 0)
        ' Reverses GetFilterIndex: converts to 0-based, clamps into the list, and takes the text
        ' before the first space. Index 8 gives entry 7, "Metrel-MI-3152". Index 0 clamps to
        ' Benning and 20 to Testboy.
        FilterIndex = Math.Min(FilterIndex, FiletypeFilters.Count - 1)
        Dim ReturnValue As String = FiletypeFilters(FilterIndex)
        Dim P() = ReturnValue.Split(" ")
        If P.Length = 0 Then Return ""
        Return P(0)
    End Function

    Private Sub ButtonSelect_Click(sender As Object, e As EventArgs) Handles ButtonSelect.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        If IO.Directory.Exists(_InitialFolder) Then
            OpenFileDialog1.InitialDirectory = _InitialFolder
        End If
        ' Concat gets the bar separator so the description|pattern pairs form one dialog filter
        ' string.
        OpenFileDialog1.Filter = Concat(FiletypeFilters, "|")
        OpenFileDialog1.FilterIndex = GetFilterIndex(_InstrumentName)
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            SelectedFolder = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            _InitialFolder = SelectedFolder
            ' The reader is chosen from the filter the user last had selected, not from the file's
            ' extension, so a file picked under the Fluke filter is read with the Fluke reader
            ' whatever its name.
            InstrumentName = GetInstrumentName(OpenFileDialog1.FilterIndex)
            _InstrumentName = InstrumentName
            'OpenFileDialog1.FilterIndex : ποιό επέλεξε


            TextFilename.Text = OpenFileDialog1.FileName
            ' DoEvents lets the wait cursor paint before the blocking read starts.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' Επέλεξε ένα αρχείο. Να διαβαστεί τώρα:
            Dim Reader As IFileReader = GetReader()
            ' This is null only when the instrument name matches no case in GetReader.
            If Reader Is Nothing Then
                MsgBox("Το αρχείο " & OpenFileDialog1.FileName & " δεν είναι γνωστού τύπου.", MsgBoxStyle.Exclamation)
                Return
            End If

            Dim ret As ReadFileResult = Reader.ReadFile(OpenFileDialog1.FileName)
            Me.Cursor = Cursors.Default
            If ret = ReadFileResult.OK Then
                Measurement = Reader.Measurements
                ' Setting DataSource raises InitializeLayout, which reads Measurement, so the
                ' assignment above must come first.
                GridMeasurements.DataSource = Measurement(VelmeMex.Electrical.Elements.Measurement.Types.General)
                LabelMessage.Visible = False
                ButtonOK.Enabled = True
                CheckShowExtraData.Enabled = True
            Else
                ' A failed read keeps any earlier Measurement but disables OK.
                ButtonOK.Enabled = False
                MsgBox("Η ανάγνωση του αρχείου απέτυχε!", MsgBoxStyle.Critical)
            End If

        End If

    End Sub

    Private Function GetReader() As IFileReader
        ' Select Case compares whole strings, so unlike GetFilterIndex, "macrotest" here does not
        ' also catch the 5035 or G3 names.
        Select Case _InstrumentName.ToLowerInvariant
            Case "benning"
                Return New Benning_TXT_FileReader
            Case "fluke"
                Return New Fluke_CSV_FileReader
            Case "macrotest5035"
                Return New MacroTest5035_XLS_FileReader
            Case "macrotestg3"
                Return New MacroTestG3_XLS_FileReader
            Case "macrotest"
                Return New MacroTest5053_XLS_FileReader
            Case "metrel"
                Return New Metrel_TXT_FileReader
            Case "metrel-mi-3152"
                Return New Metrel_MI_3152_XML_FileReader
            Case "megger"
                Return New Megger_CSV_FileReader
            Case "sonel"
                Return New Sonel_TXT_FileReader
            Case "testboy"
                Return New Testboy_TXT_FileReader
        End Select
        Return Nothing
    End Function

    Private Sub GridMeasurements_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridMeasurements.InitializeLayout
        GridMeasurements.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        GridMeasurements.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        GridMeasurements.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        GridMeasurements.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        ' Band 0 holds the measurement groups and shows only GroupName, plus Datetime and the Aux
        ' columns when the checkbox is ticked.
        For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In GridMeasurements.DisplayLayout.Bands(0).Columns
            col.Hidden = col.Key <> "GroupName"
            If CheckShowExtraData.Checked Then
                If col.Key = "Datetime" OrElse col.Key.StartsWith("Aux") Then
                    col.Hidden = False
                End If
            End If
            col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            col.Width *= 2
        Next
        ' Band 1 holds each group's values and shows only symbol, value and unit.
        For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In GridMeasurements.DisplayLayout.Bands(1).Columns
            col.Hidden = col.Key <> "Symbol" AndAlso col.Key <> "Unit" AndAlso col.Key <> "Value"
            col.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            col.Width *= 2
        Next
        GridMeasurements.DisplayLayout.Bands(0).RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.GroupLayout
        GridMeasurements.DisplayLayout.Bands(0).Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop

        ' This band-level override on band 0 takes precedence over the layout-wide AllowDelete
        ' False set above.
        GridMeasurements.DisplayLayout.Bands(0).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True

        GridMeasurements.DisplayLayout.Bands(0).Columns("GroupName").Header.VisiblePosition = 0
        GridMeasurements.DisplayLayout.Bands(0).Columns("GroupName").Header.Caption = "Μέτρηση"
        ' The Aux1 to Aux4 and Datetime columns are looked up by key, so the bound General items
        ' are expected to expose all five.
        If CheckShowExtraData.Checked Then
            GridMeasurements.DisplayLayout.Bands(0).Columns("Datetime").Header.VisiblePosition = 1
            GridMeasurements.DisplayLayout.Bands(0).Columns("Datetime").Header.Caption = "Ημερομηνία"
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux1").Header.VisiblePosition = 2
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux1").Header.Caption = "Α"
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux2").Header.VisiblePosition = 3
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux2").Header.Caption = "Β"
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux3").Header.VisiblePosition = 4
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux3").Header.Caption = "Γ"
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux4").Header.VisiblePosition = 5
            GridMeasurements.DisplayLayout.Bands(0).Columns("Aux4").Header.Caption = "Δ"
        End If

        GridMeasurements.DisplayLayout.Bands(1).ColHeadersVisible = False
        GridMeasurements.DisplayLayout.Bands(1).Columns("Symbol").Header.VisiblePosition = 0
        GridMeasurements.DisplayLayout.Bands(1).Columns("Value").Header.VisiblePosition = 1
        GridMeasurements.DisplayLayout.Bands(1).Columns("Unit").Header.VisiblePosition = 2
        ' Every group is expanded so each value row is visible without clicking.
        GridMeasurements.DisplayLayout.Rows.ExpandAll(False)
        GridMeasurements.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None)
        GridMeasurements.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        ' The caption shows the instrument name and the number of General measurements, for
        ' example "Fluke (12 μετρήσεις)".
        GridMeasurements.Text = Measurement.InstrumentName & " (" & Measurement(VelmeMex.Electrical.Elements.Measurement.Types.General).Count & " μετρήσεις)"
        GridMeasurements.Visible = True
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' The caller reads the public results only after seeing OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub CheckShowExtraData_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShowExtraData.CheckedChanged
        ' Re-runs the layout against the existing DisplayLayout, so toggling the checkbox shows or
        ' hides columns without rebinding the data.
        GridMeasurements_InitializeLayout(GridMeasurements, New Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs(Me.GridMeasurements.DisplayLayout))
    End Sub
End Class
End Namespace
