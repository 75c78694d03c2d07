' Overridable hooks for loading library content from a DataSet; the base versions do nothing, so
' derived libraries supply the import.
Imports VelmeMex.TSystem
Imports VelmeMex.Data
Imports System.Data

Partial Public MustInherit Class ObjectLibrary

#Region "Import Export"
    Public Overridable Sub AddFromDataset(ByVal ds As DataSet, ByVal lReplaceExisting As Boolean)

    End Sub

    Public Overridable Sub AddFromVB6Dataset(ByVal ds As DataSet, ByVal lReplaceExisting As Boolean)

    End Sub
#End Region
End Class
