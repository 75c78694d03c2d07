' Shows a room outline with its problem spots drawn on a VectorDraw canvas, beside a message, in a
' dialog closed by an OK button. The constructor stores the outline and three optional problem
' lists, then attaches InitializeVDDocument to the control's InitializeDocument event. That
' handler draws everything once the document exists: the outline in blue, invalid points as small
' solid red circles, overlap segments as heavy red lines, and overlapping rooms as red filled
' outlines with name labels. It then zooms the view to fit.
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Math.Util
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports vdControls

Namespace UI
Public Class frmRoomPolylineInvalidPoints

    ''' <summary>
    ''' Must not be Nothing, because InitializeVDDocument converts it without a check. The three
    ''' lists below may be Nothing and are then skipped.
    ''' </summary>
    Private _Polyline As Geometry.Polyline
    Private _InvalidPoints As List(Of Point)
    Private _Overlaps As List(Of Line)
    Private _RoomOverlaps As List(Of Geometry.Polyline)

    Public Sub New(ByVal title As String, ByVal message As String, ByVal polyline As Geometry.Polyline, ByVal invalidPoints As List(Of Point), ByVal overlaps As List(Of Line), ByVal roomOverlaps As List(Of Geometry.Polyline))

        InitializeComponent()

        _Polyline = polyline
        _InvalidPoints = invalidPoints
        _Overlaps = overlaps
        _RoomOverlaps = roomOverlaps

        Me.Text = title
        TextMessage.Text = message

        ' The fields are assigned before this handler is attached, so they are ready whenever the
        ' control raises the event.
        AddHandler vd.BaseControl.InitializeDocument, AddressOf InitializeVDDocument

        VdInit.SetGlobalProperties(vd)
    End Sub

    Private ReadOnly Property Document As vdDocument
        Get
            Return vd.BaseControl.ActiveDocument
        End Get
    End Property


    Private Sub InitializeVDDocument(document As vdDocument)

        document.ActiveLayOut.BkColorEx = Color.White

        ' Hides the control's tabs, scrollbars, palette, prompt and frame, leaving a bare view.
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.ShowLayoutTabs, False)
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.ShowHorizontalScrollBar, False)
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.ShowVerticalScrollBar, False)
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.ShowPropertiesPalette, False)
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.ShowCommandPrompt, False)
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.EnableViewFrame, False)
        _vd.SetLayoutStyle(vdFramedControl.LayoutStyle.ShowCustomLayoutText, False)


        vd.SetCursor(CursorType.Cross)


        _vd.BaseControl.ActiveDocument.ShowUCSAxis = False

        _vd.BaseControl.ActiveDocument.EnableAutoGripOn = False

        'Show selected Room
        Dim p2d As vdPolyline = _Polyline.ToVdPolyline(document, Color.Blue)
        document.Model.Entities.Add(p2d)

        If _InvalidPoints IsNot Nothing Then
            For Each invalidPoint As Point In _InvalidPoints
                ' Each point becomes a circle of radius 0.1 drawing units; the solid hatch below
                ' fills it so it reads as a dot.
                Dim c As New vdCircle(document, invalidPoint.TogPoint, 0.1)
                c.PenColor.SystemColor = Color.Red
                c.HatchProperties = New vdHatchProperties()
                c.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
                document.Model.Entities.Add(c)
            Next
        End If

        If _Overlaps IsNot Nothing Then
            For Each _Line As Line In _Overlaps
                Dim l As vdLine = _Line.ToVdline(document, Color.Red, VdConstLineWeight.vdLw100)
                document.Model.Entities.Add(l)
            Next
        End If


        If _RoomOverlaps IsNot Nothing Then
            For Each overlapPolyline As Geometry.Polyline In _RoomOverlaps
                Dim p As vdPolyline = overlapPolyline.ToVdPolyline(document, Color.Red, VdConstLineWeight.vdLw100, Geometry.Polyline.ClosedFlagArgument.ClosedFill, Color.Red)
                document.Model.Entities.Add(p)

                'Add label
                If overlapPolyline.Tag IsNot Nothing AndAlso TypeOf overlapPolyline.Tag Is Room Then
                    Dim room As Room = CType(overlapPolyline.Tag, Room)
                    Dim txt2d As vdText
                    ' The label is placed at the room's TextPoint with a text height of 1.0.
                    txt2d = New vdText(document, room.Name, room.TextPoint.TogPoint, 1.0)
                    document.Model.Entities.Add(txt2d)
                End If
            Next
        End If


        document.ZoomExtents()
        ' Rescales the fitted view by a factor of 1.1, so the drawing does not sit exactly on the
        ' edges.
        document.ZoomScale(1.1)
        document.Redraw(True)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Set before Close so a ShowDialog caller receives OK.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

End Class
End Namespace
