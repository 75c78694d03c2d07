Namespace Elements
    ''' <summary>
    ''' A current-carrying capacity table of BS 7671 Appendix 4 for reference methods F and G
    ''' (Tables 4H?A and 4J?A: single-core cables in free air, touching or spaced). It keeps the
    ''' table as built by GroupingBS7671: row 0 holds the conductor sizes in mm², each further row
    ''' one column of the printed table, in A. It converts both ways to Double(,), so the shared
    ''' table fields are filled and read as plain arrays.
    ''' </summary>
    Public Class BS7671_Reference_Method_F_and_G
        Private ReadOnly _Values As Double(,)

        Public Sub New(values As Double(,))
            _Values = values
        End Sub

        ''' <summary>The table: row 0 the sizes, the other rows the ratings.</summary>
        Public ReadOnly Property Values As Double(,)
            Get
                Return _Values
            End Get
        End Property

        Public Shared Widening Operator CType(values As Double(,)) As BS7671_Reference_Method_F_and_G
            If values Is Nothing Then Return Nothing
            Return New BS7671_Reference_Method_F_and_G(values)
        End Operator

        Public Shared Widening Operator CType(table As BS7671_Reference_Method_F_and_G) As Double(,)
            If table Is Nothing Then Return Nothing
            Return table._Values
        End Operator
    End Class

    ''' <summary>
    ''' A voltage-drop table of BS 7671 Appendix 4 for reference methods F and G (Tables 4H?B and
    ''' 4J?B), in mV/A/m: row 0 the conductor sizes, the other rows the r, x and z columns. It
    ''' converts both ways to Double(,), like BS7671_Reference_Method_F_and_G.
    ''' </summary>
    Public Class BS7671_Voltage_Drop_Reference_F_and_G
        Private ReadOnly _Values As Double(,)

        Public Sub New(values As Double(,))
            _Values = values
        End Sub

        Public ReadOnly Property Values As Double(,)
            Get
                Return _Values
            End Get
        End Property

        Public Shared Widening Operator CType(values As Double(,)) As BS7671_Voltage_Drop_Reference_F_and_G
            If values Is Nothing Then Return Nothing
            Return New BS7671_Voltage_Drop_Reference_F_and_G(values)
        End Operator

        Public Shared Widening Operator CType(table As BS7671_Voltage_Drop_Reference_F_and_G) As Double(,)
            If table Is Nothing Then Return Nothing
            Return table._Values
        End Operator
    End Class

    ''' <summary>
    ''' Table 4D4B of BS 7671 Appendix 4: voltage drop of single-core armoured cables, in mV/A/m,
    ''' row 0 the conductor sizes. It converts both ways to Double(,), like the F and G tables.
    ''' </summary>
    Public Class BS7671VoltageDrop_Table_4D4B_SingleCore
        Private ReadOnly _Values As Double(,)

        Public Sub New(values As Double(,))
            _Values = values
        End Sub

        Public ReadOnly Property Values As Double(,)
            Get
                Return _Values
            End Get
        End Property

        Public Shared Widening Operator CType(values As Double(,)) As BS7671VoltageDrop_Table_4D4B_SingleCore
            If values Is Nothing Then Return Nothing
            Return New BS7671VoltageDrop_Table_4D4B_SingleCore(values)
        End Operator

        Public Shared Widening Operator CType(table As BS7671VoltageDrop_Table_4D4B_SingleCore) As Double(,)
            If table Is Nothing Then Return Nothing
            Return table._Values
        End Operator
    End Class
End Namespace
