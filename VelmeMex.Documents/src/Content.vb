' Ordered list of document elements that checks each IVerifiable element as it is added. Verify
' can re-run those checks across the whole list later.
Imports System.Linq

''' <summary>
''' Content divided to Paragraphs
''' </summary>
Public Class Content
    Public ReadOnly Property Elements As List(Of Element) = New List(Of Element)

    Public Sub AddRange(elements As IEnumerable(Of Element))
        ' Elements are added one at a time, so if one fails verification, the ones before it stay
        ' in the list.
        elements.ToList().ForEach(Sub(e) Add(e))
    End Sub

    Public Sub Add(element As Element)
        ' Verify runs before the list is changed, so an element whose check throws is never
        ' stored.
        If TypeOf element Is IVerifiable Then
            DirectCast(element, IVerifiable).Verify()
        End If
        Elements.Add(element)
    End Sub

    Public Sub Clear()
        Elements.Clear()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Elements.Count
        End Get
    End Property

    Public Sub Verify()
        Elements.OfType(Of IVerifiable)().ToList().ForEach(Sub(t) t.Verify())
    End Sub

End Class
