''' <summary>
''' Declares SimulateLoad, a parameterless method implementers provide for unit-test load
''' simulation.
''' </summary>
Public Interface ISimulateLoadEventWhenUnitTesting
    Sub SimulateLoad()
End Interface
