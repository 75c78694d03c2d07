''' <summary>
''' Contract for objects that check their own consistency through Verify.
''' </summary>
Public Interface IVerifiable
    Sub Verify()
End Interface
