' Shared properties lazily build fixed Double tables, cache each one in a shared field and return
' it. Row 0 of each table holds ascending keys, and each lower row gives one value per key's
' column.
Namespace Elements
Partial Public Class GroupingBS7671
    Inherits GroupingBase

    Overloads Shared ReadOnly Property Get_Table_4D2B As Double(,)
        Get
            ' The table is built only while the field is Nothing, so every read returns the same
            ' array, and a caller's write to it is seen by all later readers.
            If VoltageDrop_Table_4D2B Is Nothing Then
                ' The table has four rows by eighteen columns, and rows 1 and 2 match up to key
                ' 35.0 and differ from key 50.0 on.
                VoltageDrop_Table_4D2B = {
            {1.0, 1.5, 2.5, 4.0, 6.0, 10.0, 16.0, 25.0, 35.0, 50.0, 70.0, 95.0, 120.0, 150.0, 185.0, 240.0, 300.0, 400.0},
            {44.0, 29.0, 18.0, 11.0, 7.3, 4.4, 2.8, 1.75, 1.25, 0.93, 0.63, 0.46, 0.36, 0.29, 0.23, 0.18, 0.145, 0.105},
            {44.0, 29.0, 18.0, 11.0, 7.3, 4.4, 2.8, 1.75, 1.25, 0.94, 0.65, 0.5, 0.41, 0.34, 0.29, 0.24, 0.21, 0.185},
            {38.0, 25.0, 15.0, 9.5, 6.4, 3.8, 2.4, 1.5, 1.1, 0.81, 0.57, 0.43, 0.35, 0.29, 0.25, 0.21, 0.185, 0.16}
        }
            End If
            Return VoltageDrop_Table_4D2B
        End Get
    End Property

    Overloads Shared ReadOnly Property Get_Appendix_Table_41 As Double(,)
        Get
            If Appendix_Table_41 Is Nothing Then
                ' The table has two rows by 24 columns, and key 2.5 sits at column 4, so element
                ' (1, 4) gives 7.41.
                Appendix_Table_41 = {
                        {0.5, 0.75, 1.0, 1.5, 2.5, 4.0, 6.0, 10.0, 16.0, 25, 35, 50, 70, 95, 120, 150, 185, 240, 300, 400, 500, 630, 800, 1000},
                        {36, 24.5, 18.1, 12.1, 7.41, 4.61, 3.08, 1.83, 1.15, 0.727, 0.524, 0.387, 0.268, 0.193, 0.153, 0.124, 0.0991, 0.0754, 0.0601, 0.047, 0.0366, 0.0283, 0.0221, 0.0176}}
            End If
            Return Appendix_Table_41
        End Get

    End Property

    Overloads Shared ReadOnly Property Get_Appendix_Table_45 As Double(,)
        Get
            If Appendix_Table_45 Is Nothing Then
                ' The table has three rows by fourteen columns, and both value rows fall as the
                ' key rises.
                Appendix_Table_45 = {{1.5, 2.5, 4, 6, 10, 16, 25, 35, 50, 70, 95, 120, 150, 185},
                        {22.3, 16.21, 12.51, 10.08, 7.83, 4.85, 4.43, 3.12, 2.69, 2.27, 1.59, 1.45, 1.33, 0.92},
                        {20.9, 15.11, 11.41, 7.38, 5.53, 4.25, 2.93, 2.52, 2.19, 1.47, 1.29, 0.91, 0.8, 0.71}}
            End If
            Return Appendix_Table_45
        End Get
    End Property

End Class
End Namespace
