''' <summary>
''' A reference to another serializable object. The serializer writes only the guid of
''' <see cref="Obj"/>, and the deserializer links it back to the object with that guid.
''' </summary>
Public Class ObjectReference

    ''' <summary>
    ''' The referenced object; Nothing for an empty reference, which is not written.
    ''' </summary>
    Public Property Obj As ISerializable

End Class
