Imports System.Collections.Generic
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.Piping.Elements

Namespace Tools
    Public Class Util
        
        ''' <summary>
        ''' Preset floor for unit tests; SelectRiserColumnTargetFloor returns it once instead of
        ''' showing the dialog.
        ''' </summary>
        Public Shared Property UnitTestsMockedFloorSelection as Floor = Nothing
        
        ''' <summary>
    	''' Show dialog and let user select a target floor for lifting or lowering risers or columns
    	''' </summary>
    	''' <param name="building">the building to show the active floor info</param>
    	''' <param name="promptTitle">the prompt message.</param>
    	''' <returns>null if user cancels the operation or the target floor to use as active floor for placing new objects</returns>
    	Public Shared Function SelectRiserColumnTargetFloor(building As Building, promptTitle As String) As Floor
            Dim comboItems As New List(Of ComboBoxIDItem)()
            For Each aFloor As Floor In building.Floors_SortedByElevation
                ' The active floor is left out because the target must be another level; the list
                ' keeps elevation order.
                If aFloor <> building.ActiveFloor Then comboItems.Add(New ComboBoxIDItem(aFloor.NameAndElevation, aFloor.guid.ToString(), aFloor))
            Next
            Using dialog As New frmSelectFromList(promptTitle, comboItems, False, "Levels\level_16.png")
                dialog.StartPosition = Windows.Forms.FormStartPosition.CenterParent
                If UnitTestsUtil.InUnitTests Then
                    if UnitTestsMockedFloorSelection IsNot Nothing then
                        Dim result as Floor = UnitTestsMockedFloorSelection 
                        ' Cleared so the preset answers only one call; later calls fall back to the
                        ' last floor.
                        UnitTestsMockedFloorSelection = Nothing
                        Return result
                    Else
                        Return building.Floors_SortedByElevation.Last()
                    End If
                Else
                    ' OK with nothing selected returns Nothing, the same as cancelling.
                    If dialog.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso dialog.SelectedComboItems.Length > 0 Then Return DirectCast(dialog.SelectedComboItems(0).Tag, Floor)
                End If
            End Using
            Return nothing
        End Function        
        
    End Class
End Namespace
