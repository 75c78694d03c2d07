Namespace Elements

    ' The localized texts of each grouping (installation methods, correction factors) are kept in
    ' a resource file named after the class, as the other elements name theirs.

    Partial Public Class GroupingBS7671
        Private Const ResexFile As String = "Electrical.Elements.GroupingBS7671"
    End Class

    Partial Public Class GroupingHD384
        Private Const ResexFile As String = "Electrical.Elements.GroupingHD384"
    End Class

    Partial Public Class GroupingIEC60364
        Private Const ResexFile As String = "Electrical.Elements.GroupingIEC60364"
    End Class

    Partial Public Class GroupingIEC60502_2
        Private Const ResexFile As String = "Electrical.Elements.GroupingIEC60502_2"
    End Class

End Namespace
