Option Strict On

Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports System.IO
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.Xml
Imports VelmeMex.Reflection
Imports System.Linq

''' <summary>
''' For verifying that a change in design does not impact serialization backwards-capatibility.
''' 
''' NOTE: Verification will fail if a deprecated object has a Guid that is referenced from another object.  In that case,
''' simply verify that the new Guids referenced are identical.  This is because the deserialization process makes new Guids
''' for deprecated objects, effectively throwing those away.
''' </summary>
Public Class SerializationMigrationTester
  ''' <summary>
  ''' Key=original type name
  ''' Value=new type name
  ''' </summary>
  Private typeReplacements As Dictionary(Of String, String)

  ''' <summary>
  ''' Runs on each deserialized object before it is written out again, in both the old and the new
  ''' path.
  ''' </summary>
  Private preserialize As Action(Of Object)

  Public Event ProgressChanged(ByVal status As String)

  ''' <param name="preserialize">If set, handle necessary verification in this code.</param>
  Public Sub New(ByVal typeReplacements As Dictionary(Of String, String), Optional ByVal preserialize As Action(Of Object) = Nothing)
    Me.typeReplacements = typeReplacements
    Me.preserialize = preserialize
  End Sub

  ''' <summary>
  ''' Test every property.
  ''' </summary>
  Public Shared Sub Test(obj As ISerializable)
    ' Passes only if the new serializer's output, after one deserialize/serialize round trip,
    ' matches the old serializer's output exactly.
    Dim oldSerializer As New OldXMLSerializer

    Dim oldFilename As String = System.IO.Path.GetTempFileName
    Dim newFilename = System.IO.Path.GetTempFileName
    Try
      oldSerializer.ObjectToXML(oldFilename, obj)
      Dim s As New XMLSerializer
      XMLSerializer.SerializeToXml(obj, newFilename)

      Dim d As New XMLDeserializer

      Dim newObj = d.DeserializeFromXml(newFilename)
      ' Overwrites the first new output, so the comparison covers the round trip and not just direct
      ' serialization.
      XMLSerializer.SerializeToXml(newObj, newFilename)

      Dim comp As New TSystem.Xml.Comparison(oldFilename, newFilename)
      Assert.IsTrue(comp.AreIdentical)
    Finally
      File.Delete(oldFilename)
      File.Delete(newFilename)
    End Try

  End Sub

  ''' <summary>
  ''' Test a file that, when serialized to Xml, can be deserialized.
  ''' </summary>
  Public Sub TestFile(ByVal filename As String)
    RaiseEvent ProgressChanged(String.Format("Testing good file: {0}", filename))

    Dim originalNewGuids() = GuidUtil.ExtractAllGuidsFrom(filename)

    Dim oldXml = ReserializeOld(filename)
    Dim oldGuids() = GuidUtil.ExtractAllGuidsFrom(oldXml)

    Dim newXml = ReserializeNew(filename)
    Dim newGuids() = GuidUtil.ExtractAllGuidsFrom(newXml)

    ' Guids that appear in the old output but not in the input were created during old
    ' deserialization, so they are excluded. For example, input A,B and old output A,B,C means C
    ' is ignored.
    Dim guidsToIngore() = oldGuids.Except(originalNewGuids).ToArray

    ' The ignore list mixes Guid strings with field names.
    Dim c = New Comparison(oldXml, newXml, guidsToIngore.Concat(GetFieldNamesToIgnore).ToArray)
    Assert.IsTrue(c.AreIdentical)
  End Sub

  Public Sub TestBadFile(ByVal filename As String)
    RaiseEvent ProgressChanged(String.Format("Testing bad file: {0}", filename))

    ' Both the old and the new path must reject the file with XMLDeserializeException.
    Assert.ThrowsException(Of XMLDeserializeException)(Sub() ReserializeOld(filename))
    Assert.ThrowsException(Of XMLDeserializeException)(Sub() ReserializeNew(filename))

  End Sub

  ''' <summary>
  ''' Some properties aren't correctly deserialized. These aren't used and are fixed in new code.
  ''' Exclude them from comparisons.
  ''' </summary>
  Private Function GetFieldNamesToIgnore() As String()
    Return (New String() _
      {
      "ElectricianDate",
          "OriginalSignatureDate",
          "CustomDate"
      }).ToArray
  End Function

  Public Sub TestAllFiles(ByVal files As IEnumerable(Of String))
    For Each filename In files
      TestFile(filename)
    Next
  End Sub

  Public Sub TestAllBadFiles(ByVal files As IEnumerable(Of String))
    For Each filename In files
      TestBadFile(filename)
    Next
  End Sub

  Private Function ReserializeOld(ByVal filename As String) As String
    ' The second line must hold the root element with type="...". For a file with fewer lines,
    ' Single throws.
    Dim className = File.ReadLines(filename).Skip(1).Take(1).Single
    ' For example, <Root type="A.B"> yields A.B, since Substring(6) skips past type=". Without
    ' "type=", IndexOf returns -1 and Substring throws.
    Dim typeName = className.Substring(className.IndexOf("type=")).Substring(6).Replace("""", "").Replace(">", "")

    Dim typeHandler As New TypeHandler(typeReplacements)
    Dim ost = typeHandler.GetObjectType(typeName)

    Dim obj As ISerializable = Nothing
    ' The type needs a parameterless constructor and must implement ISerializable.
    obj = DirectCast(Activator.CreateInstance(ost), ISerializable)

    Dim oldSerializer As New OldXMLSerializer(typeReplacements)

    oldSerializer.XMLToObject(filename, obj)

    If preserialize IsNot Nothing Then
      preserialize(obj)
    End If

    ' Output names come only from the input's short name. Same-named inputs from different
    ' folders, or repeated runs, overwrite each other.
    Dim outputFilename = GetOutputFilename(filename, " - old")
    oldSerializer.ObjectToXML(outputFilename, obj)
    Return outputFilename
  End Function

  Private Function ReserializeNew(ByVal filename As String) As String
    Dim d As New XMLDeserializer(typeReplacements, True)
    Dim newObj = d.DeserializeFromXml(filename)

    If preserialize IsNot Nothing Then
      preserialize(newObj)
    End If

    Dim s As New XMLSerializer

    Dim outputFilename = GetOutputFilename(filename, " - new")
    XMLSerializer.SerializeToXml(newObj, outputFilename)
    Return outputFilename
  End Function

  Private Function GetOutputFilename(ByVal filename As String, ByVal suffix As String) As String
    Dim testDir = "C:\temp\serialization-tests\"
    If Not Directory.Exists("c:\temp") Then
      Directory.CreateDirectory("c:\temp")
    End If

    If Not Directory.Exists(testDir) Then
      Directory.CreateDirectory(testDir)
    End If
    Dim fi As New FileInfo(filename)
    Dim shortName = fi.Name
    ' A name without a dot gives -1 here, and Insert throws. For example, "job.xml" becomes "job -
    ' old.xml".
    Dim lastDot = shortName.LastIndexOf("."c)
    Dim newName = shortName.Insert(lastDot, suffix)

    Dim outputFilename = testDir & newName
    Return outputFilename
  End Function

End Class
