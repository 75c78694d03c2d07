' Grid creation filter that shows a cell as blank when its value converts to the string "0", and
' leaves every other element to be built as usual.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class SuppressZeroValuesCreationFilter
    Implements IUIElementCreationFilter

    Public Sub AfterCreateChildElements(ByVal parent As UIElement) Implements IUIElementCreationFilter.AfterCreateChildElements

    End Sub

    Public Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean Implements IUIElementCreationFilter.BeforeCreateChildElements

        Dim textElem As TextUIElement = TryCast(parent, TextUIElement)
        If textElem IsNot Nothing Then
            Dim context As Object = textElem.GetContext(GetType(UltraGridCell))
            If TypeOf context Is UltraGridCell Then

                Dim cell As UltraGridCell = TryCast(context, UltraGridCell)
                ' Only an exact "0" matches: an integer 0 does, but a decimal 0.00 converts to
                ' "0.00" and stays visible.
                If Convert.ToString(cell.Value) = "0" Then

                    textElem.Text = ""
                    ' Returning True tells the grid the filter has handled this element, so the
                    ' default children are not created and the text stays blank.
                    Return True
                End If
            End If
        End If

        'No customization was done, childen will be created as usual.
        Return False
    End Function
End Class
