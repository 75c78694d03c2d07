''' <summary>
''' Base for section content items: subclasses supply Copy, and IsEmptyParagraph is True only for a
''' Paragraph with null, empty or whitespace text.
''' </summary>
Public MustInherit Class Element

    Public MustOverride Function Copy() As Element

    Protected Sub New()


    End Sub

    Public ReadOnly Property IsEmptyParagraph As Boolean
        Get


            If TypeOf Me Is Paragraph Then
                Return String.IsNullOrWhiteSpace(CType(Me, Paragraph).Text)
            Else
                Return False
            End If

        End Get
    End Property



End Class
