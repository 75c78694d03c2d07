Imports VelmeMex.Applications
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Electrical.Installations
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets

Namespace Libraries.UI
Public Class pnlLibYDKEMaterials_OLD
    Implements Undo.IDataChanger, WindowsForms.IHasHelp, Toolsets.IHasToolSet, WindowsForms.ILocalizable, WindowsForms.IRaisesGenericEvent, WindowsForms.IReceivesActions

    Dim LibUser As YDKEMaterials

    Private _OnlyForSelection As Boolean
    Private lChangeByCode As Boolean

    Public Event DataChanged(cmd As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Public Event GetTool As Toolsets.IHasToolSet.GetToolEventHandler Implements Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Public Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools
    Public Overloads Sub UpdateMyToolset(ByVal ToolKey As String, ByVal e As Toolsets.ToolStateChangedEventArgs) Implements Toolsets.IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub
    Public Event GenericEvent As WindowsForms.IRaisesGenericEvent.GenericEventEventHandler Implements WindowsForms.IRaisesGenericEvent.GenericEvent

    Public Event RowDoubleClick(sender As Object, ListObject As YDKE_Material)

    Private WithEvents _Controls As XControlList
    Private WithEvents _Toolset As Toolset
    Private WithEvents _xMaterials As XGrid

    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property

    Public ReadOnly Property ToolSet As Toolsets.Toolset Implements Toolsets.IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolsets.Toolset(Me.Name)
                Dim rTab As New Toolsets.RibbonTab("pnlLibYDKEMaterials", "", "", True)
                rTab.Groups.Add(Toolsets.RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False))
                Dim rGroup As New Toolsets.RibbonGroup("PersonnelEdit", "Διαχείριση προσωπικού")
                rGroup.AddTool("AddPictureFromFile", "Εικόνα από αρχείο", "", Toolsets.Tool.ToolType.Button, "Common\ImageFromFile32.png", "Common\ImageFromFile32.png", Toolsets.Tool.ToolSize.Large, True)
                rGroup.AddTool("AddPictureFromClipboard", "Εικόνα από το πρόχειρο", "", Toolsets.Tool.ToolType.Button, "Common\ImageFromClipboard32.png", "Common\ImageFromClipboard32.png", Toolsets.Tool.ToolSize.Large, True)
                rGroup.AddTool("DeletePicture", "Διαγραφή εικόνας", "", Toolsets.Tool.ToolType.Button, "Common\person_delete_32.png", "Common\person_delete_32.png", Toolsets.Tool.ToolSize.Large, True)
                rTab.Groups.Add(rGroup)
                _Toolset.Ribbon.AddTabs({rTab})
            End If
            Return _Toolset
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles("ElectricalInstallations\" & Me.Name)
        End Get
    End Property

    Public ReadOnly Property SelectedMaterials As List(Of YDKE_Material)
        Get
            Dim arr As New List(Of YDKE_Material)

            Dim ri As RowEnumerator = Me.GridMaterials.Selected.Rows.GetEnumerator
            Dim F As UltraGridRow
            While ri.MoveNext
                F = ri.Current
                arr.Add(F.ListObject)
            End While
            Return arr
        End Get
    End Property

#Region "Constructor"
    Public Sub New(Optional OnlyForSelection As Boolean = False)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._OnlyForSelection = OnlyForSelection
        _Controls = New XControlList(Me, "ElectricalInstallations\" & Me.Name, False)
        _Controls.Localize(Application.Current.Language)
        WindowsForms.Fonts.SetFont(Me, True)

        Dim GridMode As WindowsForms.Infragistics.Grids.GridMode = WindowsForms.Infragistics.Grids.GridMode.EditOnly
        If OnlyForSelection Then GridMode = WindowsForms.Infragistics.Grids.GridMode.Selecter
        _xMaterials = New XGrid(Me.GridMaterials, GridMode, Application.Current.Language, _Controls.Translations, "ElectricalInstallations\" & Me.Name, {"Name"}, 1)
        _xMaterials.SetInitiateGridMethod(AddressOf InitiateGrid)

    End Sub

#End Region

#Region "Help"
    Dim _HelpTopic As String = "libraries/ydkematerials"
    Public ReadOnly Property HelpTopic() As String Implements WindowsForms.IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
#End Region

#Region "Handlers"
    Private Sub pnlLibYDKEMaterials_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnableDisableTools()
    End Sub

    Private Sub pnlLibElectricians_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Reload()
        End If
    End Sub

#End Region

    Private Sub InitiateGrid(layout As UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
        layout.Bands(0).ColHeaderLines = 2
        If layout.Bands(0).Columns.Exists("Name") Then
            layout.Bands(0).Columns("Name").CellAppearance.TextHAlign = HAlign.Left
        End If
        If Not Me._OnlyForSelection Then
            If Not layout.Bands(0).Columns.Exists("Unbound_NO") Then layout.Bands(0).Columns.Add("Unbound_NO", "A/A")
            layout.Bands(0).Columns("Unbound_NO").CellActivation = Activation.NoEdit
            layout.Bands(0).Columns("Unbound_NO").Header.VisiblePosition = 0
        Else
            layout.CaptionVisible = DefaultableBoolean.False
        End If
        _xMaterials.Localize(Application.Current.Language, True)
    End Sub
    Private Sub Reload()
        LibUser = New YDKEMaterials
        LibUser.Materials.Sort("Name", System.ComponentModel.ListSortDirection.Ascending)
        _xMaterials.Datasource = LibUser.Materials
    End Sub
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
        _xMaterials.Localize(Language, True)
    End Sub

    Private Sub SaveChanges()
        Me.Cursor = Cursors.WaitCursor
        lChangeByCode = True
        Try
            LibUser.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Me.Text)
        End Try
        lChangeByCode = False
        Me.Cursor = Cursors.Default
    End Sub


    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements WindowsForms.IReceivesActions.Action

        Select Case cmd.ToLowerInvariant
            Case "addpicturefromfile"
                Dim YDKEMaterial As YDKE_Material = GridMaterials.ActiveRow.ListObject
                Dim sFile As String = Applications.WindowsForms.Dialogs.SelectFile("Επιλογή φωτογραφίας ηλεκτρολόγου", Application.Current.Folders.MyDocumentsFolder,
                                                        "Images|*.bmp;*.png;*.gif;*.jpg;*.jpeg", "")
                Dim cb As Undo.UndoableChange, cmd1 As Undo.Command
                If IO.File.Exists(sFile) Then
                    Dim newPath As String = GetResizedImagePath(sFile)
                    cb = New Undo.UndoableChange(YDKEMaterial, "Image", StringFunctions.FileContentsBase64(newPath), YDKEMaterial.Image, Nothing, "")
                Else
                    cb = New Undo.UndoableChange(YDKEMaterial, "Image", "", YDKEMaterial.Image, Nothing, "")
                End If
                cmd1 = New Undo.Command(cb, "Αλλαγή εικόνας", Nothing, Nothing)

                RaiseEvent DataChanged(cmd1, Me)
                ShowImage(YDKEMaterial)

            Case "addpicturefromclipboard"
                Dim YDKEMaterial As YDKE_Material = GridMaterials.ActiveRow.ListObject
                Dim img As Drawing.Image = WindowsForms.Util.ClipboardGetImage
                Dim cb As Undo.UndoableChange, cmd1 As Undo.Command
                If img IsNot Nothing Then
                    img = Imaging.Utils.Resize(img, 600, 600, True)
                    Dim sFile As String = Application.Current.Folders.GetTempFilepath(".jpg", "", True)
                    img.Save(sFile)
                    cb = New Undo.UndoableChange(YDKEMaterial, "Image", StringFunctions.FileContentsBase64(sFile), YDKEMaterial.Image, Nothing, "")
                Else
                    cb = New Undo.UndoableChange(YDKEMaterial, "Image", "", YDKEMaterial.Image, Nothing, "")
                End If
                cmd1 = New Undo.Command(cb, "Αλλαγή εικόνας", Nothing, Nothing)
                RaiseEvent DataChanged(cmd1, Me)
                ShowImage(YDKEMaterial)

            Case "deletepicture"
                Dim YDKEMaterial As YDKE_Material = GridMaterials.ActiveRow.ListObject

                Dim cb As New Undo.UndoableChange(YDKEMaterial, "Image", "", YDKEMaterial.Image, Nothing, "")
                Dim cmd1 As New Undo.Command(cb, "Διαγραφή εικόνας", Nothing, Nothing)
                RaiseEvent DataChanged(cmd1, Me)
                ShowImage(YDKEMaterial)

            Case "save"
                SaveChanges()

            Case "print", "printpreview"
                Dim ReportTitle As String = "Υλικά ΥΔΚΕ"
                Dim doc As New Documents.Document("", Documents.Template.Reports("", Nothing), "VelmeMex", "", "", Date.Now, "", True)

                doc.Sections.Add(New Electrical.Installations.Reports.YDKEMaterialList(doc))
                doc.Title = doc.Sections(0).Title

                doc.Sections(0).ForceEvenPageCount = False

                Dim pdfcnv As New Documents.PDFConverter_UI
                Dim FilePDF As String = RemoveBadCharactersFromFileName(doc.Title & " " & ReportTitle) & ".pdf"
                Dim FilePath As String = Application.Current.Folders.MyDocumentsFolder(FilePDF)
                pdfcnv.ProduceView(doc, FilePath, True)

            Case "exportexcel"
                WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridMaterials, "")

            Case "columnautofit"
                Me.GridMaterials.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.None)

        End Select
        EnableDisableTools()
        Return True
    End Function
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements WindowsForms.IReceivesActions.ProcessKeyStroke
    End Sub

    Private Sub EnableDisableTools()
        Dim lRow As Boolean = (Me.GridMaterials.ActiveRow IsNot Nothing) AndAlso (Not Me.GridMaterials.ActiveRow.IsAddRow)

        Me.ToolSet.GetTool("AddPictureFromFile").Enabled = lRow
        Me.ToolSet.GetTool("DeletePicture").Enabled = lRow AndAlso CType(GridMaterials.ActiveRow.ListObject, YDKE_Material).Image <> ""

        Me.ToolSet.GetTool("AddPictureFromClipboard").Enabled = lRow AndAlso WindowsForms.Util.ClipboardGetImage IsNot Nothing

        RaiseEvent UpdateVisualisedToolset(Me.ToolSet.Ribbon, False)
    End Sub
    Private Sub ShowImage(Material As YDKE_Material)
        Dim img As String = Material.Image
        If img = "" Then
            PictureBox1.Image = Nothing
        Else
            Dim bytes() As Byte = Convert.FromBase64String(img)
            Dim ms As New IO.MemoryStream(bytes)
            PictureBox1.Image = Drawing.Image.FromStream(ms)
        End If
    End Sub
    Private Function GetResizedImagePath(OriginalPath As String) As String
        Dim img As Drawing.Image = Imaging.Utils.Resize(Drawing.Image.FromFile(OriginalPath), 400, 300, True)

        Dim sFile As String = Application.Current.Folders.GetTempFilepath(IO.Path.GetExtension(OriginalPath), "", True)
        img.Save(sFile)
        Return sFile
    End Function

    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData, _xMaterials.ChangedData
        RaiseEvent DataChanged(cmd, Me)
    End Sub

#Region "Show Image"
    Private Sub GridMaterials_AfterRowsDeleted(sender As Object, e As EventArgs) Handles GridMaterials.AfterRowsDeleted
        EnableDisableTools()
    End Sub
    Private Sub GridMaterials_InitializeRow(sender As Object, e As InitializeRowEventArgs) Handles GridMaterials.InitializeRow
        If Not _OnlyForSelection Then e.Row.Cells("Unbound_NO").Value = e.Row.Index + 1
    End Sub
    Private Sub GridMaterials_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles GridMaterials.DoubleClickRow
        RaiseEvent RowDoubleClick(Me, e.Row.ListObject)
    End Sub
    Private Sub GridMaterials_AfterRowActivate(sender As Object, e As EventArgs) Handles GridMaterials.AfterRowActivate
        GridMaterials.ActiveRow.Selected = True
        Me.ShowImage(GridMaterials.ActiveRow.ListObject)
        Me.EnableDisableTools()
    End Sub

#End Region

End Class
End Namespace
