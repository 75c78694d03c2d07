' Supplies eight shared, read-only two-dimensional Double tables of cable voltage drops (mV/A/m)
' and current-carrying capacities (A), each keyed by nominal conductor cross-section. Each getter
' fills its array only while its shared backing field is Nothing, stores the array there, and
' returns that same instance on later calls while the field stays set. Row 0 of every table lists
' the conductor sizes, one per column, rising left to right. Each further row gives the figures
' for one installation or supply case at those sizes, so a reader finds the column by size in row
' 0 and then reads the row for its case. Cells the code never assigns keep the Double default of
' 0, and so do cells explicitly set to 0.
Imports VelmeMex.Electrical.Elements.Grouping
Namespace Elements
Partial Public Class GroupingBS7671
    Inherits GroupingBase

#Region "Voltage Drops"
#Region "4H1: 2-core Non-conductive Sheathed Cables (Non-steel-wire-armoured)"
    ''' Table 4H1B
    Public Shared ReadOnly Property Get_Table_4H1B As Double(,)
        Get
            ' The table is built only on first use. Once the shared field holds an array, this
            ' block is skipped and the cached array is returned as is, so changed literals below
            ' reach callers only after the shared field is rebuilt, for example in a new process.
            If VoltageDrop_Table_4H1B Is Nothing Then
                ' Visual Basic bounds are upper indexes, so (8, 13) gives 9 rows by 14 columns:
                ' row 0 for sizes and rows 1 to 8 for voltage-drop figures, one column per size.
                Dim values(8, 13) As Double
                'nominal cross-sectional area of conductor (a)
                values(0, 0) = 50
                ' Sizes rise strictly left to right. The column index, not the area itself, links
                ' a size to every figure below it; e.g. area 120 is column 3, so its DC drop is
                ' values(1, 3).
                values(0, 1) = 70
                values(0, 2) = 95
                values(0, 3) = 120
                values(0, 4) = 150
                values(0, 5) = 185
                values(0, 6) = 240
                values(0, 7) = 300
                values(0, 8) = 380
                values(0, 9) = 480
                values(0, 10) = 600
                values(0, 11) = 740
                values(0, 12) = 960
                values(0, 13) = 1200
                'Voltage drop per ampere per metre DC values for cable (mV/A/m) (b)
                '     DC
                values(1, 0) = 1.55
                ' Worked example for column 3 (120): a drop of 0.61 mV/A/m at 100 A over 50 m is
                ' 0.61 × 100 × 50 = 3050 mV, about 3.05 V.
                values(1, 1) = 1.05
                values(1, 2) = 0.77
                values(1, 3) = 0.61
                values(1, 4) = 0.49
                values(1, 5) = 0.39
                values(1, 6) = 0.3
                values(1, 7) = 0.24
                values(1, 8) = 0.19
                values(1, 9) = 0.15
                values(1, 10) = 0.12
                values(1, 11) = 0.099
                values(1, 12) = 0.075
                values(1, 13) = 0.06
                'AC Values
                'Single-phase 230 V values for cable (mV/A/m)
                '-   2-core
                values(2, 0) = 1.6
                ' Single-phase figures sit above the three-phase 230 V row at the same column from
                ' column 2 on, e.g. column 5 gives 0.5 here against 0.43 in row 3.
                values(2, 1) = 1.15
                values(2, 2) = 0.86
                values(2, 3) = 0.7
                values(2, 4) = 0.59
                values(2, 5) = 0.5
                values(2, 6) = 0.42
                values(2, 7) = 0.37
                values(2, 8) = 0.35
                values(2, 9) = 0.32
                values(2, 10) = 0.3
                ' Columns 11 to 13 (740, 960, 1200) are explicitly 0, so this row carries drop
                ' figures only up to column 10 (600); a product formed from these cells is also 0.
                values(2, 11) = 0
                values(2, 12) = 0
                values(2, 13) = 0
                'Three-phase 230 V values for cable (mV/A/m)
                '-   2-core
                values(3, 0) = 1.55
                ' Row 3 is filled across all fourteen columns, so every size in row 0 has a
                ' three-phase 230 V figure.
                values(3, 1) = 1.05
                values(3, 2) = 0.79
                values(3, 3) = 0.64
                values(3, 4) = 0.52
                values(3, 5) = 0.43
                values(3, 6) = 0.35
                values(3, 7) = 0.3
                values(3, 8) = 0.26
                values(3, 9) = 0.23
                values(3, 10) = 0.21
                values(3, 11) = 0.19
                values(3, 12) = 0.18
                values(3, 13) = 0.17
                'Three-phase 400 V values for cable (mV/A/m)
                '-   4-core
                values(4, 0) = 1.55
                ' Row 4 also covers every column; its figures flatten at the large end, falling
                ' only from 0.28 to 0.25 across columns 10 to 13.
                values(4, 1) = 1.1
                values(4, 2) = 0.82
                values(4, 3) = 0.67
                values(4, 4) = 0.55
                values(4, 5) = 0.47
                values(4, 6) = 0.4
                values(4, 7) = 0.35
                values(4, 8) = 0.32
                values(4, 9) = 0.29
                values(4, 10) = 0.28
                values(4, 11) = 0.27
                values(4, 12) = 0.26
                values(4, 13) = 0.25
                'Voltage drop for insulated bare cables with a polyvinyl chloride insulation (V) (c)
                'Single-phase 230 V – two loaded conductors (twice the values given above)
                '-   sheathed or unsheathed cables only
                values(5, 0) = 1.4
                ' Row 5 stops at the same point as row 2: columns 11 to 13 are set to 0 below.
                values(5, 1) = 0.97
                values(5, 2) = 0.74
                values(5, 3) = 0.61
                values(5, 4) = 0.51
                values(5, 5) = 0.44
                values(5, 6) = 0.37
                values(5, 7) = 0.32
                values(5, 8) = 0.3
                values(5, 9) = 0.27
                values(5, 10) = 0.26
                ' These three explicit zeros keep row 5's coverage aligned with row 2's.
                values(5, 11) = 0
                values(5, 12) = 0
                values(5, 13) = 0
                'Three-phase 230 V – three loaded conductors – connection (delta or star)
                '-   sheathed or conduit cables only
                values(6, 0) = 1.35
                values(6, 1) = 0.92
                values(6, 2) = 0.69
                values(6, 3) = 0.55
                values(6, 4) = 0.45
                values(6, 5) = 0.37
                values(6, 6) = 0.3
                values(6, 7) = 0.26
                values(6, 8) = 0.22
                ' Three-decimal figures such as 0.195 and 0.165 need a floating type; storing them
                ' in an integer table would round them away.
                values(6, 9) = 0.195
                values(6, 10) = 0.18
                values(6, 11) = 0.165
                values(6, 12) = 0.155
                values(6, 13) = 0.15
                'Three-phase 400 V – as above (three loaded conductors)
                '-   sheathed cables
                values(7, 0) = 1.35
                values(7, 1) = 0.94
                values(7, 2) = 0.71
                values(7, 3) = 0.58
                values(7, 4) = 0.48
                values(7, 5) = 0.41
                values(7, 6) = 0.35
                values(7, 7) = 0.31
                values(7, 8) = 0.28
                values(7, 9) = 0.26
                values(7, 10) = 0.24
                values(7, 11) = 0.23
                values(7, 12) = 0.22
                ' Columns 12 and 13 both hold 0.22, so the figures in this row do not fall
                ' strictly with size; a search that expects each column to be smaller than the
                ' last would stall here.
                values(7, 13) = 0.22
                'Three-phase 400 V – as above (three loaded conductors)
                '-   conduit
                values(8, 0) = 1.4
                values(8, 1) = 0.96
                values(8, 2) = 0.74
                values(8, 3) = 0.61
                values(8, 4) = 0.52
                values(8, 5) = 0.46
                values(8, 6) = 0.4
                values(8, 7) = 0.36
                values(8, 8) = 0.34
                values(8, 9) = 0.32
                values(8, 10) = 0.31
                values(8, 11) = 0.3
                values(8, 12) = 0.29
                ' Columns 12 and 13 repeat 0.29 in the same way as row 7.
                values(8, 13) = 0.29
                ' The array is published only after every assignment above has run, so the cached
                ' table holds the full set of figures.
                VoltageDrop_Table_4H1B = values
            End If
            ' The cached instance itself is returned, not a copy: a caller that writes into it
            ' changes the figures for every later reader of Get_Table_4H1B.
            Return VoltageDrop_Table_4H1B
        End Get
    End Property
#End Region
#Region "4H2: 2-core Non Conductive Sheathed Cables (Non-steel-wire-armoured)"
    ''' Table 4H2A
    Public Shared ReadOnly Property Get_Table_4H2A As Double(,)
        Get
            ' Same lazy pattern: the capacity table is built once and reused while its shared
            ' field stays set.
            If CurrentCarryingCapacity_Table_4H2A Is Nothing Then
                ' 9 rows by 11 columns. Row 0 holds eleven sizes from 16 to 300, a different range
                ' from Table 4H1B, so column indexes cannot be carried between the two.
                Dim values(8, 10) As Double
                'nominal cross-sectional area of conductor (a)
                values(0, 0) = 16
                values(0, 1) = 25
                values(0, 2) = 35
                values(0, 3) = 50
                values(0, 4) = 70
                values(0, 5) = 95
                values(0, 6) = 120
                values(0, 7) = 150
                values(0, 8) = 185
                values(0, 9) = 240
                values(0, 10) = 300
                'Current-carrying capacity for sheathed cables (A)
                'DC values for cable
                '-	2 loaded conductors
                values(1, 0) = 44
                ' Capacities in each row rise with size, e.g. 44, 58, 71 for columns 0 to 2.
                values(1, 1) = 58
                values(1, 2) = 71
                values(1, 3) = 86
                values(1, 4) = 108
                values(1, 5) = 130
                ' Row 1 has figures only up to column 5 (95); columns 6 to 10 are 0, so sizes 120
                ' to 300 read zero amperes in this row.
                values(1, 6) = 0
                values(1, 7) = 0
                values(1, 8) = 0
                values(1, 9) = 0
                values(1, 10) = 0
                'AC values for cable
                '-	2 loaded conductors
                values(2, 0) = 41
                ' Row 2 is filled across all columns; e.g. column 8 (185) gives 176 A.
                values(2, 1) = 53
                values(2, 2) = 65
                values(2, 3) = 78
                values(2, 4) = 98
                values(2, 5) = 118
                values(2, 6) = 135
                values(2, 7) = 155
                values(2, 8) = 176
                values(2, 9) = 207
                values(2, 10) = 237
                '-	3 or 4 loaded conductors
                'Current-carrying capacity for sheathed cables (A)
                'DC values for cable
                '-	2 loaded conductors
                values(3, 0) = 54
                ' Row 3 matches row 1's coverage: figures up to column 5, zeros from column 6
                ' (120) onward.
                values(3, 1) = 71
                values(3, 2) = 86
                values(3, 3) = 104
                values(3, 4) = 131
                values(3, 5) = 157
                ' Explicit zeros from here to column 10.
                values(3, 6) = 0
                values(3, 7) = 0
                values(3, 8) = 0
                values(3, 9) = 0
                values(3, 10) = 0
                'AC values for cable
                '-	3 loaded conductors
                values(4, 0) = 48
                ' Row 4 is fully populated; at column 10 (300) it reaches 265 A.
                values(4, 1) = 62
                values(4, 2) = 77
                values(4, 3) = 92
                values(4, 4) = 116
                values(4, 5) = 139
                values(4, 6) = 160
                values(4, 7) = 176
                values(4, 8) = 199
                values(4, 9) = 232
                values(4, 10) = 265
                'Current-carrying capacity for unsheathed cables (A) (i.e. PVC cables)
                'AC values for cable
                '-	2 loaded conductors
                values(5, 0) = 66
                ' Row 5 also ends at column 5 (95 → 195 A); its remaining columns are set to 0.
                values(5, 1) = 83
                values(5, 2) = 103
                values(5, 3) = 125
                values(5, 4) = 160
                values(5, 5) = 195
                values(5, 6) = 0
                values(5, 7) = 0
                values(5, 8) = 0
                values(5, 9) = 0
                values(5, 10) = 0
                'AC values for cable
                '-	3 or 4 loaded conductors
                values(6, 0) = 59
                ' Row 6 is full width, reaching 351 A at column 10.
                values(6, 1) = 73
                values(6, 2) = 90
                values(6, 3) = 110
                values(6, 4) = 140
                values(6, 5) = 170
                values(6, 6) = 197
                values(6, 7) = 227
                values(6, 8) = 259
                values(6, 9) = 305
                values(6, 10) = 351
                'Current-carrying capacity for unsheathed cables (A) (i.e. XLPE cables)
                'AC values for cable
                '-	2 loaded conductors
                values(7, 0) = 73
                ' Row 7 covers only columns 0 to 5, like rows 1, 3 and 5.
                values(7, 1) = 89
                values(7, 2) = 111
                values(7, 3) = 135
                values(7, 4) = 173
                values(7, 5) = 210
                values(7, 6) = 0
                values(7, 7) = 0
                values(7, 8) = 0
                values(7, 9) = 0
                values(7, 10) = 0
                'AC values for cable
                '-	3 or 4 loaded conductors
                values(8, 0) = 61
                ' Worked example: for 150 A in row 8 the lowest column whose figure reaches it is
                ' column 4 (150 A), whose size in row 0 is 70; for 151 A it would be column 5 (183
                ' A), size 95.
                values(8, 1) = 78
                values(8, 2) = 96
                values(8, 3) = 117
                values(8, 4) = 150
                values(8, 5) = 183
                values(8, 6) = 212
                values(8, 7) = 245
                values(8, 8) = 280
                values(8, 9) = 330
                values(8, 10) = 381
                ' Stored only after all nine rows are set.
                CurrentCarryingCapacity_Table_4H2A = values
            End If
            ' Returns the shared array; writes by a caller affect all later readers.
            Return CurrentCarryingCapacity_Table_4H2A
        End Get
    End Property
    ''' Table 4H2B
    Public Shared ReadOnly Property Get_Table_4H2B As Double(,)
        Get
            ' Built once, then reused while the shared field is set.
            If VoltageDrop_Table_4H2B Is Nothing Then
                ' 4 rows by 11 columns, with row 0 repeating the sizes of Table 4H2A, so the same
                ' column index addresses the same size in both tables.
                Dim values(3, 10) As Double
                'nominal cross-sectional area of conductor (a)
                values(0, 0) = 16
                values(0, 1) = 25
                values(0, 2) = 35
                values(0, 3) = 50
                values(0, 4) = 70
                values(0, 5) = 95
                values(0, 6) = 120
                values(0, 7) = 150
                values(0, 8) = 185
                values(0, 9) = 240
                values(0, 10) = 300
                'AC Voltage drop values for cable
                'Single-phase 230 V values for cable (mV/A/m)
                '-	2-core
                values(1, 0) = 4.5
                ' Rows 1 and 2 assign only columns 0 to 5; columns 6 to 10 keep the default 0, so
                ' sizes 120 to 300 read 0 mV/A/m in these rows.
                values(1, 1) = 2.9
                values(1, 2) = 2.1
                values(1, 3) = 1.55
                values(1, 4) = 1.05
                values(1, 5) = 0.77
                'Three-phase 230 V values for cable (mV/A/m)
                '-	3-core
                values(2, 0) = 4.5
                ' Row 2 matches row 1 except at column 5, where it holds 0.79 against 0.77.
                values(2, 1) = 2.9
                values(2, 2) = 2.1
                values(2, 3) = 1.55
                values(2, 4) = 1.05
                values(2, 5) = 0.79
                'Three-phase 400 V values for cable (mV/A/m)
                '-	4-core
                values(3, 0) = 3.9
                ' Row 3 is the only row filled across all eleven columns.
                values(3, 1) = 2.5
                values(3, 2) = 1.8
                ' Worked example at column 3 (50): 1.35 mV/A/m × 40 A × 30 m = 1620 mV, about 1.62
                ' V.
                values(3, 3) = 1.35
                values(3, 4) = 0.92
                values(3, 5) = 0.68
                values(3, 6) = 0.55
                values(3, 7) = 0.44
                values(3, 8) = 0.37
                values(3, 9) = 0.3
                values(3, 10) = 0.25
                ' Published after all four rows are set.
                VoltageDrop_Table_4H2B = values
            End If
            ' The caller receives the cached instance itself.
            Return VoltageDrop_Table_4H2B
        End Get
    End Property

#End Region
#Region "4H3: 20mm Single Core (70C) thermoplastic insulated and 90C thermosetting insulated (Non-Conduit)"
    ''' Table 4H3A
    Public Shared ReadOnly Property Get_Table_4H3A As Double(,)
        Get
            ' Capacity table built on first access and cached in its shared field.
            If CurrentCarryingCapacity_Table_4H3A Is Nothing Then
                ' 12 rows by 14 columns: rows 1 to 7 fall under the 70C thermoplastic header and
                ' rows 8 to 11 under the 90C thermosetting header.
                Dim values(11, 13) As Double
                'nominal cross-sectional area(a)
                values(0, 0) = 50
                values(0, 1) = 70
                values(0, 2) = 95
                values(0, 3) = 120
                values(0, 4) = 150
                values(0, 5) = 185
                values(0, 6) = 240
                values(0, 7) = 300
                ' Above 300 this row steps 400, 500, 630, 800, unlike the 380, 480, 600, 740 steps
                ' of Tables 4H1B and 4H3B, so a column found in one of those tables must be
                ' re-resolved by area here.
                values(0, 8) = 400
                values(0, 9) = 500
                values(0, 10) = 630
                values(0, 11) = 800
                values(0, 12) = 1000
                values(0, 13) = 1200
                'Cables single Core 70C - thermoplastic
                'Reference Method A single-phase a.c. or d.c. values for cable (A) (c) (d)
                '-	unenclosed and free to air
                values(1, 0) = 143
                ' Row 1 is full width; e.g. column 6 (240) gives 393 A.
                values(1, 1) = 183
                values(1, 2) = 221
                values(1, 3) = 255
                values(1, 4) = 294
                values(1, 5) = 334
                values(1, 6) = 393
                values(1, 7) = 452
                values(1, 8) = 518
                values(1, 9) = 586
                values(1, 10) = 658
                values(1, 11) = 728
                values(1, 12) = 819
                values(1, 13) = 893
                'Three-phase a.c. values for cable (A) (c) (d)
                '-	bunched and clipped direct
                '-	on unperforated tray
                'Group A
                '-   horizontal or vertical
                values(2, 0) = 133
                values(2, 1) = 168
                values(2, 2) = 202
                values(2, 3) = 233
                values(2, 4) = 267
                values(2, 5) = 303
                values(2, 6) = 354
                values(2, 7) = 405
                values(2, 8) = 452
                values(2, 9) = 501
                values(2, 10) = 550
                values(2, 11) = 651
                ' Column 12 is not assigned in this row, so values(2, 12) reads 0 between 651 at
                ' column 11 and 692 at column 13.
                values(2, 13) = 692
                'Group B
                '-   horizontal
                values(3, 0) = 152
                values(3, 1) = 194
                values(3, 2) = 234
                values(3, 3) = 270
                values(3, 4) = 310
                values(3, 5) = 352
                values(3, 6) = 413
                values(3, 7) = 474
                values(3, 8) = 543
                values(3, 9) = 616
                values(3, 10) = 692
                values(3, 11) = 868
                ' Column 12 is likewise skipped in row 3, leaving 0 between 868 and 952.
                values(3, 13) = 952
                'Group C
                '-	with cable bunched
                '-	perforated trays
                '-	horizontal or vertical
                values(4, 0) = 141
                values(4, 1) = 178
                values(4, 2) = 214
                values(4, 3) = 246
                values(4, 4) = 282
                values(4, 5) = 319
                values(4, 6) = 374
                values(4, 7) = 427
                values(4, 8) = 479
                values(4, 9) = 534
                values(4, 10) = 589
                values(4, 11) = 642
                values(4, 12) = 706
                ' Row 4 assigns all fourteen columns.
                values(4, 13) = 756
                'Grouped on unperforated trays
                'Group E
                '-	horizontal or vertical
                values(5, 0) = 131
                values(5, 1) = 168
                values(5, 2) = 205
                values(5, 3) = 238
                values(5, 4) = 275
                values(5, 5) = 315
                values(5, 6) = 372
                values(5, 7) = 430
                values(5, 8) = 497
                values(5, 9) = 568
                values(5, 10) = 642
                values(5, 11) = 715
                values(5, 12) = 808
                ' Row 5 is also full width, ending at 880 A.
                values(5, 13) = 880
                'Group F
                '-	with cable bunched
                '-	perforated trays
                values(6, 0) = 167
                values(6, 1) = 214
                values(6, 2) = 261
                values(6, 3) = 303
                values(6, 4) = 349
                values(6, 5) = 400
                values(6, 6) = 472
                values(6, 7) = 545
                values(6, 8) = 638
                values(6, 9) = 742
                ' Column 11 is not assigned in row 6, so values(6, 11) reads 0 between 986 and
                ' 1171.
                values(6, 10) = 986
                values(6, 12) = 1171
                values(6, 13) = 1360
                ' grouped on unperforated trays
                '-  horizontal
                values(7, 0) = 157
                values(7, 1) = 202
                values(7, 2) = 247
                values(7, 3) = 288
                values(7, 4) = 333
                values(7, 5) = 382
                values(7, 6) = 452
                values(7, 7) = 523
                values(7, 8) = 613
                values(7, 9) = 715
                values(7, 10) = 828
                values(7, 11) = 952
                values(7, 12) = 1133
                ' Row 7 assigns all fourteen columns.
                values(7, 13) = 1317
                'Cables single Core 90C – thermosetting
                'Reference Method A single-phase a.c. or d.c. values for cable (A) (c) (d)
                '-	unenclosed and free to air
                values(8, 0) = 168
                ' The 90C block begins here; at the same column these figures exceed row 1's, e.g.
                ' column 0 gives 168 against 143.
                values(8, 1) = 212
                values(8, 2) = 259
                values(8, 3) = 299
                values(8, 4) = 340
                values(8, 5) = 389
                values(8, 6) = 457
                values(8, 7) = 520
                values(8, 8) = 583
                values(8, 9) = 655
                values(8, 10) = 724
                values(8, 11) = 802
                values(8, 12) = 866
                values(8, 13) = 938
                'Three-phase a.c. values for cable (A) (c) (d)
                '-	bunched and clipped direct
                '-	on unperforated tray
                'Group A
                '-   horizontal or vertical
                values(9, 0) = 159
                values(9, 1) = 200
                values(9, 2) = 245
                values(9, 3) = 285
                values(9, 4) = 323
                values(9, 5) = 371
                values(9, 6) = 437
                values(9, 7) = 498
                values(9, 8) = 559
                values(9, 9) = 629
                values(9, 10) = 696
                values(9, 11) = 770
                values(9, 12) = 832
                ' Row 9 is full width, ending at 902 A.
                values(9, 13) = 902
                'Group B
                '-   horizontal
                values(10, 0) = 169
                values(10, 1) = 213
                values(10, 2) = 255
                values(10, 3) = 293
                values(10, 4) = 335
                values(10, 5) = 379
                values(10, 6) = 443
                values(10, 7) = 505
                values(10, 8) = 551
                values(10, 9) = 604
                values(10, 10) = 656
                values(10, 11) = 707
                values(10, 12) = 770
                ' Row 10 is full width; e.g. column 8 (400) gives 551 A.
                values(10, 13) = 822
                'group on unperforated trays
                'Group E
                '-	horizontal or vertical
                values(11, 0) = 155
                values(11, 1) = 196
                values(11, 2) = 236
                values(11, 3) = 272
                values(11, 4) = 312
                values(11, 5) = 354
                values(11, 6) = 415
                values(11, 7) = 475
                values(11, 8) = 518
                values(11, 9) = 568
                values(11, 10) = 618
                values(11, 11) = 666
                values(11, 12) = 726
                ' Row 11 closes the 90C block with 774 A at column 13.
                values(11, 13) = 774
                ' Stored only once all twelve rows are filled.
                CurrentCarryingCapacity_Table_4H3A = values
            End If
            ' Returns the shared instance; writes through it are seen by later callers.
            Return CurrentCarryingCapacity_Table_4H3A
        End Get
    End Property
    ''' Table 4H3B
    Public Shared ReadOnly Property Get_Table_4H3B As Double(,)
        Get
            ' Voltage-drop table built once, then served from its shared field.
            If VoltageDrop_Table_4H3B Is Nothing Then
                ' 7 rows by 14 columns: rows 1 to 4 sit under the 70C thermoplastic header and
                ' rows 5 and 6 under the 90C thermosetting header.
                Dim values(6, 13) As Double
                'nominal cross-sectional area (a)
                values(0, 0) = 50
                values(0, 1) = 70
                values(0, 2) = 95
                values(0, 3) = 120
                values(0, 4) = 150
                values(0, 5) = 185
                values(0, 6) = 240
                values(0, 7) = 300
                ' Row 0 uses the same sizes as Table 4H1B, not those of Table 4H3A, so columns
                ' here line up with 4H1B and not with 4H3A.
                values(0, 8) = 380
                values(0, 9) = 480
                values(0, 10) = 600
                values(0, 11) = 740
                values(0, 12) = 960
                values(0, 13) = 1200
                'Cables 70C thermoplastic
                'DC Values for cable (mV/A/m)
                '-	DC
                values(1, 0) = 1.55
                values(1, 1) = 1.05
                values(1, 2) = 0.77
                values(1, 3) = 0.61
                values(1, 4) = 0.49
                values(1, 5) = 0.39
                values(1, 6) = 0.3
                values(1, 7) = 0.24
                values(1, 8) = 0.19
                values(1, 9) = 0.15
                values(1, 10) = 0.12
                ' Column 11 holds 0.097, a third decimal place that a reduced-precision store
                ' would lose.
                values(1, 11) = 0.097
                values(1, 12) = 0.075
                values(1, 13) = 0.06
                'AC Values
                'Single-phase 230 V values for cable (mV/A/m) (d)
                '-	up to 50 Hz
                values(2, 0) = 1.55
                ' Every row of this table assigns all fourteen columns, so no cell here keeps the
                ' default 0.
                values(2, 1) = 1.1
                values(2, 2) = 0.81
                values(2, 3) = 0.66
                values(2, 4) = 0.54
                values(2, 5) = 0.45
                values(2, 6) = 0.37
                values(2, 7) = 0.32
                values(2, 8) = 0.28
                values(2, 9) = 0.25
                values(2, 10) = 0.23
                values(2, 11) = 0.22
                values(2, 12) = 0.2
                values(2, 13) = 0.19
                'Three-phase 230 V values for cable (mV/A/m) (d)
                '-	up to 50 Hz
                values(3, 0) = 1.55
                values(3, 1) = 1.1
                values(3, 2) = 0.86
                values(3, 3) = 0.71
                values(3, 4) = 0.6
                values(3, 5) = 0.52
                values(3, 6) = 0.44
                values(3, 7) = 0.39
                values(3, 8) = 0.36
                values(3, 9) = 0.33
                values(3, 10) = 0.31
                values(3, 11) = 0.29
                values(3, 12) = 0.27
                values(3, 13) = 0.24
                'Three-phase 400 V values for cable (mV/A/m) (d)
                '-	up to 50 Hz
                values(4, 0) = 1.35
                ' Worked example at column 4 (150): 0.47 mV/A/m × 200 A × 20 m = 1880 mV, about
                ' 1.88 V.
                values(4, 1) = 0.93
                values(4, 2) = 0.7
                values(4, 3) = 0.57
                values(4, 4) = 0.47
                values(4, 5) = 0.39
                values(4, 6) = 0.32
                values(4, 7) = 0.27
                values(4, 8) = 0.24
                values(4, 9) = 0.22
                values(4, 10) = 0.2
                values(4, 11) = 0.185
                values(4, 12) = 0.175
                values(4, 13) = 0.17
                'Cables 90C thermosetting
                'DC Values for cable (mV/A/m)
                '-	DC
                values(5, 0) = 1.35
                ' Row 5 starts the 90C block with 1.35 at column 0.
                values(5, 1) = 0.96
                values(5, 2) = 0.75
                values(5, 3) = 0.62
                values(5, 4) = 0.52
                values(5, 5) = 0.45
                values(5, 6) = 0.38
                values(5, 7) = 0.34
                values(5, 8) = 0.32
                values(5, 9) = 0.29
                values(5, 10) = 0.27
                values(5, 11) = 0.26
                values(5, 12) = 0.24
                values(5, 13) = 0.22
                'Single-phase 230 V values for cable (mV/A/m) (d)
                '-	up to 50 Hz
                values(6, 0) = 1.35
                ' Row 6 gives 1 at column 1, entered without decimals but stored as Double like
                ' every other cell.
                values(6, 1) = 1
                values(6, 2) = 0.8
                values(6, 3) = 0.68
                values(6, 4) = 0.58
                values(6, 5) = 0.51
                values(6, 6) = 0.44
                values(6, 7) = 0.4
                values(6, 8) = 0.38
                values(6, 9) = 0.35
                values(6, 10) = 0.32
                values(6, 11) = 0.3
                values(6, 12) = 0.27
                values(6, 13) = 0.25
                ' Published only after all seven rows are set.
                VoltageDrop_Table_4H3B = values
            End If
            ' The same array instance is returned to every caller while the field stays set.
            Return VoltageDrop_Table_4H3B
        End Get
    End Property

#End Region
#Region "4H4: 7mm radial w/p sheath and 20mm single core PVC insulated and PVC sheathed armoured and unarmoured"
    ''' Table 4H4A
    Public Shared ReadOnly Property Get_Table_4H4A As Double(,)
        Get
            ' Capacity table built on first access and cached.
            If CurrentCarryingCapacity_Table_4H4A Is Nothing Then
                ' Bounds (6, 11) give 7 rows by 12 columns, but row 0 assigns only indexes 0 to
                ' 10, so column 11 reads 0 in every row, including its size entry.
                Dim values(6, 11) As Double
                'nominal cross-sectional area (a)
                values(0, 0) = 16
                values(0, 1) = 25
                values(0, 2) = 35
                values(0, 3) = 50
                values(0, 4) = 70
                values(0, 5) = 95
                values(0, 6) = 120
                values(0, 7) = 150
                values(0, 8) = 185
                values(0, 9) = 240
                values(0, 10) = 300
                '70/90 thermosetting single-core armoured cable
                'Clipped direct, spaced ≥1 cable diameter apart
                'Reference Method A (c) (d)
                'Single-phase 230 V a.c. single-core armoured cable
                'ground mounted spaced
                '-   7mm diameter wires
                values(1, 0) = 68
                ' Row 1 has figures for columns 0 to 5 (16 to 95) only.
                values(1, 1) = 89
                values(1, 2) = 109
                values(1, 3) = 131
                values(1, 4) = 165
                values(1, 5) = 199
                ' Columns 6 to 10 are explicitly 0, so sizes 120 to 300 read zero amperes in this
                ' row.
                values(1, 6) = 0
                values(1, 7) = 0
                values(1, 8) = 0
                values(1, 9) = 0
                values(1, 10) = 0
                'Three-phase 400 V A.C. single-core unarmoured cable
                'ground mounted spaced
                '-   7mm diameter wires
                values(2, 0) = 58
                ' Row 2 is filled through column 10; e.g. column 9 (240) gives 312 A.
                values(2, 1) = 76
                values(2, 2) = 94
                values(2, 3) = 113
                values(2, 4) = 143
                values(2, 5) = 174
                values(2, 6) = 202
                values(2, 7) = 232
                values(2, 8) = 265
                values(2, 9) = 312
                values(2, 10) = 360
                'Three-phase 400 V A.C. single-core unarmoured cable
                'ground mounted in triangular formation touching
                '-   7mm diamter wires
                values(3, 0) = 71
                values(3, 1) = 94
                values(3, 2) = 115
                values(3, 3) = 139
                values(3, 4) = 175
                values(3, 5) = 211
                ' Row 3 ends at column 5 in the same way as row 1.
                values(3, 6) = 0
                values(3, 7) = 0
                values(3, 8) = 0
                values(3, 9) = 0
                values(3, 10) = 0
                '70/90 thermosetting single-core armoured cable
                'Clipped direct, spaced ≥1 cable diameter apart
                'Reference Method A (c) (d)
                'single-phase 230 V a.c. single-core armoured cable
                'ground mounted spaced
                '-   20mm diameter wires
                values(4, 0) = 61
                ' Row 4 is filled through column 10, reaching 399 A at 300.
                values(4, 1) = 80
                values(4, 2) = 99
                values(4, 3) = 119
                values(4, 4) = 151
                values(4, 5) = 186
                values(4, 6) = 216
                values(4, 7) = 250
                values(4, 8) = 287
                values(4, 9) = 342
                values(4, 10) = 399
                'Three-phase 400 V a.c. single-core unarmoured cable
                'ground mounted spaced
                '-   20mm diameter wires
                values(5, 0) = 0
                ' Row 5 starts with an explicit 0 at column 0 (16) and is 0 again from column 6,
                ' so it carries figures only for sizes 25 to 95.
                values(5, 1) = 77
                values(5, 2) = 93
                values(5, 3) = 109
                values(5, 4) = 135
                values(5, 5) = 159
                values(5, 6) = 0
                values(5, 7) = 0
                values(5, 8) = 0
                values(5, 9) = 0
                values(5, 10) = 0
                'three-phase 400 V a.c. single-core unarmoured cable
                'ground mounted in triangular formation touching
                '-   20mm diameter wires
                values(6, 0) = 0
                ' Row 6 also has 0 at column 0, then figures from column 1 (25) through column 10
                ' (300).
                values(6, 1) = 64
                values(6, 2) = 77
                values(6, 3) = 91
                values(6, 4) = 112
                values(6, 5) = 132
                values(6, 6) = 150
                values(6, 7) = 169
                values(6, 8) = 190
                values(6, 9) = 218
                values(6, 10) = 247
                ' Stored once all rows are assigned; column 11 is left at 0 throughout.
                CurrentCarryingCapacity_Table_4H4A = values
            End If
            ' Returns the shared instance rather than a copy.
            Return CurrentCarryingCapacity_Table_4H4A
        End Get
    End Property
    ''' Table 4H4B
    Public Shared ReadOnly Property Get_Table_4H4B As Double(,)
        Get
            ' Voltage-drop table built once and cached.
            If VoltageDrop_Table_4H4B Is Nothing Then
                ' 4 rows by 11 columns over the same sizes as Tables 4H2A and 4H2B.
                Dim values(3, 10) As Double
                'nominal cross-sectional area (a)
                values(0, 0) = 16
                values(0, 1) = 25
                values(0, 2) = 35
                values(0, 3) = 50
                values(0, 4) = 70
                values(0, 5) = 95
                values(0, 6) = 120
                values(0, 7) = 150
                values(0, 8) = 185
                values(0, 9) = 240
                values(0, 10) = 300
                'single-phase 230 V values for cable (mV/A/m)
                'single-core armoured
                values(1, 0) = 4.5
                ' Rows 1 and 2 assign only columns 0 to 5; columns 6 to 10 keep the default 0, so
                ' sizes 120 to 300 read 0 in these rows.
                values(1, 1) = 2.9
                values(1, 2) = 2.1
                values(1, 3) = 1.55
                values(1, 4) = 1.05
                values(1, 5) = 0.77
                'three-phase 230 V values for cable (mV/A/m)
                'single-core armoured
                values(2, 0) = 4.5
                ' Row 2 repeats row 1's figures except at column 5 (0.79 against 0.77).
                values(2, 1) = 2.9
                values(2, 2) = 2.1
                values(2, 3) = 1.55
                values(2, 4) = 1.05
                values(2, 5) = 0.79
                'three-phase 400 V values for cable (mV/A/m)
                'single-core unarmoured
                values(3, 0) = 3.9
                ' Row 3 is the only row filled across all eleven columns.
                values(3, 1) = 2.5
                values(3, 2) = 1.8
                values(3, 3) = 1.35
                values(3, 4) = 0.92
                values(3, 5) = 0.68
                ' Worked example at column 6 (120): 0.55 mV/A/m × 150 A × 40 m = 3300 mV, about
                ' 3.3 V.
                values(3, 6) = 0.55
                values(3, 7) = 0.44
                values(3, 8) = 0.37
                values(3, 9) = 0.3
                values(3, 10) = 0.25
                ' Published after all four rows are set.
                VoltageDrop_Table_4H4B = values
            End If
            ' Callers receive the cached array itself.
            Return VoltageDrop_Table_4H4B
        End Get
    End Property

#End Region
#End Region
#Region "Current Carrying Capacity"
#Region "4J1"
    ''' Table 4J1A
    Public Shared ReadOnly Property Get_Table_4J1A As Double(,)
        Get
            ' Capacity table built on first use and cached in its shared field.
            If CurrentCarryingCapacity_Table_4J1A Is Nothing Then
                ' 12 rows by 14 columns, with row 0 using the 380, 480, 600, 740, 960 steps of
                ' Table 4H1B; rows 1 to 11 carry no in-line labels.
                Dim values(11, 13) As Double
                'nominal cross-sectional area (a)
                values(0, 0) = 50
                values(0, 1) = 70
                values(0, 2) = 95
                values(0, 3) = 120
                values(0, 4) = 150
                values(0, 5) = 185
                values(0, 6) = 240
                values(0, 7) = 300
                values(0, 8) = 380
                values(0, 9) = 480
                values(0, 10) = 600
                values(0, 11) = 740
                values(0, 12) = 960
                values(0, 13) = 1200
                'Current-carrying capacity values for cable (A)
                values(1, 0) = 125
                ' Rows 1 to 4 assign only columns 0 to 7; columns 8 to 13 keep the default 0, so
                ' sizes 380 and above read 0 A in these rows.
                values(1, 1) = 158
                values(1, 2) = 191
                values(1, 3) = 220
                values(1, 4) = 253
                values(1, 5) = 288
                values(1, 6) = 338
                values(1, 7) = 387
                ' Row 2 sits below row 1 at every column from 0 to 7, e.g. 113 against 125 at
                ' column 0.
                values(2, 0) = 113
                values(2, 1) = 142
                values(2, 2) = 171
                values(2, 3) = 197
                values(2, 4) = 226
                values(2, 5) = 256
                values(2, 6) = 300
                values(2, 7) = 344
                ' Row 3, like rows 1 and 2, ends at column 7 (300).
                values(3, 0) = 157
                values(3, 1) = 200
                values(3, 2) = 242
                values(3, 3) = 281
                values(3, 4) = 307
                values(3, 5) = 351
                values(3, 6) = 412
                values(3, 7) = 471
                ' Row 4 ends at column 7 with 402 A; its remaining columns read 0.
                values(4, 0) = 140
                values(4, 1) = 179
                values(4, 2) = 217
                values(4, 3) = 251
                values(4, 4) = 267
                values(4, 5) = 300
                values(4, 6) = 351
                values(4, 7) = 402
                ' From row 5 on, every row assigns all fourteen columns.
                values(5, 0) = 154
                values(5, 1) = 198
                values(5, 2) = 241
                values(5, 3) = 280
                values(5, 4) = 324
                values(5, 5) = 371
                values(5, 6) = 439
                values(5, 7) = 508
                values(5, 8) = 658
                values(5, 9) = 765
                values(5, 10) = 871
                values(5, 11) = 1001
                values(5, 12) = 1176
                values(5, 13) = 1333
                values(6, 0) = 136
                values(6, 1) = 174
                values(6, 2) = 211
                values(6, 3) = 245
                values(6, 4) = 283
                values(6, 5) = 323
                values(6, 6) = 382
                values(6, 7) = 440
                ' Row 6 jumps from 440 at column 7 (300) to 594 at column 8 (380).
                values(6, 8) = 594
                values(6, 9) = 692
                values(6, 10) = 791
                values(6, 11) = 911
                values(6, 12) = 1072
                values(6, 13) = 1217
                values(7, 0) = 184
                values(7, 1) = 237
                values(7, 2) = 289
                values(7, 3) = 337
                values(7, 4) = 389
                values(7, 5) = 447
                values(7, 6) = 530
                values(7, 7) = 613
                values(7, 8) = 679
                values(7, 9) = 786
                values(7, 10) = 903
                values(7, 11) = 1025
                values(7, 12) = 1191
                values(7, 13) = 1341
                ' Row 8 stays below row 7 at each column, e.g. 165 against 184 at column 0.
                values(8, 0) = 165
                values(8, 1) = 215
                values(8, 2) = 264
                values(8, 3) = 308
                values(8, 4) = 358
                values(8, 5) = 413
                values(8, 6) = 492
                values(8, 7) = 571
                values(8, 8) = 628
                values(8, 9) = 728
                values(8, 10) = 836
                values(8, 11) = 951
                values(8, 12) = 1108
                values(8, 13) = 1249
                values(9, 0) = 159
                values(9, 1) = 206
                values(9, 2) = 253
                values(9, 3) = 296
                values(9, 4) = 343
                values(9, 5) = 395
                values(9, 6) = 471
                values(9, 7) = 544
                values(9, 8) = 638
                values(9, 9) = 743
                values(9, 10) = 849
                values(9, 11) = 979
                values(9, 12) = 1151
                values(9, 13) = 1307
                ' Worked example: column 6 is size 240 in row 0, so row 10 gives 611 A for that
                ' size.
                values(10, 0) = 210
                values(10, 1) = 271
                values(10, 2) = 332
                values(10, 3) = 387
                values(10, 4) = 448
                values(10, 5) = 515
                values(10, 6) = 611
                values(10, 7) = 708
                values(10, 8) = 798
                values(10, 9) = 927
                values(10, 10) = 1058
                values(10, 11) = 1218
                values(10, 12) = 1440
                values(10, 13) = 1643
                ' Row 11 is the last row and ends at 1550 A for column 13 (1200).
                values(11, 0) = 188
                values(11, 1) = 244
                values(11, 2) = 300
                values(11, 3) = 351
                values(11, 4) = 408
                values(11, 5) = 470
                values(11, 6) = 561
                values(11, 7) = 652
                values(11, 8) = 742
                values(11, 9) = 865
                values(11, 10) = 990
                values(11, 11) = 1143
                values(11, 12) = 1355
                values(11, 13) = 1550
                ' Stored only after all twelve rows are filled.
                CurrentCarryingCapacity_Table_4J1A = values
            End If
            ' Returns the shared array; a caller writing into it changes the figures for all later
            ' readers.
            Return CurrentCarryingCapacity_Table_4J1A
        End Get
    End Property
#End Region
#End Region

End Class
End Namespace
