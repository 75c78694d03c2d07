Imports System.Runtime.CompilerServices
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.Elements

''' <summary>
''' Names of element properties that commands change together with others (for example when a
''' floor is raised, the elements on it that keep absolute heights follow it).
''' </summary>
Public Module PropertyNames
    ''' <summary>The roof that trims a column's top.</summary>
    Public Const OwnerRoof As String = "OwnerRoof"
    Public Const Height As String = "Height"
    Public Const Elevation As String = "Elevation"
    ''' <summary>The absolute height a thermal bridge runs at.</summary>
    Public Const Invert As String = "Invert"
End Module

''' <summary>
''' Builds the undoable changes of element properties by their names.
''' </summary>
Public Module ElementChanges
    ''' <summary>
    ''' The change that sets the element's property to newValue, with its present value as the one
    ''' to undo to. Without newValue the present value is set again, which makes the element work
    ''' out what depends on it anew when the command runs. None when the element has no such
    ''' writable property.
    ''' </summary>
    <Extension()>
    Public Function CreateUndoableChanges(element As Element, propertyName As String, Optional newValue As Object = Nothing) As IEnumerable(Of UndoableChange)
        If element Is Nothing OrElse String.IsNullOrEmpty(propertyName) Then Return Enumerable.Empty(Of UndoableChange)()
        Dim prop = element.GetType().GetProperty(propertyName, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
        If prop Is Nothing OrElse Not prop.CanRead OrElse Not prop.CanWrite OrElse prop.GetIndexParameters().Length > 0 Then Return Enumerable.Empty(Of UndoableChange)()
        Dim oldValue = prop.GetValue(element, Nothing)
        Return {New UndoableChange(element, propertyName, If(newValue, oldValue), oldValue)}
    End Function
End Module
