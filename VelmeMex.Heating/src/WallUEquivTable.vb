' Holds a table of equivalent wall U values for a heated basement, looked up by wall U (first
' column) and by depth below ground level (the later columns). GetTable7_Wall_Uequiv builds the
' table from embedded text passed to the base constructor. GetInterpolatedValue chooses a depth
' column through GetColumnIndex and interpolates along the U column. The other members expose the
' U axis, the depth axis and the raw values as a DataTable.
Imports VelmeMex.Math
Imports VelmeMex.Data

Public Class WallUEquivTable
  Inherits UEquivTable

  Friend Sub New(title As String, stringifiedValues As String)
    MyBase.New(title, stringifiedValues)
  End Sub

  Public Function GetInterpolatedValue(uValue As Double, depth As Double) As Double
    Dim columnIndex As Integer = GetColumnIndex(System.Math.Min(0, depth))
    ' The value grid, the U value, key column 0 and the chosen depth column are passed to
    ' Interpolation, whose InterpolatedValue is returned.
    Return New Interpolation(Me.Values, uValue, 0, columnIndex).InterpolatedValue
  End Function

  ''' <summary>
  ''' Skips the U column and returns the index in Columns of the first depth column whose value is
  ''' at least |depth|, so depths between two columns round up to the deeper one: 1.5 m selects "z =
  ''' 2 m" at index 3. A depth past the last column, such as 5 m, falls back to the last index, 4 (z
  ''' = 3 m).
  ''' </summary>
  Private Function GetColumnIndex(depth As Double) As Integer
    Dim matchingColumn As Column = Me.Columns.Skip(1).FirstOrDefault(Function(c) c.Value.Value >= System.Math.Abs(depth))
    If matchingColumn Is Nothing Then
      Return Me.Columns.Count - 1
    Else
      Return Array.IndexOf(Me.Columns, matchingColumn)
    End If
  End Function

  Public Shared Function GetTable7_Wall_Uequiv() As WallUEquivTable
    Dim title As String = "Πινακας 7 σελ 21 Uequiv,bw-value for wall elements of a heated basement, as a function of thermal transmittance of the walls and the depth z beneath ground level"
    ' The {0} to {3} placeholders put tabs between the five header labels, while the data rows are
    ' separated by spaces only; the first data row gives 0 for every depth at a wall U of 0.
    Dim values As String =
      String.Format(vbCrLf +
    "Uwall{0}        z = 0 m{1}      z = 1 m {2}           z = 2 m {3}           z = 3 m" + vbCrLf +
    "0.00            0.00            0.00                  0.00                  0.00" + vbCrLf +
    "0.50            0.44            0.39                  0.35                  0.32" + vbCrLf +
    "0.75            0.63            0.54                  0.48                  0.43" + vbCrLf +
    "1.00            0.81            0.68                  0.59                  0.53" + vbCrLf +
    "1.25            0.98            0.81                  0.69                  0.61" + vbCrLf +
    "1.50            1.14            0.92                  0.78                  0.68" + vbCrLf +
    "1.75            1.28            1.02                  0.85                  0.74" + vbCrLf +
    "2.00            1.42            1.11                  0.92                  0.79" + vbCrLf +
    "2.25            1.55            1.19                  0.98                  0.84" + vbCrLf +
    "2.50            1.67            1.27                  1.04                  0.88" + vbCrLf +
    "2.75            1.78            1.34                  1.09                  0.92" + vbCrLf +
    "3.00            1.89            1.41                  1.13                  0.96",
    vbTab, vbTab, vbTab, vbTab)
    Return New WallUEquivTable(title, values)
  End Function

  Public Function GetAllUValues() As IEnumerable(Of Double)
    ' Reads column 0 of every row, which for the built-in table is the wall U axis from 0.00 to
    ' 3.00 in steps of 0.25.
    Return Enumerable.Range(0, RowCount).Select(Function(i) Values(i, 0))
  End Function

  Public Function GetAllDepthValues() As IEnumerable(Of Double)
    ' Skips the first (U) header and returns the value stored for each depth header.
    Return Enumerable.Range(1, Columns.Count - 1).Select(Function(i) Columns(i).Value.Value)
  End Function

  Public Overrides Function ToDataTable() As DataTable
    ' Only the numeric grid is converted; the header labels are not passed to the DataTable.
    Return Datatables.FromDoubleArray(Me.Values)
  End Function

End Class
