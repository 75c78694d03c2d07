Namespace Elements
''' <summary>
''' Returned by IPipeConnectableElement.GetHydronicNodeType, where the result can vary with the
''' pipe's running fluid.
''' </summary>
Public Enum HydronicNodeTypes
   Generator 'The nodes of the network considered as the starting nodes (water source) 
   Union     'A node that connects three or more pipes in a pipe network
   Junction  'A simple node in a pipe network that connects exactly two pipes
   EmitterOrFixture 'A node where an end-use plumbing fixture or heating/cooling emitter is located
   LoopEmitter
   StopEnd   'A node at the end of a branch without any other elements connected except a cap-plug
   NotConsider  'these nodes properties are not considered for Hydraulics calculations
   ' Kinds the heating elements report for themselves.
   Normal       'An ordinary consumer node: an emitter or a generator on its own route
   Distributor  'A node that hands the flow on to several routes, such as a buffer tank
   AirConditioner 'The water side of an air conditioner
   Source       'A heat source fed by a consumer circuit, balanced as if it were a consumer
End Enum
End Namespace
