Partial Public MustInherit Class Application

    ''' <summary>
    ''' Ids of the maker's other Windows programs that the shared code asks about. None of them
    ''' is built from this repository, so no program here has one of these Ids.
    ''' </summary>
    Public Enum WindowsApplicationIds
        ΘέσηΑποθήκευσηΦωτισμός = -1
    End Enum

End Class
