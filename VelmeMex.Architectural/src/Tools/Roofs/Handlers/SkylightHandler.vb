' Places skylights on roofs. Each mouse move and each click build creation parameters from the
' point, the toolset and the building, and an AddSkylightActionResult judges them. A move only
' returns its preview. A click whose result is OKToAdd adds the new skylight to the building's
' elements.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Undo

Namespace Tools.Roofs.Handlers
    Public Class SkylightHandler
        Inherits RoofTypeHandler

        Public Sub New(tool As RoofTool)
            MyBase.New(tool)
        End Sub

        Public Overrides Sub Reset()
            ClickedPoints.Clear()
        End Sub

        Public Overrides Sub Activate()

        End Sub

        Public Overrides Function GetActionDrawResult(point As Point) As ActionDrawResult
            Dim paras As New SkylightCreationParameters(point, tool.Toolset, Building)
            Return New AddSkylightActionResult(paras, Document).GetActionDrawResult
        End Function

        Public Overrides Sub MouseUp(point As Point)
            Dim paras As New SkylightCreationParameters(point, tool.Toolset, Building)
            Dim r = New AddSkylightActionResult(paras, Document)
            ' Any result other than OKToAdd drops the click with no message.
            If r.Result <> AddSkylightActionResult.AddSkylightResult.OKToAdd Then Exit Sub
            Dim skylight = r.GetNewSkylight
            ' Adding through a raised command makes the placement undoable.
            Dim command = New ArchElementCommand(UndoableChange.AddToList(skylight, Building.Elements), "Add skylight   ")
            RaiseUndoableCommand(command)
        End Sub

        Public Overrides ReadOnly Property Idle As Boolean
            Get
                Return True
            End Get
        End Property


    End Class
End Namespace
