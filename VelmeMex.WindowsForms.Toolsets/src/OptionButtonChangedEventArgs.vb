''' <summary>
''' Event data for an option button, holding the new checked state and the string list passed in for
''' its option group. The list is kept by reference, so later changes to the caller's list show
''' through OptionGroupTools.
''' </summary>
Public Class OptionButtonChangedEventArgs
    Inherits ToolStateChangedEventArgs

    Private _Checked As Boolean
    Public ReadOnly Property Checked As Boolean
        Get
            Return _Checked
        End Get
    End Property

    Private _OptGroupTools As List(Of String)

    Public ReadOnly Property OptionGroupTools As List(Of String)
        Get
            Return _OptGroupTools
        End Get
    End Property

    Public Sub New(sender As Object, lChecked As Boolean, OptGroupTools As List(Of String))
        MyBase.New(sender)
        _Checked = lChecked
        _OptGroupTools = OptGroupTools
    End Sub
End Class
