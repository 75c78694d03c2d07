' A personnel library panel shows a list of employees in a grid with a photo preview, and lets the
' user attach, replace or remove each employee's picture. Picture edits are not applied here: each
' one is wrapped in an undo command and raised through DataChanged, and the preview is refreshed
' afterwards. Ribbon commands come in through Action, which re-evaluates which tools are enabled
' after every call. The grid is rebound to a fresh sorted personnel list each time the panel
' becomes visible. In selection-only mode, the numbering column and the grid caption are left out.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.Electrical.Installations.Reports
Imports VelmeMex.FileSystem
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls

Namespace Libraries.UI
Public Class pnlLibYDKEPersonnel_OLD
    Implements IDataChanger
    Implements IHasToolSet
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements VelmeMex.WindowsForms.ILocalizable
    Implements IHasHelp

#Region "Events"


    Public Event DataChanged(cmd As Undo.Command, sender As Object) _
        Implements IDataChanger.DataChanged

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler _
        Implements IHasToolSet.FocusRibbonTab

    Public Event GetTool As IHasToolSet.GetToolEventHandler _
        Implements IHasToolSet.GetTool

    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler _
        Implements IHasToolSet.UpdateVisualisedToolset

    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler _
        Implements IHasToolSet.DeleteRibbonGroupTools

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler _
        Implements IRaisesGenericEvent.GenericEvent

    Public Event RowDoubleClick(sender As Object, ListObject As YDKE_Employee)

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) _
        Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Holds the localized controls. It is created in the constructor before the grid wrapper,
    ''' because that wrapper is given its Translations.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    Private WithEvents _Toolset As Toolset

    Private WithEvents _xPersonnel As XGrid

    Private LibUser As YDKEPersonnel
    Private _OnlyForSelection As Boolean
    ' Δηλώνει αν ο χρήστης μπορεί να αλλάξει την επιλογή του, ή απλά να επιλέξει. Αντιστοιχίζεται στην GridMode.RegularOrSelect
    Private lChangeByCode As Boolean
    ' Χρησιμοποιείται ώστε όταν έχει μεσολαβήσει αλλαγή από κώδικα να απενεργοποιηθεί ο έλεγχος αλλαγής που σαρώνει όλα τα κελιά που έχει αλλάξει ο χρήστης.

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    Private _HelpTopic As String = "libraries/ydkepersonnel"

    ''' <summary>
    ''' Default indexer for merged localized strings. Before _Controls exists it returns a
    ''' placeholder, for example "Title" gives "Title not found".
    ''' </summary>
    Default Friend ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Built lazily on first access, so every later GetTool call sees the same ribbon. The keys
    ''' added to grpEmployees must match the keys that EnableDisableTools looks up.
    ''' </summary>
    Public ReadOnly Property ToolSet() As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolset(Name)

                Dim tabLibraries As New RibbonTab("pnlLibYDKEPersonnel", "", "", True)

                'Λειτουργίες προγράμματος

                tabLibraries.Groups.Add(RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False))

                Dim grpEmployees As New RibbonGroup("PersonnelEdit", "Διαχείριση προσωπικού")
                grpEmployees.AddTool("AddPictureFromFile", "Εικόνα από αρχείο", "", Tool.ToolType.Button, "Common\ImageFromFile32.png", "Common\ImageFromFile32.png",
                                     Tool.ToolSize.Normal, True)
                grpEmployees.AddTool("AddPictureFromClipboard", "Εικόνα από το πρόχειρο", "", Tool.ToolType.Button, "Common\ImageFromClipboard32.png",
                                     "Common\ImageFromClipboard32.png",
                                     Tool.ToolSize.Normal, True)
                grpEmployees.AddTool("DeletePicture", "Διαγραφή εικόνας", "", Tool.ToolType.Button, "Common\person_delete_32.png", "Common\person_delete_32.png",
                                     Tool.ToolSize.Normal, True)
                tabLibraries.Groups.Add(grpEmployees)

                _Toolset.Ribbon.AddTabs(tabLibraries)
            End If
            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles("ElectricalInstallations\" & Name)
        End Get
    End Property

    ''' <summary>
    ''' Επιστρέφει τους επιλεγμένους μόνιμους χρήστες
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedPersonnel As List(Of YDKE_Employee)
        Get
            ' Returns an empty list when no rows are selected. AfterRowActivate selects the active
            ' row, so the active row is normally included.
            Dim lst As New List(Of YDKE_Employee)
            With Me.GridPersonnel
                For Each row As UltraGridRow In .Selected.Rows
                    lst.Add(row.ListObject)
                Next
            End With
            Return lst
        End Get
    End Property

#End Region

#Region "Construction - Initialization"

    Public Sub New(Optional OnlyForSelection As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _OnlyForSelection = OnlyForSelection
        ' Must run before the XGrid is built, since the grid takes _Controls.Translations.
        _Controls = New XControlList(Me, "ElectricalInstallations\" & Name, False)
        _Controls.Localize(Application.Current.Language)
        WindowsForms.Fonts.SetFont(Me, True)

        Dim GridModeValue As GridMode = GridMode.Regular
        ' Selection-only panels put the grid in Select mode instead of Regular.
        If OnlyForSelection Then GridModeValue = GridMode.Select
        _xPersonnel = New XGrid(GridPersonnel, GridModeValue,
                                Application.Current.Language, _Controls.Translations,
                                "ElectricalInstallations\" & Name, {"Name", "Batmida", "License"}, 1)
        ' Registers InitiateGrid as the callback that shapes the grid layout.
        _xPersonnel.SetInitiateGridMethod(New XGrid.InitiateGridLayout(AddressOf InitiateGrid))
    End Sub

    Private Sub pnlLibYDKEPersonnel_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Reading ToolSet here creates the ribbon if it does not exist yet, and sets the initial
        ' enabled states.
        EnableDisableTools()
    End Sub

    Private Sub pnlLibElectricians_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Rebinds on every show, replacing LibUser with a newly constructed list.
        If Me.Visible Then Reload()
    End Sub

    Private Sub InitiateGrid(ByVal layout As UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 2

        If Not _OnlyForSelection Then
            ' The Exists check stops a duplicate column being added if the layout is initialised
            ' again. InitializeRow fills this column.
            If Not layout.Bands(0).Columns.Exists("Unbound_NO") Then layout.Bands(0).Columns.Add("Unbound_NO", "A/A")
            layout.Bands(0).Columns("Unbound_NO").CellActivation = Activation.Disabled
            layout.Bands(0).Columns("Unbound_NO").Header.VisiblePosition = 0
        Else
            ' In selection-only mode the numbering column is never created, so InitializeRow must
            ' not touch it either.
            layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        End If

        _xPersonnel.Localize(Application.Current.Language, True)
    End Sub

    Private Sub Reload()
        Me.LibUser = New YDKEPersonnel
        ' Sorting by Name happens before binding, so the row indexes used for numbering follow
        ' alphabetical order.
        Me.LibUser.Personnel.Sort("Name", ListSortDirection.Ascending)
        _xPersonnel.Datasource = LibUser.Personnel
    End Sub

#End Region

#Region "ILocalizable Implementation"

    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
        _xPersonnel.Localize(Language, True)
    End Sub

#End Region

#Region "Data Save/Load"

    Private Sub SaveChanges()
        Cursor = Cursors.WaitCursor
        ' Raised for the duration of the save so that change checks driven by code are suppressed.
        ' The Try catches any Exception, so the flag and the cursor are restored whether or not
        ' the save fails.
        lChangeByCode = True
        Try
            LibUser.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Text)
        End Try
        lChangeByCode = False
        Cursor = Cursors.Default
    End Sub
#End Region

#Region "Actions"

    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean _
        Implements IReceivesActions.Action
        Dim ActionTaken As Boolean = True

        ' Commands are compared in lower case, so ribbon keys such as "AddPictureFromFile" match
        ' regardless of case.
        Select Case cmd.ToLowerInvariant
            Case "addpicturefromfile"
                ' Relies on an active row; the enabling logic disables this tool when there is
                ' none.
                Dim Person As YDKE_Employee = GridPersonnel.ActiveRow.ListObject

                Dim imagePath As String = VelmeMex.Applications.WindowsForms.Dialogs.SelectFile("Επιλογή φωτογραφίας ηλεκτρολόγου",
                                                                                              Application.Current.Folders.MyDocumentsFolder,
                                                                                              "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg")
                If Not IO.File.Exists(imagePath) Then Exit Select
                Dim ImageChange As UndoableChange
                ' When the dialog gives back no existing file, nothing is recorded and the current
                ' picture stays.
                If IO.File.Exists(imagePath) Then
                    ' The file is shrunk into a temporary copy first, so the Base64 text stored on
                    ' the employee comes from the resized image.
                    Dim resizedImagePath As String = GetResizedImagePath(imagePath)
                    ' The new value goes first and the current Person.Image second, so the command
                    ' can restore the old picture.
                    ImageChange = New UndoableChange(Person, "Image", StringFunctions.FileContentsBase64(resizedImagePath), Person.Image)
                Else
                    ImageChange = New UndoableChange(Person, "Image", "", Person.Image)
                End If

                Dim cmnd As New Undo.Command(ImageChange, "Αλλαγή εικόνας")

                ' The panel does not set Person.Image itself. ShowImage afterwards shows whatever
                ' value the handlers of this command have left.
                RaiseEvent DataChanged(cmnd, Me)

                ShowImage(Person)

            Case "addpicturefromclipboard"
                Dim Person As YDKE_Employee = GridPersonnel.ActiveRow.ListObject
                Dim clipboardImage As Image = VelmeMex.WindowsForms.Util.ClipboardGetImage
                Dim ImageChange As UndoableChange
                If clipboardImage IsNot Nothing Then
                    ' The clipboard image is scaled with 400 and 300 as the size arguments before
                    ' it is stored.
                    Dim resizedClipboardImage As Image = Imaging.Utils.Resize(clipboardImage, 400, 300)
                    ' Resize may hand back the same object. Disposing only a different original
                    ' keeps the image that is about to be saved alive.
                    If resizedClipboardImage IsNot clipboardImage Then clipboardImage.Dispose()
                    clipboardImage = resizedClipboardImage
                    Dim imagePath As String = Application.Current.Folders.GetTempFilepath(".jpg")
                    clipboardImage.Save(imagePath)
                    ' Once the file is written, the bitmap is no longer needed; the Base64 text is
                    ' read from the temporary file.
                    clipboardImage.Dispose()

                    ImageChange = New UndoableChange(Person, "Image", StringFunctions.FileContentsBase64(imagePath), Person.Image)
                Else
                    ' With nothing on the clipboard, the change sets the image to an empty string,
                    ' which clears the picture.
                    ImageChange = New UndoableChange(Person, "Image", "", Person.Image)
                End If

                Dim cmnd As New Undo.Command(ImageChange, "Αλλαγή εικόνας")

                RaiseEvent DataChanged(cmnd, Me)

                ShowImage(Person)

            Case "deletepicture"
                Dim Person As YDKE_Employee = GridPersonnel.ActiveRow.ListObject
                ' Deletion is recorded as a change to an empty string, and the old value is kept
                ' so the command can undo it.
                Dim ImageChange As New UndoableChange(Person, "Image", "", Person.Image)

                Dim cmnd As New Undo.Command(ImageChange, "Διαγραφή εικόνας")

                RaiseEvent DataChanged(cmnd, Me)

                ShowImage(Person)

            Case "save"
                SaveChanges()

            ' Both commands take the same path. A one-section report document is built and
            ' converted to a PDF in the documents folder, and the PDF is then shown.
            Case "print", "printpreview"
                Dim ReportTitle As String = "Προσωπικό ΥΔΚΕ"

                Dim doc As New Documents.Document("", Documents.Template.Reports())
                doc.Sections.Add(New YDKEPersonnelList(doc))

                doc.Title = doc.Sections(0).Title
                doc.Sections(0).ForceEvenPageCount = False

                Dim pdf As New Documents.PDFConverter_UI
                ' The file name joins the document title and the report title, with characters
                ' that are not allowed in file names removed.
                Dim PDFFileName As String = RemoveBadCharactersFromFileName(doc.Title & " " & ReportTitle) & ".pdf"
                Dim PDFFilepath As String = Application.Current.Folders.MyDocumentsFolder(PDFFileName)
                pdf.ProduceView(doc, PDFFilepath)

            Case "exportexcel"
                ExportDBGridToExcel(GridPersonnel)

            Case "columnautofit"
                GridPersonnel.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.AllRowsInBand)

            Case Else
                ' Unknown commands return False so the caller can route them elsewhere. Tools are
                ' still re-evaluated below.
                ActionTaken = False
        End Select

        EnableDisableTools()

        Return ActionTaken
    End Function

    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    Private Sub EnableDisableTools()
        ' The add row has no employee behind it yet, so it counts as no row.
        Dim lRowExists As Boolean = GridPersonnel.ActiveRow IsNot Nothing AndAlso Not GridPersonnel.ActiveRow.IsAddRow

        ToolSet.GetTool("AddPictureFromFile").Enabled = lRowExists
        ' DeletePicture is offered only when the employee already has a stored image.
        ToolSet.GetTool("DeletePicture").Enabled = lRowExists AndAlso DirectCast(GridPersonnel.ActiveRow.ListObject, YDKE_Employee).Image <> ""
        ' The clipboard is queried on each evaluation, so this state reflects the clipboard only
        ' at the moment of the last grid or action event.
        ToolSet.GetTool("AddPictureFromClipboard").Enabled = lRowExists AndAlso WindowsForms.Util.ClipboardGetImage IsNot Nothing

        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
    End Sub

    Private Sub ShowImage(YDKEEmployee As YDKE_Employee)
        ' The old image is kept so it can be disposed only after the PictureBox has stopped
        ' referencing it.
        Dim previousImage As Image = PictureBox1.Image
        Dim Base64Image As String = YDKEEmployee.Image
        If Base64Image = "" Then
            PictureBox1.Image = Nothing
        Else
            Dim bytes() As Byte = Convert.FromBase64String(Base64Image)
            ' The stream is left open because an Image created from a stream needs that stream for
            ' the image's lifetime.
            Dim ms As New IO.MemoryStream(bytes)
            PictureBox1.Image = Image.FromStream(ms)
        End If
        If previousImage IsNot Nothing Then previousImage.Dispose()
    End Sub

    Private Function GetResizedImagePath(OriginalPath As String) As String
        Dim OriginalImage As Image = Image.FromFile(OriginalPath)
        ' The image is fitted to 600 by 600 before saving.
        Dim ImageResized As Image = Imaging.Utils.Resize(OriginalImage, 600, 600, True)

        ' The temporary file keeps the original extension, so Save writes it under a matching file
        ' name.
        Dim ImagePathResized As String = Application.Current.Folders.GetTempFilepath(IO.Path.GetExtension(OriginalPath), "", True)
        ImageResized.Save(ImagePathResized)
        ImageResized.Dispose()
        ' Same rule as the clipboard path: the original is disposed only when Resize returned a
        ' new object.
        If OriginalImage IsNot ImageResized Then OriginalImage.Dispose()

        Return ImagePathResized
    End Function

#End Region

#Region "Change Events"

    ''' <summary>
    ''' Commands from the localized controls and from the grid wrapper both go out unchanged through
    ''' DataChanged.
    ''' </summary>
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData,
        _xPersonnel.ChangedData
        RaiseEvent DataChanged(cmd, Me)
    End Sub

#End Region

#Region "Grid Materials"
    Private Sub GridPersonnel_AfterRowsDeleted(sender As Object, e As EventArgs) Handles GridPersonnel.AfterRowsDeleted
        EnableDisableTools()
    End Sub

    Private Sub GridPersonnel_AfterRowActivate(sender As Object, e As EventArgs) Handles GridPersonnel.AfterRowActivate
        ' Selecting the row that has just been activated keeps SelectedPersonnel in step with the
        ' row shown in the preview.
        GridPersonnel.ActiveRow.Selected = True
        ShowImage(GridPersonnel.ActiveRow.ListObject)
        EnableDisableTools()
    End Sub

    Private Sub GridPersonnel_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles GridPersonnel.DoubleClickRow
        ' Passes the employee behind the clicked row to listeners, for example a selection dialog.
        RaiseEvent RowDoubleClick(Me, e.Row.ListObject)
    End Sub


    ''' <summary>
    ''' Δίνει όταν γραμμή ένα αύξων αριθμό, ανάλογα με τη θέση της.
    ''' Σημαντικό να είναι θέση 0 της στήλης Unbound_Row
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridPersonnel_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridPersonnel.InitializeRow
        If Not _OnlyForSelection Then
            ' Numbers are based on the row position: the row at index 0 shows 1, and the row at
            ' index 4 shows 5.
            e.Row.Cells("Unbound_NO").Value = e.Row.Index + 1
        End If
    End Sub

#End Region

End Class
End Namespace
