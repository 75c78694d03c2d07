' Supplies four constant two-dimensional lookup tables as shared read-only properties. Each table
' is built on first read and then cached in a shared field of the same class. Every table uses row
' 0 as an ascending header of keys and the other rows as data, so a value is found by locating its
' column in row 0 and then reading the chosen row at that column. The two tables named 4D1 span 22
' columns with keys 1 to 1000, while the two named 4D3 span 13 columns with keys 50 to 1000, so
' the same key lands at different column indexes in the two families. No property depends on
' another, so they can be read in any order.
Namespace Elements
    Partial Public Class GroupingBS7671
        Inherits GroupingBase

        ''' <summary>
        ''' Returns a 12 by 22 table whose rows 1 to 11 hold values that grow as the row-0 key
        ''' grows. For example, key 25 sits at column 7, so row 1 yields 80 and row 5 yields 114.
        ''' The same array instance is returned on every read, so callers must treat it as read-only
        ''' or they change it for every later caller.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D1A() As Double(,)
            Get
                ' The shared field starts as Nothing, so the array is filled only on the first
                ' read; later reads go straight to the return and pay no construction cost.
                If CurrentCarryingCapacity_Table_4D1A Is Nothing Then
                    ' VB array bounds are upper indexes, so (11, 21) gives rows 0 to 11 and
                    ' columns 0 to 21. Adding a column means raising the second bound and
                    ' extending every row, or the new cells stay 0.
                    Dim ar As Double(,) = New Double(11, 21) {}
                        ' Row 0 is the header of keys, strictly ascending from 1 to 1000, and each
                        ' key's position fixes the column index used by every data row below it.
                        ar(0, 0) = 1 : ar(0, 1) = 1.5 : ar(0, 2) = 2.5 : ar(0, 3) = 4 : ar(0, 4) = 6 : ar(0, 5) = 10 : ar(0, 6) = 16 : ar(0, 7) = 25 : ar(0, 8) = 35 : ar(0, 9) = 50 : ar(0, 10) = 70 : ar(0, 11) = 95 : ar(0, 12) = 120 : ar(0, 13) = 150 : ar(0, 14) = 185 : ar(0, 15) = 240 : ar(0, 16) = 300 : ar(0, 17) = 400 : ar(0, 18) = 500 : ar(0, 19) = 630 : ar(0, 20) = 800 : ar(0, 21) = 1000
                        ' Rows 1 and 2 end at column 16 (key 300), and columns 17 to 21 hold 0, so
                        ' a lookup of these rows at key 400 or above reads 0. Rows 3 and 4
                        ' likewise hold 0 at columns 20 and 21 (keys 800 and 1000).
                        ar(1, 0) = 11 : ar(1, 1) = 14.5 : ar(1, 2) = 20 : ar(1, 3) = 26 : ar(1, 4) = 34 : ar(1, 5) = 46 : ar(1, 6) = 61 : ar(1, 7) = 80 : ar(1, 8) = 99 : ar(1, 9) = 119 : ar(1, 10) = 151 : ar(1, 11) = 182 : ar(1, 12) = 210 : ar(1, 13) = 240 : ar(1, 14) = 273 : ar(1, 15) = 321 : ar(1, 16) = 367 : ar(1, 17) = 0 : ar(1, 18) = 0 : ar(1, 19) = 0 : ar(1, 20) = 0 : ar(1, 21) = 0
                        ar(2, 0) = 10.5 : ar(2, 1) = 13.5 : ar(2, 2) = 18 : ar(2, 3) = 24 : ar(2, 4) = 31 : ar(2, 5) = 42 : ar(2, 6) = 56 : ar(2, 7) = 73 : ar(2, 8) = 89 : ar(2, 9) = 108 : ar(2, 10) = 136 : ar(2, 11) = 164 : ar(2, 12) = 188 : ar(2, 13) = 216 : ar(2, 14) = 245 : ar(2, 15) = 286 : ar(2, 16) = 328 : ar(2, 17) = 0 : ar(2, 18) = 0 : ar(2, 19) = 0 : ar(2, 20) = 0 : ar(2, 21) = 0
                        ar(3, 0) = 13.5 : ar(3, 1) = 17.5 : ar(3, 2) = 24 : ar(3, 3) = 32 : ar(3, 4) = 41 : ar(3, 5) = 57 : ar(3, 6) = 76 : ar(3, 7) = 101 : ar(3, 8) = 125 : ar(3, 9) = 151 : ar(3, 10) = 192 : ar(3, 11) = 232 : ar(3, 12) = 269 : ar(3, 13) = 300 : ar(3, 14) = 341 : ar(3, 15) = 400 : ar(3, 16) = 458 : ar(3, 17) = 546 : ar(3, 18) = 626 : ar(3, 19) = 720 : ar(3, 20) = 0 : ar(3, 21) = 0
                        ar(4, 0) = 12 : ar(4, 1) = 15.5 : ar(4, 2) = 21 : ar(4, 3) = 28 : ar(4, 4) = 36 : ar(4, 5) = 50 : ar(4, 6) = 68 : ar(4, 7) = 89 : ar(4, 8) = 110 : ar(4, 9) = 134 : ar(4, 10) = 171 : ar(4, 11) = 207 : ar(4, 12) = 239 : ar(4, 13) = 262 : ar(4, 14) = 296 : ar(4, 15) = 346 : ar(4, 16) = 394 : ar(4, 17) = 467 : ar(4, 18) = 533 : ar(4, 19) = 611 : ar(4, 20) = 0 : ar(4, 21) = 0
                        ar(5, 0) = 15.5 : ar(5, 1) = 20 : ar(5, 2) = 27 : ar(5, 3) = 37 : ar(5, 4) = 47 : ar(5, 5) = 65 : ar(5, 6) = 87 : ar(5, 7) = 114 : ar(5, 8) = 141 : ar(5, 9) = 182 : ar(5, 10) = 234 : ar(5, 11) = 284 : ar(5, 12) = 330 : ar(5, 13) = 381 : ar(5, 14) = 436 : ar(5, 15) = 515 : ar(5, 16) = 594 : ar(5, 17) = 694 : ar(5, 18) = 792 : ar(5, 19) = 904 : ar(5, 20) = 1030 : ar(5, 21) = 1154
                        ar(6, 0) = 14 : ar(6, 1) = 18 : ar(6, 2) = 25 : ar(6, 3) = 33 : ar(6, 4) = 43 : ar(6, 5) = 59 : ar(6, 6) = 79 : ar(6, 7) = 104 : ar(6, 8) = 129 : ar(6, 9) = 167 : ar(6, 10) = 214 : ar(6, 11) = 261 : ar(6, 12) = 303 : ar(6, 13) = 349 : ar(6, 14) = 400 : ar(6, 15) = 472 : ar(6, 16) = 545 : ar(6, 17) = 634 : ar(6, 18) = 723 : ar(6, 19) = 826 : ar(6, 20) = 943 : ar(6, 21) = 1058
                        ' Rows 7 to 11 start at column 7 (key 25), and columns 0 to 6 (keys 1 to
                        ' 16) hold 0, so only keys of 25 and above give a non-zero value in these
                        ' rows.
                        ar(7, 0) = 0 : ar(7, 1) = 0 : ar(7, 2) = 0 : ar(7, 3) = 0 : ar(7, 4) = 0 : ar(7, 5) = 0 : ar(7, 6) = 0 : ar(7, 7) = 131 : ar(7, 8) = 162 : ar(7, 9) = 196 : ar(7, 10) = 251 : ar(7, 11) = 304 : ar(7, 12) = 352 : ar(7, 13) = 406 : ar(7, 14) = 463 : ar(7, 15) = 546 : ar(7, 16) = 629 : ar(7, 17) = 754 : ar(7, 18) = 868 : ar(7, 19) = 1005 : ar(7, 20) = 1086 : ar(7, 21) = 1216
                        ar(8, 0) = 0 : ar(8, 1) = 0 : ar(8, 2) = 0 : ar(8, 3) = 0 : ar(8, 4) = 0 : ar(8, 5) = 0 : ar(8, 6) = 0 : ar(8, 7) = 114 : ar(8, 8) = 143 : ar(8, 9) = 174 : ar(8, 10) = 225 : ar(8, 11) = 275 : ar(8, 12) = 321 : ar(8, 13) = 372 : ar(8, 14) = 427 : ar(8, 15) = 507 : ar(8, 16) = 587 : ar(8, 17) = 689 : ar(8, 18) = 789 : ar(8, 19) = 905 : ar(8, 20) = 1020 : ar(8, 21) = 1149
                        ar(9, 0) = 0 : ar(9, 1) = 0 : ar(9, 2) = 0 : ar(9, 3) = 0 : ar(9, 4) = 0 : ar(9, 5) = 0 : ar(9, 6) = 0 : ar(9, 7) = 110 : ar(9, 8) = 137 : ar(9, 9) = 167 : ar(9, 10) = 216 : ar(9, 11) = 264 : ar(9, 12) = 308 : ar(9, 13) = 356 : ar(9, 14) = 409 : ar(9, 15) = 485 : ar(9, 16) = 561 : ar(9, 17) = 656 : ar(9, 18) = 749 : ar(9, 19) = 855 : ar(9, 20) = 971 : ar(9, 21) = 1079
                        ar(10, 0) = 0 : ar(10, 1) = 0 : ar(10, 2) = 0 : ar(10, 3) = 0 : ar(10, 4) = 0 : ar(10, 5) = 0 : ar(10, 6) = 0 : ar(10, 7) = 146 : ar(10, 8) = 181 : ar(10, 9) = 219 : ar(10, 10) = 281 : ar(10, 11) = 341 : ar(10, 12) = 396 : ar(10, 13) = 456 : ar(10, 14) = 521 : ar(10, 15) = 615 : ar(10, 16) = 709 : ar(10, 17) = 852 : ar(10, 18) = 982 : ar(10, 19) = 1138 : ar(10, 20) = 1265 : ar(10, 21) = 1420
                        ar(11, 0) = 0 : ar(11, 1) = 0 : ar(11, 2) = 0 : ar(11, 3) = 0 : ar(11, 4) = 0 : ar(11, 5) = 0 : ar(11, 6) = 0 : ar(11, 7) = 130 : ar(11, 8) = 162 : ar(11, 9) = 197 : ar(11, 10) = 254 : ar(11, 11) = 311 : ar(11, 12) = 362 : ar(11, 13) = 419 : ar(11, 14) = 480 : ar(11, 15) = 569 : ar(11, 16) = 659 : ar(11, 17) = 795 : ar(11, 18) = 920 : ar(11, 19) = 1070 : ar(11, 20) = 1188 : ar(11, 21) = 1337
                        ' The field is assigned only after every cell is written, so an exception
                        ' during the build leaves it Nothing and the next read starts the build
                        ' again.
                        CurrentCarryingCapacity_Table_4D1A = ar
                End If
                ' Returns the cached instance on both paths, whether it was just built or built on
                ' an earlier read.
                Return CurrentCarryingCapacity_Table_4D1A
            End Get
        End Property

        ''' <summary>
        ''' Returns a 9 by 22 table keyed by the same row-0 header as the 4D1A table, so a column
        ''' index found in one is valid in the other. Unlike the 4D1A data, the values in rows 1 to
        ''' 8 fall as the key rises. At key 25 (column 7), row 1 holds 1.75 and row 5 holds 1.55.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D1B() As Double(,)
            Get
                If VoltageDrop_Table_4D1B Is Nothing Then
                    ' Bounds (8, 21) give rows 0 to 8 and 22 columns, matching the column count of
                    ' the 4D1A table.
                    Dim ar As Double(,) = New Double(8, 21) {}
                        ar(0, 0) = 1 : ar(0, 1) = 1.5 : ar(0, 2) = 2.5 : ar(0, 3) = 4 : ar(0, 4) = 6 : ar(0, 5) = 10 : ar(0, 6) = 16 : ar(0, 7) = 25 : ar(0, 8) = 35 : ar(0, 9) = 50 : ar(0, 10) = 70 : ar(0, 11) = 95 : ar(0, 12) = 120 : ar(0, 13) = 150 : ar(0, 14) = 185 : ar(0, 15) = 240 : ar(0, 16) = 300 : ar(0, 17) = 400 : ar(0, 18) = 500 : ar(0, 19) = 630 : ar(0, 20) = 800 : ar(0, 21) = 1000
                        ' Rows 1 to 4 hold identical values for keys 1 to 16 and diverge only at
                        ' key 25 or above; rows 5 to 8 follow the same pattern with their own
                        ' shared starting values.
                        ar(1, 0) = 44 : ar(1, 1) = 29 : ar(1, 2) = 18 : ar(1, 3) = 11 : ar(1, 4) = 7.3 : ar(1, 5) = 4.4 : ar(1, 6) = 2.8 : ar(1, 7) = 1.75 : ar(1, 8) = 1.25 : ar(1, 9) = 0.93 : ar(1, 10) = 0.63 : ar(1, 11) = 0.46 : ar(1, 12) = 0.36 : ar(1, 13) = 0.29 : ar(1, 14) = 0.23 : ar(1, 15) = 0.18 : ar(1, 16) = 0.145 : ar(1, 17) = 0.105 : ar(1, 18) = 0.086 : ar(1, 19) = 0.068 : ar(1, 20) = 0.053 : ar(1, 21) = 0.042
                        ' Rows 2 and 5 end at column 19 (key 630) and hold 0 at columns 20 and 21.
                        ' Rows 1, 3, 4, 6, 7 and 8 carry values out to key 1000.
                        ar(2, 0) = 44 : ar(2, 1) = 29 : ar(2, 2) = 18 : ar(2, 3) = 11 : ar(2, 4) = 7.3 : ar(2, 5) = 4.4 : ar(2, 6) = 2.8 : ar(2, 7) = 1.8 : ar(2, 8) = 1.3 : ar(2, 9) = 1 : ar(2, 10) = 0.72 : ar(2, 11) = 0.56 : ar(2, 12) = 0.47 : ar(2, 13) = 0.41 : ar(2, 14) = 0.37 : ar(2, 15) = 0.33 : ar(2, 16) = 0.31 : ar(2, 17) = 0.29 : ar(2, 18) = 0.28 : ar(2, 19) = 0.27 : ar(2, 20) = 0 : ar(2, 21) = 0
                        ar(3, 0) = 44 : ar(3, 1) = 29 : ar(3, 2) = 18 : ar(3, 3) = 11 : ar(3, 4) = 7.3 : ar(3, 5) = 4.4 : ar(3, 6) = 2.8 : ar(3, 7) = 1.75 : ar(3, 8) = 1.25 : ar(3, 9) = 0.95 : ar(3, 10) = 0.66 : ar(3, 11) = 0.5 : ar(3, 12) = 0.41 : ar(3, 13) = 0.34 : ar(3, 14) = 0.29 : ar(3, 15) = 0.25 : ar(3, 16) = 0.22 : ar(3, 17) = 0.2 : ar(3, 18) = 0.185 : ar(3, 19) = 0.175 : ar(3, 20) = 0.165 : ar(3, 21) = 0.16
                        ar(4, 0) = 44 : ar(4, 1) = 29 : ar(4, 2) = 18 : ar(4, 3) = 11 : ar(4, 4) = 7.3 : ar(4, 5) = 4.4 : ar(4, 6) = 2.8 : ar(4, 7) = 1.8 : ar(4, 8) = 1.3 : ar(4, 9) = 0.97 : ar(4, 10) = 0.69 : ar(4, 11) = 0.54 : ar(4, 12) = 0.45 : ar(4, 13) = 0.39 : ar(4, 14) = 0.35 : ar(4, 15) = 0.31 : ar(4, 16) = 0.29 : ar(4, 17) = 0.27 : ar(4, 18) = 0.26 : ar(4, 19) = 0.25 : ar(4, 20) = 0.25 : ar(4, 21) = 0.24
                        ar(5, 0) = 38 : ar(5, 1) = 25 : ar(5, 2) = 15 : ar(5, 3) = 9.5 : ar(5, 4) = 6.4 : ar(5, 5) = 3.8 : ar(5, 6) = 2.4 : ar(5, 7) = 1.55 : ar(5, 8) = 1.1 : ar(5, 9) = 0.85 : ar(5, 10) = 0.61 : ar(5, 11) = 0.48 : ar(5, 12) = 0.41 : ar(5, 13) = 0.36 : ar(5, 14) = 0.32 : ar(5, 15) = 0.29 : ar(5, 16) = 0.27 : ar(5, 17) = 0.25 : ar(5, 18) = 0.25 : ar(5, 19) = 0.24 : ar(5, 20) = 0 : ar(5, 21) = 0
                        ar(6, 0) = 38 : ar(6, 1) = 25 : ar(6, 2) = 15 : ar(6, 3) = 9.5 : ar(6, 4) = 6.4 : ar(6, 5) = 3.8 : ar(6, 6) = 2.4 : ar(6, 7) = 1.5 : ar(6, 8) = 1.1 : ar(6, 9) = 0.82 : ar(6, 10) = 0.57 : ar(6, 11) = 0.43 : ar(6, 12) = 0.36 : ar(6, 13) = 0.3 : ar(6, 14) = 0.26 : ar(6, 15) = 0.22 : ar(6, 16) = 0.19 : ar(6, 17) = 0.175 : ar(6, 18) = 0.16 : ar(6, 19) = 0.15 : ar(6, 20) = 0.145 : ar(6, 21) = 0.14
                        ar(7, 0) = 38 : ar(7, 1) = 25 : ar(7, 2) = 15 : ar(7, 3) = 9.5 : ar(7, 4) = 6.4 : ar(7, 5) = 3.8 : ar(7, 6) = 2.4 : ar(7, 7) = 1.55 : ar(7, 8) = 1.1 : ar(7, 9) = 0.84 : ar(7, 10) = 0.6 : ar(7, 11) = 0.47 : ar(7, 12) = 0.4 : ar(7, 13) = 0.34 : ar(7, 14) = 0.31 : ar(7, 15) = 0.27 : ar(7, 16) = 0.25 : ar(7, 17) = 0.24 : ar(7, 18) = 0.23 : ar(7, 19) = 0.22 : ar(7, 20) = 0.22 : ar(7, 21) = 0.21
                        ar(8, 0) = 38 : ar(8, 1) = 25 : ar(8, 2) = 15 : ar(8, 3) = 9.5 : ar(8, 4) = 6.4 : ar(8, 5) = 3.8 : ar(8, 6) = 2.4 : ar(8, 7) = 1.55 : ar(8, 8) = 1.15 : ar(8, 9) = 0.86 : ar(8, 10) = 0.63 : ar(8, 11) = 0.51 : ar(8, 12) = 0.44 : ar(8, 13) = 0.4 : ar(8, 14) = 0.36 : ar(8, 15) = 0.34 : ar(8, 16) = 0.32 : ar(8, 17) = 0.31 : ar(8, 18) = 0.3 : ar(8, 19) = 0.29 : ar(8, 20) = 0.29 : ar(8, 21) = 0.28
                        VoltageDrop_Table_4D1B = ar
                End If
                Return VoltageDrop_Table_4D1B
            End Get
        End Property

        ''' <summary>
        ''' Returns a 12 by 13 table whose header starts at key 50, so column 0 here matches column
        ''' 9 of the 4D1 tables. A column index must therefore be looked up in this table's own row
        ''' 0 rather than reused. Every cell holds a non-zero value; for example, key 240 at column
        ''' 6 gives 525 in row 1 and 648 in row 6.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D3A() As Double(,)
            Get
                If CurrentCarryingCapacity_Table_4D3A Is Nothing Then
                    ' Bounds (11, 12) give rows 0 to 11 and columns 0 to 12.
                    Dim ar As Double(,) = New Double(11, 12) {}
                        ' Row 0 holds the ascending keys 50 to 1000, the same sequence as columns
                        ' 9 to 21 of the 4D1 header.
                        ar(0, 0) = 50 : ar(0, 1) = 70 : ar(0, 2) = 95 : ar(0, 3) = 120 : ar(0, 4) = 150 : ar(0, 5) = 185 : ar(0, 6) = 240 : ar(0, 7) = 300 : ar(0, 8) = 400 : ar(0, 9) = 500 : ar(0, 10) = 630 : ar(0, 11) = 800 : ar(0, 12) = 1000
                        ar(1, 0) = 193 : ar(1, 1) = 245 : ar(1, 2) = 296 : ar(1, 3) = 342 : ar(1, 4) = 393 : ar(1, 5) = 447 : ar(1, 6) = 525 : ar(1, 7) = 594 : ar(1, 8) = 687 : ar(1, 9) = 763 : ar(1, 10) = 843 : ar(1, 11) = 919 : ar(1, 12) = 975
                        ar(2, 0) = 179 : ar(2, 1) = 225 : ar(2, 2) = 269 : ar(2, 3) = 309 : ar(2, 4) = 352 : ar(2, 5) = 399 : ar(2, 6) = 465 : ar(2, 7) = 515 : ar(2, 8) = 575 : ar(2, 9) = 622 : ar(2, 10) = 669 : ar(2, 11) = 710 : ar(2, 12) = 737
                        ar(3, 0) = 205 : ar(3, 1) = 259 : ar(3, 2) = 313 : ar(3, 3) = 360 : ar(3, 4) = 413 : ar(3, 5) = 469 : ar(3, 6) = 550 : ar(3, 7) = 624 : ar(3, 8) = 723 : ar(3, 9) = 805 : ar(3, 10) = 891 : ar(3, 11) = 976 : ar(3, 12) = 1041
                        ar(4, 0) = 189 : ar(4, 1) = 238 : ar(4, 2) = 285 : ar(4, 3) = 327 : ar(4, 4) = 373 : ar(4, 5) = 422 : ar(4, 6) = 492 : ar(4, 7) = 547 : ar(4, 8) = 618 : ar(4, 9) = 673 : ar(4, 10) = 728 : ar(4, 11) = 777 : ar(4, 12) = 808
                        ar(5, 0) = 181 : ar(5, 1) = 231 : ar(5, 2) = 280 : ar(5, 3) = 324 : ar(5, 4) = 373 : ar(5, 5) = 425 : ar(5, 6) = 501 : ar(5, 7) = 567 : ar(5, 8) = 657 : ar(5, 9) = 731 : ar(5, 10) = 809 : ar(5, 11) = 886 : ar(5, 12) = 945
                        ar(6, 0) = 229 : ar(6, 1) = 294 : ar(6, 2) = 357 : ar(6, 3) = 415 : ar(6, 4) = 479 : ar(6, 5) = 548 : ar(6, 6) = 648 : ar(6, 7) = 748 : ar(6, 8) = 885 : ar(6, 9) = 1035 : ar(6, 10) = 1218 : ar(6, 11) = 1441 : ar(6, 12) = 1685
                        ar(7, 0) = 216 : ar(7, 1) = 279 : ar(7, 2) = 340 : ar(7, 3) = 396 : ar(7, 4) = 458 : ar(7, 5) = 525 : ar(7, 6) = 622 : ar(7, 7) = 719 : ar(7, 8) = 851 : ar(7, 9) = 997 : ar(7, 10) = 1174 : ar(7, 11) = 1390 : ar(7, 12) = 1627
                        ar(8, 0) = 229 : ar(8, 1) = 287 : ar(8, 2) = 349 : ar(8, 3) = 401 : ar(8, 4) = 449 : ar(8, 5) = 511 : ar(8, 6) = 593 : ar(8, 7) = 668 : ar(8, 8) = 737 : ar(8, 9) = 810 : ar(8, 10) = 893 : ar(8, 11) = 943 : ar(8, 12) = 1008
                        ar(9, 0) = 217 : ar(9, 1) = 272 : ar(9, 2) = 332 : ar(9, 3) = 383 : ar(9, 4) = 429 : ar(9, 5) = 489 : ar(9, 6) = 568 : ar(9, 7) = 640 : ar(9, 8) = 707 : ar(9, 9) = 777 : ar(9, 10) = 856 : ar(9, 11) = 905 : ar(9, 12) = 967
                        ar(10, 0) = 230 : ar(10, 1) = 286 : ar(10, 2) = 338 : ar(10, 3) = 385 : ar(10, 4) = 436 : ar(10, 5) = 490 : ar(10, 6) = 566 : ar(10, 7) = 616 : ar(10, 8) = 674 : ar(10, 9) = 721 : ar(10, 10) = 771 : ar(10, 11) = 824 : ar(10, 12) = 872
                        ar(11, 0) = 212 : ar(11, 1) = 263 : ar(11, 2) = 313 : ar(11, 3) = 357 : ar(11, 4) = 405 : ar(11, 5) = 456 : ar(11, 6) = 528 : ar(11, 7) = 578 : ar(11, 8) = 632 : ar(11, 9) = 676 : ar(11, 10) = 723 : ar(11, 11) = 772 : ar(11, 12) = 816
                        CurrentCarryingCapacity_Table_4D3A = ar
                End If
                Return CurrentCarryingCapacity_Table_4D3A
            End Get
        End Property

        ''' <summary>
        ''' Returns a 7 by 13 table that shares the 4D3A header, so a column index found in either
        ''' 4D3 table applies to both. The values in rows 1 to 6 fall as the key rises.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D3B() As Double(,)
            Get
                If VoltageDrop_Table_4D3B Is Nothing Then
                    ' Bounds (6, 12) give rows 0 to 6 and columns 0 to 12.
                    Dim ar As Double(,) = New Double(6, 12) {}
                        ar(0, 0) = 50 : ar(0, 1) = 70 : ar(0, 2) = 95 : ar(0, 3) = 120 : ar(0, 4) = 150 : ar(0, 5) = 185 : ar(0, 6) = 240 : ar(0, 7) = 300 : ar(0, 8) = 400 : ar(0, 9) = 500 : ar(0, 10) = 630 : ar(0, 11) = 800 : ar(0, 12) = 1000
                        ' Row 1 repeats row 1 of the 4D1B table from column 9 onward, so both give
                        ' 0.93 at key 50 and 0.042 at key 1000. The two rows are separate
                        ' literals, so an edit to one is not carried to the other.
                        ar(1, 0) = 0.93 : ar(1, 1) = 0.63 : ar(1, 2) = 0.46 : ar(1, 3) = 0.36 : ar(1, 4) = 0.29 : ar(1, 5) = 0.23 : ar(1, 6) = 0.18 : ar(1, 7) = 0.145 : ar(1, 8) = 0.105 : ar(1, 9) = 0.086 : ar(1, 10) = 0.068 : ar(1, 11) = 0.053 : ar(1, 12) = 0.042
                        ar(2, 0) = 0.95 : ar(2, 1) = 0.68 : ar(2, 2) = 0.52 : ar(2, 3) = 0.43 : ar(2, 4) = 0.37 : ar(2, 5) = 0.32 : ar(2, 6) = 0.27 : ar(2, 7) = 0.24 : ar(2, 8) = 0.22 : ar(2, 9) = 0.21 : ar(2, 10) = 0.195 : ar(2, 11) = 0.185 : ar(2, 12) = 0.18
                        ar(3, 0) = 0.97 : ar(3, 1) = 0.72 : ar(3, 2) = 0.58 : ar(3, 3) = 0.5 : ar(3, 4) = 0.44 : ar(3, 5) = 0.39 : ar(3, 6) = 0.35 : ar(3, 7) = 0.32 : ar(3, 8) = 0.3 : ar(3, 9) = 0.29 : ar(3, 10) = 0.27 : ar(3, 11) = 0.25 : ar(3, 12) = 0.24
                        ar(4, 0) = 0.82 : ar(4, 1) = 0.58 : ar(4, 2) = 0.45 : ar(4, 3) = 0.37 : ar(4, 4) = 0.32 : ar(4, 5) = 0.27 : ar(4, 6) = 0.23 : ar(4, 7) = 0.21 : ar(4, 8) = 0.195 : ar(4, 9) = 0.18 : ar(4, 10) = 0.17 : ar(4, 11) = 0.16 : ar(4, 12) = 0.155
                        ar(5, 0) = 0.84 : ar(5, 1) = 0.62 : ar(5, 2) = 0.5 : ar(5, 3) = 0.43 : ar(5, 4) = 0.38 : ar(5, 5) = 0.34 : ar(5, 6) = 0.3 : ar(5, 7) = 0.28 : ar(5, 8) = 0.26 : ar(5, 9) = 0.25 : ar(5, 10) = 0.23 : ar(5, 11) = 0.22 : ar(5, 12) = 0.21
                        ar(6, 0) = 0.86 : ar(6, 1) = 0.68 : ar(6, 2) = 0.57 : ar(6, 3) = 0.5 : ar(6, 4) = 0.45 : ar(6, 5) = 0.41 : ar(6, 6) = 0.37 : ar(6, 7) = 0.34 : ar(6, 8) = 0.32 : ar(6, 9) = 0.3 : ar(6, 10) = 0.28 : ar(6, 11) = 0.26 : ar(6, 12) = 0.24
                        ' As in the other getters, the field is set only once the array is
                        ' complete, so a failed build leaves it Nothing and the next read rebuilds
                        ' it.
                        VoltageDrop_Table_4D3B = ar
                End If
                Return VoltageDrop_Table_4D3B
            End Get
        End Property

    End Class

End Namespace
