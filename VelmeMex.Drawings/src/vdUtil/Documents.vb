Imports System.Drawing
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports PenColors = VelmeMex.Drawings.Constants.PenColors
Imports LineTypes = VelmeMex.Drawings.Constants.LineTypes

Namespace vdUtil
''' <summary>
''' Helpers that add figures to a document's active layout, as the block helpers of Blocks add them
''' to a block, and that draw a document into an image.
''' </summary>
Public Class Documents

    ''' <summary>
    ''' Ties the figure to the document with its defaults and adds it to the active layout. A
    ''' non-empty layer name puts it on that layer, created when missing.
    ''' </summary>
    Public Shared Sub AddEntityToDocument(Figure As vdFigure, Document As vdDocument, Optional sLayer As String = "")
        If Figure.Document Is Nothing Then
            Figure.SetUnRegisterDocument(Document)
            Figure.setDocumentDefaults()
        End If
        If Not String.IsNullOrWhiteSpace(sLayer) Then Figure.Layer = Document.Layers.Add(sLayer)
        Document.ActiveLayOut.Entities.AddItem(Figure)
    End Sub

    Public Shared Function AddTextToDocument(Document As vdDocument,
                                             sText As String,
                                             InsertionPoint As gPoint,
                                             Height As Double,
                                             Optional PenWidth As Double = 0,
                                             Optional PenColor As PenColors = PenColors.ByLayer,
                                             Optional HorJustify As VdConstHorJust = VdConstHorJust.VdTextHorLeft,
                                             Optional VerJustify As VdConstVerJust = VdConstVerJust.VdTextVerBaseLine,
                                             Optional sLayer As String = "") As vdText
        Dim txt As New vdText()
        txt.SetUnRegisterDocument(Document)
        txt.setDocumentDefaults()
        txt.TextString = If(sText, "")
        txt.InsertionPoint = InsertionPoint
        txt.Height = Height
        txt.PenWidth = PenWidth
        txt.HorJustify = HorJustify
        txt.VerJustify = VerJustify
        SetPenColor(txt, PenColor)
        AddEntityToDocument(txt, Document, sLayer)
        Return txt
    End Function

    ''' <summary>
    ''' Adds a text in a colour (the layer's when none is given). A Height of 0 takes the height of
    ''' the document's standard text style.
    ''' </summary>
    Public Shared Function AddTextToDocument(Document As vdDocument,
                                             sText As String,
                                             InsertionPoint As gPoint,
                                             Optional Height As Double = 0,
                                             Optional PenWidth As Double = 0,
                                             Optional Color As Color = Nothing) As vdText
        If Height <= 0 Then Height = Document.TextStyles(0).Height
        Dim txt = AddTextToDocument(Document, sText, InsertionPoint, Height, PenWidth, PenColors.ByLayer)
        If Not Color.IsEmpty Then txt.PenColor.SystemColor = Color
        Return txt
    End Function

    ''' <summary>
    ''' The text written large across the middle of the drawing, in the colour given, as the
    ''' watermark of prints made without a licence. The caller removes it again.
    ''' </summary>
    Public Shared Function AddWatermark(Document As vdDocument, text As String, color As System.Drawing.Color) As vdText
        Dim box = GetBoundingBox(Document, True)
        Dim mid As gPoint = If(box Is Nothing OrElse box.IsEmpty, New gPoint(0, 0, 0), box.MidPoint)
        Dim height As Double = If(box Is Nothing OrElse box.IsEmpty OrElse box.Height <= 0, 1.0, box.Height / 10)
        Dim txt = AddTextToDocument(Document, text, mid, height, 0, PenColors.ByLayer, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerCen)
        txt.PenColor.SystemColor = color
        Return txt
    End Function

    Public Shared Function AddLineToDocument(Document As vdDocument,
                                             PenColor As PenColors,
                                             PenWidth As Single,
                                             sLayer As String,
                                             StartPoint As gPoint,
                                             EndPoint As gPoint,
                                             Optional LineType As LineTypes = LineTypes.SOLID) As vdLine
        Dim line As New vdLine(StartPoint, EndPoint)
        line.SetUnRegisterDocument(Document)
        line.setDocumentDefaults()
        SetPenColor(line, PenColor)
        ' A pen width of zero or less leaves the width set by the document defaults.
        If PenWidth > 0 Then line.PenWidth = PenWidth
        Select Case LineType
            Case LineTypes.DASHED
                line.LineType = Document.LineTypes.Add("DASHED")
            Case Else
                line.LineType = Document.LineTypes.Add("SOLID")
        End Select
        AddEntityToDocument(line, Document, sLayer)
        Return line
    End Function

    ''' <summary>
    ''' Draws the figures of the active layout into a Width x Height image on BackColor, as the
    ''' layout renders them (RenderToGraphics). The drawing is fitted to the image with Margin (a
    ''' fraction of the image) on every side, keeping its proportions unless Stretch. With
    ''' ZoomExtents the document's view is also zoomed to its extents.
    ''' </summary>
    Public Shared Function DocumentToImage(Document As vdDocument,
                                           BackColor As Color,
                                           Width As Integer,
                                           Height As Integer,
                                           Optional ZoomExtents As Boolean = False,
                                           Optional Stretch As Boolean = False,
                                           Optional Margin As Double = 0) As Image
        If ZoomExtents Then Document.ZoomExtents()
        Dim bmp As New Bitmap(System.Math.Max(1, Width), System.Math.Max(1, Height))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(BackColor)
            Dim box As Box = Document.ActiveLayOut.Entities.GetBoundingBox()
            If box.IsEmpty Then Return bmp
            Dim mx As Double = bmp.Width * Margin, my As Double = bmp.Height * Margin
            Dim w As Double = System.Math.Max(box.Width, 0.000000001), h As Double = System.Math.Max(box.Height, 0.000000001)
            Dim aw As Double = bmp.Width - 2 * mx, ah As Double = bmp.Height - 2 * my
            Dim viewBox As New Box(box)
            viewBox.TransformBy(Document.ActiveLayOut.World2ViewMatrix)
            g.TranslateTransform(CSng(mx), CSng(my))
            If Stretch Then
                ' Drawn at its own proportions into an area of its shape, which is then stretched
                ' to the image's.
                Dim s = System.Math.Min(aw / w, ah / h)
                g.ScaleTransform(CSng(aw / (w * s)), CSng(ah / (h * s)))
                Document.ActiveLayOut.RenderToGraphics(g, viewBox, CInt(w * s), CInt(h * s))
            Else
                Document.ActiveLayOut.RenderToGraphics(g, viewBox, CInt(aw), CInt(ah))
            End If
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Opens the drawing file into Document and draws it as DocumentToImage does, on BackColor
    ''' (white when none is given). Nothing when the file is missing or cannot be read.
    ''' </summary>
    Public Shared Function DrawingFileToImage(Document As vdDocument,
                                              FileName As String,
                                              BackColor As Color,
                                              Width As Integer,
                                              Height As Integer,
                                              Optional ZoomExtents As Boolean = False,
                                              Optional Stretch As Boolean = False,
                                              Optional Margin As Double = 0) As Image
        If Document Is Nothing OrElse String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Return Nothing
        If Not Document.Open(FileName) Then Return Nothing
        If BackColor.IsEmpty Then BackColor = Color.White
        Return DocumentToImage(Document, BackColor, Width, Height, ZoomExtents, Stretch, Margin)
    End Function

    ''' <summary>
    ''' Reads the drawing file into Document and returns the figures of its model, tied to Document
    ''' but added to none of its layouts. With explode, inserts and other compound figures are
    ''' broken into their parts. A given insertionPoint moves the figures so that basePoint (the
    ''' lower left corner of the drawing when Nothing) lands on it; without one they stay where the
    ''' file has them. Unless keepColors, every figure is drawn in the foreground colour, as a
    ''' preview. An empty list when the file cannot be read.
    ''' </summary>
    Public Shared Function DocumentToExplodedFigures(Document As vdDocument,
                                                     FileName As String,
                                                     Optional basePoint As gPoint = Nothing,
                                                     Optional insertionPoint As gPoint = Nothing,
                                                     Optional keepColors As Boolean = False,
                                                     Optional explode As Boolean = True) As List(Of vdFigure)
        Dim result As New List(Of vdFigure)
        If Document Is Nothing OrElse String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Return result
        If Not Document.Open(FileName) Then Return result

        Dim pending As New Queue(Of vdFigure)(Document.Model.Entities.Cast(Of vdFigure))
        While pending.Count > 0
            Dim f = pending.Dequeue()
            If explode Then
                Dim parts = f.Explode()
                If parts IsNot Nothing AndAlso parts.Count > 0 Then
                    For Each part As vdFigure In parts
                        pending.Enqueue(part)
                    Next
                    Continue While
                End If
            End If
            f.SetUnRegisterDocument(Document)
            If Not keepColors Then f.PenColor.IsForGround = True
            result.Add(f)
        End While

        If insertionPoint IsNot Nothing AndAlso result.Count > 0 Then
            If basePoint Is Nothing Then
                Dim box As New Box
                For Each f In result
                    box.AddBox(f.BoundingBox)
                Next
                basePoint = box.Min
            End If
            Dim m As New Matrix
            m.TranslateMatrix(insertionPoint.x - basePoint.x, insertionPoint.y - basePoint.y, insertionPoint.z - basePoint.z)
            For Each f In result
                f.Transformby(m)
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' The box around the figures of the active layout; with visibleOnly, of its visible figures only.
    ''' </summary>
    Public Shared Function GetBoundingBox(Document As vdDocument, visibleOnly As Boolean) As Box
        Return Document.ActiveLayOut.Entities.GetBoundingBox(visibleOnly, True)
    End Function

    ''' <summary>
    ''' Asks where to save the document (suggestedFileName in defaultFolder, with filter, or a DWG
    ''' filter when empty) and saves it there. OK when saved, with fullFileName the file written;
    ''' Cancel when the user cancelled; Abort when saving failed, with fullFileName the reason. The
    ''' stand-in engine writes its own drawing format whatever the version asked.
    ''' </summary>
    Public Shared Function SaveDocumentWithDialog(Document As vdDocument,
                                                  suggestedFileName As String,
                                                  defaultFolder As String,
                                                  filter As String,
                                                  version As Global.VelmeMex.Drawings.Constants.AutoCADVersions,
                                                  ByRef fullFileName As String) As System.Windows.Forms.DialogResult
        Using dlg As New System.Windows.Forms.SaveFileDialog()
            dlg.Filter = If(String.IsNullOrWhiteSpace(filter) OrElse Not filter.Contains("|"), "DWG (*.dwg)|*.dwg", filter)
            dlg.FileName = If(suggestedFileName, "")
            If Not String.IsNullOrWhiteSpace(defaultFolder) AndAlso IO.Directory.Exists(defaultFolder) Then dlg.InitialDirectory = defaultFolder
            If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return System.Windows.Forms.DialogResult.Cancel
            Try
                If Not Document.SaveAs(dlg.FileName) Then
                    fullFileName = dlg.FileName
                    Return System.Windows.Forms.DialogResult.Abort
                End If
                fullFileName = dlg.FileName
                Return System.Windows.Forms.DialogResult.OK
            Catch ex As Exception
                fullFileName = ex.Message
                Return System.Windows.Forms.DialogResult.Abort
            End Try
        End Using
    End Function

    Private Shared Sub SetPenColor(fig As vdFigure, PenColor As PenColors)
        Select Case PenColor
            Case PenColors.ByLayer
                fig.PenColor.ByLayer = True
            Case PenColors.ByBlock
                fig.PenColor.ByBlock = True
            Case Else
                fig.PenColor.ColorIndex = PenColor
        End Select
    End Sub

End Class
End Namespace
