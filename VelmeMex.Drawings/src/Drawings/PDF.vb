' Converts a DWG drawing embedded as a manifest resource into PDF bytes. The resource stream is
' loaded into a fresh VectorDraw document, which is saved under a temporary .pdf name. That file
' is read back into memory, and both temporary files are then deleted.
Imports System.IO
Imports System.Reflection

Imports VectorDraw.Professional.Components
Imports VectorDraw.Geometry
Imports vdxFcnv

Namespace Drawings
    Public Class PDF

        Public Shared Function DwgResourceToPdf(assembly As Assembly, ByVal resourceName As String) As Byte()
            Dim stream As Stream = assembly.GetManifestResourceStream(resourceName)
            Dim vdcmp As New vdDocumentComponent()
            Using stream
                Dim result = ConversionUtilities.LoadFromStream(vdcmp.Document, stream, ".dwg")
            End Using
            ' GetTempFileName creates an empty file. The PDF goes to that name plus .pdf, so both
            ' paths are deleted once the bytes are read.
            Dim tempBase As String = System.IO.Path.GetTempFileName()
            Dim tempfile As String = $"{tempBase}.pdf"
            Dim result2 = vdcmp.Document.SaveAs(tempfile)
            Dim fileBytes As Byte() = IO.File.ReadAllBytes(tempfile)
            IO.File.Delete(tempfile)
            IO.File.Delete(tempBase)
            Return fileBytes
        End Function

    End Class
End Namespace
