Imports VelmeMex
Namespace Global.ColorsConstants

End Namespace
