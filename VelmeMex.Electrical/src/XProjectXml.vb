Imports System.Runtime.CompilerServices
Imports System.Xml
Imports VelmeMex.DataTypes

''' <summary>
''' Writes an object field by field as XML, in the order its Serialize method calls it. Elements
''' are opened with BeginElement and closed with EndElement; each typed field (TString, TInteger,
''' TBoolean) becomes one FIELD element with its value in the VALUE attribute. The whole stream is
''' one XPROJECT root element, closed by Close.
''' </summary>
Public Class XProjectXmlWriter
    Implements IDisposable

    Private ReadOnly _Writer As XmlWriter

    Public Sub New(ByVal output As IO.Stream)
        Me.New(XmlWriter.Create(output, New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)}))
    End Sub

    Public Sub New(ByVal writer As XmlWriter)
        _Writer = writer
        _Writer.WriteStartDocument()
        _Writer.WriteStartElement("XPROJECT")
    End Sub

    Public Sub BeginElement(ByVal name As String)
        _Writer.WriteStartElement(name)
    End Sub

    Public Sub EndElement()
        _Writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes an attribute of the element just begun, with the value's invariant text (a Guid as
    ''' its usual "D" form).
    ''' </summary>
    Public Sub AppendAttributeLongSimple(ByVal name As String, ByVal value As Object)
        _Writer.WriteAttributeString(name, If(value Is Nothing, "", Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)))
    End Sub

    ''' <summary>One FIELD element holding the value.</summary>
    Public Sub WriteField(ByVal value As Object)
        BeginElement("FIELD")
        AppendAttributeLongSimple("VALUE", value)
        EndElement()
    End Sub

    ''' <summary>Closes the root element and flushes the output.</summary>
    Public Sub Close()
        _Writer.WriteEndElement()
        _Writer.WriteEndDocument()
        _Writer.Flush()
        _Writer.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _Writer.WriteState <> WriteState.Closed Then Close()
    End Sub
End Class

''' <summary>
''' Reads back what XProjectXmlWriter wrote, element by element in document order, so a
''' DeSerialize method reads its fields in the order Serialize wrote them.
''' </summary>
Public Class XProjectXmlReader
    Private ReadOnly _Elements As New Queue(Of XmlElement)

    Public Sub New(ByVal input As IO.Stream)
        Dim doc As New XmlDocument
        doc.Load(input)
        For Each node As XmlNode In doc.DocumentElement.SelectNodes(".//*")
            _Elements.Enqueue(CType(node, XmlElement))
        Next
    End Sub

    ''' <summary>
    ''' Takes the next element, which must be named name (case-insensitive); otherwise the stream
    ''' is out of step with the reading code and an InvalidDataException is thrown.
    ''' </summary>
    Public Function ReadElement(ByVal name As String) As XProjectXmlElement
        If _Elements.Count = 0 Then Throw New IO.InvalidDataException($"Element {name} expected, end of data found.")
        Dim e As XmlElement = _Elements.Dequeue
        If Not String.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase) Then Throw New IO.InvalidDataException($"Element {name} expected, {e.Name} found.")
        Return New XProjectXmlElement(e)
    End Function

    ''' <summary>The VALUE of the next FIELD element.</summary>
    Public Function ReadField() As String
        Dim e = ReadElement("FIELD")
        Return If(e.Attributes.Count > 0, e.Attributes(0).Value, "")
    End Function
End Class

''' <summary>An element read by XProjectXmlReader: its name and attributes in written order.</summary>
Public Class XProjectXmlElement
    Public ReadOnly Property Name As String
    Public ReadOnly Property Attributes As New List(Of XProjectXmlAttribute)

    Public Sub New(ByVal e As XmlElement)
        Name = e.Name
        For Each a As XmlAttribute In e.Attributes
            Attributes.Add(New XProjectXmlAttribute(a.Name, a.Value))
        Next
    End Sub
End Class

''' <summary>An attribute read by XProjectXmlReader, with its value as text or as a Guid.</summary>
Public Class XProjectXmlAttribute
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As String

    Public Sub New(ByVal name As String, ByVal value As String)
        Me.Name = name
        Me.Value = value
    End Sub

    Public ReadOnly Property ValueGUID As Guid
        Get
            Return Guid.Parse(Value)
        End Get
    End Property
End Class

''' <summary>
''' Serialize and DeSerialize of the typed fields through XProjectXmlWriter and XProjectXmlReader:
''' each field is one FIELD element with its value written in the invariant culture.
''' </summary>
Public Module XProjectXmlFields
    <Extension>
    Public Sub Serialize(ByVal field As TString, ByVal writer As XProjectXmlWriter)
        writer.WriteField(field.Value)
    End Sub
    <Extension>
    Public Sub Serialize(ByVal field As TInteger, ByVal writer As XProjectXmlWriter)
        writer.WriteField(field.Value)
    End Sub
    <Extension>
    Public Sub Serialize(ByVal field As TBoolean, ByVal writer As XProjectXmlWriter)
        writer.WriteField(field.Value)
    End Sub
    <Extension>
    Public Sub DeSerialize(ByVal field As TString, ByVal reader As XProjectXmlReader)
        field.Value = reader.ReadField()
    End Sub
    <Extension>
    Public Sub DeSerialize(ByVal field As TInteger, ByVal reader As XProjectXmlReader)
        field.Value = Integer.Parse(reader.ReadField(), Globalization.CultureInfo.InvariantCulture)
    End Sub
    <Extension>
    Public Sub DeSerialize(ByVal field As TBoolean, ByVal reader As XProjectXmlReader)
        field.Value = Boolean.Parse(reader.ReadField())
    End Sub
End Module
