Option Strict On

Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem

''' <summary>
''' Used to deep clone an ISerializable object.  Can't simply generate a new Guid from the original Guid because this
''' object may contain references to other objects, which will also need to be cloned.
''' I believe the best way to do this is to take advantage of the referential integrity on the Guids.  Serialize the object,
''' replace all instances of the original Guid with a new Guid, then deserialize it.  That's what this class does.  Hacky but
''' it gets the job done.
''' </summary>
Public Class Cloner
  Private guidReplacements As Dictionary(Of String, String)
  Private guidReplacementExceptions As HashSet(Of String)

  Private deserializer As XMLDeserializer
  Public Sub New(Optional ByVal appSpecificNewTypeNames As Dictionary(Of String, String) = Nothing)
    guidReplacements = New Dictionary(Of String, String)
    deserializer = New XMLDeserializer(appSpecificNewTypeNames, True)
  End Sub

  ''' <summary>
  ''' No referenced objects are passed, so every Guid in the serialized form gets a new value.
  ''' </summary>
  Public Function Clone(ByVal item As ISerializable) As ISerializable
    Dim serialized = XMLSerializer.Serialize(item)
    Return Clone(serialized)
  End Function

  ''' <summary>
  ''' Guids of referencedObjects keep their values, so the clone still points at those existing
  ''' objects. They are passed to the deserializer keyed by lowercase Guid, and duplicates among
  ''' them make ToDictionary throw.
  ''' </summary>
  Public Function Clone(ByVal serialized As String, ParamArray referencedObjects() As ISerializable) As ISerializable
    ' Mappings from an earlier call must not carry over, or two clones would share Guids.
    guidReplacements.Clear()
    guidReplacementExceptions = referencedObjects.Select(Function(e) e.guid.ToString).ToHashSet
    ' Works line by line on Environment.NewLine breaks. Blank lines are dropped, and every line is
    ' rejoined with a trailing newline.
    Dim ser() = serialized.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    Dim clonedSerialized As New System.Text.StringBuilder
    Dim replacedLines = ser.Select(Function(l) GetReplaced(l)).ToList
    replacedLines.ForEach(Sub(l) clonedSerialized.AppendLine(l))

    Dim s = clonedSerialized.ToString
    Dim result = deserializer.Deserialize(s, referencedObjects.ToDictionary(Function(i) i.guid.ToString.ToLowerInvariant, Function(i) i))

    Return result
  End Function

  Private Function GetReplaced(ByVal line As String) As String
    ' Only the one Guid string GetGuid returns is replaced, at every place it occurs in the line.
    ' Lines without one pass through unchanged.
    Dim gu = GuidUtil.GetGuid(line)
    ' This is a case-sensitive match against the lowercase strings built from Guid.ToString.
    If String.IsNullOrWhiteSpace(gu) OrElse guidReplacementExceptions.Contains(gu) Then
      Return line
    End If

    Dim newGuid = GetNewGuid(gu)
    Dim returnValue = line.Replace(gu, newGuid)
    Return returnValue
  End Function

  Private Function GetNewGuid(ByVal oldGuid As String) As String
    ' The same old Guid always maps to the same new Guid within one Clone call, so references
    ' between cloned objects stay consistent.
    If Not (guidReplacements.ContainsKey(oldGuid)) Then
      guidReplacements.Add(oldGuid, Guid.NewGuid.ToString)
    End If

    Return guidReplacements(oldGuid)
  End Function

End Class
