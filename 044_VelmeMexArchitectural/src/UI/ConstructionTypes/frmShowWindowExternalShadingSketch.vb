Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools

Namespace UI.ConstructionTypes
''' <summary>
''' Shows the external (local) shading given to a window: its name and data, for a project that
''' has a location. Read only: OK closes it.
''' </summary>
Public Class frmShowWindowExternalShadingSketch
    Inherits Form

    Private ReadOnly _Opening As Opening
    Private ReadOnly _ExtraTools As IEditingTools
    Private ReadOnly _Grid As New PropertyGrid With {.Dock = DockStyle.Fill, .HelpVisible = False, .ToolbarVisible = False}
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}

    Public Sub New(op As Opening, extraTools As IEditingTools)
        _Opening = op
        _ExtraTools = extraTools
        Me.Text = If(op Is Nothing, "", op.Name & " - " & op.LocalShadingName)
        Me.ClientSize = New Size(420, 480)
        Me.StartPosition = FormStartPosition.CenterScreen
        Dim bottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 32, .Padding = New Padding(4)}
        bottom.Controls.Add(btnOK)
        Me.Controls.Add(_Grid)
        Me.Controls.Add(bottom)
        Me.AcceptButton = btnOK
        _Grid.SelectedObject = op?.LocalShading
        _Grid.Enabled = op?.LocalShading IsNot Nothing
    End Sub
End Class
End Namespace
