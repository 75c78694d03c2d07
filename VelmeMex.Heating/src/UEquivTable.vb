' Serves as the base for the equivalent-U tables: it parses a text table into a header of Column
' objects and a grid of Doubles, and exposes the grid with or without its first column. The header
' row is split on tabs and each data row on spaces, so the text must keep that layout.
Imports System.Data
Imports VelmeMex.Math
Imports VelmeMex.Data
Public MustInherit Class UEquivTable
   Public Title As String
   Public Values As Double(,)
   Public Columns As Column()
   Public Explanation As String
   Public Interpolation As Interpolation
   Protected Const t As String = vbTab

   Public MustOverride Function ToDataTable() As DataTable

   Protected Sub New(title As String, stringifiedValues As String)
      ' Trim drops the factory strings' leading line break so that the first row is the header;
      ' because the split is on Environment.NewLine, the text's line breaks must match the
      ' platform's.
      Dim rows = stringifiedValues.Trim.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
      Columns = GetColumns(rows.First)
      Values = GetValues(rows.Skip(1).ToArray)
      Me.Title = title
   End Sub

   Public ReadOnly Property RowCount As Integer
      Get
         Return Values.GetLength(0)
      End Get
   End Property

   Private Function GetValues(rows As String()) As Double(,)
      ' The width comes from the first data row: each later row needs at least that many numbers,
      ' and any extras are ignored. Parsing uses the invariant culture so that "0.77" reads the
      ' same in any locale.
      Dim columnCount = rows.First.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Length
      Dim values(rows.Length - 1, columnCount - 1) As Double
      For r = 0 To rows.Length - 1
         Dim array = rows(r).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
         Dim row = array.Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()

         For c = 0 To columnCount - 1
            values(r, c) = row(c)
         Next
      Next

      Return values
   End Function

   Private Function GetColumns(headerRow As String) As Column()
      Dim array = headerRow.Split(New Char() {ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
      Return array.Select(Function(c) New Column(c)).ToArray()
   End Function

   Public Class Column
      Public Name As String
      Public Value As Double?

      Friend Sub New(header As String)
         ' For "Ufloor = 2.0 W/m2·K", the text after "=" is split on spaces and its first token,
         ' 2.0, is parsed; headers without "=" keep Nothing.
         If header.Contains("=") Then
            Dim array = header.Split("="c)
            Value = Double.Parse(array(1).Split({" "}, StringSplitOptions.RemoveEmptyEntries).First, Globalization.CultureInfo.InvariantCulture)
         End If

         Name = header.Trim()
      End Sub
   End Class

   Public Shared Function GetAll() As UEquivTable()
      ' Builds new instances on each call, so state set by WithInterpolation on one result does
      ' not carry over to the next.
      Return {
         SlabUEquivTable.GetTable4_UequivDepth_0m(),
         SlabUEquivTable.GetTable5_UequivDepth_1_5m(),
         SlabUEquivTable.GetTable6_UequivDepth_3m(),
         WallUEquivTable.GetTable7_Wall_Uequiv()
      }
   End Function

   Public Function GetAllResultValues() As Double(,)
      ' Drops column 0, the B′ values: with six header columns the result has five, and result(r,
      ' 0) comes from Values(r, 1). The width comes from the header count, so it must match the
      ' data width.
      Dim result(RowCount - 1, Columns.Count - 2) As Double
      For r = 0 To RowCount - 1
         For c = 0 To Columns.Count - 2
            result(r, c) = Values(r, c + 1)
         Next
      Next

      Return result
   End Function
End Class
