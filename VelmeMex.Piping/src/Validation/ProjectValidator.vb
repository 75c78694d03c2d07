' Checks a piping project's pipe routes, riser columns and connection pipes, and repairs or
' deletes the inconsistent ones. Counts are reported in message boxes, which are suppressed under
' unit tests. Validate first fills missing From/To elements from each route's own lookups. It then
' removes orphan routes and riser columns, assigns a default model table, drops routes failing
' ValidFromAndToElements or joining an element to itself, and finally deletes connection pipes
' without a route along with fittings left without pipes. The class keeps only the project
' reference, and each pass works on the collections as the previous passes left them.
Imports VelmeMex.TSystem
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Validation
  ''' <summary>
  ''' Validates and fix the integrity of <see cref = "IProjectWithPiping" />.
  ''' </summary>
  Public Class ProjectValidator
    Private project As IProjectWithPiping
    ''' <summary>
    ''' Creates a new <see cref = "ProjectValidator" /> for the specified project.
    ''' </summary>
    Public Sub New(project As IProjectWithPiping)
      Me.project = project
    End Sub

    ''' <summary>
    ''' Validates the project and fix invalid situations.
    ''' </summary>
    Public Sub Validate()
      ' Missing ends are filled before the removal passes, so routes whose ends can be looked up
      ' already have them set when those passes test the routes.
      FixPipeRoutesConnectingElement()
      FixOrRemoveInvalidPipeRoutes()
    End Sub

    Private Sub FixPipeRoutesConnectingElement()
      ' prCount is only the position shown in the debug trace. repairedCount counts routes, so a
      ' route missing both ends counts once.
      Dim prCount = 0
      Dim repairedCount = 0
      For Each pipeRoute In project.PipeRoutes
        prCount += 1

        'under floor circuit router may not have initial pipes
        If pipeRoute.RouteType = PipeRoute.RouteTypes.UnderFloorCircuit AndAlso
          pipeRoute.GetPipes.Count = 0 Then Continue For

        ' A non-empty diagnostic marks the route as repaired for the summary message.
        Dim diagnostic As String = ""
        If pipeRoute.FromElement Is Nothing Then
          pipeRoute.FromElement = pipeRoute.GetFromElement(Nothing)
          diagnostic &= $"{pipeRoute.Name}.FromElement Nothing -->  {pipeRoute.FromElement}"

        End If
        If pipeRoute.ToElement Is Nothing Then
          pipeRoute.ToElement = pipeRoute.GetToElement(Nothing)
          diagnostic &= $" , {pipeRoute.Name}.ToElement Nothing --> {pipeRoute.ToElement}"

        End If

        If diagnostic <> "" Then
          repairedCount += 1
          Debug.Print($"{prCount}/{project.PipeRoutes.Count},  {diagnostic}")
        End If
      Next
      If repairedCount > 0 AndAlso Not UnitTestsUtil.InUnitTests Then _
        MsgBox($"{repairedCount} pipe routes out of a total of {project.PipeRoutes.Count} fixed with From/To element",
               MsgBoxStyle.Exclamation, "ProjectValidator.FixPipeRoutesConnectingElement()")
    End Sub

    Private Sub FixOrRemoveInvalidPipeRoutes()
      RemoveOrphanPipeRoutesAndRiserColumns()
      FixPipeRoutesWithoutModel()
      FixPipeRoutesWithoutFromOrToElement()
      RemovePipeRoutesFromAndToTheSameElement()
      RemoveConnectionPipesThatDoNotHavePipeRoute()
    End Sub

    Private Sub RemovePipeRoutesFromAndToTheSameElement()
      ' The list is a snapshot, so removing routes does not disturb the enumeration. A route
      ' qualifies when GetFromElement(Nothing) is non-null and is the same object as
      ' GetToElement(Nothing).
      Dim ShortCircuitPipeRoutes = GetShortCircuitPipeRoutes().ToList
      ShortCircuitPipeRoutes.ForEach(Sub(pr) project.PipeRoutes.Remove(pr))
      Dim processes = New List(Of String)
      If ShortCircuitPipeRoutes.Any Then processes.Add($"{ShortCircuitPipeRoutes.Count} ShortCircuit pipe routes removed")
      ' No message box appears under unit tests or when nothing was removed; the other passes use
      ' the same guard.
      If UnitTestsUtil.InUnitTests OrElse Not processes.Any Then Return
      MsgBox(String.Join(vbCrLf, processes),
         MsgBoxStyle.Exclamation, "ProjectValidator.RemovePipeRoutesFromAndToTheSameElement")
    End Sub

    Private Sub RemoveConnectionPipesThatDoNotHavePipeRoute()
      Dim CPs = project.Building.Elements.OfType(Of ConnectionPipe).ToList
      Dim CPNodes = project.Building.Elements.OfType(Of PipeFitting).ToList
      ' This list is taken before any removal, so the fitting test below still sees every removed
      ' pipe.
      Dim CPsNotWithRoute = project.Building.Elements.OfType(Of ConnectionPipe).Where(Function(p) p.PipeRoute Is Nothing).ToList
      For Each cpWithoutRoute In CPsNotWithRoute
        project.Building.Elements.Remove(cpWithoutRoute)
      Next
      ' A fitting connected to at least one removed pipe is removed only when all of its
      ' connected pipes were removed.
      Dim nodesWithoutCPs = project.Building.Elements.OfType(Of PipeFitting).
        Where(Function(f) CPsNotWithRoute.Any(Function(pipe) f.ConnectedPipes.Contains(pipe)) AndAlso
          f.ConnectedPipes.All(Function(pipe) CPsNotWithRoute.Any(Function(cp) cp Is pipe))).ToList
      ' For example, a fitting joining pipes A and B stays when only A was removed, and goes when
      ' both were. A fitting with no connected pipes fails the Any test and is kept.
      project.Building.Elements.RemoveRange(nodesWithoutCPs)

    End Sub

    Private Sub RemoveOrphanPipeRoutesAndRiserColumns()
      ' IsOrphan holds when one end is unloaded while the other is loaded, or when both lookups
      ' return the same non-null element.
      Dim OrphanPipeRoutes = GetOrphanPipeRoutes().ToList
      OrphanPipeRoutes.ForEach(Sub(pr) project.PipeRoutes.Remove(pr))
      Dim processes = New List(Of String)
      If OrphanPipeRoutes.Any Then processes.Add($"{OrphanPipeRoutes.Count} orphan pipe routes removed")
      ' Riser columns are computed after the orphan routes are gone, so a column referenced only
      ' by those routes is removed in this same pass.
      Dim OrphanRiserColumns = GetOrphanRiserColumns().ToList
      OrphanRiserColumns.ForEach(Sub(r) project.RiserColumns.Remove(r))
      If OrphanRiserColumns.Any Then processes.Add($"{OrphanRiserColumns.Count} orphan riser columns removed")
      If UnitTestsUtil.InUnitTests OrElse Not processes.Any Then Return
      MsgBox(String.Join(vbCrLf, processes),
             MsgBoxStyle.Exclamation, "ProjectValidator.RemoveOrphanPipeRoutesAndRiserColumns()")
    End Sub

    Private Function GetOrphanPipeRoutes() As IEnumerable(Of PipeRoute)
      Return project.PipeRoutes.Cast(Of PipeRoute).
        Where(Function(pr) pr.IsOrphan).ToList
    End Function
    Private Function GetShortCircuitPipeRoutes() As IEnumerable(Of PipeRoute)
      Return project.PipeRoutes.Cast(Of PipeRoute).
        Where(Function(pr) pr.IsShortCircuit).ToList
    End Function


    ''' <summary>
    ''' A column is kept while any remaining route refers to it by reference.
    ''' </summary>
    Private Function GetOrphanRiserColumns() As IEnumerable(Of RiserColumn)
      Return project.RiserColumns.
        Where(Function(r) Not project.PipeRoutes.Any(Function(pr) pr.RiserColumn Is r)).ToList
    End Function

    Private Sub FixPipeRoutesWithoutModel()
      ' A route qualifies if either Model or ModelTable is Nothing, but only ModelTable is
      ' assigned, taken from the default rigid piping system's pipe model.
      Dim RoutesWithoutModels = project.PipeRoutes.
        Where(Function(pr) pr.Model Is Nothing OrElse pr.ModelTable Is Nothing).ToList
      'set default piping system
      Dim pipingSystem = project.PipeSettings.DefaultRigidPipingSystem
      RoutesWithoutModels.ForEach(Sub(pr) pr.ModelTable = pipingSystem.PipeModel.Table)
      If UnitTestsUtil.InUnitTests OrElse Not RoutesWithoutModels.Any Then Return
      MsgBox($"Found {RoutesWithoutModels.Count} pipe routes without model And/Or model table. They were Set To the Default piping system's model and model table.",
             MsgBoxStyle.OkOnly)
    End Sub

    Private Sub FixPipeRoutesWithoutFromOrToElement()
      ' ToList collects the matching routes first, so the loop below does not enumerate the
      ' collection it removes from.
      Dim PipeRoutesWithoutFromOrToElement = project.PipeRoutes.Where(Function(pr) Not pr.ValidFromAndToElements).ToList
      'project PipeRouteList Is modified inside loop
      Dim pipeRouteNames = project.PipeRoutes.Select(Function(pr) pr.Name).ToList
      Dim distinctNames = pipeRouteNames.Distinct.ToList
      For Each pr In PipeRoutesWithoutFromOrToElement
        project.PipeRoutes.Remove(pr)
      Next
      If UnitTestsUtil.InUnitTests OrElse Not PipeRoutesWithoutFromOrToElement.Any Then Return
      MsgBox($"Found {PipeRoutesWithoutFromOrToElement.Count} pipe routes without From/To element. They were removed.",
             MsgBoxStyle.Exclamation, "ProjectValidator.FixPipeRoutesWithoutFromOrToElement()")
    End Sub

  End Class
End Namespace
