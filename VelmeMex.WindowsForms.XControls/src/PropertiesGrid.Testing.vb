Option Strict Off
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' The grid as tests and hosts read it back: the pin switch of its toolbar, its content as text,
''' the items of a property's combo, and a check that every property shows a value.
''' </summary>
Partial Public Class PropertiesGrid

    ''' <summary>
    ''' Whether the toolbar shows the Pinned switch (hidden by default).
    ''' </summary>
    Public Property PinButtonVisible As Boolean
        Get
            Return _pinButton IsNot Nothing AndAlso _pinButton.SharedProps.Visible
        End Get
        Set(value As Boolean)
            If _pinButton IsNot Nothing Then _pinButton.SharedProps.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The state of the Pinned switch: checked while the host keeps the grid shown.
    ''' </summary>
    Public Property PinButtonChecked As Boolean
        Get
            Return _pinButton IsNot Nothing AndAlso _pinButton.Checked
        End Get
        Set(value As Boolean)
            If _pinButton IsNot Nothing Then _pinButton.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' The categories and properties with their values, one a line, indented by level (see
    ''' Infragistics.UltraTree.GetTextualRepresentation).
    ''' </summary>
    Public Function GetTextualRepresentation(Optional options As Global.VelmeMex.WindowsForms.Infragistics.PropertyGridStringificationOptions = Nothing) As String
        Return Infragistics.UltraTree.GetTextualRepresentation(ultraTree1, options)
    End Function

    ''' <summary>
    ''' The data values offered by the combo of the property with this key.
    ''' </summary>
    Public Function GetComboItems(propertyName As String) As IEnumerable(Of Object)
        Return Infragistics.UltraTree.GetComboItems(ultraTree1, propertyName)
    End Function

    ''' <summary>
    ''' Throws when a property (a node that is no category and no sub-object) shows no value, naming
    ''' those properties.
    ''' </summary>
    Public Sub ValidateNonEmptyProperties()
        Dim empty As New List(Of String)
        For Each node As UltraTreeNode In AllNodes()
            Dim pd = TryCast(node.Tag, PropData)
            If pd Is Nothing OrElse pd.EditorType = EditorTypes.SubObject Then Continue For
            Dim value = node.Cells("Value").Value
            If value Is Nothing OrElse String.IsNullOrWhiteSpace(value.ToString) Then empty.Add(node.Key)
        Next
        If empty.Count > 0 Then Throw New InvalidOperationException("Properties without a value: " & String.Join(", ", empty))
    End Sub
End Class
