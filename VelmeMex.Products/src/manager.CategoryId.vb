Partial Public MustInherit Class Manager

    ''' <summary>
    ''' The number a product category is known by outside the program (in the online library and
    ''' in the header of a compressed ".libf" family): the value of the Categories member, so
    ''' ProductsLibrary.DecompressLibrary reads it back with CInt.
    ''' </summary>
    Public Shared Function CategoryId(ByVal category As Categories) As Integer
        Return CInt(category)
    End Function

End Class
