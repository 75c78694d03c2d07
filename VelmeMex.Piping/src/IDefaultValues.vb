' Declares the project defaults the piping code reads: pump and manifold tables, two Double
' values, and a rigid pipe model, the only settable member.
Imports VelmeMex.Piping.Products

Public Interface IDefaultValues

   ReadOnly Property CirculatorPumpTable() As PumpTable
   ReadOnly Property ManifoldTable() As ManifoldTable
   ReadOnly Property BoilerRoomManifoldTable() As ManifoldTable
   ReadOnly Property CustomMadeManifoldTable() As ManifoldTable
   ReadOnly Property FFL_PRMAN() As Double
   ReadOnly Property FFL_BRMAN() As Double

   Property RigidPipeModel As PipeModel
End Interface
