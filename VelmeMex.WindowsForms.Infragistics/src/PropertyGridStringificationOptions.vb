''' <summary>
''' Settings for rendering a property tree as text: Default leaves both flags off and FullDetails
''' turns both on; the UltraTree helper reads MarkEditabilityOfProperties to decide whether to
''' append an editability marker.
''' </summary>
Public Class PropertyGridStringificationOptions
    Public IncludeTitle As Boolean = False
    Public MarkEditabilityOfProperties As Boolean = False

    Public Shared Function [Default]() As PropertyGridStringificationOptions
        Return New PropertyGridStringificationOptions()
    End Function

    Public Shared Function FullDetails() As PropertyGridStringificationOptions
        Return New PropertyGridStringificationOptions With {
            .IncludeTitle = True,
            .MarkEditabilityOfProperties = True
        }
    End Function
End Class
