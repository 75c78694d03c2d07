' Records a building's element list at a moment in time. `CompareWith` hands two snapshots to
' SnapshotComparison, which orders them by TimeStamp. The names or XML of the captured elements
' can be dumped for inspection.
Imports System.Text
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Serialization

Namespace Tests
Public Class Snapshot
    Public ReadOnly Elements As IEnumerable(Of Element)
    Public ReadOnly TimeStamp As DateTime

    Public Sub New(ByVal building As Building)
        ' Copies the sequence into a new list, so elements added to or removed from the building
        ' afterwards do not change this snapshot.
        Me.Elements = New List(Of Element)(building.Elements)
        TimeStamp = DateTime.Now
    End Sub

    Public Function CompareWith(ByVal other As Snapshot) As SnapshotComparison
        Return SnapshotComparison.FromTwoSnapshots(Me, other)
    End Function

    Public ReadOnly Property ElementNames As String
        Get
            Return String.Join(", ", Me.Elements.Select(Function(e) e.Name))
        End Get
    End Property

    Public Function GetDetailedSnapshot() As String
        Dim sb As New StringBuilder
        For Each e As Element In Me.Elements
            ' The cast throws for any element that does not implement ISerializable.
            sb.Append(XMLSerializer.Serialize(CType(e, ISerializable)))
            sb.AppendLine()
        Next
        Return sb.ToString()
    End Function
End Class
End Namespace
