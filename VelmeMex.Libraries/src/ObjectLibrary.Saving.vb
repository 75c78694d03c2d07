Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.TSystem

Partial Public MustInherit Class ObjectLibrary

#Region " Saving "

#End Region

End Class
