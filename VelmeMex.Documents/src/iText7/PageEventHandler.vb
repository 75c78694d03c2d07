' Adapters that connect iText document events to a PDFConverter. Each handler casts the incoming
' event to PdfDocumentEvent and passes its page to the converter's OnPageEnded or OnPageStarted.
' An event of any other type causes the cast to throw.
Imports iText.Kernel.Events
Imports iText.Kernel.Pdf

Namespace iText7

    ''' <summary>
    ''' call HeaderFooter method at end of page
    ''' </summary>
    Public Class PageEndHandler
        Implements IEventHandler

        Private creator As PDFConverter

        Public Sub New(creator As PDFConverter)
            Me.creator = creator
        End Sub

        Public Sub HandleEvent(currentEvent As [Event]) Implements IEventHandler.HandleEvent
            Dim docEvent = CType(currentEvent, PdfDocumentEvent)
            creator.OnPageEnded(docEvent.GetPage())
        End Sub

    End Class

    Public Class PageStartHandler
        Implements IEventHandler

        Private creator As PDFConverter

        Public Sub New(creator As PDFConverter)
            Me.creator = creator
        End Sub

        Public Sub HandleEvent(currentEvent As [Event]) Implements IEventHandler.HandleEvent
            Dim docEvent = CType(currentEvent, PdfDocumentEvent)
            creator.OnPageStarted(docEvent.GetPage())
        End Sub

    End Class

End Namespace
