' Builds seven fixed numeric tables as two-dimensional Double arrays, each created on first read
' and cached in a shared field so later reads return the same array. Every table has the same
' shape: row 0 holds ascending column keys, and each later row holds one value per key in the
' matching column. A caller finds the column whose row-0 entry equals its key, then reads the
' wanted row at that index. Cells that are never assigned keep Double's default of 0, so a 0 below
' row 0 means the table has no value there. The B tables hold fractional values that fall as the
' key grows, and the A tables hold whole numbers that rise.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements

Namespace Elements
    Partial Public Class GroupingBS7671
        Inherits GroupingBase

#Region "BS 7671 Tables"


        ''' <summary>
        ''' Returns table 4j1b in BS 7671. 
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J1B As Double(,)
            Get
                ' The shared field is Nothing only until the first read. After that the check
                ' fails, the body is skipped, and every caller gets the same cached instance, so a
                ' write into the returned array changes it for all later readers.
                If VoltageDrop_Table_4J1B Is Nothing Then
                    ' VB array bounds are upper indices, so (8, 13) gives 9 rows (0..8) by 14
                    ' columns (0..13). Row 0 is the key row and rows 1 to 8 are data rows.
                    Dim newTable(8, 13) As Double
                    ' Row 0 holds the 14 ascending column keys, from 50 up to 1200. For example, a
                    ' key of 95 is at column index 2, so row 1 at that column gives 0.82.
                    newTable(0, 0) = 50
                    newTable(0, 1) = 70
                    newTable(0, 2) = 95
                    newTable(0, 3) = 120
                    newTable(0, 4) = 150
                    newTable(0, 5) = 185
                    newTable(0, 6) = 240
                    newTable(0, 7) = 300
                    newTable(0, 8) = 380
                    newTable(0, 9) = 480
                    newTable(0, 10) = 600
                    newTable(0, 11) = 740
                    newTable(0, 12) = 960
                    newTable(0, 13) = 1200
                    ' Row 1 fills all 14 columns, and its values fall steadily from 1.65 at key 50
                    ' to 0.064 at key 1200.
                    newTable(1, 0) = 1.65
                    newTable(1, 1) = 1.13
                    newTable(1, 2) = 0.82
                    newTable(1, 3) = 0.65
                    newTable(1, 4) = 0.53
                    newTable(1, 5) = 0.42
                    newTable(1, 6) = 0.32
                    newTable(1, 7) = 0.26
                    newTable(1, 8) = 0.2
                    newTable(1, 9) = 0.16
                    newTable(1, 10) = 0.13
                    newTable(1, 11) = 0.105
                    newTable(1, 12) = 0.08
                    newTable(1, 13) = 0.064
                    ' Row 2 only fills columns 0 to 7 (keys 50 to 300). Columns 8 to 13 keep the
                    ' default 0, so a lookup with key 380 or above reads 0 here.
                    newTable(2, 0) = 1.72
                    newTable(2, 1) = 1.21
                    newTable(2, 2) = 0.91
                    newTable(2, 3) = 0.74
                    newTable(2, 4) = 0.61
                    newTable(2, 5) = 0.53
                    newTable(2, 6) = 0.43
                    newTable(2, 7) = 0.38
                    ' Rows 3 and 4 fill every column, and their values level off toward the larger
                    ' keys (row 3 ends at 0.17 and row 4 ends at 0.25).
                    newTable(3, 0) = 1.66
                    newTable(3, 1) = 1.14
                    newTable(3, 2) = 0.84
                    newTable(3, 3) = 0.67
                    newTable(3, 4) = 0.55
                    newTable(3, 5) = 0.46
                    newTable(3, 6) = 0.36
                    newTable(3, 7) = 0.31
                    newTable(3, 8) = 0.27
                    newTable(3, 9) = 0.23
                    newTable(3, 10) = 0.21
                    newTable(3, 11) = 0.19
                    newTable(3, 12) = 0.18
                    newTable(3, 13) = 0.17
                    newTable(4, 0) = 1.68
                    newTable(4, 1) = 1.15
                    newTable(4, 2) = 0.94
                    newTable(4, 3) = 0.7
                    newTable(4, 4) = 0.58
                    newTable(4, 5) = 0.49
                    newTable(4, 6) = 0.41
                    newTable(4, 7) = 0.36
                    newTable(4, 8) = 0.33
                    newTable(4, 9) = 0.3
                    newTable(4, 10) = 0.28
                    newTable(4, 11) = 0.27
                    newTable(4, 12) = 0.26
                    newTable(4, 13) = 0.25
                    ' Row 5 fills columns 0 to 10 with values. Columns 11 to 13 (keys 740, 960 and
                    ' 1200) are set to 0 explicitly below, which gives the same result as leaving
                    ' them unassigned.
                    newTable(5, 0) = 1.46
                    newTable(5, 1) = 1.04
                    newTable(5, 2) = 0.79
                    newTable(5, 3) = 0.64
                    newTable(5, 4) = 0.54
                    newTable(5, 5) = 0.45
                    newTable(5, 6) = 0.38
                    newTable(5, 7) = 0.34
                    newTable(5, 8) = 0.31
                    newTable(5, 9) = 0.28
                    newTable(5, 10) = 0.26
                    ' These three explicit zeros leave row 5 without values for the three largest
                    ' keys, so a lookup there returns 0 and not a number taken from a nearby
                    ' column.
                    newTable(5, 11) = 0
                    newTable(5, 12) = 0
                    newTable(5, 13) = 0
                    ' Rows 6 to 8 fill all 14 columns.
                    newTable(6, 0) = 1.45
                    newTable(6, 1) = 0.98
                    newTable(6, 2) = 0.73
                    newTable(6, 3) = 0.59
                    newTable(6, 4) = 0.47
                    newTable(6, 5) = 0.39
                    newTable(6, 6) = 0.32
                    newTable(6, 7) = 0.27
                    newTable(6, 8) = 0.23
                    newTable(6, 9) = 0.2
                    newTable(6, 10) = 0.185
                    newTable(6, 11) = 0.17
                    newTable(6, 12) = 0.16
                    newTable(6, 13) = 0.15
                    newTable(7, 0) = 1.46
                    newTable(7, 1) = 1
                    newTable(7, 2) = 0.75
                    newTable(7, 3) = 0.61
                    newTable(7, 4) = 0.5
                    newTable(7, 5) = 0.43
                    newTable(7, 6) = 0.35
                    newTable(7, 7) = 0.31
                    newTable(7, 8) = 0.28
                    newTable(7, 9) = 0.27
                    newTable(7, 10) = 0.25
                    newTable(7, 11) = 0.23
                    newTable(7, 12) = 0.23
                    newTable(7, 13) = 0.22
                    newTable(8, 0) = 1.48
                    newTable(8, 1) = 1.02
                    newTable(8, 2) = 0.78
                    newTable(8, 3) = 0.64
                    newTable(8, 4) = 0.54
                    newTable(8, 5) = 0.47
                    newTable(8, 6) = 0.41
                    newTable(8, 7) = 0.37
                    newTable(8, 8) = 0.34
                    newTable(8, 9) = 0.32
                    newTable(8, 10) = 0.31
                    newTable(8, 11) = 0.3
                    newTable(8, 12) = 0.3
                    newTable(8, 13) = 0.29

                    ' The table is stored only after every cell is written, so the cached field
                    ' never holds a partly filled table.
                    VoltageDrop_Table_4J1B = newTable
                End If
                ' This returns the cached reference, not a copy. It is the same array on every
                ' call after the first.
                Return VoltageDrop_Table_4J1B
            End Get
        End Property
        ''' <summary>
        ''' Lazily builds and caches a 9-row by 11-column table of whole-number values keyed by row
        ''' 0. Odd data rows cover only the first six keys, and even data rows cover all eleven.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J2A As Double(,)
            Get
                ' Same build-once pattern as the other tables. The array is created on the first
                ' read and reused after that.
                If CurrentCarryingCapacity_Table_4J2A Is Nothing Then
                    ' (8, 10) gives rows 0..8 and columns 0..10, which is 11 keys from 16 to 300.
                    Dim newTable(8, 10) As Double
                    ' The 11 keys run from 16 to 300. Key 50 is column 3, so row 2 at that column
                    ' gives 104.
                    newTable(0, 0) = 16
                    newTable(0, 1) = 25
                    newTable(0, 2) = 35
                    newTable(0, 3) = 50
                    newTable(0, 4) = 70
                    newTable(0, 5) = 95
                    newTable(0, 6) = 120
                    newTable(0, 7) = 150
                    newTable(0, 8) = 185
                    newTable(0, 9) = 240
                    newTable(0, 10) = 300
                    ' Row 1 fills only columns 0 to 5 (keys 16 to 95). Columns 6 to 10 stay 0, and
                    ' rows 3, 5 and 7 follow the same pattern.
                    newTable(1, 0) = 60
                    newTable(1, 1) = 78
                    newTable(1, 2) = 96
                    newTable(1, 3) = 115
                    newTable(1, 4) = 145
                    newTable(1, 5) = 175
                    ' Row 2 fills all 11 columns, rising from 55 at key 16 to 313 at key 300. Rows
                    ' 4, 6 and 8 also fill every column.
                    newTable(2, 0) = 55
                    newTable(2, 1) = 71
                    newTable(2, 2) = 87
                    newTable(2, 3) = 104
                    newTable(2, 4) = 131
                    newTable(2, 5) = 157
                    newTable(2, 6) = 180
                    newTable(2, 7) = 206
                    newTable(2, 8) = 233
                    newTable(2, 9) = 273
                    newTable(2, 10) = 313
                    ' Row 3 fills only the first six keys. In each column, its values are higher
                    ' than those of row 4.
                    newTable(3, 0) = 72
                    newTable(3, 1) = 94
                    newTable(3, 2) = 115
                    newTable(3, 3) = 138
                    newTable(3, 4) = 175
                    newTable(3, 5) = 210
                    newTable(4, 0) = 64
                    newTable(4, 1) = 84
                    newTable(4, 2) = 103
                    newTable(4, 3) = 124
                    newTable(4, 4) = 156
                    newTable(4, 5) = 188
                    newTable(4, 6) = 216
                    newTable(4, 7) = 240
                    newTable(4, 8) = 272
                    newTable(4, 9) = 318
                    newTable(4, 10) = 364
                    ' Rows 5 and 7 also stop at column 5 (key 95). Any key from 120 upward reads 0
                    ' in these rows.
                    newTable(5, 0) = 84
                    newTable(5, 1) = 101
                    newTable(5, 2) = 126
                    newTable(5, 3) = 154
                    newTable(5, 4) = 198
                    newTable(5, 5) = 241
                    newTable(6, 0) = 76
                    newTable(6, 1) = 90
                    newTable(6, 2) = 112
                    newTable(6, 3) = 136
                    newTable(6, 4) = 174
                    newTable(6, 5) = 211
                    newTable(6, 6) = 245
                    newTable(6, 7) = 283
                    newTable(6, 8) = 323
                    newTable(6, 9) = 382
                    newTable(6, 10) = 440
                    newTable(7, 0) = 91
                    newTable(7, 1) = 108
                    newTable(7, 2) = 135
                    newTable(7, 3) = 164
                    newTable(7, 4) = 211
                    newTable(7, 5) = 257
                    newTable(8, 0) = 77
                    newTable(8, 1) = 97
                    newTable(8, 2) = 120
                    newTable(8, 3) = 146
                    newTable(8, 4) = 187
                    newTable(8, 5) = 227
                    newTable(8, 6) = 263
                    newTable(8, 7) = 304
                    newTable(8, 8) = 347
                    newTable(8, 9) = 409
                    newTable(8, 10) = 471
                    ' The table is assigned to the shared field only after it is fully built, so
                    ' later reads skip the whole block above.
                    CurrentCarryingCapacity_Table_4J2A = newTable
                End If
                ' Every caller receives the same cached array.
                Return CurrentCarryingCapacity_Table_4J2A
            End Get
        End Property

        ''' <summary>
        ''' Lazily builds a 4-row by 11-column table of fractional values on the same keys (16 to
        ''' 300) as the preceding table.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J2B As Double(,)
            Get
                If VoltageDrop_Table_4J2B Is Nothing Then
                    ' (3, 10) gives rows 0..3 and columns 0..10. Rows 1 and 2 cover six keys, and
                    ' row 3 covers all eleven.
                    Dim newTable(3, 10) As Double
                    newTable(0, 0) = 16
                    newTable(0, 1) = 25
                    newTable(0, 2) = 35
                    newTable(0, 3) = 50
                    newTable(0, 4) = 70
                    newTable(0, 5) = 95
                    newTable(0, 6) = 120
                    newTable(0, 7) = 150
                    newTable(0, 8) = 185
                    newTable(0, 9) = 240
                    newTable(0, 10) = 300
                    ' Rows 1 and 2 fill only columns 0 to 5 (keys 16 to 95) and leave columns 6 to
                    ' 10 at 0. The two rows match at the first three keys and differ slightly
                    ' after that (1.6 against 1.65 at key 50).
                    newTable(1, 0) = 4.8
                    newTable(1, 1) = 3.1
                    newTable(1, 2) = 2.2
                    newTable(1, 3) = 1.6
                    newTable(1, 4) = 1.1
                    newTable(1, 5) = 0.82
                    newTable(2, 0) = 4.8
                    newTable(2, 1) = 3.1
                    newTable(2, 2) = 2.2
                    newTable(2, 3) = 1.65
                    newTable(2, 4) = 1.15
                    newTable(2, 5) = 0.84
                    ' Row 3 fills every column, falling from 4.2 at key 16 to 0.26 at key 300. It
                    ' is the only data row with values for keys 120 and above.
                    newTable(3, 0) = 4.2
                    newTable(3, 1) = 2.7
                    newTable(3, 2) = 1.95
                    newTable(3, 3) = 1.45
                    newTable(3, 4) = 0.97
                    newTable(3, 5) = 0.72
                    newTable(3, 6) = 0.58
                    newTable(3, 7) = 0.47
                    newTable(3, 8) = 0.39
                    newTable(3, 9) = 0.31
                    newTable(3, 10) = 0.26
                    ' The table is cached only once it is complete, and later reads return the
                    ' same instance.
                    VoltageDrop_Table_4J2B = newTable
                End If
                Return VoltageDrop_Table_4J2B
            End Get
        End Property

        ''' <summary>
        ''' Lazily builds a 12-row by 14-column table of whole-number values keyed by the same 14
        ''' keys (50 to 1200) as Get_Table_4J1B. Every data row is fully filled.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J3A As Double(,)
            Get
                ' The table is built only on the first read. After that, the cached instance is
                ' returned.
                If CurrentCarryingCapacity_Table_4J3A Is Nothing Then
                    ' (11, 13) gives rows 0..11 and columns 0..13. All eleven data rows assign all
                    ' 14 columns, so no cell in this table is left at the default 0.
                    Dim newTable(11, 13) As Double
                    ' Row 0 holds the 14 column keys. For example, a key of 240 is column 6, so
                    ' row 1 at that column gives 494.
                    newTable(0, 0) = 50
                    newTable(0, 1) = 70
                    newTable(0, 2) = 95
                    newTable(0, 3) = 120
                    newTable(0, 4) = 150
                    newTable(0, 5) = 185
                    newTable(0, 6) = 240
                    newTable(0, 7) = 300
                    newTable(0, 8) = 380
                    newTable(0, 9) = 480
                    newTable(0, 10) = 600
                    newTable(0, 11) = 740
                    newTable(0, 12) = 960
                    newTable(0, 13) = 1200
                    ' Each data row rises as the key grows. For example, row 1 climbs from 179 at
                    ' key 50 to 1163 at key 1200.
                    newTable(1, 0) = 179
                    newTable(1, 1) = 228
                    newTable(1, 2) = 276
                    newTable(1, 3) = 320
                    newTable(1, 4) = 368
                    newTable(1, 5) = 419
                    newTable(1, 6) = 494
                    newTable(1, 7) = 568
                    newTable(1, 8) = 655
                    newTable(1, 9) = 747
                    newTable(1, 10) = 836
                    newTable(1, 11) = 934
                    newTable(1, 12) = 1056
                    newTable(1, 13) = 1163
                    newTable(2, 0) = 165
                    newTable(2, 1) = 209
                    newTable(2, 2) = 252
                    newTable(2, 3) = 291
                    newTable(2, 4) = 333
                    newTable(2, 5) = 378
                    newTable(2, 6) = 443
                    newTable(2, 7) = 508
                    newTable(2, 8) = 573
                    newTable(2, 9) = 642
                    newTable(2, 10) = 706
                    newTable(2, 11) = 764
                    newTable(2, 12) = 838
                    newTable(2, 13) = 903
                    newTable(3, 0) = 192
                    newTable(3, 1) = 244
                    newTable(3, 2) = 294
                    newTable(3, 3) = 340
                    newTable(3, 4) = 390
                    newTable(3, 5) = 444
                    newTable(3, 6) = 521
                    newTable(3, 7) = 597
                    newTable(3, 8) = 688
                    newTable(3, 9) = 786
                    newTable(3, 10) = 880
                    newTable(3, 11) = 988
                    newTable(3, 12) = 1121
                    newTable(3, 13) = 1236
                    newTable(4, 0) = 176
                    newTable(4, 1) = 222
                    newTable(4, 2) = 267
                    newTable(4, 3) = 308
                    newTable(4, 4) = 352
                    newTable(4, 5) = 400
                    newTable(4, 6) = 468
                    newTable(4, 7) = 536
                    newTable(4, 8) = 608
                    newTable(4, 9) = 685
                    newTable(4, 10) = 757
                    newTable(4, 11) = 824
                    newTable(4, 12) = 911
                    newTable(4, 13) = 990
                    newTable(5, 0) = 162
                    newTable(5, 1) = 207
                    newTable(5, 2) = 252
                    newTable(5, 3) = 292
                    newTable(5, 4) = 337
                    newTable(5, 5) = 391
                    newTable(5, 6) = 465
                    newTable(5, 7) = 540
                    newTable(5, 8) = 625
                    newTable(5, 9) = 714
                    newTable(5, 10) = 801
                    newTable(5, 11) = 897
                    newTable(5, 12) = 1014
                    newTable(5, 13) = 1118
                    ' Rows 6 and 7 hold the largest values at the top keys (1715 and 1658 at key
                    ' 1200).
                    newTable(6, 0) = 216
                    newTable(6, 1) = 275
                    newTable(6, 2) = 332
                    newTable(6, 3) = 384
                    newTable(6, 4) = 441
                    newTable(6, 5) = 511
                    newTable(6, 6) = 605
                    newTable(6, 7) = 701
                    newTable(6, 8) = 812
                    newTable(6, 9) = 942
                    newTable(6, 10) = 1076
                    newTable(6, 11) = 1250
                    newTable(6, 12) = 1488
                    newTable(6, 13) = 1715
                    newTable(7, 0) = 197
                    newTable(7, 1) = 253
                    newTable(7, 2) = 307
                    newTable(7, 3) = 357
                    newTable(7, 4) = 411
                    newTable(7, 5) = 480
                    newTable(7, 6) = 572
                    newTable(7, 7) = 666
                    newTable(7, 8) = 780
                    newTable(7, 9) = 906
                    newTable(7, 10) = 1036
                    newTable(7, 11) = 1205
                    newTable(7, 12) = 1435
                    newTable(7, 13) = 1658
                    newTable(8, 0) = 212
                    newTable(8, 1) = 269
                    newTable(8, 2) = 328
                    newTable(8, 3) = 378
                    newTable(8, 4) = 429
                    newTable(8, 5) = 490
                    newTable(8, 6) = 576
                    newTable(8, 7) = 654
                    newTable(8, 8) = 735
                    newTable(8, 9) = 825
                    newTable(8, 10) = 909
                    newTable(8, 11) = 989
                    newTable(8, 12) = 1094
                    newTable(8, 13) = 1187
                    newTable(9, 0) = 199
                    newTable(9, 1) = 254
                    newTable(9, 2) = 310
                    newTable(9, 3) = 358
                    newTable(9, 4) = 409
                    newTable(9, 5) = 467
                    newTable(9, 6) = 549
                    newTable(9, 7) = 624
                    newTable(9, 8) = 704
                    newTable(9, 9) = 790
                    newTable(9, 10) = 872
                    newTable(9, 11) = 950
                    newTable(9, 12) = 1052
                    newTable(9, 13) = 1141
                    newTable(10, 0) = 215
                    newTable(10, 1) = 270
                    newTable(10, 2) = 324
                    newTable(10, 3) = 372
                    newTable(10, 4) = 424
                    newTable(10, 5) = 477
                    newTable(10, 6) = 554
                    newTable(10, 7) = 626
                    newTable(10, 8) = 693
                    newTable(10, 9) = 765
                    newTable(10, 10) = 832
                    newTable(10, 11) = 890
                    newTable(10, 12) = 970
                    newTable(10, 13) = 1043
                    newTable(11, 0) = 192
                    newTable(11, 1) = 244
                    newTable(11, 2) = 296
                    newTable(11, 3) = 343
                    newTable(11, 4) = 394
                    newTable(11, 5) = 447
                    newTable(11, 6) = 523
                    newTable(11, 7) = 595
                    newTable(11, 8) = 649
                    newTable(11, 9) = 717
                    newTable(11, 10) = 780
                    newTable(11, 11) = 835
                    newTable(11, 12) = 911
                    newTable(11, 13) = 980
                    ' The table is stored only after all 168 cells are written.
                    CurrentCarryingCapacity_Table_4J3A = newTable
                End If
                ' The cached array is returned by reference.
                Return CurrentCarryingCapacity_Table_4J3A
            End Get
        End Property
        ''' <summary>
        ''' Lazily builds a 7-row by 14-column table of fractional values on the same 14 keys as
        ''' Get_Table_4J1B and Get_Table_4J3A, with every cell filled.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J3B As Double(,)
            Get
                If VoltageDrop_Table_4J3B Is Nothing Then
                    ' (6, 13) gives rows 0..6 and columns 0..13, with six data rows that each have
                    ' a value for every key.
                    Dim newTable(6, 13) As Double

                    newTable(0, 0) = 50
                    newTable(0, 1) = 70
                    newTable(0, 2) = 95
                    newTable(0, 3) = 120
                    newTable(0, 4) = 150
                    newTable(0, 5) = 185
                    newTable(0, 6) = 240
                    newTable(0, 7) = 300
                    newTable(0, 8) = 380
                    newTable(0, 9) = 480
                    newTable(0, 10) = 600
                    newTable(0, 11) = 740
                    newTable(0, 12) = 960
                    newTable(0, 13) = 1200
                    ' Row 1 falls fastest, down to 0.064 at key 1200. The other rows level off, so
                    ' at the largest key row 1 has the lowest value and row 6 the highest (0.26).
                    newTable(1, 0) = 1.6
                    newTable(1, 1) = 1.1
                    newTable(1, 2) = 0.82
                    newTable(1, 3) = 0.66
                    newTable(1, 4) = 0.52
                    newTable(1, 5) = 0.42
                    newTable(1, 6) = 0.32
                    newTable(1, 7) = 0.26
                    newTable(1, 8) = 0.21
                    newTable(1, 9) = 0.16
                    newTable(1, 10) = 0.13
                    newTable(1, 11) = 0.105
                    newTable(1, 12) = 0.08
                    newTable(1, 13) = 0.064
                    newTable(2, 0) = 1.6
                    newTable(2, 1) = 1.15
                    newTable(2, 2) = 0.85
                    newTable(2, 3) = 0.69
                    newTable(2, 4) = 0.57
                    newTable(2, 5) = 0.47
                    newTable(2, 6) = 0.39
                    newTable(2, 7) = 0.33
                    newTable(2, 8) = 0.29
                    newTable(2, 9) = 0.25
                    newTable(2, 10) = 0.24
                    newTable(2, 11) = 0.22
                    newTable(2, 12) = 0.2
                    newTable(2, 13) = 0.19
                    ' Rows 2, 3, 5 and 6 level off at the higher keys, ending between 0.19 and
                    ' 0.26 at key 1200.
                    newTable(3, 0) = 1.6
                    newTable(3, 1) = 1.15
                    newTable(3, 2) = 0.9
                    newTable(3, 3) = 0.74
                    newTable(3, 4) = 0.62
                    newTable(3, 5) = 0.54
                    newTable(3, 6) = 0.45
                    newTable(3, 7) = 0.4
                    newTable(3, 8) = 0.36
                    newTable(3, 9) = 0.34
                    newTable(3, 10) = 0.31
                    newTable(3, 11) = 0.29
                    newTable(3, 12) = 0.27
                    newTable(3, 13) = 0.25
                    ' Rows 4 to 6 all start at 1.4 for key 50 and then spread apart as the key
                    ' grows.
                    newTable(4, 0) = 1.4
                    newTable(4, 1) = 0.98
                    newTable(4, 2) = 0.74
                    newTable(4, 3) = 0.6
                    newTable(4, 4) = 0.49
                    newTable(4, 5) = 0.41
                    newTable(4, 6) = 0.34
                    newTable(4, 7) = 0.29
                    newTable(4, 8) = 0.25
                    newTable(4, 9) = 0.22
                    newTable(4, 10) = 0.2
                    newTable(4, 11) = 0.19
                    newTable(4, 12) = 0.175
                    newTable(4, 13) = 0.165
                    newTable(5, 0) = 1.4
                    newTable(5, 1) = 1
                    newTable(5, 2) = 0.78
                    newTable(5, 3) = 0.64
                    newTable(5, 4) = 0.54
                    newTable(5, 5) = 0.47
                    newTable(5, 6) = 0.39
                    newTable(5, 7) = 0.34
                    newTable(5, 8) = 0.32
                    newTable(5, 9) = 0.29
                    newTable(5, 10) = 0.27
                    newTable(5, 11) = 0.26
                    newTable(5, 12) = 0.24
                    newTable(5, 13) = 0.22
                    newTable(6, 0) = 1.4
                    newTable(6, 1) = 1.05
                    newTable(6, 2) = 0.83
                    newTable(6, 3) = 0.7
                    newTable(6, 4) = 0.6
                    newTable(6, 5) = 0.53
                    newTable(6, 6) = 0.46
                    newTable(6, 7) = 0.41
                    newTable(6, 8) = 0.38
                    newTable(6, 9) = 0.35
                    newTable(6, 10) = 0.33
                    newTable(6, 11) = 0.3
                    newTable(6, 12) = 0.28
                    newTable(6, 13) = 0.26
                    ' The table is cached only when every row is written, and later reads reuse
                    ' it.
                    VoltageDrop_Table_4J3B = newTable

                End If
                ' The same array instance is returned on every call.
                Return VoltageDrop_Table_4J3B
            End Get
        End Property
        ''' <summary>
        ''' Lazily builds a 7-row by 11-column table of whole-number values on keys 16 to 300. Odd
        ''' data rows cover six keys, and even data rows cover all eleven.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J4A As Double(,)
            Get
                ' Build-once guard: the table is filled on the first read only.
                If CurrentCarryingCapacity_Table_4J4A Is Nothing Then
                    ' (6, 10) gives rows 0..6 and columns 0..10.
                    Dim newTable(6, 10) As Double
                    newTable(0, 0) = 16
                    newTable(0, 1) = 25
                    newTable(0, 2) = 35
                    newTable(0, 3) = 50
                    newTable(0, 4) = 70
                    newTable(0, 5) = 95
                    newTable(0, 6) = 120
                    newTable(0, 7) = 150
                    newTable(0, 8) = 185
                    newTable(0, 9) = 240
                    newTable(0, 10) = 300
                    ' Row 1 fills only columns 0 to 5 (keys 16 to 95). Rows 3 and 5 follow the
                    ' same pattern, so keys 120 to 300 read 0 in these rows.
                    newTable(1, 0) = 82
                    newTable(1, 1) = 108
                    newTable(1, 2) = 132
                    newTable(1, 3) = 159
                    newTable(1, 4) = 201
                    newTable(1, 5) = 242
                    ' Row 2 fills all 11 columns, from 71 at key 16 to 441 at key 300. Rows 4 and
                    ' 6 are also complete.
                    newTable(2, 0) = 71
                    newTable(2, 1) = 92
                    newTable(2, 2) = 113
                    newTable(2, 3) = 137
                    newTable(2, 4) = 174
                    newTable(2, 5) = 214
                    newTable(2, 6) = 249
                    newTable(2, 7) = 284
                    newTable(2, 8) = 328
                    newTable(2, 9) = 386
                    newTable(2, 10) = 441
                    newTable(3, 0) = 85
                    newTable(3, 1) = 112
                    newTable(3, 2) = 138
                    newTable(3, 3) = 166
                    newTable(3, 4) = 211
                    newTable(3, 5) = 254
                    newTable(4, 0) = 74
                    newTable(4, 1) = 98
                    newTable(4, 2) = 120
                    newTable(4, 3) = 145
                    newTable(4, 4) = 185
                    newTable(4, 5) = 224
                    newTable(4, 6) = 264
                    newTable(4, 7) = 305
                    newTable(4, 8) = 350
                    newTable(4, 9) = 418
                    newTable(4, 10) = 488
                    ' Row 5 stops at key 95 with 186. Row 6 continues past it to key 300 but has
                    ' the smallest values of the complete rows (286 at key 300).
                    newTable(5, 0) = 71
                    newTable(5, 1) = 90
                    newTable(5, 2) = 108
                    newTable(5, 3) = 128
                    newTable(5, 4) = 158
                    newTable(5, 5) = 186
                    newTable(6, 0) = 59
                    newTable(6, 1) = 75
                    newTable(6, 2) = 90
                    newTable(6, 3) = 106
                    newTable(6, 4) = 130
                    newTable(6, 5) = 154
                    newTable(6, 6) = 174
                    newTable(6, 7) = 197
                    newTable(6, 8) = 220
                    newTable(6, 9) = 253
                    newTable(6, 10) = 286
                    ' The table is stored only once it is complete.
                    CurrentCarryingCapacity_Table_4J4A = newTable
                End If
                ' The cached array is shared with every caller.
                Return CurrentCarryingCapacity_Table_4J4A

            End Get
        End Property

        ''' <summary>
        ''' Lazily builds a 4-row by 11-column table on keys 16 to 300. Its cell values match those
        ''' of Get_Table_4J2B, but it is cached in a separate shared field, so it is a different
        ''' array instance.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4J4B As Double(,)
            Get
                If VoltageDrop_Table_4J4B Is Nothing Then
                    ' (3, 10) gives rows 0..3 and columns 0..10. Rows 1 and 2 cover keys 16 to 95
                    ' only.
                    Dim newTable(3, 10) As Double
                    newTable(0, 0) = 16
                    newTable(0, 1) = 25
                    newTable(0, 2) = 35
                    newTable(0, 3) = 50
                    newTable(0, 4) = 70
                    newTable(0, 5) = 95
                    newTable(0, 6) = 120
                    newTable(0, 7) = 150
                    newTable(0, 8) = 185
                    newTable(0, 9) = 240
                    newTable(0, 10) = 300
                    ' Rows 1 and 2 leave columns 6 to 10 at 0. For example, key 150 (column 7)
                    ' reads 0 in row 1 and 0.47 in row 3.
                    newTable(1, 0) = 4.8
                    newTable(1, 1) = 3.1
                    newTable(1, 2) = 2.2
                    newTable(1, 3) = 1.6
                    newTable(1, 4) = 1.1
                    newTable(1, 5) = 0.82
                    newTable(2, 0) = 4.8
                    newTable(2, 1) = 3.1
                    newTable(2, 2) = 2.2
                    newTable(2, 3) = 1.65
                    newTable(2, 4) = 1.15
                    newTable(2, 5) = 0.84
                    ' Row 3 is the only data row with values for every key from 16 to 300.
                    newTable(3, 0) = 4.2
                    newTable(3, 1) = 2.7
                    newTable(3, 2) = 1.95
                    newTable(3, 3) = 1.45
                    newTable(3, 4) = 0.97
                    newTable(3, 5) = 0.72
                    newTable(3, 6) = 0.58
                    newTable(3, 7) = 0.47
                    newTable(3, 8) = 0.39
                    newTable(3, 9) = 0.31
                    newTable(3, 10) = 0.26
                    ' The table is cached once complete, and the guard above then skips the build
                    ' on every later read.
                    VoltageDrop_Table_4J4B = newTable
                End If
                ' This returns the shared cached reference.
                Return VoltageDrop_Table_4J4B
            End Get
        End Property
#End Region
    End Class
End Namespace
