Partial Public Class Grids

    ''' <summary>
    ''' Fills and reads System.Windows.Forms.ComboBox controls whose items are ComboBoxItem or ComboBoxIDItem.
    ''' </summary>
    Public Class ComboBox

    #Region "Fill"

        ''' <summary>
        ''' One ComboBoxItem per row of the view: the text from displayColumn, the number from idColumn.
        ''' </summary>
        Public Shared Sub FillCombo(combo As System.Windows.Forms.ComboBox, rows As DataView, displayColumn As String, idColumn As String, addEmptyItem As Boolean)
            combo.Items.Clear()
            If addEmptyItem Then combo.Items.Add(New ComboBoxItem("", -1))
            For Each row As DataRowView In rows
                combo.Items.Add(New ComboBoxItem(row(displayColumn).ToString(), CLng(row(idColumn))))
            Next
            If combo.Items.Count > 0 Then combo.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' One ComboBoxItem per value of the enum of selectedValue that is not below minValue, and selects selectedValue.
        ''' </summary>
        Public Shared Sub FillComboFromEnum(combo As System.Windows.Forms.ComboBox, selectedValue As [Enum], Optional minValue As Long = Long.MinValue)
            For Each v As [Enum] In [Enum].GetValues(selectedValue.GetType())
                Dim n As Long = Convert.ToInt64(v)
                If n < minValue Then Continue For
                Dim item As New ComboBoxItem(v.ToString(), n)
                combo.Items.Add(item)
                If v.Equals(selectedValue) Then combo.SelectedItem = item
            Next
        End Sub

    #End Region

    #Region "Read and select"

        ''' <summary>
        ''' The number behind the selected ComboBoxItem, or -1 when none is selected.
        ''' </summary>
        Public Shared Function GetComboItemData(combo As System.Windows.Forms.ComboBox) As Long
            Dim item = TryCast(combo.SelectedItem, ComboBoxItem)
            If item Is Nothing Then Return -1
            Return item.ItemData
        End Function

        ''' <summary>
        ''' Selects the ComboBoxItem whose number is itemData; with none, the selection stays.
        ''' </summary>
        Public Shared Sub SetComboboxSelectedIndex(combo As System.Windows.Forms.ComboBox, itemData As Long)
            For i As Integer = 0 To combo.Items.Count - 1
                Dim item = TryCast(combo.Items(i), ComboBoxItem)
                If item IsNot Nothing AndAlso item.ItemData = itemData Then
                    combo.SelectedIndex = i
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' Selects the ComboBoxIDItem whose ID is id; with none, the selection stays.
        ''' </summary>
        Public Shared Sub SetComboboxSelectedID(combo As System.Windows.Forms.ComboBox, id As String)
            For i As Integer = 0 To combo.Items.Count - 1
                Dim item = TryCast(combo.Items(i), ComboBoxIDItem)
                If item IsNot Nothing AndAlso item.ID = id Then
                    combo.SelectedIndex = i
                    Return
                End If
            Next
        End Sub

    #End Region

    End Class

End Class
