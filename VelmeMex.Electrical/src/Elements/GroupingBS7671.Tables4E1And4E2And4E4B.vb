' Supplies copper-conductor lookup tables as shared two-dimensional Double arrays. Each property
' builds its array on the first read and keeps it in a shared field, so later reads return that
' same instance. In every table, row 0 holds the conductor cross-sections in mm² and each later
' row holds one set of figures for those sizes. A caller finds the column index j of a size in row
' 0, then reads (row, j). Cells with no figure hold 0 through a local constant x, so a reader must
' treat 0 as absent. No property depends on another, and they can be read in any order.
Namespace Elements

    ''' <remarks>Χρησιμοποιεί πίνακες 4Ε1Γ έως 4Ε4Β της BS7671-2008</remarks>
    Partial Public Class GroupingBS7671
        Inherits GroupingBase

        ''' <summary>
        ''' Returns a 4 × 17 array whose sizes start at 1.5 mm² rather than 1 mm². Its three value
        ''' rows equal those of Get_Table_4E2B shifted one column left, so the same size sits at
        ''' index j here and j + 1 there. For example, 10 mm² is column 4 here, giving 4.7, and
        ''' column 5 in Get_Table_4E2B.
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4E4B As Double(,)
            Get
                ' The array is built only while the shared field is Nothing; once it is set, every
                ' later read skips this block and returns the stored instance.
                If GroupingBS7671.VoltageDrop_Table_4E4B Is Nothing Then
                    GroupingBS7671.VoltageDrop_Table_4E4B = {
                        {1.5, 2.5, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300, 400},
                        {31, 19, 12, 7.9, 4.7, 2.9, 1.85, 1.35, .98, .67, .49, .39, .31, .25, .195, .155, .12},
                        {31, 19, 12, 7.9, 4.7, 2.9, 1.9, 1.35, 1, .69, .52, .42, .35, .29, .24, .21, .19},
                        {27, 16, 10, 6.8, 4, 2.5, 1.65, 1.15, .87, .6, .45, .37, .3, .26, .21, .185, .165}}
                End If
                ' The stored array itself is returned, not a copy, so any element a caller writes
                ' changes what every later read of this property sees.
                Return GroupingBS7671.VoltageDrop_Table_4E4B
            End Get
        End Property

#Region "Αγωγιμότητα"

        '            Α)              Χάλκινοι Αγωγοί
        ' ΗΜΥ με μονωτικό θερμοπλαστικό PVC ή XLPE
        '1              2                3     4    5     6     7     8   9     10   11   12    13    14   15   16   17    18   19   20   21   22 

        ' Διατομή         |       2            τόσο Ευθύγραμμα όσο και κάνονται
        ' (mm2)           |     τριφασικά     στηριγμένοι σε οριζόντια διαδρομή ευθύγραμμα ανυψωτικό κανάλι επί τοίχου σε απόσταση  d < 0,3D
        '             perPhase   μέτρια                     Αριθμός παράλληλων κυκλωμάτων
        '                         Α         1    2    3      1    2    3    1    2   3    1   2    3
        '     1                 2          1    2     3     4    5    6    7    8    9    10  11  12
        ' '     2               3          1    2     3      4   5    6    7    8    9   10  11  12
        'Ταυτόχρονη φόρτιση:
        ' % 100                 %           100  80    70    100  80   70  100  80   70  100 80   70

        Public Shared ReadOnly Property Get_Table_4E1A As Double(,)
            Get
                If GroupingBS7671.CurrentCarryingCapacity_Table_4E1A Is Nothing Then
                    ' Zero stands for a cell with no figure. Here it fills the sizes up to 16 mm²
                    ' in rows 7 to 11, from 400 mm² up in rows 1 and 2, and 800 and 1000 mm² in
                    ' rows 3 and 4. A lookup of 400 mm² in row 1 therefore yields 0.
                    Const x As Double = 0
                    ' 12 × 22 array: row 0 lists 1 to 1000 mm² and rows 1 to 11 give one figure
                    ' per size. For example, 10 mm² is column 5, where row 1 gives 61 and row 5
                    ' gives 81.
                    GroupingBS7671.CurrentCarryingCapacity_Table_4E1A = {
                        {1, 1.5, 2.5, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300, 400, 500, 630, 800, 1000},
                        {14, 19, 26, 35, 45, 61, 81, 106, 131, 158, 200, 241, 278, 318, 362, 424, 486, x, x, x, x, x},
                        {13, 17, 23, 31, 40, 54, 73, 95, 117, 141, 179, 216, 249, 285, 324, 380, 435, x, x, x, x, x},
                        {17, 23, 31, 42, 54, 75, 100, 133, 164, 198, 253, 306, 354, 393, 449, 528, 603, 683, 783, 900, x, x},
                        {15, 20, 28, 37, 48, 66, 88, 117, 144, 175, 222, 269, 312, 342, 384, 450, 514, 584, 666, 764, x, x},
                        {19, 25, 34, 46, 59, 81, 109, 143, 176, 228, 293, 355, 413, 476, 545, 644, 743, 868, 990, 1130, 1288, 1443},
                        {17.5, 23, 31, 41, 54, 74, 99, 130, 161, 209, 268, 326, 379, 436, 500, 590, 681, 793, 904, 1033, 1179, 1323},
                        {x, x, x, x, x, x, x, 161, 200, 242, 310, 377, 437, 504, 575, 679, 783, 940, 1083, 1254, 1358, 1520},
                        {x, x, x, x, x, x, x, 141, 176, 216, 279, 342, 400, 464, 533, 634, 736, 868, 998, 1151, 1275, 1436},
                        {x, x, x, x, x, x, x, 135, 169, 207, 268, 328, 383, 444, 510, 607, 703, 823, 946, 1088, 1214, 1349},
                        {x, x, x, x, x, x, x, 182, 226, 275, 353, 430, 500, 577, 661, 781, 902, 1085, 1253, 1454, 1581, 1775},
                        {x, x, x, x, x, x, x, 161, 201, 246, 318, 389, 454, 527, 605, 719, 833, 1008, 1169, 1362, 1485, 1671}}
                End If
                ' Valid indices here run 0 to 11 for rows and 0 to 21 for columns; anything
                ' outside raises IndexOutOfRangeException.
                Return GroupingBS7671.CurrentCarryingCapacity_Table_4E1A
            End Get
        End Property

        '    Β)      Χάλκινοι Αγωγοί ΗΜΥ με μονωτικό θερμοπλαστικό (PVC) ή μονωτικό θερμοσετ (ελαστικό)
        ' n1,n2,n3 :  αριθμός αγωγών φορτίου σε τόσο ή οριζόντια ή ανυψωτικό κανάλι επί τοίχου σε απόσταση  d < 0,3D
        '                                     ή                ΦΟΡΤΙΣΗ 
        Public Shared ReadOnly Property Get_Table_4E1B As Double(,)
            Get
                ' Its 22 sizes in row 0 match those of Get_Table_4E1A column for column, so one
                ' column index reads both tables. Unlike the rising figures there, the figures
                ' here fall as the size grows.
                If GroupingBS7671.VoltageDrop_Table_4E1B Is Nothing Then
                    ' Zero marks only the 800 and 1000 mm² cells of rows 2 and 5; every other cell
                    ' holds a figure.
                    Const x As Double = 0
                    ' 9 × 22 array. For example, 95 mm² is column 11, where rows 1 to 8 read 0.49,
                    ' 0.58, 0.52, 0.56, 0.5, 0.45, 0.46 and 0.49.
                    GroupingBS7671.VoltageDrop_Table_4E1B = {
                        {1, 1.5, 2.5, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300, 400, 500, 630, 800, 1000},
                        {46, 31, 19, 12, 7.9, 4.7, 2.9, 1.85, 1.35, .99, .68, .49, .39, .32, .25, .19, .155, .12, .093, .072, .056, .045},
                        {46, 31, 19, 12, 7.9, 4.7, 2.9, 1.9, 1.35, 1.05, .75, .58, .48, .43, .37, .33, .31, .29, .28, .27, x, x},
                        {46, 31, 19, 12, 7.9, 4.7, 2.9, 1.85, 1.35, 1, .71, .52, .43, .36, .3, .25, .22, .2, .185, .175, .17, .165},
                        {46, 31, 19, 12, 7.9, 4.7, 2.9, 1.85, 1.35, 1, .73, .56, .47, .41, .36, .31, .29, .27, .26, .25, .25, .24},
                        {40, 27, 16, 10, 6.8, 4, 2.5, 1.65, 1.15, .9, .65, .5, .42, .37, .32, .29, .27, .25, .24, .23, x, x},
                        {40, 27, 16, 10, 6.8, 4, 2.5, 1.6, 1.15, .87, .61, .45, .37, .31, .26, .22, .195, .175, .16, .15, .145, .14},
                        {40, 27, 16, 10, 6.8, 4, 2.5, 1.6, 1.15, .87, .62, .46, .38, .32, .28, .24, .21, .195, .18, .17, .165, .165},
                        {40, 27, 16, 10, 6.8, 4, 2.5, 1.65, 1.2, .89, .65, .49, .42, .37, .33, .29, .27, .26, .25, .24, .24, .24}}
                End If
                ' The shared instance is returned as is, so changes made through it persist across
                ' reads.
                Return GroupingBS7671.VoltageDrop_Table_4E1B
            End Get
        End Property

#End Region

#Region "Πτώση τάσης"

        '      Α)   Χαλκινοι Αγωγοί

        'ΗΜΥ με μονωτικό θερμοπλαστικό PVC ή XLPE
        '1              2                3     4    5     6     7     8   9     10   11   12    13    14   15   16   17    18
        ' Διατομή         |       2            τόσο Ευθύγραμμα όσο και κάνονται
        ' (mm2)           |     τριφασικά     στηριγμένοι σε οριζόντια διαδρομή ευθύγραμμα ανυψωτικό κανάλι επί τοίχου σε απόσταση  d < 0,3D
        '             perPhase   μέτρια                     Αριθμός παράλληλων κυκλωμάτων
        '                         Α         1    2    3      1    2    3    1    2   3    1   2    3
        '     1                 2          1    2     3     4    5    6    7    8    9    10  11  12
        ' '     2               3          1    2     3      4   5    6    7    8    9   10  11  12
        'Ταυτόχρονη φόρτιση:
        ' % 100                 %           100  80    70    100  80   70  100  80   70  100 80   70
        ''' <summary>
        ''' Πίνακας 4Ε2Α της BS7671-2008
        ''' </summary>
        Public Shared ReadOnly Property Get_Table_4E2A As Double(,)
            Get
                If GroupingBS7671.CurrentCarryingCapacity_Table_4E2A Is Nothing Then
                    ' Zero fills only the 400 mm² column of rows 1 and 2.
                    Const x As Double = 0
                    ' 9 × 18 array over 1 to 400 mm². For example, 16 mm² is column 6, giving 76
                    ' in row 1 and 115 in row 7.
                    GroupingBS7671.CurrentCarryingCapacity_Table_4E2A = {
                        {1, 1.5, 2.5, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300, 400},
                        {14.5, 18.5, 25, 33, 42, 57, 76, 99, 121, 145, 183, 220, 253, 290, 329, 386, 442, x},
                        {13, 16.5, 22, 30, 38, 51, 68, 89, 109, 130, 164, 197, 227, 259, 295, 346, 396, x},
                        {17, 22, 30, 40, 51, 69, 91, 119, 146, 175, 221, 265, 305, 334, 384, 459, 532, 625},
                        {15, 19.5, 26, 35, 44, 60, 80, 105, 128, 154, 194, 233, 268, 300, 340, 398, 455, 536},
                        {19, 24, 33, 45, 58, 80, 107, 138, 171, 209, 269, 328, 382, 441, 506, 599, 693, 803},
                        {17, 22, 30, 40, 52, 71, 96, 119, 147, 179, 229, 278, 322, 371, 424, 500, 576, 667},
                        {21, 26, 36, 49, 63, 86, 115, 149, 185, 225, 289, 352, 410, 473, 542, 641, 741, 865},
                        {18, 23, 32, 42, 54, 75, 100, 127, 158, 192, 246, 298, 346, 399, 456, 538, 621, 741}}
                End If
                ' Valid indices run 0 to 8 for rows and 0 to 17 for columns; larger sizes such as
                ' 500 mm² have no column here.
                Return GroupingBS7671.CurrentCarryingCapacity_Table_4E2A
            End Get
        End Property

        '    Β)      Χάλκινοι Αγωγοί ΗΜΥ με μονωτικό θερμοπλαστικό (PVC) ή μονωτικό θερμοσετ (ελαστικό)
        ' n1,n2,n3 :  αριθμός αγωγών φορτίου σε τόσο ή οριζόντια ή ανυψωτικό κανάλι επί τοίχου σε απόσταση  d < 0,3D
        '                                     ή                ΦΟΡΤΙΣΗ 

        Public Shared ReadOnly Property Get_Table_4E2B As Double(,)
            Get
                If GroupingBS7671.VoltageDrop_Table_4E2B Is Nothing Then
                    Const x As Double = 0
                    ' 4 × 18 array over the same 1 to 400 mm² sizes as Get_Table_4E2A, so one
                    ' column index serves both. For example, 50 mm² is column 9, reading 145 in
                    ' row 1 there and 0.98, 1 and 0.87 in rows 1 to 3 here.
                    GroupingBS7671.VoltageDrop_Table_4E2B = {
                        {1, 1.5, 2.5, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300, 400},
                        {46, 31, 19, 12, 7.9, 4.7, 2.9, 1.85, 1.35, .98, .67, .49, .39, .31, .25, .195, .155, .12},
                        {46, 31, 19, 12, 7.9, 4.7, 2.9, 1.9, 1.35, 1, .69, .52, .42, .35, .29, .24, .21, .19},
                        {40, 27, 16, 10, 6.8, 4, 2.5, 1.65, 1.15, .87, .6, .45, .37, .3, .26, .21, .185, .165}}
                End If
                ' Repeated reads return this one stored array, the same as the other properties.
                Return GroupingBS7671.VoltageDrop_Table_4E2B
            End Get
        End Property


#End Region

    End Class

End Namespace
