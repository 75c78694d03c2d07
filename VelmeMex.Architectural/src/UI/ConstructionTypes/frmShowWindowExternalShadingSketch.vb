Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.Tools

Namespace UI.ConstructionTypes
''' <summary>
''' Shows the sketch of the external (local) shading given to a window, for a project that has a
''' location: the window, as its wall faces, with the sun's path over it through one day of the
''' month chosen (the 21st), or through the year at the solar hour chosen, as LocalShadingSketcher
''' draws them at the building's latitude. Read only: OK closes it.
''' </summary>
Public Class frmShowWindowExternalShadingSketch
    Inherits Form

    Private ReadOnly _Opening As Opening
    Private ReadOnly _ExtraTools As IEditingTools
    Private ReadOnly _vd As New vdControls.vdFramedControl With {.Dock = DockStyle.Fill}
    Private WithEvents cbWhen As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200, .Dock = DockStyle.Left}
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}

    ''' <summary>The day of the month the sketches are drawn for.</summary>
    Private Const SketchDay As Integer = 21

    Public Sub New(op As Opening, extraTools As IEditingTools)
        _Opening = op
        _ExtraTools = extraTools
        Me.Text = If(op Is Nothing, "", op.Name & " - " & op.LocalShadingName)
        Me.ClientSize = New Size(900, 640)
        Me.StartPosition = FormStartPosition.CenterScreen
        Dim top As New Panel With {.Dock = DockStyle.Top, .Height = 30, .Padding = New Padding(4)}
        top.Controls.Add(cbWhen)
        Dim bottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 32, .Padding = New Padding(4)}
        bottom.Controls.Add(btnOK)
        Me.Controls.Add(_vd)
        Me.Controls.Add(top)
        Me.Controls.Add(bottom)
        Me.AcceptButton = btnOK
        ' One entry a month for the one-day sketches, then the whole year at solar noon.
        For m = 1 To 12
            cbWhen.Items.Add(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(m) & " " & SketchDay)
        Next
        cbWhen.Items.Add(VelmeMex.Applications.SimpleLocalization.L("Whole year, solar noon", "Όλο το έτος, ηλιακό μεσημέρι"))
        cbWhen.SelectedIndex = 6
    End Sub

    ''' <summary>Once shown, the sketch fills the drawing area.</summary>
    Private Sub frmShowWindowExternalShadingSketch_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        _vd.ActiveDocument.ZoomExtents()
    End Sub

    Private Sub cbWhen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbWhen.SelectedIndexChanged
        UpdateSketch()
    End Sub

    ''' <summary>Draws the sketch chosen; an opening with no shading, wall or building draws nothing.</summary>
    Private Sub UpdateSketch()
        Dim doc As New VelmeMex.Drawings.Document(_vd.BaseControl)
        doc.vdDoc.Model.Entities.RemoveAll()
        If _Opening?.LocalShading Is Nothing OrElse _Opening.Wall Is Nothing OrElse _Opening.Building Is Nothing Then
            doc.vdDoc.Redraw(True)
            Return
        End If
        ' The sketcher fills its sun rectangles with the document's first hatch pattern, the solid one.
        If doc.vdDoc.HatchPatterns.Count = 0 Then doc.vdDoc.HatchPatterns.AddItem(New VectorDraw.Professional.vdPrimaries.vdHatchPattern(doc.vdDoc, "SOLID"))
        Dim location = DirectCast(_ExtraTools.Project, VelmeMex.Architectural.IProjectWithLocation).GetLocationName()
        Dim sketcher As New LocalShadingSketcher(_Opening.LocalShading, _Opening.Building.Latitude, location, _ExtraTools.Project.Code)
        If cbWhen.SelectedIndex < 12 Then
            sketcher.GetOneDaySketch(doc, _Opening.Wall.NormalizedOrientation, cbWhen.SelectedIndex + 1, SketchDay, _Opening.Width, _Opening.Height)
        Else
            sketcher.GetOneYearSketch(doc, _Opening.Wall.NormalizedOrientation, SketchDay, 12, _Opening.Width, _Opening.Height)
        End If
        doc.vdDoc.ZoomExtents()
        doc.vdDoc.Redraw(True)
    End Sub
End Class
End Namespace
