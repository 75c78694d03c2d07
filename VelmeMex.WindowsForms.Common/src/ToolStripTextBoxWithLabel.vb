''' <summary>
''' Wraps the label-and-text-box panel in a ToolStripControlHost so it can sit on a ToolStrip. The
''' constructor hands a new panel to the base class and keeps a typed reference by casting Control
''' back. Caption reads and writes the label, while the overridden Text maps to the text box rather
''' than the host's own text. The panel's TextChanged_ and EnterPressed events are re-raised
''' unchanged, so handlers attach to the host. ToolStripLabel does the same for the label-only
''' panel, with Text mapping to its label.
''' </summary>
Public Class ToolStripTextBoxWithLabel
    Inherits ToolStripControlHost

    Public Event TextChanged_(NewText As String)
    Public Event EnterPressed()


    Private WithEvents _innerControl As ToolStripPanelLabelAndTextBox

    Public Sub New(Optional lblText As String = "label", Optional sText As String = "")
        MyBase.New(New ToolStripPanelLabelAndTextBox(lblText, sText))

        _innerControl = DirectCast(Control, ToolStripPanelLabelAndTextBox)

    End Sub

    Public Property Caption As String
        Get
            Return _innerControl.lbl.Text
        End Get
        Set(value As String)
            _innerControl.lbl.Text = value
        End Set
    End Property


    Public Overrides Property Text As String
        Get
            Return _innerControl.txt.Text
        End Get
        Set(value As String)
            _innerControl.txt.Text = value
        End Set
    End Property


    Private Sub _innerControl_EnterPressed() Handles _innerControl.EnterPressed
        RaiseEvent EnterPressed()
    End Sub

    Private Sub _innerControl_TextChanged_(NewText As String) Handles _innerControl.TextChanged_
        RaiseEvent TextChanged_(NewText)
    End Sub
End Class

Public Class ToolStripLabel
    Inherits ToolStripControlHost

    Private WithEvents _innerControl As ToolStripPanelLabel

    Public Sub New(Optional lblText As String = "label")
        MyBase.New(New ToolStripPanelLabel(lblText))

        _innerControl = DirectCast(Control, ToolStripPanelLabel)


    End Sub

    Public Overrides Property Text As String
        Get
            Return _innerControl.lbl.Text
        End Get
        Set(value As String)
            _innerControl.lbl.Text = value
        End Set
    End Property

End Class
