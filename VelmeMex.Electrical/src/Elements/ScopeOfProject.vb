' Project scope: Design is 0, the default, and ImprintOnly is 1.
Namespace Elements
    Public Enum ScopeOfProject
        Design = 0
        ImprintOnly = 1
    End Enum

End Namespace
