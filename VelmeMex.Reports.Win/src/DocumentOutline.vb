''' <summary>
''' Lists which side panel the PDF viewer opens with: none, bookmarks or thumbnails.
''' </summary>
Public Enum DocumentOutline
    None
    Bookmarks
    Thumbs
End Enum
