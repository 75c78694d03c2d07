' Renders the building's 3D model as a numbered sequence of PNG images that together make a
' turn-around film. The form collects a folder, a frame count, an image size and a tilt, and
' Produce runs ProduceFrames. ProduceFrames builds every visible element's 3D figures once through
' ModelFigures. For each frame it clones them into a fresh document, transforms the clones about
' the given centre and renders that document to an image file. The progress bar advances per
' frame, and the message pumping between frames keeps the form repainting while the loop runs on
' the UI thread.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Architectural.Elements

Namespace UI
''' <summary>
''' Makes a turn-around film of the building's 3D model: the model turns once about the vertical
''' through the centre, seen from above at an angle, and each step is written as a numbered PNG
''' frame (name_0000.png, name_0001.png...) into the folder chosen. Any film tool joins the frames
''' into a video.
''' </summary>
Public Class frmProduceVideo
    Inherits Form

    Private ReadOnly _Building As Building
    Private ReadOnly _Tools As Tools.IEditingTools
    Private ReadOnly _Center As gPoint
    Private ReadOnly _BaseName As String
    Private ReadOnly _Folder As New TextBox With {.Dock = DockStyle.Fill, .Name = "FolderText"}
    Private ReadOnly _Browse As New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 32, .Name = "BrowseButton"}
    ''' <summary>
    ''' Between 4 and 720 frames; at the default 72 each frame turns the model 360 / 72 = 5 degrees
    ''' further.
    ''' </summary>
    Private ReadOnly _Frames As New NumericUpDown With {.Minimum = 4, .Maximum = 720, .Value = 72, .Dock = DockStyle.Fill, .Name = "FramesCount"}
    Private ReadOnly _Width As New NumericUpDown With {.Minimum = 64, .Maximum = 4096, .Value = 1280, .Dock = DockStyle.Fill, .Name = "FrameWidth"}
    Private ReadOnly _Height As New NumericUpDown With {.Minimum = 64, .Maximum = 4096, .Value = 720, .Dock = DockStyle.Fill, .Name = "FrameHeight"}
    ''' <summary>
    ''' Degrees from 0 to 90; the default 60 becomes a tilt of π/3 radians in ProduceFrames.
    ''' </summary>
    Private ReadOnly _Tilt As New NumericUpDown With {.Minimum = 0, .Maximum = 90, .Value = 60, .Dock = DockStyle.Fill, .Name = "TiltDegrees"}
    Private ReadOnly _Progress As New ProgressBar With {.Dock = DockStyle.Fill, .Name = "Progress"}
    Private ReadOnly _Produce As New Button With {.Text = "Produce", .Dock = DockStyle.Right, .Name = "ProduceButton"}
    Private ReadOnly _Close As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Name = "CloseButton"}

    Public Sub New(building As Building, tools As Tools.IEditingTools, center As gPoint, baseName As String)
        _Building = building
        _Tools = tools
        ' A missing centre becomes a default gPoint, and a blank base name becomes "frame", so the
        ' default folder is then frame_frames in the temp folder.
        _Center = If(center, New gPoint())
        _BaseName = If(String.IsNullOrWhiteSpace(baseName), "frame", baseName)
        Text = Global.VelmeMex.Applications.SimpleLocalization.L("3D model film", "Βίντεο τρισδιάστατου μοντέλου")
        Size = New Size(520, 260)
        StartPosition = FormStartPosition.CenterParent
        _Folder.Text = IO.Path.Combine(IO.Path.GetTempPath(), _BaseName & "_frames")

        Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 6}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 160))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Dim folderPanel As New Panel With {.Dock = DockStyle.Fill, .Height = 24}
        folderPanel.Controls.Add(_Folder)
        folderPanel.Controls.Add(_Browse)
        AddRow(grid, "Folder", folderPanel)
        AddRow(grid, "Frames", _Frames)
        AddRow(grid, "Width (px)", _Width)
        AddRow(grid, "Height (px)", _Height)
        AddRow(grid, "Tilt (°)", _Tilt)
        AddRow(grid, "", _Progress)
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        buttons.Controls.Add(_Produce)
        buttons.Controls.Add(_Close)
        Controls.Add(grid)
        Controls.Add(buttons)
        ' The Close button carries DialogResult.Cancel and is the CancelButton, so Esc closes the
        ' form as well.
        CancelButton = _Close
        AddHandler _Browse.Click, AddressOf Browse_Click
        AddHandler _Produce.Click, AddressOf Produce_Click
    End Sub

    Private Shared Sub AddRow(grid As TableLayoutPanel, caption As String, control As Control)
        ' The two-column grid fills its cells in order, so each label lands in the first column
        ' and its control beside it, one row per call.
        grid.Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft})
        grid.Controls.Add(control)
    End Sub

    Private Sub Browse_Click(sender As Object, e As EventArgs)
        Using d As New FolderBrowserDialog With {.SelectedPath = _Folder.Text}
            If d.ShowDialog(Me) = DialogResult.OK Then _Folder.Text = d.SelectedPath
        End Using
    End Sub

    Private Sub Produce_Click(sender As Object, e As EventArgs)
        ' The count shown is the number of files returned, which is zero when the folder is blank.
        Dim files = ProduceFrames(_Folder.Text, CInt(_Frames.Value), CInt(_Width.Value), CInt(_Height.Value), CDbl(_Tilt.Value))
        MessageBox.Show(Me, String.Format("{0} frames written to {1}", files.Count, _Folder.Text), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Writes the frames and returns their files. Frame i shows the model turned by i / frames of a
    ''' full turn, tilted by tiltDegrees towards the viewer (0 is the plan, 90 a side view). Every
    ''' frame is drawn at the same scale, fitted to the largest extent the model takes.
    ''' </summary>
    Public Function ProduceFrames(folder As String, frames As Integer, width As Integer, height As Integer, tiltDegrees As Double) As List(Of String)
        Dim files As New List(Of String)
        ' A blank folder or a count of zero or less writes nothing and returns the empty list;
        ' CreateDirectory makes missing folders and leaves an existing one as it is.
        If String.IsNullOrWhiteSpace(folder) OrElse frames <= 0 Then Return files
        IO.Directory.CreateDirectory(folder)
        Dim source As New vdDocument()
        ' The figures are built once in their own document and only clones are transformed, so the
        ' originals stay in place for every frame.
        Dim figures = ModelFigures(source)
        _Progress.Maximum = frames
        For i = 0 To frames - 1
            ' A new document per frame holds only that frame's transformed clones.
            Dim doc As New vdDocument()
            Dim m As New Matrix
            ' The matrix moves the centre to the origin, turns about Z by i / frames of 2π and
            ' tilts about X by the negative tilt; with 72 frames, frame 18 turns by 2π·18/72 =
            ' π/2, a quarter turn.
            m.TranslateMatrix(-_Center.x, -_Center.y, -_Center.z)
            m.RotateZMatrix(2 * System.Math.PI * i / frames)
            m.RotateXMatrix(-tiltDegrees * System.Math.PI / 180)
            For Each f In figures
                Dim copy = TryCast(f.Clone(doc), vdFigure)
                ' Clones that are not figures are skipped.
                If copy Is Nothing Then Continue For
                copy.Transformby(m)
                doc.Model.Entities.AddItem(copy)
            Next
            Dim img = vdUtil.Documents.DocumentToImage(doc, Color.White, width, height, False, False, 0.05)
            ' Four-digit zero-padded numbers keep the files in frame order when sorted by name;
            ' for example, frame 7 of base "house" is house_0007.png.
            Dim file = IO.Path.Combine(folder, $"{_BaseName}_{i:0000}.png")
            img.Save(file, Drawing.Imaging.ImageFormat.Png)
            img.Dispose()
            files.Add(file)
            ' Maximum was set to frames, so i + 1 reaches it exactly on the last frame.
            _Progress.Value = i + 1
            ' Lets the form repaint and the progress bar show between frames.
            Application.DoEvents()
        Next
        Return files
    End Function

    ''' <summary>
    ''' The 3D figures of the building's elements that show in 3D.
    ''' </summary>
    Private Function ModelFigures(doc As vdDocument) As List(Of vdFigure)
        Dim result As New List(Of vdFigure)
        If _Building Is Nothing Then Return result
        ' Only elements marked Visible3D contribute; an element whose sketch is null adds nothing,
        ' and a null building gives an empty list.
        For Each el In _Building.Elements.Where(Function(x) x.Visible3D)
            Dim sketch = el.GetSketch3D(doc, False)
            If sketch IsNot Nothing Then result.AddRange(sketch.Figures)
        Next
        Return result
    End Function
End Class
End Namespace
