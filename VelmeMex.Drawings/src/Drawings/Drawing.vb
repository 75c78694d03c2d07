' Holds one named drawing: a guid identity, print settings, and the VectorDraw document kept only
' as serialized bytes. Each read of Document builds a fresh vdDocument from those bytes, and each
' write serializes the given document back. Edits to a returned document are therefore kept only
' once that document is assigned to Document again.
Imports System.Drawing
Imports System.IO
Imports VelmeMex.DataTypes
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects

Namespace Drawings
Public Class Drawing
  Implements ISerializable, INeedsInitialization

  ''' <summary>
  ''' A new instance gets a fresh guid; the setter lets a stored identity be restored.
  ''' </summary>
  Private _guid As System.Guid = System.Guid.NewGuid()
  Private _Name As New TString("", True, "", "", "", SchemaInfo.PropType.None, "")
  Private _PrintSettings As New VelmeMex.Drawings.Printing.Settings
  Private _DocumentBytes As New TByteArray(Nothing, True)

  Public Sub New()
  End Sub
  Public Sub New(Name As String)
    Me.Name = Name
  End Sub

  Public Sub Initialize() Implements INeedsInitialization.Initialize
  End Sub

  Public Property guid As System.Guid Implements ISerializable.guid
    Get
      Return _guid
    End Get
    Set(value As System.Guid)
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

  Public Property PrintSettings As VelmeMex.Drawings.Printing.Settings
    Get
      Return _PrintSettings
    End Get
    Set(value As VelmeMex.Drawings.Printing.Settings)
      _PrintSettings = value
    End Set
  End Property

  Public Property Document As vdDocument
    Get
      Dim component As New vdDocumentComponent
      Dim doc As vdDocument = component.Document
      ' Byte arrays of zero or one byte count as no saved document. In that case the result is a
      ' new document with a white background, a black foreground, and 0.2 as the default text
      ' height and dimension text height.
      If _DocumentBytes.Value.Length > 1 Then
        Dim ms As New MemoryStream(_DocumentBytes.Value)
        doc.LoadFromMemory(ms, True)
        ms.Close()
        Return doc
      Else
        doc.Palette.Background = Color.White
        doc.Palette.Forground = Color.Black
        doc.TextStyles(0).Height = 0.2
        doc.DimStyles(0).TextHeight = 0.2
        Return doc
      End If
    End Get
    Set(value As vdDocument)
      ' The stream is copied into a byte array before it is closed, so the stored bytes do not
      ' depend on the stream.
      Dim ms As MemoryStream = value.ToStream(True)
      _DocumentBytes.Value = ms.ToArray()
      ms.Close()
    End Set
  End Property
End Class
End Namespace
