' Concatenates two in-memory PDFs into a new one with iText's PdfMerger, putting every page of the
' first before every page of the second.
Imports System.IO
Imports iText.Kernel.Pdf
Imports iText.Kernel.Utils

Public Class PdfUtils
    Shared Function Merge(a As Byte(), b As Byte()) As Byte()
        Dim Result As New MemoryStream()
        Dim finalPdfD As New PdfDocument(New PdfWriter(Result))

        Dim merger As New PdfMerger(finalPdfD)

        Dim t = New PdfDocument(New PdfReader(New MemoryStream(a)))
        merger.Merge(t, 1, t.GetNumberOfPages())
        Dim n = New PdfDocument(New PdfReader(New MemoryStream(b)))
        merger.Merge(n, 1, n.GetNumberOfPages())

        t.Close()
        n.Close()
        ' Closing the target finishes writing into Result; MemoryStream.ToArray still works after
        ' the stream is closed.
        finalPdfD.Close()

        Return Result.ToArray()
    End Function
End Class
