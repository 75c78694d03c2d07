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
End Enum
End Namespace
