''' <summary>
''' Contract for content filled on demand by FillContent, reporting progress through
''' FillStatusChanged.
''' </summary>
Public Interface IDeferredProduction
    Sub FillContent()
    Event FillStatusChanged(status As String, noOfActions As Integer, currentAction As Integer)
End Interface
