''' <summary>
''' Exposes a read-only flag reporting whether the favorites view is active.
''' </summary>
Public Interface IHasFavorites
    ReadOnly Property FavoritesView As Boolean
End Interface
