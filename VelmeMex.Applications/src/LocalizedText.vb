Imports System.Runtime.CompilerServices

''' <summary>
''' A text in English and Greek, in the language the application runs in:
''' L("Wall", "Τοίχος") or "Wall".L("Τοίχος").
''' </summary>
Public Module LocalizedText
    <Extension()>
    Public Function L(english As String, greek As String) As String
        Return SimpleLocalization.L(english, greek)
    End Function
End Module
