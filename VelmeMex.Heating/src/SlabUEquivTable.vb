' Holds the slab-on-ground equivalent-U tables for three slab depths and looks up values in them
' by B′ and floor U-value. Each shared factory passes a title and a text table to the base
' constructor, which parses it into Columns and Values, and then stores the slab depth in GroundZ.
' A lookup first maps the U-value to one column with GetColumnIndex. It then hands the table, the
' B′ value, 0 and that column to Interpolation. WithInterpolation keeps that Interpolation object
' on the instance instead of returning its result.
Imports System.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Math
Imports VelmeMex.Data
Imports VelmeMex.Documents
Public Class SlabUEquivTable: Inherits UEquivTable

   ''' <summary>
   ''' Slab level relative to ground, set by the factories to 0, -1.5 and -3 to match the depths
   ''' named in their titles.
   ''' </summary>
   Public GroundZ As Decimal

   Friend Sub New(groundZ As Decimal, title As String, stringifiedValues As String)
      MyBase.New(title, stringifiedValues)
      Me.GroundZ = groundZ
   End Sub

   Public Function GetInterpolatedValue(bValue As Double, uValue As Double) As Double
      ' The U-value only picks one column and is not passed on, so the result depends on uValue
      ' only through that column choice.
      Dim columnIndex = GetColumnIndex(uValue)
      Dim table = Values
      Return New Interpolation(table, bValue, 0, columnIndex).InterpolatedValue
   End Function

   Public Function WithInterpolation(bValue As Double, uValue As Double) As SlabUEquivTable
      Dim columnIndex = GetColumnIndex(uValue)
      Dim table = Values
      ' The Interpolation is stored on the inherited field and the same instance is returned for
      ' chaining; calling this again replaces the stored one.
      Interpolation = New Interpolation(table, bValue, 0, columnIndex) With {
         .ColumnIndex = columnIndex,
         .ValueToInterpolate = bValue
      }
      Return Me
   End Function

   Private Function GetColumnIndex(uValue As Double) As Integer
      ' Try getting the column by its uValue if there is an exact match
      Dim column = Columns.FirstOrDefault(Function(c) c.Value.HasValue AndAlso TSystem.Double.AreEqual(c.Value.Value, uValue, 0.00001))
      If column IsNot Nothing Then
         Return Array.IndexOf(Columns, column)
      End If

      ' If not found, get the closest column index with uValue greater than or equal to the given one
      Dim index = Columns.Length - 1
      ' Walks left from the last (lowest-U) column while uValue is at least that column's U.
      ' Example: 0.7 passes 0.25 and 0.5 and stops at index 3 (U = 1.0). A Double? with no value
      ' makes the comparison Nothing, which While treats as False, so any uValue above 2.0 ends at
      ' index 1, No insulation; anything below 0.25 returns the last column.
      While uValue >= Columns(index).Value
         index -= 1
      End While
      Return index
   End Function

   Public Function GetAllBValues() As IEnumerable(Of Double)
      ' Column 0 of every row, which holds the B′ values 2, 4, …, 20 in the shown tables.
      Return Enumerable.Range(0, RowCount).Select(Function(r) Values(r, 0)).ToList
   End Function

   Public Function GetAllUValues() As IEnumerable(Of Double)
      ' Only columns whose header holds "=" have a Value, so the B′ and No insulation columns are
      ' skipped.
      Dim values = (From c In Columns
                    Where c.Value.HasValue
                    Select c.Value.Value).ToList

      values.Insert(0, 10) ' 10 = no insulation
      ' Gives 10, 2.0, 1.0, 0.5, 0.25 for these tables, and each maps back to its own column in
      ' GetColumnIndex: 10 has no exact match, and its walk stops at No insulation.
      Return values
   End Function

   Public Shared Function GetTable4_UequivDepth_0m() As SlabUEquivTable
      Dim title = "Table 4 - Uequiv,bf-value of the basement floor for floor slab on ground level, as a function of thermal transmittance of the floor and the B′-value"
      ' Header cells are separated by tabs and data cells by spaces, which is how the base
      ' constructor splits them; reformatting either breaks the parse.
      Dim values = $"
B'-value m{vbTab}   No insulation{vbTab}Ufloor = 2.0 W/m2·K{vbTab}  Ufloor = 1.0 W/m2·K{vbTab}  Ufloor = 0.5 W/m2·K{vbTab}  Ufloor = 0.25 W/m2·K
2               1.30            0.77                    0.55                    0.33                    0.17
4               0.88            0.59                    0.45                    0.30                    0.17
6               0.68            0.48                    0.38                    0.27                    0.17
8               0.55            0.41                    0.33                    0.25                    0.16
10              0.47            0.36                    0.30                    0.23                    0.15
12              0.41            0.32                    0.27                    0.21                    0.14
14              0.37            0.29                    0.24                    0.19                    0.14
16              0.33            0.26                    0.22                    0.18                    0.13
18              0.31            0.24                    0.21                    0.17                    0.12
20              0.28            0.22                    0.19                    0.16                    0.12"
      Return New SlabUEquivTable(0, title, values)
   End Function

   Public Shared Function GetTable5_UequivDepth_1_5m() As SlabUEquivTable
      Dim title = "Table 5 - Uequiv,bf-value for floor elements of a heated basement with floor slab 1,5 m beneath ground level, as a function of thermal transmittance of the floor and the B′-value"
      Dim values = $"
B'-value m{vbTab}   No insulation{vbTab}Ufloor = 2.0 W/m2·K{vbTab}Ufloor = 1.0 W/m2·K{vbTab}Ufloor = 0.5 W/m2·K{vbTab}Ufloor = 0.25 W/m2·K
2               0.86            0.58                  0.44                  0.28                  0.16
4               0.64            0.48                  0.38                  0.26                  0.16
6               0.52            0.40                  0.33                  0.25                  0.15
8               0.44            0.35                  0.29                  0.23                  0.15
10              0.38            0.31                  0.26                  0.21                  0.14
12              0.34            0.28                  0.24                  0.19                  0.14
14              0.30            0.25                  0.22                  0.18                  0.13
16              0.28            0.23                  0.20                  0.17                  0.12
18              0.25            0.22                  0.19                  0.16                  0.12
20              0.24            0.20                  0.18                  0.15                  0.11"
      ' Depth below ground is stored as a negative number, so 1.5 m down becomes -1.5.
      Return New SlabUEquivTable(-1.5D, title, values)
   End Function

   Public Shared Function GetTable6_UequivDepth_3m() As SlabUEquivTable
      Dim title = "Table 6 - Uequiv,bf-value for floor elements of a heated basement with floor slab 3,0 m beneath ground level, as a function of thermal transmittance of the floor and the B′-value"
      Dim values = $"
B'-value m{vbTab}   No insulation{vbTab}Ufloor = 2.0 W/m2·K{vbTab}Ufloor = 1.0 W/m2·K{vbTab}Ufloor = 0.5 W/m2·K{vbTab}Ufloor = 0.25 W/m2·K
2               0.63            0.46                  0.35                  0.24                  0.14
4               0.51            0.40                  0.33                  0.24                  0.14
6               0.43            0.35                  0.29                  0.22                  0.14
8               0.37            0.31                  0.26                  0.21                  0.14
10              0.32            0.27                  0.24                  0.19                  0.13
12              0.29            0.25                  0.22                  0.18                  0.13
14              0.26            0.23                  0.20                  0.17                  0.12
16              0.24            0.21                  0.19                  0.16                  0.12
18              0.22            0.20                  0.18                  0.15                  0.11
20              0.21            0.18                  0.16                  0.14                  0.11"
      Return New SlabUEquivTable(-3, title, values)
   End Function

   Public Overrides Function ToDataTable() As DataTable
      ' Passes the full Values array, B′ column included, rather than GetAllResultValues.
      Return Datatables.FromDoubleArray(Values)
   End Function
End Class
