Imports VelmeMex.Libraries
Imports VelmeMex.Architectural.Elements

Namespace UI.ConstructionTypes
''' <summary>
''' The opening types library of the reference libraries: the user's opening types on the left,
''' the opening type editor (pnlEditOpeningType) for the one selected, and buttons to add a window
''' or a door, delete the one selected and save the library.
''' </summary>
Public Class pnlLibOpeningTypes
    Inherits UserControl
    Implements Global.VelmeMex.WindowsForms.IHasHelp, Global.VelmeMex.WindowsForms.IReceivesActions, Undo.IDataChanger

    Private ReadOnly _Library As Libraries.OpeningTypes
    Private ReadOnly _List As New ListBox With {.Dock = DockStyle.Fill, .Name = "OpeningTypesList", .IntegralHeight = False}
    Private WithEvents _Editor As pnlEditOpeningType

    ''' <summary>
    ''' Every change (an edit in the editor, an added or deleted type) marks the library form
    ''' changed, which offers to save it.
    ''' </summary>
    Public Event DataChanged(cmd As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged

    Public Sub New()
        Name = "pnlLibOpeningTypes"
        _Library = New Libraries.OpeningTypes(LibraryType.User, New Units())
        _Editor = New pnlEditOpeningType(_Library.OpeningTypes.FirstOrDefault) With {.Dock = DockStyle.Fill}
        Dim left As New Panel With {.Dock = DockStyle.Left, .Width = 260}
        ' The row grows to hold the buttons it wraps, so each of them stays on screen.
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        buttons.Controls.Add(NewButton("AddWindow", Global.VelmeMex.Applications.SimpleLocalization.L("Add window", "Νέο παράθυρο"), Sub() AddOpeningType(OpeningType.SubType.Window, "W", "Window")))
        buttons.Controls.Add(NewButton("AddDoor", Global.VelmeMex.Applications.SimpleLocalization.L("Add door", "Νέα πόρτα"), Sub() AddOpeningType(OpeningType.SubType.Door, "D", "Door")))
        buttons.Controls.Add(NewButton("Delete", Global.VelmeMex.Applications.SimpleLocalization.L("Delete", "Διαγραφή"), AddressOf DeleteSelected))
        buttons.Controls.Add(NewButton("Save", Global.VelmeMex.Applications.SimpleLocalization.L("Save", "Αποθήκευση"), Sub() _Library.Save()))
        left.Controls.Add(_List)
        left.Controls.Add(buttons)
        Controls.Add(_Editor)
        Controls.Add(left)
        AddHandler _List.SelectedIndexChanged, Sub() _Editor.ActiveOpeningType = TryCast(_List.SelectedItem, OpeningType)
        ReloadList()
    End Sub

    Public ReadOnly Property HelpTopic As String = "libraries\openingtypes" Implements Global.VelmeMex.WindowsForms.IHasHelp.HelpTopic

    Private Shared Function NewButton(name As String, text As String, click As Action) As Button
        Dim b As New Button With {.Name = name, .Text = text, .AutoSize = True}
        AddHandler b.Click, Sub() click()
        Return b
    End Function

    ''' <summary>
    ''' Adds a new opening type coded by its kind and number (W3, D2), selected for editing.
    ''' </summary>
    Private Sub AddOpeningType(type As OpeningType.SubType, prefix As String, name As String)
        Dim o As New OpeningType(prefix & (_Library.OpeningTypes.Count + 1), type, name, _Library.Units, "", "")
        _Library.OpeningTypes.Add(o)
        RaiseEvent DataChanged(Nothing, Me)
        ReloadList()
        _List.SelectedItem = o
    End Sub

    Private Sub DeleteSelected()
        Dim o = TryCast(_List.SelectedItem, OpeningType)
        If o Is Nothing Then Return
        _Library.OpeningTypes.Remove(o)
        RaiseEvent DataChanged(Nothing, Me)
        ReloadList()
    End Sub

    Private Sub Editor_DataChanged(cmd As Undo.Command, sender As Object) Handles _Editor.DataChanged
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    ''' <summary>
    ''' "Save" (the library form's save) writes the library; other actions go to the editor.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements Global.VelmeMex.WindowsForms.IReceivesActions.Action
        If cmd.ToLowerInvariant = "save" Then
            _Library.Save()
            Return True
        End If
        Return _Editor.Action(cmd, arg)
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements Global.VelmeMex.WindowsForms.IReceivesActions.ProcessKeyStroke
        _Editor.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

    Private Sub ReloadList()
        _List.BeginUpdate()
        _List.Items.Clear()
        For Each o In _Library.OpeningTypes
            _List.Items.Add(o)
        Next
        _List.EndUpdate()
        If _List.Items.Count > 0 Then _List.SelectedIndex = 0
    End Sub
End Class
End Namespace
