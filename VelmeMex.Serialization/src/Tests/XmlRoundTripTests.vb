' Checks that a small object graph survives the XML round trip, once through a file and once
' through text read as a list. RoundTripRoom and RoundTripWall are the fixtures: each keeps its
' values in typed wrapper fields and carries its own guid, and the room's MainWall is an
' ObjectReference that points at one of its walls. After reading, the tests compare values and
' also check object identity, so the reference must resolve to the wall that was read back.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.DataTypes

Namespace Tests

    ''' <summary>
    ''' An object written with XMLSerializer and read back with XMLDeserializer comes back with
    ''' its guid, its values, its list and its reference into that list.
    ''' </summary>
    <TestClass>
    Public Class XmlRoundTripTests

        <TestMethod>
        Public Sub SerializeThenDeserializeGivesTheSameObject()
            ' The non-ASCII name checks that text encoding survives. The fractional area is
            ' compared with a tolerance because it is a Double.
            Dim room As New RoundTripRoom With {.Name = "Σαλόνι", .Area = 23.75, .Heated = True}
            room.Walls.Add(New RoundTripWall With {.Name = "North"})
            room.Walls.Add(New RoundTripWall With {.Name = "South"})
            ' Pointing at the second wall, not the first, lets the test tell a correct link apart
            ' from one that simply lands on the first item.
            room.MainWall = room.Walls(1)

            ' GetTempFileName creates an empty file. The Finally block deletes it even when an
            ' assert fails.
            Dim filename As String = IO.Path.GetTempFileName
            Try
                XMLSerializer.SerializeToXml(room, filename)
                Dim deserializer As New XMLDeserializer
                Dim read = CType(deserializer.DeserializeFromXml(filename), RoundTripRoom)

                Assert.AreEqual(0, deserializer.Errors.Count)
                Assert.AreEqual(room.guid, read.guid)
                Assert.AreEqual("Σαλόνι", read.Name)
                Assert.AreEqual(23.75, read.Area, 0.000001)
                Assert.IsTrue(read.Heated)
                CollectionAssert.AreEqual({"North", "South"}, read.Walls.Select(Function(w) w.Name).ToArray)
                ' AreSame rather than AreEqual: MainWall must be the very wall object inside the
                ' read list, not a separate copy of it.
                Assert.AreSame(read.Walls(1), read.MainWall)
            Finally
                IO.File.Delete(filename)
            End Try
        End Sub

        <TestMethod>
        Public Sub ListReadAgainstReferencedObjects_LinksInsideWhatItReads()
            Dim room As New RoundTripRoom With {.Name = "Σαλόνι"}
            room.Walls.Add(New RoundTripWall With {.Name = "North"})
            room.MainWall = room.Walls(0)

            Dim text = XMLSerializer.Serialize(New List(Of ISerializable) From {room})
            ' The serializer's ReferencedObjects is passed in. The assert below still requires the
            ' link to resolve to the wall inside the list just read.
            Dim read = CType(New XMLDeserializer().DeserializeAsList(Of ISerializable)(text, XMLSerializer.ReferencedObjects)(0), RoundTripRoom)

            Assert.AreSame(read.Walls(0), read.MainWall)
        End Sub

    End Class

    Public Class RoundTripRoom
        Implements ISerializable

        ''' <summary>
        ''' Each new instance gets a fresh guid, so the equality checked in the first test can only
        ''' pass if the round trip restores the stored guid.
        ''' </summary>
        Private _guid As Guid = Guid.NewGuid
        Private _Name As New TString("")
        Private _Area As New TDouble(0)
        Private _Heated As New TBoolean(False)
        Private _Walls As New TList(Of RoundTripWall)
        ''' <summary>
        ''' An ObjectReference makes MainWall a link to a wall held in Walls, rather than a second
        ''' owned wall.
        ''' </summary>
        Private _MainWall As New ObjectReference

        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property
        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
            End Set
        End Property
        Public Property Area As Double
            Get
                Return _Area.Value
            End Get
            Set(value As Double)
                _Area.Value = value
            End Set
        End Property
        Public Property Heated As Boolean
            Get
                Return _Heated.Value
            End Get
            Set(value As Boolean)
                _Heated.Value = value
            End Set
        End Property
        Public ReadOnly Property Walls As TList(Of RoundTripWall)
            Get
                Return _Walls
            End Get
        End Property
        Public Property MainWall As RoundTripWall
            Get
                ' The cast yields Nothing while the reference points at no object.
                Return CType(_MainWall.Obj, RoundTripWall)
            End Get
            Set(value As RoundTripWall)
                _MainWall.Obj = value
            End Set
        End Property
    End Class

    Public Class RoundTripWall
        Implements ISerializable

        Private _guid As Guid = Guid.NewGuid
        Private _Name As New TString("")

        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property
        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
            End Set
        End Property
    End Class

End Namespace
