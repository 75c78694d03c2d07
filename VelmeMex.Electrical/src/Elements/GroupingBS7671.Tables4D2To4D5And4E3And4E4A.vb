' Builds lookup tables of cable ratings as two-dimensional Double arrays the first time each
' property is read, and keeps each one in a shared field so every later read returns that same
' array. In every table row 0 holds the sizes in ascending order and each other row holds one
' value per size at the same column index, so a lookup finds the column of a size in row 0 and
' then reads the wanted row at that column. Tables 4E3A, 4D2A, 4D4A and 4E4A hold current ratings,
' 4E3B and 4D4B hold voltage drops, and 4D5 holds both in one array. A few rows hold 0 at the
' largest size rather than a value. The properties share no state with each other, so they can be
' read in any order.
Namespace Elements

    Partial Public Class GroupingBS7671
        Inherits GroupingBase

        '''<summary>
        ''' Current carrying capacity of thermoplastic (PVC) insulated CABLES in ducts in the ground 
        ''' single circuit - two single-core cables or one two or three-core cable
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4E3A As Double(,)
            Get

                ' The table is filled only while its shared field is Nothing; the first read
                ' builds and stores it, and later reads skip straight to the Return, so the
                ' assignments below run once per process.
                If CurrentCarryingCapacity_Table_4E3A Is Nothing Then
                    ' VB array bounds are upper indexes, so (11, 12) gives 12 rows by 13 columns:
                    ' row 0 for the sizes and rows 1 to 11 for ratings, one column per size.
                    Dim _Table(11, 12) As Double

                    ' Row 0 is the key row; its 13 sizes rise from 50 to 1000 and the column where
                    ' a size sits is the index used in every other row.
                    _Table(0, 0) = 50
                    _Table(0, 1) = 70
                    _Table(0, 2) = 95
                    _Table(0, 3) = 120
                    _Table(0, 4) = 150
                    _Table(0, 5) = 185
                    _Table(0, 6) = 240
                    _Table(0, 7) = 300
                    _Table(0, 8) = 400
                    _Table(0, 9) = 500
                    _Table(0, 10) = 630
                    _Table(0, 11) = 800
                    _Table(0, 12) = 1000
                    ' Worked lookup: size 95 sits at column 2 of row 0, so row 1 gives _Table(1,
                    ' 2) = 367. Like every rating row here, the values rise with each column, from
                    ' 237 at 50 up to 1261 at 1000.
                    _Table(1, 0) = 237
                    _Table(1, 1) = 303
                    _Table(1, 2) = 367
                    _Table(1, 3) = 425
                    _Table(1, 4) = 488
                    _Table(1, 5) = 557
                    _Table(1, 6) = 656
                    _Table(1, 7) = 755
                    _Table(1, 8) = 853
                    _Table(1, 9) = 962
                    _Table(1, 10) = 1082
                    _Table(1, 11) = 1170
                    _Table(1, 12) = 1261
                    ' Row 2 is lower than row 1 in every column, for example 333 against 367 at
                    ' size 95 and 961 against 1261 at 1000.
                    _Table(2, 0) = 220
                    _Table(2, 1) = 277
                    _Table(2, 2) = 333
                    _Table(2, 3) = 383
                    _Table(2, 4) = 437
                    _Table(2, 5) = 496
                    _Table(2, 6) = 579
                    _Table(2, 7) = 662
                    _Table(2, 8) = 717
                    _Table(2, 9) = 791
                    _Table(2, 10) = 861
                    _Table(2, 11) = 904
                    _Table(2, 12) = 961
                    ' Row 3 is higher than row 1 in every column, such as 389 against 367 at 95;
                    ' row 4 below it is lower than row 3 in every column, matching the step from
                    ' row 1 to row 2.
                    _Table(3, 0) = 253
                    _Table(3, 1) = 322
                    _Table(3, 2) = 389
                    _Table(3, 3) = 449
                    _Table(3, 4) = 516
                    _Table(3, 5) = 587
                    _Table(3, 6) = 689
                    _Table(3, 7) = 792
                    _Table(3, 8) = 899
                    _Table(3, 9) = 1016
                    _Table(3, 10) = 1146
                    _Table(3, 11) = 1246
                    _Table(3, 12) = 1345
                    ' Row 4 is lower than row 3 at each size, 352 against 389 at 95, and the gap
                    ' widens with size, reaching 1055 against 1345 at 1000.
                    _Table(4, 0) = 232
                    _Table(4, 1) = 293
                    _Table(4, 2) = 352
                    _Table(4, 3) = 405
                    _Table(4, 4) = 462
                    _Table(4, 5) = 524
                    _Table(4, 6) = 612
                    _Table(4, 7) = 700
                    _Table(4, 8) = 767
                    _Table(4, 9) = 851
                    _Table(4, 10) = 935
                    _Table(4, 11) = 987
                    _Table(4, 12) = 1055
                    ' Row 5 starts below rows 1 to 4 at size 50, with 222, yet ends above rows 2
                    ' and 4 at 1000, with 1214.
                    _Table(5, 0) = 222
                    _Table(5, 1) = 285
                    _Table(5, 2) = 346
                    _Table(5, 3) = 402
                    _Table(5, 4) = 463
                    _Table(5, 5) = 529
                    _Table(5, 6) = 625
                    _Table(5, 7) = 720
                    _Table(5, 8) = 815
                    _Table(5, 9) = 918
                    _Table(5, 10) = 1027
                    _Table(5, 11) = 1119
                    _Table(5, 12) = 1214
                    ' Row 6 holds the largest value in the table, 2100 at size 1000, and climbs
                    ' faster than rows 1 to 5 at the big sizes: 1528 at 630 against 1082 in row 1.
                    _Table(6, 0) = 284
                    _Table(6, 1) = 356
                    _Table(6, 2) = 446
                    _Table(6, 3) = 519
                    _Table(6, 4) = 600
                    _Table(6, 5) = 688
                    _Table(6, 6) = 815
                    _Table(6, 7) = 943
                    _Table(6, 8) = 1137
                    _Table(6, 9) = 1314
                    _Table(6, 10) = 1528
                    _Table(6, 11) = 1809
                    _Table(6, 12) = 2100
                    ' Row 7 is lower than row 6 in every column, for example 2026 against 2100 at
                    ' 1000, while keeping the same steep rise at large sizes.
                    _Table(7, 0) = 270
                    _Table(7, 1) = 349
                    _Table(7, 2) = 426
                    _Table(7, 3) = 497
                    _Table(7, 4) = 575
                    _Table(7, 5) = 660
                    _Table(7, 6) = 782
                    _Table(7, 7) = 906
                    _Table(7, 8) = 1094
                    _Table(7, 9) = 1266
                    _Table(7, 10) = 1474
                    _Table(7, 11) = 1744
                    _Table(7, 12) = 2026
                    ' Row 8 rises slowly at the large sizes, adding only 85 between 800 and 1000
                    ' (1204 to 1289), where row 6 adds 291.
                    _Table(8, 0) = 282
                    _Table(8, 1) = 357
                    _Table(8, 2) = 436
                    _Table(8, 3) = 504
                    _Table(8, 4) = 566
                    _Table(8, 5) = 643
                    _Table(8, 6) = 749
                    _Table(8, 7) = 842
                    _Table(8, 8) = 929
                    _Table(8, 9) = 1032
                    _Table(8, 10) = 1139
                    _Table(8, 11) = 1204
                    _Table(8, 12) = 1289
                    ' Row 9 is lower than row 8 in every column, such as 412 against 436 at size
                    ' 95.
                    _Table(9, 0) = 266
                    _Table(9, 1) = 337
                    _Table(9, 2) = 412
                    _Table(9, 3) = 477
                    _Table(9, 4) = 539
                    _Table(9, 5) = 614
                    _Table(9, 6) = 714
                    _Table(9, 7) = 805
                    _Table(9, 8) = 889
                    _Table(9, 9) = 989
                    _Table(9, 10) = 1092
                    _Table(9, 11) = 1155
                    _Table(9, 12) = 1238
                    ' Row 10 opens with the highest value at size 50 (288), yet at 1000 its 1110
                    ' is below every row except 2, 4 and 11.
                    _Table(10, 0) = 288
                    _Table(10, 1) = 358
                    _Table(10, 2) = 425
                    _Table(10, 3) = 485
                    _Table(10, 4) = 549
                    _Table(10, 5) = 618
                    _Table(10, 6) = 715
                    _Table(10, 7) = 810
                    _Table(10, 8) = 848
                    _Table(10, 9) = 923
                    _Table(10, 10) = 992
                    _Table(10, 11) = 1042
                    _Table(10, 12) = 1110
                    ' Row 11 is lower than row 10 in every column, from 266 against 288 at 50 down
                    ' to 1041 against 1110 at 1000.
                    _Table(11, 0) = 266
                    _Table(11, 1) = 331
                    _Table(11, 2) = 393
                    _Table(11, 3) = 449
                    _Table(11, 4) = 510
                    _Table(11, 5) = 574
                    _Table(11, 6) = 666
                    _Table(11, 7) = 755
                    _Table(11, 8) = 797
                    _Table(11, 9) = 871
                    _Table(11, 10) = 940
                    _Table(11, 11) = 978
                    _Table(11, 12) = 1041

                    ' Storing the finished array in the shared field is what makes the Nothing
                    ' test above fail on later reads, so the table is built only once.
                    CurrentCarryingCapacity_Table_4E3A = _Table

                End If
                ' Every caller gets the same array instance, so a value written into it by one
                ' caller is seen by every later read of this property.
                Return CurrentCarryingCapacity_Table_4E3A
            End Get

        End Property

        '''<summary>
        ''' Voltage drop in thermoplastic (PVC) insulated CABLES in ducts in the ground 
        ''' single circuit - two single-core cables or one two or three-core cable
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4E3B As Double(,)
            Get

                ' Same build-once pattern as the current table: the voltage drop values are filled
                ' only while the shared field is Nothing.
                If VoltageDrop_Table_4E3B Is Nothing Then

                    ' Seven rows by 13 columns; row 0 holds the same 13 sizes, 50 to 1000, as row
                    ' 0 of Get_Table_4E3A, so a column index found in either table points to the
                    ' same size in the other.
                    Dim _Table(6, 12) As Double


                    ' Row 0 is the size key; rows 1 to 6 hold voltage drop values read at the
                    ' matching column.
                    _Table(0, 0) = 50
                    _Table(0, 1) = 70
                    _Table(0, 2) = 95
                    _Table(0, 3) = 120
                    _Table(0, 4) = 150
                    _Table(0, 5) = 185
                    _Table(0, 6) = 240
                    _Table(0, 7) = 300
                    _Table(0, 8) = 400
                    _Table(0, 9) = 500
                    _Table(0, 10) = 630
                    _Table(0, 11) = 800
                    _Table(0, 12) = 1000

                    ' Row 1 falls as the size grows, from 0.98 at 50 to 0.045 at 1000; worked
                    ' lookup: size 240 is column 6, giving 0.195.
                    _Table(1, 0) = 0.98
                    _Table(1, 1) = 0.67
                    _Table(1, 2) = 0.49
                    _Table(1, 3) = 0.39
                    _Table(1, 4) = 0.31
                    _Table(1, 5) = 0.25
                    _Table(1, 6) = 0.195
                    _Table(1, 7) = 0.155
                    _Table(1, 8) = 0.115
                    _Table(1, 9) = 0.093
                    _Table(1, 10) = 0.073
                    _Table(1, 11) = 0.056
                    _Table(1, 12) = 0.045


                    ' Row 2 starts at 1 and flattens out at large sizes: it only falls from 0.22
                    ' to 0.18 between 400 and 1000, while row 1 falls from 0.115 to 0.045 over the
                    ' same range.
                    _Table(2, 0) = 1
                    _Table(2, 1) = 0.71
                    _Table(2, 2) = 0.55
                    _Table(2, 3) = 0.45
                    _Table(2, 4) = 0.38
                    _Table(2, 5) = 0.33
                    _Table(2, 6) = 0.28
                    _Table(2, 7) = 0.25
                    _Table(2, 8) = 0.22
                    _Table(2, 9) = 0.21
                    _Table(2, 10) = 0.195
                    _Table(2, 11) = 0.19
                    _Table(2, 12) = 0.18

                    ' Row 3 holds 0.27 at both column 10 (630) and column 11 (800), so it never
                    ' rises but does not fall strictly at every step.
                    _Table(3, 0) = 1
                    _Table(3, 1) = 0.75
                    _Table(3, 2) = 0.6
                    _Table(3, 3) = 0.51
                    _Table(3, 4) = 0.45
                    _Table(3, 5) = 0.4
                    _Table(3, 6) = 0.35
                    _Table(3, 7) = 0.32
                    _Table(3, 8) = 0.3
                    _Table(3, 9) = 0.29
                    _Table(3, 10) = 0.27
                    _Table(3, 11) = 0.27
                    _Table(3, 12) = 0.25

                    ' Row 4 is lower than row 1 at size 50 (0.87 against 0.98) but higher from 240
                    ' upward, such as 0.155 against 0.045 at 1000.
                    _Table(4, 0) = 0.87
                    _Table(4, 1) = 0.62
                    _Table(4, 2) = 0.47
                    _Table(4, 3) = 0.39
                    _Table(4, 4) = 0.33
                    _Table(4, 5) = 0.28
                    _Table(4, 6) = 0.24
                    _Table(4, 7) = 0.21
                    _Table(4, 8) = 0.195
                    _Table(4, 9) = 0.18
                    _Table(4, 10) = 0.17
                    _Table(4, 11) = 0.165
                    _Table(4, 12) = 0.155

                    ' Row 5 runs from 0.88 at 50 to 0.21 at 1000, above row 4 in every column.
                    _Table(5, 0) = 0.88
                    _Table(5, 1) = 0.65
                    _Table(5, 2) = 0.52
                    _Table(5, 3) = 0.44
                    _Table(5, 4) = 0.39
                    _Table(5, 5) = 0.34
                    _Table(5, 6) = 0.3
                    _Table(5, 7) = 0.28
                    _Table(5, 8) = 0.27
                    _Table(5, 9) = 0.25
                    _Table(5, 10) = 0.24
                    _Table(5, 11) = 0.23
                    _Table(5, 12) = 0.21

                    ' Row 6 ends at 0.24 at 1000, which puts it below row 5 at the last two
                    ' columns (0.26 and 0.24 against 0.23 and 0.21 is above; at 630 it is 0.29
                    ' against 0.24).
                    _Table(6, 0) = 0.9
                    _Table(6, 1) = 0.7
                    _Table(6, 2) = 0.58
                    _Table(6, 3) = 0.51
                    _Table(6, 4) = 0.45
                    _Table(6, 5) = 0.41
                    _Table(6, 6) = 0.37
                    _Table(6, 7) = 0.34
                    _Table(6, 8) = 0.33
                    _Table(6, 9) = 0.31
                    _Table(6, 10) = 0.29
                    _Table(6, 11) = 0.26
                    _Table(6, 12) = 0.24

                    ' Caching the array here means the assignments above do not run again on later
                    ' reads.
                    VoltageDrop_Table_4E3B = _Table

                End If

                ' Returns the shared instance, so callers all read, and could write, the same
                ' array.
                Return VoltageDrop_Table_4E3B
            End Get

        End Property

        '''<summary>
        ''' CURRENT RATING for multi-core PVC Insulated CABLES clipped direct to a surface 
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D2A As Double(,)
            Get

                ' Built once and then kept in its shared field, like the other tables in this
                ' class.
                If CurrentCarryingCapacity_Table_4D2A Is Nothing Then
                    ' Nine rows by 18 columns: row 0 for the sizes and rows 1 to 8 for current
                    ' ratings.
                    Dim _Table(8, 17) As Double

                    ' Row 0 here starts at size 1 and holds 18 sizes, up to 400, while the 4D4 and
                    ' 4E4 tables below start at 1.5 and hold 17, so the same size sits one column
                    ' further right here: 2.5 is column 2 in this table but column 1 in
                    ' Get_Table_4D4A.
                    _Table(0, 0) = 1
                    _Table(0, 1) = 1.5
                    _Table(0, 2) = 2.5
                    _Table(0, 3) = 4
                    _Table(0, 4) = 6
                    _Table(0, 5) = 10
                    _Table(0, 6) = 16
                    _Table(0, 7) = 25
                    _Table(0, 8) = 35
                    _Table(0, 9) = 50
                    _Table(0, 10) = 70
                    _Table(0, 11) = 95
                    _Table(0, 12) = 120
                    _Table(0, 13) = 150
                    _Table(0, 14) = 185
                    _Table(0, 15) = 240
                    _Table(0, 16) = 300
                    _Table(0, 17) = 400

                    ' Worked lookup: size 2.5 is column 2, so row 1 gives 18.5; column 17 (size
                    ' 400) holds 0 in this row.
                    _Table(1, 0) = 11
                    _Table(1, 1) = 14
                    _Table(1, 2) = 18.5
                    _Table(1, 3) = 25
                    _Table(1, 4) = 32
                    _Table(1, 5) = 43
                    _Table(1, 6) = 57
                    _Table(1, 7) = 75
                    _Table(1, 8) = 92
                    _Table(1, 9) = 110
                    _Table(1, 10) = 139
                    _Table(1, 11) = 167
                    _Table(1, 12) = 192
                    _Table(1, 13) = 219
                    _Table(1, 14) = 248
                    _Table(1, 15) = 291
                    _Table(1, 16) = 334
                    _Table(1, 17) = 0

                    ' Row 2 is lower than row 1 in every filled column, 17.5 against 18.5 at size
                    ' 2.5, and it also holds 0 at column 17.
                    _Table(2, 0) = 10
                    _Table(2, 1) = 13
                    _Table(2, 2) = 17.5
                    _Table(2, 3) = 23
                    _Table(2, 4) = 29
                    _Table(2, 5) = 39
                    _Table(2, 6) = 52
                    _Table(2, 7) = 68
                    _Table(2, 8) = 83
                    _Table(2, 9) = 99
                    _Table(2, 10) = 125
                    _Table(2, 11) = 150
                    _Table(2, 12) = 172
                    _Table(2, 13) = 196
                    _Table(2, 14) = 223
                    _Table(2, 15) = 261
                    _Table(2, 16) = 298
                    _Table(2, 17) = 0

                    ' Row 3 has a value at every column including size 400, where it holds 470,
                    ' unlike rows 1 and 2.
                    _Table(3, 0) = 13
                    _Table(3, 1) = 16.5
                    _Table(3, 2) = 23
                    _Table(3, 3) = 30
                    _Table(3, 4) = 38
                    _Table(3, 5) = 52
                    _Table(3, 6) = 69
                    _Table(3, 7) = 90
                    _Table(3, 8) = 111
                    _Table(3, 9) = 133
                    _Table(3, 10) = 168
                    _Table(3, 11) = 201
                    _Table(3, 12) = 232
                    _Table(3, 13) = 258
                    _Table(3, 14) = 294
                    _Table(3, 15) = 344
                    _Table(3, 16) = 394
                    _Table(3, 17) = 470

                    ' Row 4 is lower than row 3 in every column, such as 402 against 470 at 400.
                    _Table(4, 0) = 11.5
                    _Table(4, 1) = 15
                    _Table(4, 2) = 20
                    _Table(4, 3) = 27
                    _Table(4, 4) = 34
                    _Table(4, 5) = 46
                    _Table(4, 6) = 62
                    _Table(4, 7) = 80
                    _Table(4, 8) = 99
                    _Table(4, 9) = 118
                    _Table(4, 10) = 149
                    _Table(4, 11) = 179
                    _Table(4, 12) = 206
                    _Table(4, 13) = 225
                    _Table(4, 14) = 255
                    _Table(4, 15) = 297
                    _Table(4, 16) = 339
                    _Table(4, 17) = 402

                    ' Row 5 runs from 15 at size 1 to 634 at 400, above rows 1 to 4 in every
                    ' column.
                    _Table(5, 0) = 15
                    _Table(5, 1) = 19.5
                    _Table(5, 2) = 27
                    _Table(5, 3) = 36
                    _Table(5, 4) = 46
                    _Table(5, 5) = 63
                    _Table(5, 6) = 85
                    _Table(5, 7) = 112
                    _Table(5, 8) = 138
                    _Table(5, 9) = 168
                    _Table(5, 10) = 213
                    _Table(5, 11) = 258
                    _Table(5, 12) = 299
                    _Table(5, 13) = 344
                    _Table(5, 14) = 392
                    _Table(5, 15) = 461
                    _Table(5, 16) = 530
                    _Table(5, 17) = 634

                    ' Row 6 is lower than row 5 in every column, for example 24 against 27 at size
                    ' 2.5.
                    _Table(6, 0) = 13.5
                    _Table(6, 1) = 17.5
                    _Table(6, 2) = 24
                    _Table(6, 3) = 32
                    _Table(6, 4) = 41
                    _Table(6, 5) = 57
                    _Table(6, 6) = 76
                    _Table(6, 7) = 96
                    _Table(6, 8) = 119
                    _Table(6, 9) = 144
                    _Table(6, 10) = 184
                    _Table(6, 11) = 223
                    _Table(6, 12) = 259
                    _Table(6, 13) = 299
                    _Table(6, 14) = 341
                    _Table(6, 15) = 403
                    _Table(6, 16) = 464
                    _Table(6, 17) = 557

                    ' Row 7 holds the highest rating in this table in every column, ending at 715
                    ' for size 400.
                    _Table(7, 0) = 17
                    _Table(7, 1) = 22
                    _Table(7, 2) = 30
                    _Table(7, 3) = 40
                    _Table(7, 4) = 51
                    _Table(7, 5) = 70
                    _Table(7, 6) = 94
                    _Table(7, 7) = 119
                    _Table(7, 8) = 148
                    _Table(7, 9) = 180
                    _Table(7, 10) = 232
                    _Table(7, 11) = 282
                    _Table(7, 12) = 328
                    _Table(7, 13) = 379
                    _Table(7, 14) = 434
                    _Table(7, 15) = 514
                    _Table(7, 16) = 593
                    _Table(7, 17) = 715

                    ' Row 8 is lower than row 7 in every column, such as 597 against 715 at 400.
                    _Table(8, 0) = 14.5
                    _Table(8, 1) = 18.5
                    _Table(8, 2) = 25
                    _Table(8, 3) = 34
                    _Table(8, 4) = 43
                    _Table(8, 5) = 60
                    _Table(8, 6) = 80
                    _Table(8, 7) = 101
                    _Table(8, 8) = 126
                    _Table(8, 9) = 153
                    _Table(8, 10) = 196
                    _Table(8, 11) = 238
                    _Table(8, 12) = 276
                    _Table(8, 13) = 319
                    _Table(8, 14) = 364
                    _Table(8, 15) = 430
                    _Table(8, 16) = 497
                    _Table(8, 17) = 597

                    ' Storing the array makes later reads return it directly without refilling.
                    CurrentCarryingCapacity_Table_4D2A = _Table
                End If

                ' The cached array is handed out as is, so all callers share one instance.
                Return CurrentCarryingCapacity_Table_4D2A

            End Get
        End Property

        ''' <summary>
        ''' Built once on first read and kept in a shared field; seven rows by 17 columns, with row
        ''' 0 holding the sizes and rows 1 to 6 the current ratings.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D4A As Double(,)
            Get

                ' The table is filled only while its shared field is Nothing, so the assignments
                ' run on the first read only.
                If CurrentCarryingCapacity_Table_4D4A Is Nothing Then
                    Dim _Table(6, 16) As Double

                    ' Row 0 starts at 1.5 and ends at 400, the same 17 sizes as row 0 of
                    ' Get_Table_4D4B and Get_Table_4E4A, so one column index serves all three.
                    _Table(0, 0) = 1.5
                    _Table(0, 1) = 2.5
                    _Table(0, 2) = 4
                    _Table(0, 3) = 6
                    _Table(0, 4) = 10
                    _Table(0, 5) = 16
                    _Table(0, 6) = 25
                    _Table(0, 7) = 35
                    _Table(0, 8) = 50
                    _Table(0, 9) = 70
                    _Table(0, 10) = 95
                    _Table(0, 11) = 120
                    _Table(0, 12) = 150
                    _Table(0, 13) = 185
                    _Table(0, 14) = 240
                    _Table(0, 15) = 300
                    _Table(0, 16) = 400

                    ' Worked lookup: size 2.5 is column 1, so row 1 gives 28; it rises to 621 at
                    ' size 400.
                    _Table(1, 0) = 21
                    _Table(1, 1) = 28
                    _Table(1, 2) = 38
                    _Table(1, 3) = 49
                    _Table(1, 4) = 67
                    _Table(1, 5) = 89
                    _Table(1, 6) = 118
                    _Table(1, 7) = 145
                    _Table(1, 8) = 175
                    _Table(1, 9) = 222
                    _Table(1, 10) = 269
                    _Table(1, 11) = 310
                    _Table(1, 12) = 356
                    _Table(1, 13) = 405
                    _Table(1, 14) = 476
                    _Table(1, 15) = 547
                    _Table(1, 16) = 621

                    ' Row 2 is lower than row 1 in every column, such as 25 against 28 at 2.5.
                    _Table(2, 0) = 18
                    _Table(2, 1) = 25
                    _Table(2, 2) = 33
                    _Table(2, 3) = 42
                    _Table(2, 4) = 58
                    _Table(2, 5) = 77
                    _Table(2, 6) = 102
                    _Table(2, 7) = 125
                    _Table(2, 8) = 151
                    _Table(2, 9) = 192
                    _Table(2, 10) = 231
                    _Table(2, 11) = 267
                    _Table(2, 12) = 306
                    _Table(2, 13) = 348
                    _Table(2, 14) = 409
                    _Table(2, 15) = 469
                    _Table(2, 16) = 540

                    ' Row 3 is the highest row at every size, ending at 683 for size 400.
                    _Table(3, 0) = 22
                    _Table(3, 1) = 31
                    _Table(3, 2) = 41
                    _Table(3, 3) = 53
                    _Table(3, 4) = 72
                    _Table(3, 5) = 97
                    _Table(3, 6) = 128
                    _Table(3, 7) = 157
                    _Table(3, 8) = 190
                    _Table(3, 9) = 241
                    _Table(3, 10) = 291
                    _Table(3, 11) = 336
                    _Table(3, 12) = 386
                    _Table(3, 13) = 439
                    _Table(3, 14) = 516
                    _Table(3, 15) = 592
                    _Table(3, 16) = 683

                    ' Row 4 is lower than row 3 in every column, 26 against 31 at 2.5.
                    _Table(4, 0) = 19
                    _Table(4, 1) = 26
                    _Table(4, 2) = 35
                    _Table(4, 3) = 45
                    _Table(4, 4) = 62
                    _Table(4, 5) = 83
                    _Table(4, 6) = 110
                    _Table(4, 7) = 135
                    _Table(4, 8) = 163
                    _Table(4, 9) = 207
                    _Table(4, 10) = 251
                    _Table(4, 11) = 290
                    _Table(4, 12) = 332
                    _Table(4, 13) = 378
                    _Table(4, 14) = 445
                    _Table(4, 15) = 510
                    _Table(4, 16) = 590

                    ' Row 5 starts above row 1 at size 1.5 (22 against 21) but is well below it at
                    ' the large sizes (379 against 547 at 300), and its column 16 holds 0.
                    _Table(5, 0) = 22
                    _Table(5, 1) = 29
                    _Table(5, 2) = 37
                    _Table(5, 3) = 46
                    _Table(5, 4) = 60
                    _Table(5, 5) = 78
                    _Table(5, 6) = 99
                    _Table(5, 7) = 119
                    _Table(5, 8) = 140
                    _Table(5, 9) = 173
                    _Table(5, 10) = 204
                    _Table(5, 11) = 231
                    _Table(5, 12) = 261
                    _Table(5, 13) = 292
                    _Table(5, 14) = 336
                    _Table(5, 15) = 379
                    _Table(5, 16) = 0

                    ' Row 6 is lower than row 5 in every filled column and also holds 0 at column
                    ' 16 (size 400).
                    _Table(6, 0) = 18
                    _Table(6, 1) = 24
                    _Table(6, 2) = 30
                    _Table(6, 3) = 38
                    _Table(6, 4) = 50
                    _Table(6, 5) = 64
                    _Table(6, 6) = 82
                    _Table(6, 7) = 98
                    _Table(6, 8) = 116
                    _Table(6, 9) = 143
                    _Table(6, 10) = 169
                    _Table(6, 11) = 192
                    _Table(6, 12) = 217
                    _Table(6, 13) = 243
                    _Table(6, 14) = 280
                    _Table(6, 15) = 316
                    _Table(6, 16) = 0

                    ' Once stored, this array is what every later read returns.
                    CurrentCarryingCapacity_Table_4D4A = _Table
                End If
                ' Returns the one shared instance, so a write by any caller is seen by all.
                Return CurrentCarryingCapacity_Table_4D4A
            End Get

        End Property

        ''' <summary>
        ''' Built once and cached like the current tables; four rows by 17 columns, with row 0
        ''' holding the sizes and rows 1 to 3 the voltage drop values.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D4B As Double(,)
            Get

                ' The values are filled only while the shared field is Nothing.
                If VoltageDrop_Table_4D4B Is Nothing Then
                    Dim _Table(3, 16) As Double

                    ' Row 0 lists the same 17 sizes, 1.5 to 400, as row 0 of Get_Table_4D4A, so a
                    ' column found there points to the matching voltage drop here.
                    _Table(0, 0) = 1.5
                    _Table(0, 1) = 2.5
                    _Table(0, 2) = 4
                    _Table(0, 3) = 6
                    _Table(0, 4) = 10
                    _Table(0, 5) = 16
                    _Table(0, 6) = 25
                    _Table(0, 7) = 35
                    _Table(0, 8) = 50
                    _Table(0, 9) = 70
                    _Table(0, 10) = 95
                    _Table(0, 11) = 120
                    _Table(0, 12) = 150
                    _Table(0, 13) = 185
                    _Table(0, 14) = 240
                    _Table(0, 15) = 300
                    _Table(0, 16) = 400

                    ' Worked lookup: size 6 is column 3, so row 1 gives 7.3; values fall steadily
                    ' from 29 at 1.5 to 0.105 at 400.
                    _Table(1, 0) = 29
                    _Table(1, 1) = 18
                    _Table(1, 2) = 11
                    _Table(1, 3) = 7.3
                    _Table(1, 4) = 4.4
                    _Table(1, 5) = 2.8
                    _Table(1, 6) = 1.75
                    _Table(1, 7) = 1.25
                    _Table(1, 8) = 0.93
                    _Table(1, 9) = 0.63
                    _Table(1, 10) = 0.46
                    _Table(1, 11) = 0.36
                    _Table(1, 12) = 0.29
                    _Table(1, 13) = 0.23
                    _Table(1, 14) = 0.18
                    _Table(1, 15) = 0.145
                    _Table(1, 16) = 0.105

                    ' Row 2 matches row 1 exactly through column 7 (size 35, 1.25), then runs
                    ' higher, from 0.94 against 0.93 at 50 to 0.185 against 0.105 at 400.
                    _Table(2, 0) = 29
                    _Table(2, 1) = 18
                    _Table(2, 2) = 11
                    _Table(2, 3) = 7.3
                    _Table(2, 4) = 4.4
                    _Table(2, 5) = 2.8
                    _Table(2, 6) = 1.75
                    _Table(2, 7) = 1.25
                    _Table(2, 8) = 0.94
                    _Table(2, 9) = 0.65
                    _Table(2, 10) = 0.5
                    _Table(2, 11) = 0.41
                    _Table(2, 12) = 0.34
                    _Table(2, 13) = 0.29
                    _Table(2, 14) = 0.24
                    _Table(2, 15) = 0.21
                    _Table(2, 16) = 0.185

                    ' Row 3 starts below row 1 (25 against 29 at 1.5), meets it at column 12 (size
                    ' 150, both 0.29), and is higher from column 13 on, ending at 0.16 against
                    ' 0.105.
                    _Table(3, 0) = 25
                    _Table(3, 1) = 15
                    _Table(3, 2) = 9.5
                    _Table(3, 3) = 6.4
                    _Table(3, 4) = 3.8
                    _Table(3, 5) = 2.4
                    _Table(3, 6) = 1.5
                    _Table(3, 7) = 1.1
                    _Table(3, 8) = 0.81
                    _Table(3, 9) = 0.57
                    _Table(3, 10) = 0.43
                    _Table(3, 11) = 0.35
                    _Table(3, 12) = 0.29
                    _Table(3, 13) = 0.25
                    _Table(3, 14) = 0.21
                    _Table(3, 15) = 0.185
                    _Table(3, 16) = 0.16

                    ' Storing the array means later reads skip the fill above.
                    VoltageDrop_Table_4D4B = _Table

                End If
                ' All callers receive this same array instance.
                Return VoltageDrop_Table_4D4B
            End Get

        End Property

        ''' <summary>
        ''' Built once and cached; eight rows by 7 columns, where rows 1 to 6 hold current ratings
        ''' and row 7 holds voltage drop values, all indexed by the sizes in row 0.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4D5 As Double(,)
            Get

                ' The array is filled only on the first read, while its shared field is still
                ' Nothing.
                If CurrentCarryingCapacity_AND_VoltageDrop_Table_4D5 Is Nothing Then
                    ' Row 0 holds only seven small sizes, 1 to 16, so a size above 16 has no
                    ' column in this table.
                    Dim _Table(7, 6) As Double


                    'Table 4D5 current-carrying capacity for VDE insulated meter tails 90°C single-phase or d.c.

                    _Table(0, 0) = 1
                    _Table(0, 1) = 1.5
                    _Table(0, 2) = 2.5
                    _Table(0, 3) = 4
                    _Table(0, 4) = 6
                    _Table(0, 5) = 10
                    _Table(0, 6) = 16

                    ' Worked lookup: size 4 is column 3, so row 1 gives 27, rising to 57 at size
                    ' 16.
                    _Table(1, 0) = 13
                    _Table(1, 1) = 16
                    _Table(1, 2) = 21
                    _Table(1, 3) = 27
                    _Table(1, 4) = 34
                    _Table(1, 5) = 45
                    _Table(1, 6) = 57

                    ' Row 2 is lower than row 1 in every column, such as 22 against 27 at size 4.
                    _Table(2, 0) = 10.5
                    _Table(2, 1) = 13
                    _Table(2, 2) = 17
                    _Table(2, 3) = 22
                    _Table(2, 4) = 27
                    _Table(2, 5) = 36
                    _Table(2, 6) = 46

                    ' Row 3 matches row 1 for the first four columns (13, 16, 21, 27) and then
                    ' pulls ahead, reaching 63 against 57 at size 16.
                    _Table(3, 0) = 13
                    _Table(3, 1) = 16
                    _Table(3, 2) = 21
                    _Table(3, 3) = 27
                    _Table(3, 4) = 35
                    _Table(3, 5) = 47
                    _Table(3, 6) = 63

                    ' Row 4 holds the lowest ratings in this table, from 8 at size 1 to 42.5 at
                    ' 16.
                    _Table(4, 0) = 8
                    _Table(4, 1) = 10
                    _Table(4, 2) = 13.5
                    _Table(4, 3) = 17.5
                    _Table(4, 4) = 23.5
                    _Table(4, 5) = 32
                    _Table(4, 6) = 42.5

                    ' Row 5 holds the highest ratings here, ending at 85 for size 16.
                    _Table(5, 0) = 16
                    _Table(5, 1) = 20
                    _Table(5, 2) = 27
                    _Table(5, 3) = 37
                    _Table(5, 4) = 47
                    _Table(5, 5) = 64
                    _Table(5, 6) = 85

                    ' Row 6 is lower than row 5 in every column, for example 20 against 27 at size
                    ' 2.5.
                    _Table(6, 0) = 11.5
                    _Table(6, 1) = 14.5
                    _Table(6, 2) = 20
                    _Table(6, 3) = 26
                    _Table(6, 4) = 32
                    _Table(6, 5) = 44
                    _Table(6, 6) = 57

                    'Table 4D5 VOLTAGE DROP

                    _Table(7, 0) = 44
                    ' Row 7 shares the array with the ratings but holds a different quantity and
                    ' falls with size, from 44 at size 1 to 2.8 at 16, so a loop over every row
                    ' below row 0 would mix ratings with voltage drops.
                    _Table(7, 1) = 29
                    _Table(7, 2) = 18
                    _Table(7, 3) = 11
                    _Table(7, 4) = 7.3
                    _Table(7, 5) = 4.4
                    _Table(7, 6) = 2.8

                    ' Caching the combined array means both the ratings and row 7 are built
                    ' together, once.
                    CurrentCarryingCapacity_AND_VoltageDrop_Table_4D5 = _Table

                End If
                ' Returns the one shared array for both kinds of lookup.
                Return CurrentCarryingCapacity_AND_VoltageDrop_Table_4D5

            End Get
        End Property

        '''<summary>
        ''' CURRENT RATING for multi-core XLPE or EPR Insulated CABLES clipped direct to a surface 
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4E4A As Double(,)
            Get

                ' Built once on first read and kept in its shared field, as with the other tables.
                If CurrentCarryingCapacity_Table_4E4A Is Nothing Then
                    ' Seven rows by 17 columns, laid out like Get_Table_4D4A: row 0 the sizes and
                    ' rows 1 to 6 current ratings.
                    Dim _Table(6, 16) As Double

                    ' Row 0 holds the same 17 sizes, 1.5 to 400, as Get_Table_4D4A, so one column
                    ' index finds the same size in both.
                    _Table(0, 0) = 1.5
                    _Table(0, 1) = 2.5
                    _Table(0, 2) = 4
                    _Table(0, 3) = 6
                    _Table(0, 4) = 10
                    _Table(0, 5) = 16
                    _Table(0, 6) = 25
                    _Table(0, 7) = 35
                    _Table(0, 8) = 50
                    _Table(0, 9) = 70
                    _Table(0, 10) = 95
                    _Table(0, 11) = 120
                    _Table(0, 12) = 150
                    _Table(0, 13) = 185
                    _Table(0, 14) = 240
                    _Table(0, 15) = 300
                    _Table(0, 16) = 400

                    ' Worked lookup: size 2.5 is column 1, so row 1 gives 36, against 28 in the
                    ' same cell of Get_Table_4D4A.
                    _Table(1, 0) = 27
                    _Table(1, 1) = 36
                    _Table(1, 2) = 49
                    _Table(1, 3) = 62
                    _Table(1, 4) = 85
                    _Table(1, 5) = 110
                    _Table(1, 6) = 146
                    _Table(1, 7) = 180
                    _Table(1, 8) = 219
                    _Table(1, 9) = 279
                    _Table(1, 10) = 338
                    _Table(1, 11) = 392
                    _Table(1, 12) = 451
                    _Table(1, 13) = 515
                    _Table(1, 14) = 607
                    _Table(1, 15) = 698
                    _Table(1, 16) = 787

                    ' Row 2 is lower than row 1 in every column, such as 31 against 36 at size
                    ' 2.5.
                    _Table(2, 0) = 23
                    _Table(2, 1) = 31
                    _Table(2, 2) = 42
                    _Table(2, 3) = 53
                    _Table(2, 4) = 73
                    _Table(2, 5) = 94
                    _Table(2, 6) = 124
                    _Table(2, 7) = 154
                    _Table(2, 8) = 187
                    _Table(2, 9) = 238
                    _Table(2, 10) = 289
                    _Table(2, 11) = 335
                    _Table(2, 12) = 386
                    _Table(2, 13) = 441
                    _Table(2, 14) = 520
                    _Table(2, 15) = 599
                    _Table(2, 16) = 673

                    ' Row 3 is the highest row at every size, ending at 847 for size 400.
                    _Table(3, 0) = 29
                    _Table(3, 1) = 39
                    _Table(3, 2) = 52
                    _Table(3, 3) = 66
                    _Table(3, 4) = 90
                    _Table(3, 5) = 115
                    _Table(3, 6) = 152
                    _Table(3, 7) = 188
                    _Table(3, 8) = 228
                    _Table(3, 9) = 291
                    _Table(3, 10) = 354
                    _Table(3, 11) = 410
                    _Table(3, 12) = 472
                    _Table(3, 13) = 539
                    _Table(3, 14) = 636
                    _Table(3, 15) = 732
                    _Table(3, 16) = 847

                    ' Row 4 is lower than row 3 in every column, 33 against 39 at 2.5.
                    _Table(4, 0) = 25
                    _Table(4, 1) = 33
                    _Table(4, 2) = 44
                    _Table(4, 3) = 56
                    _Table(4, 4) = 78
                    _Table(4, 5) = 99
                    _Table(4, 6) = 131
                    _Table(4, 7) = 162
                    _Table(4, 8) = 197
                    _Table(4, 9) = 251
                    _Table(4, 10) = 304
                    _Table(4, 11) = 353
                    _Table(4, 12) = 406
                    _Table(4, 13) = 463
                    _Table(4, 14) = 546
                    _Table(4, 15) = 628
                    _Table(4, 16) = 728

                    ' Row 5 equals row 4 at the first two sizes (25, 33) and then falls behind,
                    ' and its column 16 (size 400) holds 0.
                    _Table(5, 0) = 25
                    _Table(5, 1) = 33
                    _Table(5, 2) = 43
                    _Table(5, 3) = 53
                    _Table(5, 4) = 71
                    _Table(5, 5) = 91
                    _Table(5, 6) = 116
                    _Table(5, 7) = 139
                    _Table(5, 8) = 164
                    _Table(5, 9) = 203
                    _Table(5, 10) = 239
                    _Table(5, 11) = 271
                    _Table(5, 12) = 306
                    _Table(5, 13) = 343
                    _Table(5, 14) = 395
                    _Table(5, 15) = 446
                    _Table(5, 16) = 0

                    ' Row 6 is lower than row 5 in every filled column and also holds 0 at column
                    ' 16.
                    _Table(6, 0) = 21
                    _Table(6, 1) = 28
                    _Table(6, 2) = 36
                    _Table(6, 3) = 44
                    _Table(6, 4) = 58
                    _Table(6, 5) = 75
                    _Table(6, 6) = 96
                    _Table(6, 7) = 115
                    _Table(6, 8) = 135
                    _Table(6, 9) = 167
                    _Table(6, 10) = 197
                    _Table(6, 11) = 223
                    _Table(6, 12) = 251
                    _Table(6, 13) = 281
                    _Table(6, 14) = 324
                    _Table(6, 15) = 365
                    _Table(6, 16) = 0

                    ' Storing the array makes every later read return it without refilling.
                    CurrentCarryingCapacity_Table_4E4A = _Table
                End If

                ' All callers share this one instance, so a write into it changes what later reads
                ' see.
                Return CurrentCarryingCapacity_Table_4E4A
            End Get

        End Property

    End Class

End Namespace
