' Notifications raised by the Dirty setter on each change or save.
Partial Public MustInherit Class ObjectLibrary

#Region " Events "
    Event LibraryChanged()
    Event LibrarySaved()
#End Region

End Class
