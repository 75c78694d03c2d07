Imports System.ComponentModel
Imports VelmeMex.GeometryExtensions
Imports VelmeMex.Math.Util
Imports VelmeMex.UnitsExtensions

Namespace Elements
  ''' <Summary>Provides extension methods for the <see cref = "PipeRoute" /> class.</Summary>
  Public Module PipeRouteExtensions
    ''' <summary>
    ''' Gets a value indicating whether this <see cref = "PipeRoute" /> isconnected to other element with a single connection.</summary>
    ''' <returns>
    ''' <c>True</c> if this instance is orphan; otherwise, <c>False</c>.</returns>
    <Global.System.Runtime.CompilerServices.Extension, Browsable(False)>
    Public Function IsOrphan(ByVal pipeRoute As PipeRoute) As Boolean
      ' Orphan means exactly one end loaded and the other unloaded, or both ends resolving to one
      ' element; the last clause equals IsShortCircuit, so every short-circuit route is also
      ' orphan.
      Return (pipeRoute.IsFromElementUnloaded AndAlso
              pipeRoute.IsToElementLoaded) OrElse
             (pipeRoute.IsToElementUnloaded AndAlso
              pipeRoute.IsFromElementLoaded) OrElse
              (pipeRoute.GetFromElement(Nothing) IsNot Nothing _
              AndAlso pipeRoute.GetFromElement(Nothing) Is pipeRoute.GetToElement(Nothing))
    End Function

    ''' <summary>
    ''' Gets a value indicating whether this <see cref = "PipeRoute" /> connects the same args.Element through From and To.
    ''' </summary>
    ''' <returns>
    ''' <c>True</c> if it is short circuit; otherwise, <c>False</c>.
    ''' </returns>
    <Global.System.Runtime.CompilerServices.Extension, Browsable(False)>
    Public Function IsShortCircuit(ByVal pipeRoute As PipeRoute) As Boolean
      ' The Nothing check is required because Nothing Is Nothing is True, so two missing ends
      ' would otherwise count as one element.
      Return pipeRoute.GetFromElement(Nothing) IsNot Nothing AndAlso pipeRoute.GetFromElement(Nothing) Is pipeRoute.GetToElement(Nothing)
    End Function
  End Module
End Namespace
