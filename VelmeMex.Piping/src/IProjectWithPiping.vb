' Sets out what a project must offer the piping code: settings for pipes, risers and the hydronic
' tree, the building and units, the pipe routes and riser columns, the pipe and accessory tables,
' and default values. It also carries the actions the piping tools call on the project, such as
' constructing the hydronic tree, recalculating the network, taking a snapshot and clearing all
' elements. PipeSketchType, declared alongside, names the two ways a pipe can be drawn.
Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Calculations.Hydraulics
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.Sketches.Accessories
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Piping.Tests
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem

Public Interface IProjectWithPiping
   ReadOnly Property ApplicationID As IDs
   ReadOnly Property BuildingKind() As BuildingKind_Qs
   ReadOnly Property PipeSettings As PipeSettings
   ReadOnly Property Building As Building
   ReadOnly Property Units As Units
   ReadOnly Property PipeRoutes As IList(Of PipeRoute)
   ReadOnly Property RiserColumns As IList(Of RiserColumn)
   ReadOnly Property PipeAccessories As ExtendedList(Of PipeAccessoryTable)
   Function UnusedPipeAccessories() As List(Of PipeAccessoryTable)
   ''' <summary>
   ''' Being the Default property, it lets callers write project(tubeType) to get the list of pipe
   ''' tables for that tube type.
   ''' </summary>
   Default ReadOnly Property PipesCollection(pipeType As PipeTable.TubeType) As ExtendedList(Of PipeTable)
   Function GetSameAccessoryTable(libInstance As PipeAccessoryTable) As PipeAccessoryTable
   Function GetSameAccessoryModel(libInstance As PipeAccessoryModel) As PipeAccessoryModel
   Sub ConstructHydronicTree()
   ReadOnly Property HydronicTreeSettings As HydronicTreeSettings
   ReadOnly Property HydronicTree As HydronicTree
   ReadOnly Property DomainSpecificData As Object

   ReadOnly Property RiserSettings As RiserSettings

   Function AccessoryInUse(pipeAccessoryTable As PipeAccessoryTable) As Boolean

   ReadOnly Property DefaultValues As IDefaultValues

   ''' <summary>
   ''' The floor is optional and Nothing when omitted; each route maps to a pair of elements.
   ''' </summary>
   Function GetPipeRoutesConnectingElements(Optional f As Floor = Nothing) As Dictionary(Of PipeRoute, TSystem.Tuple(Of Element, Element))
   Function GetRiser(document As Drawings.Document) As Riser
   Function GetPipingSystemTypes() As List(Of PipingSystem.Types)

   Function GetPipeTables(systemType As PipeTable.TubeType) As IEnumerable(Of PipeTable)

   Sub AddOrResetPipeTable(pipeTable As PipeTable)
   Function TakeSnapshot() As ProjectSnapshot
   Sub ClearAllElements()

   Sub RecalculatePipeNetwork()
End Interface

Public Enum PipeSketchType
    Realistic
    SingleLine
End Enum
