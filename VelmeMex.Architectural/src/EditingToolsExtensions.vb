Imports System.Runtime.CompilerServices
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools

''' <summary>
''' Steps every set of editing tools takes the same way, whatever its domain.
''' </summary>
Public Module EditingToolsExtensions
    ''' <summary>
    ''' Readies an element read from another building for this one: it is initialized (when it
    ''' needs it) and its geometry is worked out again on its new floor.
    ''' </summary>
    <Extension()>
    Public Sub FinishImportedElement(tools As IEditingTools, element As Element)
        If element Is Nothing Then Exit Sub
        Dim needsInit = TryCast(element, INeedsInitialization)
        If needsInit IsNot Nothing Then needsInit.Initialize()
        element.UpdateGeometry()
    End Sub
End Module
