' Lays a drawing out on paper for printing: its model entities, an optional legend block and an
' optional form whose logo slot is filled from the form attributes. FitToA4 loads an A4 form from
' the drawingforms folder and reads its printable net area. It fits the model's bounding box into
' that area and returns a Settings holding the scale and the bottom-left position. Place then
' applies that scale and position to the model entities, inserts the legend at LegendScale and
' LegendPosition, and inserts the chosen form at the origin. ReplaceLogo finally puts the base64
' FORMLOGO image into the form's logo slot.
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.Components
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry

Namespace Drawings.Printing
Public Class Prepare
    ''' <summary>
    ''' Puts the logo into the rectangle marked on the form by the LOGO_BOTTOM_LEFT and
    ''' LOGO_TOP_RIGHT attribute definitions, which it finds by exploding the form insert; a
    ''' LOGO_ROTATE_90 definition turns the logo a quarter turn counterclockwise. If there is no
    ''' logo image, or either corner is missing, nothing is added.
    ''' </summary>
    Private Shared Sub ReplaceLogo(ByVal FormInsert As vdInsert, ByVal Attributes As Dictionary(Of String, String), ByVal Document As vdDocument)
        Dim LogoImage As System.Drawing.Image = GetLogoFromAttributes(Attributes)
        If LogoImage Is Nothing Then Exit Sub
        Dim mySpot1 As Point = Nothing
        Dim mySpot2 As Point = Nothing
        Dim LogoRotated As Boolean = False
        Dim formattributes As vdEntities = FormInsert.Explode
        If Not formattributes Is Nothing Then
            For Each att As vdFigure In formattributes
                If TypeOf att Is vdAttribDef Then
                    Dim att2 As vdAttribDef = att
                    If att2.TagString = "LOGO_BOTTOM_LEFT" Then
                        mySpot1 = New Point(att2.InsertionPoint)
                    ElseIf att2.TagString = "LOGO_TOP_RIGHT" Then
                        mySpot2 = New Point(att2.InsertionPoint)
                    ElseIf att2.TagString = "LOGO_ROTATE_90" Then
                        LogoRotated = True
                    End If
                End If
            Next
        End If
        ' Both corners are needed to know the slot, and the decoded bitmap is released before
        ' leaving.
        If mySpot1 Is Nothing OrElse mySpot2 Is Nothing Then
            LogoImage.Dispose()
            Exit Sub
        End If
        Dim myBox = New Geometry.Box(mySpot1, mySpot2)
        Dim LogoWidth As Double = LogoImage.Width
        Dim LogoHeight As Double = LogoImage.Height
        ' When rotated, the image's width will run upwards, so the footprint to fit uses swapped
        ' sides: a 200x100 pixel logo is fitted as a box 100 wide and 200 tall.
        If LogoRotated Then
            LogoWidth = LogoImage.Height
            LogoHeight = LogoImage.Width
        End If
        ' FitInto reshapes this pixel-sized box against the slot, and its resulting size and
        ' corners give the logo's placed size and position.
        Dim myImageBox = New Geometry.Box(New Point(0, 0, 0, -1, -1), LogoWidth, LogoHeight)
        myImageBox.FitInto(myBox)
        ' The image definition refers to the logo by file name, so the bitmap is first written as
        ' a uniquely named PNG in the temp folder.
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.Guid.NewGuid().ToString() & ".png")
        LogoImage.Save(path, System.Drawing.Imaging.ImageFormat.Png)
        LogoImage.Dispose()

        Dim vdimage As vdImageDef = New vdImageDef()
        vdimage.FileName = path
        Document.Images.AddItem(vdimage)

        Dim MyImageFig As New vdImage()
        MyImageFig = New vdImage()
        MyImageFig.SetUnRegisterDocument(Document)
        MyImageFig.setDocumentDefaults()
        MyImageFig.ImageDefinition = vdimage
        MyImageFig.Display = CType(17, VectorDraw.Professional.Constants.VdConstImg)

        ' After the quarter turn the image's own x axis points up and its y axis points left, so
        ' its bottom-left corner must sit at the footprint's bottom-right. ImageScale takes the
        ' box height, the side along which the image's width now lies.
        If LogoRotated Then
            Dim ScaleMatr1 = New Matrix()
            ScaleMatr1.RotateZMatrix(0.5 * System.Math.PI)
            MyImageFig.Transformby(ScaleMatr1)
            MyImageFig.ImageScale = myImageBox.Height
            MyImageFig.InsertionPoint = myImageBox.BottomRight.TogPoint
        Else
            MyImageFig.ImageScale = myImageBox.Width
            MyImageFig.InsertionPoint = myImageBox.BottomLeft.TogPoint
        End If

        Document.Model.Entities.AddItem(MyImageFig)
    End Sub
    ''' <summary>
    ''' Finds the FORMLOGO entry and decodes its base64 text into a bitmap. Malformed base64 or data
    ''' that is not an image is caught and gives Nothing, as does a dictionary without that key.
    ''' </summary>
    Private Shared Function GetLogoFromAttributes(ByVal Attributes As Dictionary(Of String, String)) As System.Drawing.Image
        Try
            For Each att In Attributes
                If att.Key = "FORMLOGO" Then
                    If att.Value = "" Then Return Nothing
                    Dim bytes() As Byte = Convert.FromBase64String(att.Value)
                    Dim MS As New System.IO.MemoryStream(bytes)
                    Dim img As System.Drawing.Image
                    ' A copy is returned, because an image made by Image.FromStream needs its stream
                    ' open for its whole life, and the stream is closed here.
                    Using fromStream = System.Drawing.Image.FromStream(MS)
                        img = New System.Drawing.Bitmap(fromStream)
                    End Using
                    MS.Close()
                    Return img
                End If
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses settings such as those FitToA4 returns. The model loop runs before the legend and the
    ''' form are added, so neither of them is scaled with the drawing.
    ''' </summary>
    Public Shared Sub Place(ByVal Document As vdDocument,
                      ByVal PrintSettings As Settings,
                      ByVal LegendBlock As vdBlock,
                      ByVal FormAttributes As Dictionary(Of String, String))
        ' The matrix is built as shift, scale, shift: with the bounding box starting at (100, 50),
        ' Scale 0.5 and DocumentPosition (10, 30), the point (300, 250) goes to (200, 200), then
        ' (100, 100), then (110, 130).
        Dim TrMatr = New Matrix()
        Dim docbb = Document.Model.Entities.GetBoundingBox()
        Dim bbl = New gPoint(docbb.Left, docbb.Bottom)
        TrMatr.TranslateMatrix(-1 * bbl)
        ' A Z factor of 0 flattens every entity onto Z = 0.
        TrMatr.ScaleMatrix(PrintSettings.Scale, PrintSettings.Scale, 0)
        TrMatr.TranslateMatrix(PrintSettings.DocumentPosition.TogPoint)
        For Each fig As vdFigure In Document.Model.Entities
            fig.Transformby(TrMatr)
        Next
        If Not LegendBlock Is Nothing Then



            ' The block is registered only once by name; if a block of that name already exists it
            ' stays, and the insert still uses the given LegendBlock.
            If Document.Blocks.FindName(LegendBlock.Name) Is Nothing Then
                Document.Blocks.AddItem(LegendBlock)
            End If
            Dim vdinsert = New vdInsert()
            vdinsert.SetUnRegisterDocument(Document)
            vdinsert.setDocumentDefaults()
            vdinsert.Block = LegendBlock
            vdinsert.InsertionPoint = New gPoint(0, 0)
            ' The legend is normalised first by shifting its bounding box's bottom-left corner to
            ' the origin, so LegendScale grows it from that corner and LegendPosition is where
            ' that corner ends up.
            Dim bb = vdinsert.BoundingBox
            Dim bbl2 = New gPoint(bb.Left, bb.Bottom)
            Dim TrMatr0 = New Matrix()
            TrMatr0.TranslateMatrix(-1 * bbl2)
            vdinsert.Transformby(TrMatr0)


            Dim LegendTransformationMatr = New Matrix()
            LegendTransformationMatr.ScaleMatrix(PrintSettings.LegendScale, PrintSettings.LegendScale, 0)
            LegendTransformationMatr.TranslateMatrix(PrintSettings.LegendPosition.TogPoint)
            vdinsert.Transformby(LegendTransformationMatr)
            Document.Model.Entities.AddItem(vdinsert)
            vdinsert.Invalidate()
        End If
        ' The form comes from the deployed drawingforms folder, from an absolute path or from the
        ' DWG bytes held in the settings, and each of these is inserted at the origin with no
        ' rotation and scale 1. With FormTypes.None there is no form and therefore no logo.
        Dim FormInsert As vdInsert = Nothing
        Select Case PrintSettings.Form.Type
            Case FormFile.FormTypes.None
                FormInsert = Nothing
            Case FormFile.FormTypes.SetupDeployed
                Dim ExecutingFolder As String = VelmeMex.Applications.Application.Current.ExecutingFolder
                Dim FolderOfForms = System.IO.Path.Combine(ExecutingFolder, "drawingforms")
                FormInsert = vdUtil.Blocks.AddBlockFromFileAndInsert(Document, System.IO.Path.Combine(FolderOfForms, PrintSettings.Form.FilePath), New gPoint(0, 0), System.Math.PI * 0, 1, Nothing, "", FormAttributes)
            Case FormFile.FormTypes.AbsolutePath
                FormInsert = vdUtil.Blocks.AddBlockFromFileAndInsert(Document, PrintSettings.Form.FilePath, New gPoint(0, 0), System.Math.PI * 0, 1, Nothing, "", FormAttributes)
            Case FormFile.FormTypes.Embedded
                ' The form drawing is loaded into a document of its own and then turned into a
                ' block of this document.
                Dim ms As New System.IO.MemoryStream(PrintSettings.Form.EmbeddedFile.Data)
                Dim res As Boolean = False
                Dim FormDoc As New vdDocumentComponent()
                res = vdxFcnv.ConversionUtilities.LoadFromStream(FormDoc.Document, ms, ".dwg")
                FormInsert = Drawings.Blocks.AddBlockFromDocument(Document, FormDoc.Document, New gPoint(0, 0), System.Math.PI * 0, 1, Nothing, "", FormAttributes)
                ms.Close()
        End Select

        If FormInsert IsNot Nothing Then
            FormInsert.SetUnRegisterDocument(Document)
            FormInsert.setDocumentDefaults()
            FormInsert.InsertionPoint = New gPoint(0, 0)
            ReplaceLogo(FormInsert, FormAttributes, Document)
        End If
    End Sub
    ''' <summary>
    ''' Calculates the scaling and moving matrix needed to fit the overall bounding box of all entities into the A4 landscape or portrait size. Finds a prefabricated A4 form file
    ''' </summary>

    Public Shared Function FitToA4(ByVal Document As vdDocument,
                                   ByVal Landscape As Boolean, ByVal DrawingUnit As DUnit) As Settings
        Dim MyPrintSettings = New Settings()
        Dim sLandscape As String = "portrait"
        If Landscape Then
            MyPrintSettings.PaperWidth = Printing.Paper.A4Landscape.Width_mm
            MyPrintSettings.PaperHeight = Printing.Paper.A4Landscape.Height_mm
            sLandscape = "landscape"
        Else
            MyPrintSettings.PaperWidth = Printing.Paper.A4Portrait.Width_mm
            MyPrintSettings.PaperHeight = Printing.Paper.A4Portrait.Height_mm
        End If
        Dim FormFileFullPath = ""
        Dim ExecutingFolder As String = VelmeMex.Applications.Application.Current.ExecutingFolder
        Dim FolderOfForms = System.IO.Path.Combine(ExecutingFolder, "drawingforms")
        Dim mydir = New System.IO.DirectoryInfo(FolderOfForms)
        ' The first .dwg returned whose lower-cased name contains both "a4" and the orientation
        ' word is used. It is recorded as a SetupDeployed form by file name, so Place looks for it
        ' in the same folder.
        For Each fi In mydir.GetFiles("*.dwg")
            If fi.Name.ToLowerInvariant.Contains("a4") AndAlso fi.Name.ToLowerInvariant.Contains(sLandscape) Then
                FormFileFullPath = fi.FullName
                MyPrintSettings.Form = New FormFile(FormFile.FormTypes.SetupDeployed, fi.Name, Nothing)
                Exit For
            End If
        Next
        Dim NetBottomLeft As Point = Nothing
        Dim NetTopRight As Point = Nothing
        Dim vdc As New vdDocumentComponent()
        ' The form is loaded as a block only to read its net area and is then removed from the
        ' document. Each net corner missing from the attribute definitions falls back to the
        ' block's bounding-box corner, and with no block a 5 mm margin inside the paper is used.
        Dim vdb As vdBlock = vdUtil.Blocks.AddBlockFromFile(Document, FormFileFullPath, True)
        If Not vdb Is Nothing Then
            For Each att As vdFigure In vdb.Entities
                If TypeOf att Is vdAttribDef Then
                    Dim att2 As vdAttribDef = att
                    If att2.TagString = "NET_BOTTOM_LEFT" Then
                        NetBottomLeft = New Point(att2.InsertionPoint)
                    ElseIf att2.TagString = "NET_TOP_RIGHT" Then
                        NetTopRight = New Point(att2.InsertionPoint)
                    End If
                End If
            Next
            If NetBottomLeft Is Nothing Then NetBottomLeft = New Point(vdb.BoundingBox().Left, vdb.BoundingBox().Bottom)
            If NetTopRight Is Nothing Then NetTopRight = New Point(vdb.BoundingBox().Right, vdb.BoundingBox().Top)
            Document.Blocks.RemoveItem(vdb)
        Else
            NetBottomLeft = New Point(5, 5)
            NetTopRight = New Point(MyPrintSettings.PaperWidth - 5, MyPrintSettings.PaperHeight - 5)
        End If
        Dim NetSpace = New VelmeMex.Geometry.Box(NetBottomLeft, NetTopRight)
        Dim DocumentBoundingBoxVector = Document.Model.Entities.GetBoundingBox()
        Dim DocumentBoundingBox As VelmeMex.Geometry.Box = New VelmeMex.Geometry.Box(New Point(DocumentBoundingBoxVector.Left, DocumentBoundingBoxVector.Bottom),
                                                                                 New Point(DocumentBoundingBoxVector.Right, DocumentBoundingBoxVector.Top))
        ' FitInto changes the box, so its width is kept beforehand. For example, a drawing 20
        ' units wide fitted to 200 mm with a DrawingUnit of 1 gives Scale 10.
        Dim PrevWidth = DocumentBoundingBox.Width
        DocumentBoundingBox.FitInto(NetSpace)
        MyPrintSettings.Scale = DocumentBoundingBox.Width / (PrevWidth * DrawingUnit)
        ' Place moves the drawing's bounding-box bottom-left corner to this point, so it is the
        ' fitted box's corner.
        MyPrintSettings.DocumentPosition = New Point(DocumentBoundingBox.Left, DocumentBoundingBox.Bottom)
        Return MyPrintSettings
    End Function
End Class
End Namespace
