Imports System.Runtime.CompilerServices

''' <summary>
''' Extension methods for types.
''' </summary>
Public Module TypeExtensions

    ''' <summary>
    ''' True when the type is <paramref name="other"/>, derives from it or implements it.
    ''' </summary>
    <Extension>
    Public Function IsA(type As Type, other As Type) As Boolean
        Return other.IsAssignableFrom(type)
    End Function

End Module
