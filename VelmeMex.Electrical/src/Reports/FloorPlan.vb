' Builds a report section that renders one floor's plan as a single PDF page. FillContent drives
' the steps on the private VectorDraw document _dc, in this order: clear it, optionally warn about
' unset print settings, insert the drawing form with its attributes and logo, clone the floor
' sketch's figures, scale and position them, and finally save everything as a temporary PDF that
' becomes the section's page. The order matters because each step adds to _dc, and the PDF
' captures only what is present when it is saved. CloneVdFigures fills the list and selection that
' MoveVdDocumenToDefaultPosition then transforms.
Imports System.Drawing.Imaging
Imports System.IO
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Printing.FormFile
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VDrawBaseControl
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Architectural.Tools

Namespace Reports
Public Class FloorPlan
    Inherits Section
    Implements IDeferredProduction

#Region "Public Member Variables"

    ''' <summary>
    ''' The floor being plotted; its PrintSettings supply the orientation, form, scale and document
    ''' position used below.
    ''' </summary>
    Public _floor As Architectural.Elements.Floor

#End Region
#Region "Private Member Variables"

    Private _Doc As VelmeMex.Documents.Document
    Private _Project As ElectricalProject
    Private _dc As vdDocumentComponent
    ''' <summary>
    ''' Loaded only on the first construction in the process, keyed by type name and the language
    ''' current at that moment; later instances reuse it.
    ''' </summary>
    Private Shared _Strings As LocalizedStrings

#End Region
#Region "Events"

    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region
#Region "Constructors"

    ''' <summary>
    ''' The base section starts as A4 portrait titled with the floor name, and SetSectionOrientation
    ''' then overrides the orientation from the floor's print settings.
    ''' </summary>
    Public Sub New(Document As VelmeMex.Documents.Document, Project As ElectricalProject, floor As Architectural.Elements.Floor)
        MyBase.New(floor.Name, Section.PageOrientations.Portrait, Section.PaperSizes.A4)
        If _Strings Is Nothing Then _Strings = New LocalizedStrings($"Reports\rpt{TypeName(Me)}_{Application.Current.Language}")
        _floor = floor
        _Project = Project
        _Doc = Document
        ForceEvenPageCount = False
        _dc = New vdDocumentComponent
        SetSectionOrientation(floor)
        SetSectionMargins()
    End Sub

    ''' <summary>
    ''' Landscape wins if both flags are set, and landscape is also the fallback when neither is
    ''' set.
    ''' </summary>
    Private Sub SetSectionOrientation(floor As Architectural.Elements.Floor)
        If floor.PrintSettings.Landscape Then
            Me.Orientation = PageOrientations.Landscape
        ElseIf floor.PrintSettings.Portrait Then
            Me.Orientation = PageOrientations.Portrait
        Else
            Me.Orientation = PageOrientations.Landscape
        End If
    End Sub

    Private Sub SetSectionMargins()
        MarginLeft = 0
        MarginRight = 0
        MarginTop = 0
        MarginBottom = 0
    End Sub

#End Region
#Region "Methods"

    ''' <summary>
    ''' Clearing both Content and the VectorDraw document lets repeated calls rebuild the page
    ''' instead of appending a second copy.
    ''' </summary>
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        Content.Clear()
        Content.Add(New Bookmark(Me.Title, _Doc.GetStyle(Style.StyleType.Heading1)))
        _dc.Document.ClearAll()
        ShowFloorPlanSettingsWarning()
        InsertForm()
        Dim docFigures As New List(Of vdFigure)
        Dim selection As New vdSelection
        CloneVdFigures(docFigures, selection)
        MoveVdDocumenToDefaultPosition(docFigures, selection)
        AddPfdPageToSection()
    End Sub

    ''' <summary>
    ''' Shared, so once the user ticks "don't show again" the warning is suppressed for every floor
    ''' plan for the rest of the process.
    ''' </summary>
    Private Shared _showFloorPlanSettingsWarning As Boolean = True
    Private Sub ShowFloorPlanSettingsWarning()
        If _showFloorPlanSettingsWarning AndAlso _floor.PrintSettings.NeverSetBefore Then
            ' Any "@" in the localized message is replaced by the floor name.
            Dim frm As New Applications.WindowsForms.frmDialogWithCheck(_Strings.LocalizedString("SettingsTitle"), _Strings.LocalizedString("SettingsMsg").Replace("@", _floor.Name), Applications.WindowsForms.frmDialogWithCheck.Icons.Exclamation)
            ' Under unit tests the dialog is never shown, but the checkbox is still read
            ' afterwards.
            If Not UnitTestsUtil.InUnitTests Then frm.ShowDialog()
            If frm.checkDontShowAgain.Checked Then _showFloorPlanSettingsWarning = False
        End If
    End Sub

    Private Sub InsertForm()
        Dim formLayer As New vdLayer
        formLayer.Name = "Form"
        _dc.Document.Layers.AddItem(formLayer)
        ' SCALE is added only when the form attributes don't already contain it, formatted with
        ' two decimals in the current culture, so a scale of 0.02 becomes "0.02" and 0.005 is
        ' rounded to "0.01".
        Dim formAttributeValues As Dictionary(Of String, String) = Tools.ElectricalTools.FormAttributeValues(_Project, _floor, True)
        If Not formAttributeValues.ContainsKey("SCALE") Then formAttributeValues.Add("SCALE", _floor.PrintSettings.Scale.ToString("N2"))
        Dim formBlock As vdInsert = GetFormBlock(formLayer.Name, formAttributeValues)
        ' With no form block there is nowhere to place a logo, so none is inserted.
        If formBlock IsNot Nothing Then
            formBlock.SetUnRegisterDocument(_dc.Document)
            formBlock.setDocumentDefaults()
            formBlock.InsertionPoint = New gPoint(0, 0)
            ReplaceLogo(formBlock, formAttributeValues)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for the None type and when an AbsolutePath or SetupDeployed file doesn't
    ''' exist, because those cases fall through to the final Return. Embedded forms are read from
    ''' their stored bytes as DWG into a throwaway document, and their block is then copied into
    ''' _dc.
    ''' </summary>
    Public Function GetFormBlock(formLayerName As String, formAttributeValues As Dictionary(Of String, String)) As vdInsert
        Select Case _floor.PrintSettings.Form.Type
            Case VelmeMex.Drawings.Printing.FormFile.FormTypes.AbsolutePath
                If File.Exists(_floor.PrintSettings.Form.FilePath) Then
                    Return vdUtil.Blocks.AddBlockFromFileAndInsert(_dc.Document, _floor.PrintSettings.Form.FilePath, New gPoint(0, 0), 0, 1, formLayerName, "", formAttributeValues)
                End If
            Case VelmeMex.Drawings.Printing.FormFile.FormTypes.Embedded
                Dim TemplateDC As New vdDocumentComponent
                Dim ms As New MemoryStream(_floor.PrintSettings.Form.EmbeddedFile.Data)
                vdxFcnv.ConversionUtilities.LoadFromStream(TemplateDC.Document, ms, ".dwg")
                ms.Close()
                Return Blocks.AddBlockFromDocument(_dc.Document, TemplateDC.Document, New gPoint(0, 0), 0, 1, formLayerName, "", formAttributeValues)
            Case VelmeMex.Drawings.Printing.FormFile.FormTypes.SetupDeployed
                ' A setup-deployed form's path is taken relative to the "drawingforms" folder
                ' under the startup path.
                Dim filepath As String = Application.Current.Folders.StartupPath({"drawingforms", _floor.PrintSettings.Form.FilePath})
                If File.Exists(filepath) Then
                    Return vdUtil.Blocks.AddBlockFromFileAndInsert(_dc.Document, filepath, New gPoint(0, 0), 0, 1, formLayerName, "", formAttributeValues)
                End If
            Case VelmeMex.Drawings.Printing.FormFile.FormTypes.None
                Return Nothing
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Draws a fresh FloorSketch and clones each of its model entities into _dc on a new "Document"
    ''' layer. Each clone is recorded in both the list and the selection so the positioning step can
    ''' transform the clones and measure their extent.
    ''' </summary>
    Public Sub CloneVdFigures(docFigures As List(Of vdFigure), selection As vdSelection)
        Dim documentLayer As New vdLayer
        documentLayer.Name = "Document"
        _dc.Document.Layers.AddItem(documentLayer)
        Dim sketch As New FloorSketch(_floor, New Tools.ElectricalTools(_Project))
        sketch.Draw()
        For Each fig As vdFigure In sketch.Document.Model.Entities
            Dim figClone As vdFigure = fig.Clone(_dc.Document)
            figClone.Layer = documentLayer
            _dc.Document.Model.Entities.AddItem(figClone)
            docFigures.Add(figClone)
            selection.AddItem(figClone)
        Next
    End Sub

    Public Sub MoveVdDocumenToDefaultPosition(docFigures As List(Of vdFigure), selection As vdSelection)
        '--- first scale to the print scale
        Dim m As New Matrix
        ' X and Y are scaled uniformly by 1000 × Scale, so a scale of 0.01 gives a factor of 10;
        ' the Z factor of 0 flattens every figure onto Z = 0.
        m.ScaleMatrix(1000 * _floor.PrintSettings.Scale, 1000 * _floor.PrintSettings.Scale, 0)

        '--- remove from document, adjust and put back to document
        For Each fig In docFigures
            _dc.Document.Model.Entities.RemoveItem(fig)
            fig.TransformBy(m)
            _dc.Document.Model.Entities.AddItem(fig)
        Next

        '--- then move to the document position
        Dim b As VectorDraw.Geometry.Box = selection.GetBoundingBox
        Dim m2 As New Matrix
        m2.TranslateMatrix(-1 * New gPoint(b.Left, b.Bottom))
        m2.TranslateMatrix(_floor.PrintSettings.DocumentPosition.TogPoint)

        '--- remove from document, adjust and put back to document
        For Each fig In docFigures
            _dc.Document.Model.Entities.RemoveItem(fig)
            fig.TransformBy(m2)
            _dc.Document.Model.Entities.AddItem(fig)
        Next
    End Sub

    ''' <summary>
    ''' Saves the whole of _dc (form, logo and figures) to a temporary PDF, fitted to the page, in
    ''' black and with screen fonts embedded, then adds it as a page scaled to the section's width.
    ''' </summary>
    Public Sub AddPfdPageToSection()
        Dim file As String = Application.Current.Folders.GetTempFilepath(".pdf", "", True)
        _dc.Document.FileProperties.PDFExportProperties = (vdFileProperties.PDFExportPropertiesFlags.FitPageOnExport Or
                                                   vdFileProperties.PDFExportPropertiesFlags.SetColorToBlack Or
                                                   vdFileProperties.PDFExportPropertiesFlags.ForceScreenFontsEmbedding)
        _dc.Document.SaveAs(file)
        Dim pdfPage As New PDFPage(file)
        pdfPage.SizeMode = PDFPage.SizeModes.FitWidth
        Content.Add(pdfPage)
    End Sub

    ''' <summary>
    ''' Kept across fills so that a later ReplaceLogo call can remove the previously inserted image
    ''' and its definition before adding a new one.
    ''' </summary>
    Private _Logo As vdImage
    Private _LogoImageDef As vdImageDef
    ''' <summary>
    ''' The logo's target rectangle comes from attribute definitions in the exploded form:
    ''' LOGO_BOTTOM_LEFT and LOGO_TOP_RIGHT give its corners, and the mere presence of
    ''' LOGO_ROTATE_90 turns rotation on. If either corner is missing, no logo is drawn and the
    ''' decoded image is disposed.
    ''' </summary>
    Private Sub ReplaceLogo(FormInsert As vdInsert, Attributes As Dictionary(Of String, String))
        '--- delete logo, if exists
        If _LogoImageDef IsNot Nothing Then _dc.Document.Images.RemoveItem(_LogoImageDef)
        If _Logo IsNot Nothing Then _dc.Document.Model.Entities.RemoveItem(_Logo)
        _Logo = Nothing

        '--- GetProject Logo
        Dim attLogo As System.Drawing.Image = GetLogoFromAttributes(Attributes)
        If attLogo Is Nothing Then Exit Sub

        '--- Find out Logo corners
        Dim bottomLeft As VelmeMex.Geometry.Point = Nothing
        Dim topRight As VelmeMex.Geometry.Point = Nothing
        Dim rotate90 As Boolean = False
        For Each fig As vdFigure In FormInsert.Explode
            If TypeOf fig Is vdAttribDef Then
                Dim attdef As vdAttribDef = fig
                If attdef.TagString = "LOGO_BOTTOM_LEFT" Then
                    bottomLeft = New VelmeMex.Geometry.Point(attdef.InsertionPoint)
                ElseIf attdef.TagString = "LOGO_TOP_RIGHT" Then
                    topRight = New VelmeMex.Geometry.Point(attdef.InsertionPoint)
                ElseIf attdef.TagString = "LOGO_ROTATE_90" Then
                    rotate90 = True
                End If
            End If
        Next
        If bottomLeft Is Nothing OrElse topRight Is Nothing Then
            attLogo.Dispose()
            Exit Sub
        End If
        Dim LogoBox As New VelmeMex.Geometry.Box(bottomLeft, topRight)

        '--- FitInto
        Dim LogoBox0Based As New VelmeMex.Geometry.Box(New VelmeMex.Geometry.Point(0, 0), attLogo.Width, attLogo.Height)
        ' When rotated, width and height are swapped so the fit uses the rotated footprint; a
        ' 400×100 image is fitted as 100×400.
        If rotate90 Then LogoBox0Based = New VelmeMex.Geometry.Box(New VelmeMex.Geometry.Point(0, 0), attLogo.Height, attLogo.Width)
        LogoBox0Based.FitInto(LogoBox)

        '--- Save temp file
        Dim tempImg As String = Application.Current.Folders.GetTempFilepath(".png", "", True)
        attLogo.Save(tempImg, ImageFormat.Png)
        attLogo.Dispose()
        '--- Insert Image from Temp file
        Dim newImageDef As New vdImageDef()
        newImageDef.FileName = tempImg
        _dc.Document.Images.AddItem(newImageDef)
        _Logo = New vdImage()
        _Logo.SetUnRegisterDocument(_dc.Document)
        _Logo.setDocumentDefaults()
        _Logo.ImageDefinition = newImageDef
        _Logo.Display = VdConstImg.ShowImage Or VdConstImg.ShowOnScreen

        ' After a quarter turn counterclockwise about the origin, the image's width runs
        ' vertically. The box height therefore serves as the scale, and the insertion point moves
        ' to the box's bottom-right corner, where the rotated image's origin now sits.
        If rotate90 Then
            Dim rotZMatrix As New Matrix()
            rotZMatrix.RotateZMatrix(System.Math.PI / 2)
            _Logo.Transformby(rotZMatrix)
            _Logo.ImageScale = LogoBox0Based.Height
            _Logo.InsertionPoint = LogoBox0Based.BottomRight.TogPoint
        Else
            _Logo.ImageScale = LogoBox0Based.Width
            _Logo.InsertionPoint = LogoBox0Based.BottomLeft.TogPoint
        End If
        _dc.Document.Model.Entities.AddItem(_Logo)

    End Sub

    ''' <summary>
    ''' Looks for a FORMLOGO entry holding a Base64-encoded image. An empty value, invalid Base64 or
    ''' unreadable image data all give Nothing, because any exception is swallowed. The stream is
    ''' left open because Image.FromStream needs it for the image's lifetime.
    ''' </summary>
    Private Function GetLogoFromAttributes(Attributes As Dictionary(Of String, String)) As System.Drawing.Image
        Try
            For Each att As KeyValuePair(Of String, String) In Attributes
                If att.Key = "FORMLOGO" Then
                    If att.Value = "" Then Return Nothing
                    Dim Bytes() As Byte = Convert.FromBase64String(att.Value)
                    Dim Stream As New MemoryStream(Bytes)
                    Return System.Drawing.Image.FromStream(Stream)
                End If
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
#End Region
End Class
End Namespace
