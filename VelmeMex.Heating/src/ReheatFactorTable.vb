''' <summary>
''' Example of a reheat factor table:
'''         Βαριά Μισοβαριά Ελαφριά Επίπεδη στέγη
''' κ = 0.05  1.03    1.02      1.01    1.00
''' κ = 0.10  1.06    1.04      1.03    1.00
''' κ = 0.15  1.09    1.07      1.05    1.00
''' κ = 0.20  1.12    1.10      1.07    1.00
''' κ = 0.25  1.15    1.12      1.09    1.00
''' κ = 0.30  1.18    1.15      1.11    1.00
''' κ = 0.35  1.21    1.17      1.13    1.00
''' κ = 0.40  1.24    1.19      1.15    1.00
''' 
''' The above table is actually represented internally in the corresponding data
''' structure as: 
''' 
''' Columns = {"Βαριά", "Μισοβαριά", "Ελαφριά", "Επίπεδη στέγη"}
''' double[,] Values = {{1.03, 1.02,   1.01,   1.00}, 
'''                     {1.06, 1.04,   1.03,   1.00}, 
'''                     {1.09, 1.07,   1.05,   1.00}, 
'''                     {1.12, 1.10,   1.07,   1.00}, 
'''                     {1.15, 1.12,   1.09,   1.00}, 
'''                     {1.18, 1.15,   1.11,   1.00}, 
'''                     {1.21, 1.17,   1.13,   1.00}, 
'''                     {1.24, 1.19,   1.15,   1.00}}
''' </summary>
Public Class ReheatFactorTable

  Public Title As String
  Public Values As Double(,)
  Public Columns As Column()

  ''' <summary>
  ''' The first line must be a tab-separated header row and each later line a row of numbers. Trim
  ''' drops the surrounding blank lines so that rows(0) is the header, and lines are split on
  ''' Environment.NewLine, so the text must use that line ending.
  ''' </summary>
  Protected Sub New(title As String, stringifiedValues As String)
    Dim rows As String() = _
      stringifiedValues.Trim.Split(New String() {Environment.NewLine}, _
                                   StringSplitOptions.None)
    Me.Columns = GetColumns(rows(0))
    Me.Values = GetValues(rows.Skip(1).ToArray)
    Me.Title = title
  End Sub

  ''' <summary>
  ''' The column count comes from the first data row: a later row with fewer numbers throws an index
  ''' error, and extra numbers are ignored. Numbers are split on spaces and parsed with the
  ''' invariant culture, so "1.03" reads as 1.03 in any locale.
  ''' </summary>
  Private Function GetValues(rows As String()) As Double(,)
    Dim colCount As Integer = _
      rows.First.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Length
    Dim result(rows.Length - 1, colCount - 1) As Double
    For i As Integer = 0 To rows.Length - 1
      Dim r As String = rows(i)
      Dim vals As String() = _
        r.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
      Dim values As Double() = _
        vals.Select(Function(v) Double.Parse(v, System.Globalization.CultureInfo.InvariantCulture)).ToArray
      For j As Integer = 0 To colCount - 1
        result(i, j) = values(j)
      Next
    Next
    Return result
  End Function

  Private Function GetColumns(headerRow As String) As Column()
    Dim headers As String() = headerRow.Split(New Char() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
    Return headers.Select(Function(h) New Column(h)).ToArray
  End Function

  Public Class Column
    Public Name As String
    Public Value As Double
    Friend Sub New(header As String)
      ' A header such as "κ = 0.05" gives Name "κ" and Value 0.05, taking only the first
      ' space-separated token after "=" so that a trailing unit is dropped; a plain header keeps
      ' Value at 0.
      If header.Contains("=") Then
        Dim headerAndValue As String() = header.Split(New Char() {"="c})
        Name = headerAndValue(0).Trim 'κ
        Value = Double.Parse(headerAndValue(1).Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)(0), System.Globalization.CultureInfo.InvariantCulture)
      Else
        Name = header 'Heavy, Light, Rough, no-need
      End If
    End Sub
  End Class

End Class
