' Builds ready-made ribbon groups (buttons, state buttons, a popup menu, combo boxes and colour
' pickers) for library, grid, report, drawing, clipboard and text-editing screens. Each shared
' function loads a LocalizedStrings set whose resource path is a folder prefix plus "_" and the
' language code, creates a RibbonGroup with a fixed key, adds its tools in a fixed order and
' returns the group. No state is shared between calls: every call builds a new group and new
' tools, so the functions can be called in any order and as often as needed. Optional parameters
' add or drop tools, or change captions and sizes.
Imports VelmeMex.Localization
Imports VelmeMex.Reflection.ReflectedName
Imports Infragistics.Win.UltraWinToolbars
''' <summary>
''' Holds no fields, only shared factory functions. A screen takes the returned groups and places
''' them itself, and identifies each tool by the string key passed as the first constructor
''' argument.
''' </summary>
Public Class RibbonGroups
    Inherits System.Object

    ''' <summary>
    ''' Returns group "GroupLibrary" with three large buttons in the order ImportLibraries,
    ''' ExportLibraries, ConvertLibraries. The group caption, the button captions and the tooltips
    ''' all come from the libraries ribbon resource.
    ''' </summary>
    Public Shared Function GetLibraryTools(Language As String) As RibbonGroup
        ' Language is appended as given, e.g. "en" gives the resource path
        ' Libraries\libraries-ribbon_en; the value is not checked here, so the caller picks which
        ' resource file is read.
        Dim Strings As New LocalizedStrings("Libraries\libraries-ribbon_" & Language)

        Dim Group As New RibbonGroup("GroupLibrary", Strings.LocalizedString("GroupLibrary"))

        Group.Tools.Add(New Button("ImportLibraries", Strings.LocalizedString("toolImportLibraries"), Strings.LocalizedString("toolImportLibraries_Tooltip"), "Common\import_projects_16.png", "Common\import_projects_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ExportLibraries", Strings.LocalizedString("toolExportLibraries"), Strings.LocalizedString("toolExportLibraries_Tooltip"), "Common\export_xml_16.png", "Common\export_xml_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ConvertLibraries", Strings.LocalizedString("toolConvertLibraries"), Strings.LocalizedString("toolConvertLibraries_Tooltip"), "Common\import_lib_16x16.png", "Common\import_lib_32x32.png", Tool.ToolSize.Large, "", True, True))

        ' Assigning to the function name sets the return value; the rest of the class mixes this
        ' form with Return, and both behave the same.
        GetLibraryTools = Group
    End Function

    ''' <summary>
    ''' Έτοιμο Ribbon Group για τις περισσότερες επιφάνειες εργασίας εξαγωγής τύπωσης
    ''' </summary>
    ''' <param name="language">Γλώσσα εμφάνισης</param>
    ''' <returns>RibbonGroup με στοιχεία τύπωσης</returns>
    Public Shared Function GetLibraryExportGroup(language As String, Optional key As String = Nothing, Optional addToolPrint As Boolean = False, Optional addSaveAsPDF As Boolean = False, Optional addSaveAsDWG As Boolean = False) As RibbonGroup
        Dim localizedStrings As LocalizedStrings
        ' Interpolation gives the same path shape as the concatenation in GetLibraryTools, e.g.
        ' language "el" becomes Libraries\libraries-ribbon_el.
        localizedStrings = New LocalizedStrings($"Libraries\libraries-ribbon_{language}")
        Dim key2, caption As String
        ' Only Nothing falls back to "GroupLibExport"; an empty string is not Nothing, so key ""
        ' is used as the group key unchanged.
        If key Is Nothing Then
            key2 = "GroupLibExport"
        Else
            key2 = key
        End If
        ' The caption is always looked up under "GroupExport", whatever key the caller supplies,
        ' so two groups built with different keys still show the same title.
        caption = localizedStrings.LocalizedString("GroupExport")

        Dim group As New RibbonGroup(key2, caption)

        ' Print is tested first so that, when requested, it sits before PrintPreview in the
        ' group's tool order.
        If (addToolPrint) Then
            group.AddTool(
                "Print",
                localizedStrings.LocalizedString("Print"),
                localizedStrings.LocalizedString("PrintTip"),
                Tool.ToolType.Button,
                "Common\print-vista.png", "Common\Print_32x32.png",
                Tool.ToolSize.Large, True)
        End If

        ' PrintPreview, ExportExcel and ColumnAutofit are added on every call. With all three
        ' flags False the group holds exactly these three tools; with all of them True it holds
        ' six: Print, PrintPreview, ExportExcel, ColumnAutofit, SaveAsPDF, SaveAsDWG.
        group.AddTool(
               "PrintPreview",
               localizedStrings.LocalizedString("PrintPreview"),
               localizedStrings.LocalizedString("PrintPreviewTip"),
               Tool.ToolType.Button,
               "Common\preview_16.png", "Common\Preview_32x32.png",
               Tool.ToolSize.Large, True)

        group.AddTool(
                "ExportExcel",
                localizedStrings.LocalizedString("ExportExcel"),
                localizedStrings.LocalizedString("ExportExcelTip"),
                Tool.ToolType.Button,
                "Common\export_excel.png", "Common\export_excel_32.png",
                Tool.ToolSize.Large, True)

        group.AddTool(
                "ColumnAutofit",
                localizedStrings.LocalizedString("ColumnAutofit"),
                localizedStrings.LocalizedString("ColumnAutofitTip"),
                Tool.ToolType.Button,
                "Common\ColumnResize_16x16.png", "Common\ColumnResize_32x32.png",
                Tool.ToolSize.Large, True)

        ' The second image path for SaveAsPDF is an .ico file, while the first is a .png.
        If (addSaveAsPDF) Then
            group.AddTool(
                    "SaveAsPDF",
                    localizedStrings.LocalizedString("SaveAsPDF"),
                    localizedStrings.LocalizedString("SaveAsPDFTip"),
                    Tool.ToolType.Button,
                    "Common\pdf.png", "Common\pdf_all_formats.ico",
                    Tool.ToolSize.Large, True)
        End If

        ' The same 32-pixel DWG image is passed for both image slots, and it comes from the
        ' Drawings folder rather than Common.
        If (addSaveAsDWG) Then
            group.AddTool(
                    "SaveAsDWG",
                    localizedStrings.LocalizedString("SaveAsDWG"),
                    localizedStrings.LocalizedString("SaveAsDWGTip"),
                    Tool.ToolType.Button,
                    "Drawings\drawing_dwg_32.png", "Drawings\drawing_dwg_32.png",
                    Tool.ToolSize.Large, True)
        End If

        Return group
    End Function

    ''' <summary>
    ''' The group caption is the caller's text and is not localized here; only the single Calculate
    ''' button's caption and tooltip come from the libraries resource. The same image file fills
    ''' both image slots.
    ''' </summary>
    Public Shared Function GetCalculateGroup(Language As String, caption As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Libraries\libraries-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupCalculate", caption)
        Group.AddTool(
                "Calculate",
                Strings.LocalizedString("Calculate"),
                Strings.LocalizedString("CalculateTip"),
                Tool.ToolType.Button,
                "Common\calc_32x32.png", "Common\calc_32x32.png",
                Tool.ToolSize.Large, True)

        GetCalculateGroup = Group
    End Function

    ''' <summary>
    ''' Builds the same group key "GroupLibExport" that GetLibraryExportGroup uses by default, and
    ''' also reuses its ExportExcel and ColumnAutofit tool keys and images. Instead of the print
    ''' tools it offers ExportPDF and ExportDWG, which come first.
    ''' </summary>
    Public Shared Function GetLibraryExportGroup2(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Libraries\libraries-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupLibExport", Strings.LocalizedString("GroupExport"))

        Group.AddTool("ExportPDF", Strings.LocalizedString("ExportPDF"), Strings.LocalizedString("ExportPDFTip"), Tool.ToolType.Button, "Common\PDF32.png", "Common\PDF32.png", Tool.ToolSize.Large, True)
        ' The ExportDWG caption is a fixed Greek literal rather than a resource lookup, so it
        ' stays the same for every Language; its tooltip still comes from the "SaveAsDWGTip"
        ' entry.
        Group.AddTool("ExportDWG", "Εξαγωγή σε DWG", Strings.LocalizedString("SaveAsDWGTip"), Tool.ToolType.Button, "Drawings\drawing_dwg_32.png", "Drawings\drawing_dwg_32.png", Tool.ToolSize.Large, True)
        Group.AddTool("ExportExcel", Strings.LocalizedString("ExportExcel"), Strings.LocalizedString("ExportExcelTip"), Tool.ToolType.Button, "Common\export_excel.png", "Common\export_excel_32.png", Tool.ToolSize.Large, True)
        Group.AddTool("ColumnAutofit", Strings.LocalizedString("ColumnAutofit"), Strings.LocalizedString("ColumnAutofitTip"), Tool.ToolType.Button, "Common\ColumnResize_16x16.png", "Common\ColumnResize_32x32.png", Tool.ToolSize.Large, True)

        GetLibraryExportGroup2 = Group
    End Function

    ''' <summary>
    ''' Builds group "GroupLibraryView" from state buttons. Favourites is always present; the
    ''' assembly-list button is added first only when addToolViewLibrary is True, so the group holds
    ''' one or two tools.
    ''' </summary>
    Public Shared Function GetLibraryViewGroup(Language As String, Optional addToolViewLibrary As Boolean = False) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Libraries\libraries-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupLibraryView", Strings.LocalizedString("GroupLibraryView"))

        If (addToolViewLibrary) Then
            ' The last argument is True here and False for ViewFavorites; this file does not give
            ' the two values any meaning beyond passing them on to StateButton.
            Group.Tools.Add(New StateButton("ViewAssemblyList", Strings.LocalizedString("toolAssemblyLists"), Strings.LocalizedString("toolAssemblyLists_Tooltip"), "Common\tools_32x32.png", "Common\tools_32x32.png", Tool.ToolSize.Large, "", Nothing, True))
        End If
        Group.Tools.Add(New StateButton("ViewFavorites", Strings.LocalizedString("toolViewFavorites"), Strings.LocalizedString("toolViewFavorites_Tooltip"), "Common\Favorites32.png", "Common\Favorites32.png", Tool.ToolSize.Large, "", Nothing, False))

        GetLibraryViewGroup = Group
    End Function


    Public Shared Function GetRibbonTabRefreshGroup(Language As String) As RibbonGroup
        ' Unlike the library groups, this reads the shared Common\windowsforms-ribbon resource,
        ' e.g. Common\windowsforms-ribbon_en.
        Dim Strings As New LocalizedStrings(String.Format("Common\windowsforms-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupRefreshControls", Strings.LocalizedString("GroupRefreshControls"))

        ' A single large RefreshControls button; its tooltip key is "tooltipRefreshControls",
        ' which does not follow the "_Tooltip" suffix pattern used elsewhere.
        Group.Tools.Add(New Button("RefreshControls", Strings.LocalizedString("toolRefreshControls"), Strings.LocalizedString("tooltipRefreshControls"), "Common\refresh_16.png", "Common\refresh_32.png", Tool.ToolSize.Large, "", True, True))

        GetRibbonTabRefreshGroup = Group
    End Function

    ''' <summary>
    ''' Builds three Default_-sized buttons (NewItem, DeleteItem, RenameItem) from the Common
    ''' resource. Each one passes an empty tooltip, so only the captions are localized.
    ''' </summary>
    Public Shared Function GetEditGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Common\windowsforms-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupEdit", Strings.LocalizedString("GroupEdit"))

        Group.Tools.Add(New Button("NewItem", Strings.LocalizedString("toolNew"), "", "Common\16_document.png", "Common\16_document.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("DeleteItem", Strings.LocalizedString("toolDelete"), "", "Common\DeleteRed_16x16.png", "Common\DeleteRed_32x32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("RenameItem", Strings.LocalizedString("toolRename"), "", "Common\rename2.png", "Common\Rename_32x32.png", Tool.ToolSize.Default_, "", True, True))

        GetEditGroup = Group
    End Function


    ''' <summary>
    ''' Έτοιμο RibbonGroup για πρόχειρο (Clipboard)
    ''' </summary>
    ''' <param name="language">Γλώσσα επιφάνειας εργασίας</param>
    ''' <param name="largePaste">True: Μεγάλο κουμπί για Paste, False: Μικρό</param>
    ''' <param name="withCaptions">True: Εμφάνιση κειμένων εντολών, False: Μόνο εικονίδια</param>
    ''' <returns>RibbonGroup</returns>
    Public Shared Function GetClipboardGroup(language As String, Optional largePaste As Boolean = True, Optional withCaptions As Boolean = True, Optional inButtonGroup As Boolean = False, Optional includeCutButton As Boolean = True) As RibbonGroup
        ' The summary leaves out the last two options. inButtonGroup puts all three tools under
        ' the name "Clipboard", and includeCutButton=False drops Cut, so the group then holds only
        ' Paste and Copy.
        Dim localizedStrings As LocalizedStrings
        localizedStrings = New LocalizedStrings("clipboard\clipboard-ribbon_" & language)
        Dim copyCaption As String = ""
        Dim cutCaption As String = ""
        Dim pasteCaption As String = ""
        ' Cut and Copy start as icon-only with empty captions and keep that unless withCaptions is
        ' True.
        Dim toolSize As Tool.ToolSize = Tool.ToolSize.ImageOnly
        Dim buttonGroupName As String = ""

        ' When inButtonGroup is False, every tool receives the empty string in that argument
        ' position, the same value most other groups in this file pass.
        If inButtonGroup Then
            buttonGroupName = "Clipboard"
        End If

        ' With captions on, Cut and Copy switch from ImageOnly to Default_ size. Paste's size is
        ' set separately from largePaste below and does not depend on this flag.
        If withCaptions Then
            copyCaption = localizedStrings.LocalizedString("toolCopy")
            cutCaption = localizedStrings.LocalizedString("toolCut")
            pasteCaption = localizedStrings.LocalizedString("toolPaste")
            toolSize = Tool.ToolSize.Default_
        End If

        ' Without captions, a large Paste still gets its text, because a large button is shown
        ' with a caption while Cut and Copy stay image-only. Traced: withCaptions=False,
        ' largePaste=True gives Paste the caption "toolPaste" at Large size, and Cut and Copy get
        ' "" at ImageOnly.
        If withCaptions = False AndAlso largePaste Then
            pasteCaption = localizedStrings.LocalizedString("toolPaste")
        End If

        ' Paste's size depends only on largePaste. For example, withCaptions=True and
        ' largePaste=False gives all three tools captions and Default_ size, while
        ' withCaptions=False and largePaste=False leaves Paste with an empty caption at Default_.
        Dim pasteSize As Tool.ToolSize = Tool.ToolSize.Large

        If largePaste = False Then
            pasteSize = Tool.ToolSize.Default_
        End If

        ' The group key is always "GroupClipboard"; the clipboard resource is a separate file from
        ' the ribbon resources the other groups use.
        Dim ClipboardGroup As New RibbonGroup("GroupClipboard", localizedStrings.LocalizedString("GroupClipboard"))
        ' The tools are added in the order Paste, Cut, Copy. Paste uses the 32-pixel image for
        ' both image slots, and Cut and Copy use their 16-pixel images for both.
        ClipboardGroup.Tools.Add(New Button("Paste", pasteCaption, localizedStrings.LocalizedString("toolPaste_Tooltip"), "Common\paste_32.png", "Common\paste_32.png", pasteSize, buttonGroupName, False, True))

        If includeCutButton Then
            ClipboardGroup.Tools.Add(New Button("Cut", cutCaption, localizedStrings.LocalizedString("toolCut_Tooltip"), "Common\cut_16.png", "Common\cut_16.png", toolSize, buttonGroupName, False, True))
        End If

        ClipboardGroup.Tools.Add(New Button("Copy", copyCaption, localizedStrings.LocalizedString("toolCopy_Tooltip"), "Common\copy_16.png", "Common\copy_16.png", toolSize, buttonGroupName, False, True))

        Return ClipboardGroup
    End Function

    ''' <summary>
    ''' The group caption comes from the caller, and the two button captions come from the grids
    ''' resource. AddRow passes True and SubtractRow passes False as the eighth Button argument.
    ''' </summary>
    Public Shared Function GetAddAndSubtractRowGroup(Language As String, caption As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Grids\grids-ribbon_{0}", Language))

        ' The group key is used as spelled, and a caller looking the group up must use the same
        ' string.
        Dim Group As New RibbonGroup("GroupAddAndSutractRow", caption)

        Group.Tools.Add(New Button("AddRow", Strings.LocalizedString("toolAddRow"), Strings.LocalizedString("toolAddRow_Tooltip"), "Common\plus_16.png", "Common\plus_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("SubtractRow", Strings.LocalizedString("toolSubtractRow"), Strings.LocalizedString("toolSubtractRow_Tooltip"), "Common\minus_16.png", "Common\minus_32.png", Tool.ToolSize.Large, "", False, True))

        GetAddAndSubtractRowGroup = Group
    End Function

    ''' <summary>
    ''' Repeats GetAddAndSubtractRowGroup's AddRow and SubtractRow buttons, with the same tool keys,
    ''' and appends SelectAllRows; only the group key differs.
    ''' </summary>
    Public Shared Function GetAddAndSubtractAndSelectRowGroup(Language As String, caption As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Grids\grids-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupAddAndSutractRowAndSelectRow", caption)

        Group.Tools.Add(New Button("AddRow", Strings.LocalizedString("toolAddRow"), Strings.LocalizedString("toolAddRow_Tooltip"), "Common\plus_16.png", "Common\plus_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("SubtractRow", Strings.LocalizedString("toolSubtractRow"), Strings.LocalizedString("toolSubtractRow_Tooltip"), "Common\minus_16.png", "Common\minus_32.png", Tool.ToolSize.Large, "", False, True))
        Group.Tools.Add(New Button("SelectAllRows", Strings.LocalizedString("toolSelectAllRows"), Strings.LocalizedString("toolSelectAllRows_Tooltip"), "Common\SelectAllRows_16x16.png", "Common\SelectAllRows_32x32.png", Tool.ToolSize.Large, "", False, True))

        GetAddAndSubtractAndSelectRowGroup = Group
    End Function

    ''' <summary>
    ''' Builds six Default_-sized grid buttons in the order add, insert, un-insert, renumber,
    ''' alphabetical sort, select all. All captions and tooltips come from the grids resource.
    ''' </summary>
    Public Shared Function GetDBGridToolsGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Grids\grids-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupDBGridTools", Strings.LocalizedString("GroupDBGridTools"))

        Group.Tools.Add(New Button("GridAdd", Strings.LocalizedString("toolGridAdd"), Strings.LocalizedString("toolGridAdd_Tooltip"), "Common\table_add16.png", "Common\table_add32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("GridInsert", Strings.LocalizedString("toolGridInsert"), Strings.LocalizedString("toolGridInsert_Tooltip"), "Common\table_insert.png", "Common\table_insert32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("GridUnInsert", Strings.LocalizedString("toolGridUnInsert"), Strings.LocalizedString("toolGridUnInsert_Tooltip"), "Common\table_row_delete.png", "Common\table_row_delete32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("GridRenumber", Strings.LocalizedString("toolGridRenumber"), Strings.LocalizedString("toolGridRenumber_Tooltip"), "Common\sort-num-column.png", "Common\table_sort_num32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("GridABCSort", Strings.LocalizedString("toolGridABCSort"), Strings.LocalizedString("toolGridABCSort_Tooltip"), "Common\sort-alphabet-column.png", "Common\table_sort32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("GridSelectAll", Strings.LocalizedString("toolGridSelectAll"), Strings.LocalizedString("toolGridSelectAll_Tooltip"), "Common\SelectAllRows_16x16.png", "Common\SelectAllRows_32x32.png", Tool.ToolSize.Default_, "", True, True))

        GetDBGridToolsGroup = Group
    End Function

    Public Shared Function GetDBGridViewGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Grids\grids-ribbon_{0}", Language))

        ' The group caption is empty, and both buttons below also pass an empty caption, so the
        ' only localized text is the tooltips.
        Dim Group As New RibbonGroup("GroupDBGridView", "")

        ' Normal size is used here with a 16-pixel image in both image slots.
        Group.Tools.Add(New Button("GridExportToExcel", "", Strings.LocalizedString("toolGridExportToExcel_Tooltip"), "Common\table_excel_16.png", "Common\table_excel_16.png", Tool.ToolSize.Normal, "", True, True))
        Group.Tools.Add(New Button("GridAutoSizeColumns", "", Strings.LocalizedString("toolGridAutoSizeColumns_Tooltip"), "Common\resize_column_16.png", "Common\resize_column_16.png", Tool.ToolSize.Normal, "", True, True))

        GetDBGridViewGroup = Group
    End Function

    ''' <summary>
    ''' Reads the favourites resource even though the group is about accessories. The caption is
    ''' supplied by the caller, and the single button's tooltip comes from the "toolOpenModalForm"
    ''' entry.
    ''' </summary>
    Public Shared Function GetAccessories(Language As String, caption As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Favorites\favorites-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupAccessories", caption)

        ' The two image paths are held in locals and passed as the small and large images of the
        ' only button.
        Dim smallIconName As String = "Products\ballvalve16.png"
        Dim largeIconName As String = "Products\ballvalve32.png"

        Group.Tools.Add(New Button("EditElementAccessories", Strings.LocalizedString("toolPipeAccessories"), Strings.LocalizedString("toolOpenModalForm"), smallIconName, largeIconName, Tool.ToolSize.Large, "", True, True))

        GetAccessories = Group
    End Function

    ''' <summary>
    ''' Builds two Default_-sized buttons, AddToFavorites then RemoveFavorite, from the favourites
    ''' resource, using matching 16- and 32-pixel images.
    ''' </summary>
    Public Shared Function GetFavoritesGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Favorites\favorites-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupFavorites", Strings.LocalizedString("GroupFavorites"))

        Group.Tools.Add(New Button("AddToFavorites", Strings.LocalizedString("toolAddToFavorites"), Strings.LocalizedString("toolAddToFavorites_Tooltip"), "Common\favorite_add_16x16.png", "Common\favorite_add_32x32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("RemoveFavorite", Strings.LocalizedString("toolRemoveFavorite"), Strings.LocalizedString("toolRemoveFavorite_Tooltip"), "Common\favorite_remove_16x16.png", "Common\favorite_remove_32x32.png", Tool.ToolSize.Default_, "", True, True))

        GetFavoritesGroup = Group
    End Function

    ''' <summary>
    ''' Builds five large report buttons in the order write, open in viewer, print, save PDF, export
    ''' RTF. Some image paths start with lower-case "common" while others use "Common".
    ''' </summary>
    Public Shared Function GetReportsGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Reports\reports-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupReports", Strings.LocalizedString("GroupReports"))

        Group.Tools.Add(New Button("WriteReports", Strings.LocalizedString("toolWriteReports"), Strings.LocalizedString("toolWriteReports_Tooltip"), "Common\pencil_16.png", "Common\pencil_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("OpenInViewer", Strings.LocalizedString("toolOpenInViewer"), Strings.LocalizedString("toolOpenInViewer_Tooltip"), "Common\pdf_32.png", "Common\pdf_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("PrintCurrent", Strings.LocalizedString("toolPrintCurrent"), Strings.LocalizedString("toolPrintCurrent_Tooltip"), "Common\print-vista.png", "Common\Print_32x32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("SavePDF", Strings.LocalizedString("toolSavePDF"), Strings.LocalizedString("toolSavePDF_Tooltip"), "common\save_as_pdf_32.png", "common\save_as_pdf_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ExportRTF", Strings.LocalizedString("toolExportRTF"), Strings.LocalizedString("toolExportRTF_Tooltip"), "Common\save_as_rtf_32.png", "Common\save_as_rtf_32.png", Tool.ToolSize.Large, "", True, True))

        GetReportsGroup = Group
    End Function

    ''' <summary>
    ''' Uses the same resource and the same caption keys as GetReportsGroup but different tool keys
    ''' (suffixed "Calculation"). The exception is ExportRTF, which keeps the key it has in
    ''' GetReportsGroup and switches to the word images.
    ''' </summary>
    Public Shared Function GetReportsCalculationGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Reports\reports-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupCalculationReports", Strings.LocalizedString("GroupCalculationReports"))

        Group.Tools.Add(New Button("WriteCalculationReports", Strings.LocalizedString("toolWriteCalculationReports"), Strings.LocalizedString("toolWriteCalculationReports_Tooltip"), "Common\pencil_16.png", "Common\pencil_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("OpenInViewerCalculation", Strings.LocalizedString("toolOpenInViewer"), Strings.LocalizedString("toolOpenInViewer_Tooltip"), "Common\pdf_32.png", "Common\pdf_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("SavePDFCalculation", Strings.LocalizedString("toolSavePDF"), Strings.LocalizedString("toolSavePDF_Tooltip"), "common\save_as_pdf_32.png", "common\save_as_pdf_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ExportRTF", Strings.LocalizedString("toolExportRTF"), Strings.LocalizedString("toolExportRTF_Tooltip"), "Common\word.png", "Common\word32.png", Tool.ToolSize.Large, "", True, True))

        GetReportsCalculationGroup = Group
    End Function

    ''' <summary>
    ''' The group key is "GroupDrawingReports" but its caption is read from "GroupReportsDrawing";
    ''' the two strings are independent of each other. The last button exports to DWG under the tool
    ''' key "ExportDWG", the same key GetLibraryExportGroup2 uses.
    ''' </summary>
    Public Shared Function GetReportsDrawingGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Reports\reports-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupDrawingReports", Strings.LocalizedString("GroupReportsDrawing"))

        Group.Tools.Add(New Button("WriteDrawingReports", Strings.LocalizedString("toolWriteDrawingReports"), Strings.LocalizedString("toolWriteDrawingReports_Tooltip"), "Common\pencil_16.png", "Common\pencil_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("OpenInViewerDrawing", Strings.LocalizedString("toolOpenInViewer"), Strings.LocalizedString("toolOpenInViewer_Tooltip"), "Common\pdf_32.png", "Common\pdf_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("SavePDFDrawing", Strings.LocalizedString("toolSavePDF"), Strings.LocalizedString("toolSavePDF_Tooltip"), "common\save_as_pdf_32.png", "common\save_as_pdf_32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ExportDWG", Strings.LocalizedString("ToolExportDWG"), Strings.LocalizedString("ToolTipExportDWG"), "Common\DWG.png", "Common\DWG32.png", Tool.ToolSize.Large, "", True, True))

        GetReportsDrawingGroup = Group
    End Function

    ''' <summary>
    ''' Always adds five zoom tools: two large and three image-only. When Bookmarks is True, which
    ''' is the default, three more image-only view tools follow, for eight in total.
    ''' </summary>
    Public Shared Function GetReportsZoomGroup(Language As String, Optional Bookmarks As Boolean = True) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Reports\reports-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupReportsZoom", Strings.LocalizedString("GroupReportsZoom"))

        Group.Tools.Add(New Button("ReportZoomIn", Strings.LocalizedString("toolReportZoomIn"), Strings.LocalizedString("toolReportZoomIn_Tooltip"), "Common\zoom-in-32.png", "Common\zoom-in-32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ReportZoomOut", Strings.LocalizedString("toolReportZoomOut"), Strings.LocalizedString("toolReportZoomOut_Tooltip"), "Common\zoom-out-32.png", "Common\zoom-out-32.png", Tool.ToolSize.Large, "", True, True))
        Group.Tools.Add(New Button("ReportZoom100", Strings.LocalizedString("toolReportZoom100"), Strings.LocalizedString("toolReportZoom100_Tooltip"), "Common\zoom_100_32.png", "Common\zoom_100_32.png", Tool.ToolSize.ImageOnly, "", True, True))
        Group.Tools.Add(New Button("ReportZoomPageWidth", Strings.LocalizedString("toolReportZoomPageWidth"), Strings.LocalizedString("toolReportZoomPageWidth_Tooltip"), "Common\zoom_page_width_16.png", "Common\zoom_page_width_16.png", Tool.ToolSize.ImageOnly, "", True, True))
        Group.Tools.Add(New Button("ReportZoomOnePage", Strings.LocalizedString("toolReportZoomOnePage"), Strings.LocalizedString("toolReportZoomOnePage_Tooltip"), "Common\zoom_one_page_16.png", "Common\zoom_one_page_16.png", Tool.ToolSize.ImageOnly, "", True, True))
        ' All three view tools test the same flag on separate lines, so they are always present or
        ' absent together and always in this order.
        If Bookmarks Then Group.Tools.Add(New Button("ReportViewBookmarks", Strings.LocalizedString("toolReportViewBookmarks"), Strings.LocalizedString("toolReportViewBookmarks_Tooltip"), "Common\document-view-bookmarks.png", "Common\document-view-bookmarks.png", Tool.ToolSize.ImageOnly, "", True, True))
        If Bookmarks Then Group.Tools.Add(New Button("ReportViewThumbs", Strings.LocalizedString("toolReportViewThumbs"), Strings.LocalizedString("toolReportViewThumbs_Tooltip"), "Common\document-view-thumbs.png", "Common\document-view-thumbs.png", Tool.ToolSize.ImageOnly, "", True, True))
        If Bookmarks Then Group.Tools.Add(New Button("ReportViewPageOnly", Strings.LocalizedString("toolReportViewPageOnly"), Strings.LocalizedString("toolReportViewPageOnly_Tooltip"), "Common\document-view-plain.png", "Common\document-view-plain.png", Tool.ToolSize.ImageOnly, "", True, True))

        GetReportsZoomGroup = Group
    End Function

    Public Shared Function GetVDZoomGroup(Language As String) As RibbonGroup
        ' Reads Drawings\ribbon-zoom_ plus the language, a resource distinct from the reports zoom
        ' group.
        Dim Strings As New LocalizedStrings(String.Format("Drawings\ribbon-zoom_{0}", Language))

        Dim Group As New RibbonGroup("GroupVDZoom", Strings.LocalizedString("GroupVDZoom"))

        ' For most of these buttons the first image path is in Drawings and the second in Common;
        ' only VDPan takes both images from Drawings.
        Group.Tools.Add(New Button("VDZoomExtends", Strings.LocalizedString("toolVDZoomExtends"), Strings.LocalizedString("toolVDZoomExtends_Tooltip"), "Drawings\zoom_extends_16.png", "Common\zoom_extends_16.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDZoomWindow", Strings.LocalizedString("toolVDZoomWindow"), Strings.LocalizedString("toolVDZoomWindow_Tooltip"), "Drawings\zoom_window_16.png", "Common\zoom_window_16.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDZoomIn", Strings.LocalizedString("toolVDZoomIn"), Strings.LocalizedString("toolVDZoomIn_Tooltip"), "Drawings\zoom-in-16.png", "Common\zoom-in-32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDZoomOut", Strings.LocalizedString("toolVDZoomOut"), Strings.LocalizedString("toolVDZoomOut_Tooltip"), "Drawings\zoom-out-16.png", "Common\zoom-out-32.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDZoomPrevious", Strings.LocalizedString("toolVDZoomPrevious"), Strings.LocalizedString("toolVDZoomPrevious_Tooltip"), "Drawings\zoom_previous_16.png", "Common\zoom_previous_16.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDPan", Strings.LocalizedString("toolVDPan"), Strings.LocalizedString("toolVDPan_Tooltip"), "Drawings\pan_16.png", "Drawings\pan_16.png", Tool.ToolSize.Default_, "", True, True))

        GetVDZoomGroup = Group
    End Function

    ''' <summary>
    ''' Builds a group whose first tool is a save popup menu holding VDSave and VDSaveAs, followed
    ''' by four Default_-sized buttons directly in the group: layers, attributes, measure, print.
    ''' </summary>
    Public Shared Function GetVDUtilitiesGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Drawings\ribbon-vdsave_{0}", Language))

        Dim Group As New RibbonGroup("GroupVDUtilities", Strings.LocalizedString("GroupVDUtilities"))

        ' The menu reuses the "toolVDSave" caption and tooltip, which also label the VDSave button
        ' inside it.
        Dim VDSaveMenu As New PopupMenu("VDSaveMenu", Strings.LocalizedString("toolVDSave"), Strings.LocalizedString("toolVDSave_Tooltip"), "Common\save_drawing.png", "Common\save_drawing32.png", Tool.ToolSize.Default_)
        ' The menu is added to the group before it is filled; the buttons added to
        ' VDSaveMenu.Tools below go into that same menu object, not into the group's own list.
        Group.Tools.Add(VDSaveMenu)

        VDSaveMenu.Tools.Add(New Button("VDSave", Strings.LocalizedString("toolVDSave"), Strings.LocalizedString("toolVDSave_Tooltip"), "Common\save_drawing.png", "Common\save_drawing32.png", Tool.ToolSize.Default_, "", True, True))
        VDSaveMenu.Tools.Add(New Button("VDSaveAs", Strings.LocalizedString("toolVDSaveAs"), Strings.LocalizedString("toolVDSaveAs_Tooltip"), "Drawings\vd_save.png", "Drawings\vd_save.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDLayers", Strings.LocalizedString("toolVDLayers"), Strings.LocalizedString("toolVDLayers_Tooltip"), "Common\layers.png", "Common\layers.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDEditAttributes", Strings.LocalizedString("toolVDEditAttributes"), Strings.LocalizedString("toolVDEditAttributes_Tooltip"), "Drawings\vd_attributes.png", "Drawings\vd_attributes.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDMeasure", Strings.LocalizedString("toolVDMeasure"), Strings.LocalizedString("toolVDMeasure_Tooltip"), "Drawings\vd_distance.png", "Drawings\vd_distance.png", Tool.ToolSize.Default_, "", True, True))
        Group.Tools.Add(New Button("VDPrint", Strings.LocalizedString("toolVDPrint"), Strings.LocalizedString("toolVDPrint_Tooltip"), "Drawings\vd_print.png", "Drawings\vd_print.png", Tool.ToolSize.Default_, "", True, True))

        GetVDUtilitiesGroup = Group
    End Function

    ''' <summary>
    ''' Builds nine Default_-sized layer buttons from the construction-types resource. All of them
    ''' pass False as the eighth Button argument, unlike most groups in this file, and the tool keys
    ''' differ from their resource keys (for example, DeleteLayer reads "Subtract").
    ''' </summary>
    Public Shared Function GetConstructionTypeLayersGroup(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("ConstructionTypes\ctypes-ribbon_{0}", Language))

        Dim Group As New RibbonGroup("GroupConstructionTypeLayers", Strings.LocalizedString("Layers"))

        Group.Tools.Add(New Button("AddLayer", Strings.LocalizedString("New"), Strings.LocalizedString("New_Tooltip"), "common\add.png", "common\add.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("InsertLayer", Strings.LocalizedString("Insert"), Strings.LocalizedString("Insert_Tooltip"), "common\table_insert.png", "common\table_insert.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("EditLayer", Strings.LocalizedString("Change"), Strings.LocalizedString("Change_Tooltip"), "common\edit_16.png", "common\edit_16.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("DeleteLayer", Strings.LocalizedString("Subtract"), Strings.LocalizedString("Subtract_Tooltip"), "common\delete.png", "common\delete.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("MoveDownLayer", Strings.LocalizedString("Downwards"), Strings.LocalizedString("Downwards_Tooltip"), "common\arrowdown_16x16.png", "common\arrowdown_16x16.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("MoveUpLayer", Strings.LocalizedString("Upwards"), Strings.LocalizedString("Upwards_Tooltip"), "common\arrowup_16x16.png", "common\arrowup_16x16.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("SelectAllLayers", Strings.LocalizedString("SelectAll"), Strings.LocalizedString("SelectAll_Tooltip"), "Common\mouse-select.png", "Common\mouse-select.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("RefreshLayers", Strings.LocalizedString("Refresh"), Strings.LocalizedString("Refresh_Tooltip"), "Common\refresh_16.png", "Common\refresh_16.png", Tool.ToolSize.Default_, "", False, True))
        Group.Tools.Add(New Button("InvertLayers", Strings.LocalizedString("Invert"), Strings.LocalizedString("Invert_Tooltip"), "ConstructionTypes\construction_type_layer_16_flip.png", "ConstructionTypes\construction_type_layer_16_flip.png", Tool.ToolSize.Default_, "", False, True))

        GetConstructionTypeLayersGroup = Group
    End Function

    ''' <summary>
    ''' Only the group caption is localized. The font list, size box, style buttons and colour
    ''' pickers use fixed English text or none, and the group is switched to horizontal layout
    ''' before it is returned.
    ''' </summary>
    Public Shared Function GetFontProperties(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Documents\editing_{0}", Language))

        Dim Group As New RibbonGroup("GroupFontProperties", Strings.LocalizedString("GroupFontProperties"))

        Dim FontListTool As New FontList("FontList", "FontList", 128)
        Group.Tools.Add(FontListTool)

        Dim FontSizeList As New List(Of ComboboxItem)
        ' The loop bound is inclusive, so there are eleven entries, 10 to 20; e.g. i = 12 adds
        ' value "12" with display text "12pt".
        For i As Integer = 10 To 20

            FontSizeList.Add(New ComboboxItem(i.ToString, CStr(i) & "pt", ""))
        Next
        Dim FontSizeCombobox As New Combobox("FontSize", Combobox.ComboboxStyle.DropdownList, FontSizeList, 55)
        ' The initial value 10 is the lowest size in the list, which matches the first entry's
        ' value "10".
        FontSizeCombobox.Value = 10
        Group.Tools.Add(FontSizeCombobox)

        ' The four style buttons pass the same "FontStyle" string in the position where
        ' GetParagraphProperties passes "Align" and the clipboard group passes its button-group
        ' name; their tooltips are fixed English words.
        Group.Tools.Add(New StateButton("Bold", "", "Bold", "Common\text_bold.png", "Common\text_bold.png", Tool.ToolSize.ImageOnly, "FontStyle", Nothing, False))
        Group.Tools.Add(New StateButton("Italics", "", "Italics", "Common\text_italics.png", "Common\text_italics.png", Tool.ToolSize.ImageOnly, "FontStyle", Nothing, False))
        Group.Tools.Add(New StateButton("Underline", "", "Underline", "Common\text_underline.png", "Common\text_underline.png", Tool.ToolSize.ImageOnly, "FontStyle", Nothing, False))
        Group.Tools.Add(New StateButton("Strikethrough", "", "Strikethrough", "Common\text_strikethrough.png", "Common\text_strikethrough.png", Tool.ToolSize.ImageOnly, "FontStyle", Nothing, False))
        ' ClearFormat is a plain Button rather than a StateButton, and it passes an empty string
        ' where the style buttons pass "FontStyle".
        Group.Tools.Add(New Button("ClearFormat", "", "Clear Format", "Common\text_clear_format.png", "Common\text_clear_format.png", Tool.ToolSize.ImageOnly, "", True, True))

        ' Both colour pickers pass "FontColor" as their last argument, with fixed English captions
        ' and tooltips.
        Group.Tools.Add(New PopupColorPicker("TextColor", "Text color", "Text color", "Common\text_color.png", "Common\text_color.png", "FontColor"))
        Group.Tools.Add(New PopupColorPicker("HighLight", "Highlight text", "Highlight text", "Common\text_highlight.png", "Common\text_highlight.png", "FontColor"))

        Group.ToolsLayoutDirection = RibbonGroup.LayoutDirection.Horizontal

        GetFontProperties = Group
    End Function

    ''' <summary>
    ''' Builds four image-only state buttons for alignment, all passing "Align" in the same position
    ''' the font style buttons use for "FontStyle". Their captions and tooltips come from the
    ''' editing resource.
    ''' </summary>
    Public Shared Function GetParagraphProperties(Language As String) As RibbonGroup
        Dim Strings As New LocalizedStrings(String.Format("Documents\editing_{0}", Language))

        Dim Group As New RibbonGroup("GroupParagraphProperties", Strings.LocalizedString("GroupParagraphProperties"))

        Group.Tools.Add(New StateButton("AlignLeft", Strings.LocalizedString("toolAlignLeft"), Strings.LocalizedString("toolAlignLeft_Tooltip"), "Common\text_align_left.png", "Common\text_align_left.png", Tool.ToolSize.ImageOnly, "Align", Nothing, False))
        Group.Tools.Add(New StateButton("AlignCenter", Strings.LocalizedString("toolAlignCenter"), Strings.LocalizedString("toolAlignCenter_Tooltip"), "Common\text_align_middle.png", "Common\text_align_middle.png", Tool.ToolSize.ImageOnly, "Align", Nothing, False))
        Group.Tools.Add(New StateButton("AlignRight", Strings.LocalizedString("toolAlignRight"), Strings.LocalizedString("toolAlignRight_Tooltip"), "Common\text_align_right.png", "Common\text_align_right.png", Tool.ToolSize.ImageOnly, "Align", Nothing, False))
        Group.Tools.Add(New StateButton("Justify", Strings.LocalizedString("toolJustify"), Strings.LocalizedString("toolJustify_Tooltip"), "Common\text_justify.png", "Common\text_justify.png", Tool.ToolSize.ImageOnly, "Align", Nothing, False))

        GetParagraphProperties = Group
    End Function

    ''' <summary>
    ''' Takes no language, so the group caption "Translation" and the Greek button captions are
    ''' fixed literals. The buttons go in through AddTool rather than Tools.Add, and both use the
    ''' same image.
    ''' </summary>
    Public Shared Function GetTranslateRowsGroup() As RibbonGroup
        Dim ribbonGroup As New RibbonGroup("TranslateRows", "Translation")
        ' The image paths here use forward slashes, while most of the file uses backslashes.
        ribbonGroup.AddTool(New Button("TranslateRow", "Μετάφραση γραμμής", "", "Common/translate32.png", "Common/translate32.png", Tool.ToolSize.Large, "", True, True))
        ribbonGroup.AddTool(New Button("TranslateTable", "Μετάφραση πίνακα", "", "Common/translate32.png", "Common/translate32.png", Tool.ToolSize.Large, "", True, True))

        Return ribbonGroup
    End Function

    ''' <summary>
    ''' Only the group caption "GroupURLLinks" comes from the grids resource; the six button
    ''' captions are fixed English literals and the tooltips are empty.
    ''' </summary>
    Public Shared Function GetUrlEditToolsGroup(Language As String) As RibbonGroup
        Dim localizedStrings As LocalizedStrings
        localizedStrings = New LocalizedStrings(String.Format("Grids\grids-ribbon_{0}", Language))
        ' Each icon local is passed as both the small and the large image, and all six buttons use
        ' Normal size.
        Dim addSmallIconName, editSmallIconName, deleteSmallIconName, cutSmallIconName, copySmallIconName, pasteSmallIconName As String
        addSmallIconName = "Common/Add.png"
        editSmallIconName = "Common/pencil_16.png"
        deleteSmallIconName = "Common/Delete.png"
        cutSmallIconName = "Common/cut_16.png"
        copySmallIconName = "Common/copy_16.png"
        pasteSmallIconName = "Common/paste.png"
        Dim urlListEditGroup As New RibbonGroup("UrlEditTools", localizedStrings.LocalizedString("GroupURLLinks"))
        ' The tools are added in the order add, edit, delete, then cut, copy and paste of the URL
        ' list.
        urlListEditGroup.AddTool(New Button("AddURL", "Add", "", addSmallIconName, addSmallIconName, Tool.ToolSize.Normal, "", True, True))
        urlListEditGroup.AddTool(New Button("EditURL", "Edit", "", editSmallIconName, editSmallIconName, Tool.ToolSize.Normal, "", True, True))
        urlListEditGroup.AddTool(New Button("DeleteURL", "Delete", "", deleteSmallIconName, deleteSmallIconName, Tool.ToolSize.Normal, "", True, True))
        urlListEditGroup.AddTool(New Button("CutURLList", "Cut URL", "", cutSmallIconName, cutSmallIconName, Tool.ToolSize.Normal, "", True, True))
        urlListEditGroup.AddTool(New Button("CopyURLList", "Copy URL", "", copySmallIconName, copySmallIconName, Tool.ToolSize.Normal, "", True, True))
        urlListEditGroup.AddTool(New Button("PasteURLList", "Paste URL", "", pasteSmallIconName, pasteSmallIconName, Tool.ToolSize.Normal, "", True, True))
        Return urlListEditGroup
    End Function

End Class
