Imports System.Data

Namespace Global.VelmeMex.TOTEE.UI
''' <summary>
''' Dialog listing the values an opening parameter may take, as the U-values library holds them
''' (table LibOpeningParameters_TOTEE): the glazing's Ug, the frame's Uf, the glazing's g, the
''' glazing-frame ψ, and so on. Choosing one (double click or OK) closes with OK and sets
''' SelectedParameter.
''' </summary>
Public Class frmSelectTOTEEParameter
    Inherits Form

    ''' <summary>
    ''' The kind of value to pick (the Parameter column of the library table).
    ''' </summary>
    Public Enum WhatToSelect
        Ug = 1
        Uf = 2
        gg = 3
        GlassFramePsi = 4
        Alpha = 5
        Urb = 6
        Rrb = 7
    End Enum

    ''' <summary>
    ''' A value picked: its text and its number.
    ''' </summary>
    Public Class TOTEEParameter
        Public Property Text As String
        Public Property Value As Double

        Public Overrides Function ToString() As String
            Return $"{Text}: {Value:0.###}"
        End Function
    End Class

    Private ReadOnly _Language As String
    Private ReadOnly _Values As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Name = "ValuesList"}
    Private ReadOnly _OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Name = "OKButton"}
    Private ReadOnly _Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right, .Name = "CancelButton"}
    Private _SelectedParameter As TOTEEParameter

    Public Sub New(language As String)
        _Language = If(language, "")
        Size = New Size(560, 420)
        StartPosition = FormStartPosition.CenterParent
        Dim buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        buttons.Controls.Add(_OK)
        buttons.Controls.Add(_Cancel)
        Controls.Add(_Values)
        Controls.Add(buttons)
        AcceptButton = _OK
        CancelButton = _Cancel
        _Values.Columns.Add(If(IsGreek, "Περιγραφή", "Description"), 420)
        _Values.Columns.Add(If(IsGreek, "Τιμή", "Value"), 90)
        AddHandler _Values.DoubleClick, AddressOf Values_DoubleClick
        AddHandler _OK.Click, AddressOf OK_Click
    End Sub

    Private ReadOnly Property IsGreek As Boolean
        Get
            Return _Language.StartsWith("el", StringComparison.OrdinalIgnoreCase) OrElse _Language.StartsWith("gr", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>
    ''' The value chosen when the dialog closed with OK.
    ''' </summary>
    Public ReadOnly Property SelectedParameter As TOTEEParameter
        Get
            Return _SelectedParameter
        End Get
    End Property

    ''' <summary>
    ''' Lists the library's values of that kind and shows the dialog.
    ''' </summary>
    Public Overloads Function ShowDialog(what As WhatToSelect) As DialogResult
        _SelectedParameter = Nothing
        Text = what.ToString()
        _Values.BeginUpdate()
        _Values.Items.Clear()
        For Each p In GetParameters(what)
            _Values.Items.Add(New ListViewItem({p.Text, p.Value.ToString("0.###")}) With {.Tag = p})
        Next
        _Values.EndUpdate()
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' The values of that kind in the U-values library, in their order there.
    ''' </summary>
    Public Function GetParameters(what As WhatToSelect) As List(Of TOTEEParameter)
        Dim result As New List(Of TOTEEParameter)
        Dim table As DataTable = Libraries.UValues.UValues.Table("LibOpeningParameters_TOTEE").DataTable
        For Each row As DataRow In table.Select($"Parameter = {CInt(what)}", "ID ASC")
            Dim name = If(IsGreek OrElse IsDBNull(row("Name_English")) OrElse CStr(row("Name_English")) = "", row("Name"), row("Name_English"))
            result.Add(New TOTEEParameter With {.Text = If(IsDBNull(name), "", CStr(name)), .Value = If(IsDBNull(row("Value")), 0, CDbl(row("Value")))})
        Next
        Return result
    End Function

    Private Function CurrentParameter() As TOTEEParameter
        If _Values.SelectedItems.Count = 0 Then Return Nothing
        Return TryCast(_Values.SelectedItems(0).Tag, TOTEEParameter)
    End Function

    Private Sub OK_Click(sender As Object, e As EventArgs)
        Dim p = CurrentParameter()
        If p Is Nothing Then
            DialogResult = DialogResult.None
            Return
        End If
        _SelectedParameter = p
    End Sub

    Private Sub Values_DoubleClick(sender As Object, e As EventArgs)
        Dim p = CurrentParameter()
        If p Is Nothing Then Return
        _SelectedParameter = p
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
End Namespace
