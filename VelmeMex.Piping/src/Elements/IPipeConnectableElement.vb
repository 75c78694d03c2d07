' Sets out what an element must offer to join the pipe network: its pipe links, its connection
' points filtered by status and pairing, its ports, the pipes and routes attached to it, and the
' hydronic node kind it presents. IPipeConnectableWithAccessories builds on it for elements that
' carry pipe accessory lists, adding a family filter, the ports on the model and a 3D sketch drawn
' without the accessories.
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VectorDraw.Professional.vdObjects

Namespace Elements
Public Interface IPipeConnectableElement
   ReadOnly Property PipeLinks As PipeLinkCollection
   Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint)
   Function GetConnectionPorts() As IEnumerable(Of ConnectionPort)
   Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of ConnectionPipe) = Nothing) As IEnumerable(Of ConnectionPipe)
   Function GetDistinctPipeRoutes() As IEnumerable(Of PipeRoute)

   Function GetOutgoingPipes() As IEnumerable(Of ConnectionPipe)

   Function GetIncomingPipes() As IEnumerable(Of ConnectionPipe)

   Function GetPipeLink(elementPort As ConnectionPort) As PipeLink
   ReadOnly Property PipeDmin As Double

   ''' <summary>
   ''' With no fluid given, Undefined is passed; aliases such as Supply and Heating share one value,
   ''' so either gives the same answer.
   ''' </summary>
   Function GetHydronicNodeType(Optional pipefluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes
   Function GetPointTooltip(point As ConnectionPoint) As String


End Interface

Public Interface IPipeConnectableWithAccessories
   Inherits IPipeConnectableElement

   ReadOnly Property ListsWithAccessories As IEnumerable(Of PipeAccessoryCollection)
   ReadOnly Property AccessoriesFilter As IPipeAccessoryFamilyFilter
   Function GetConnectionPortsOnModel() As IEnumerable(Of ConnectionPort)
   Function GetSketch3DWithoutPipeAccessories(Document As vdDocument, selected As Boolean, AddArrows As Boolean, lAssemblyView As Boolean) As VelmeMex.Architectural.Sketches.Sketch
End Interface


End Namespace
