Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries

End Namespace
