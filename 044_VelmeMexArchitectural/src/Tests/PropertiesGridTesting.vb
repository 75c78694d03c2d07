Imports System.Runtime.CompilerServices
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.WindowsForms.Infragistics

Namespace Tests
''' <summary>
''' What the tests read from the property grid of a panel: its text, the items of a combo, and a
''' check that every property shows a value. They work on the grid's tree of properties.
''' </summary>
Public Module PropertiesGridTesting

    ''' <summary>
    ''' The tree of properties inside the grid.
    ''' </summary>
    Private Function GetTree(grid As VelmeMex.WindowsForms.PropertiesGrid) As Global.Infragistics.Win.UltraWinTree.UltraTree
        Return VelmeMex.Tests.ControlTester.GetAllChildControlsFlattened(grid).OfType(Of Global.Infragistics.Win.UltraWinTree.UltraTree)().First()
    End Function

    ''' <summary>
    ''' The properties and their values as text, one per line, indented by level.
    ''' </summary>
    <Extension>
    Public Function GetTextualRepresentation(grid As VelmeMex.WindowsForms.PropertiesGrid, Optional options As PropertyGridStringificationOptions = Nothing) As String
        Return UltraTree.GetTextualRepresentation(GetTree(grid), options)
    End Function

    ''' <summary>
    ''' The data values of the combo of the property with this node key.
    ''' </summary>
    <Extension>
    Public Function GetComboItems(grid As VelmeMex.WindowsForms.PropertiesGrid, propertyName As String) As IEnumerable(Of Object)
        Return UltraTree.GetComboItems(GetTree(grid), propertyName)
    End Function

    ''' <summary>
    ''' Fails, naming them, when properties (nodes with a value cell, not categories) show no value.
    ''' </summary>
    <Extension>
    Public Sub ValidateNonEmptyProperties(grid As VelmeMex.WindowsForms.PropertiesGrid)
        Dim empty As New List(Of String)
        For Each node In UltraTree.GetAllNodesFlattened(GetTree(grid))
            If node.Nodes.Count > 0 Then Continue For
            Dim value As Object = Nothing
            Try
                value = node.Cells("Value").Value
            Catch ex As Exception
                Continue For
            End Try
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value))) Then
                empty.Add(node.Key)
            End If
        Next
        If empty.Any Then
            Throw New Microsoft.VisualStudio.TestTools.UnitTesting.AssertFailedException("Properties without a value: " & String.Join(", ", empty))
        End If
    End Sub
End Module
End Namespace
