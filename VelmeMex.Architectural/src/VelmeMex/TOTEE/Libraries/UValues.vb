' Supplies U-value reference tables, loaded from u_values.xml in the startup libraries folder, and
' two lookups that derive equivalent basement wall and floor U-values from them. One shared
' instance is created lazily by the UValues property, and every read of that property reruns unit
' conversion on it, using a default Units when none is passed. getSchema defines the nine tables
' the library holds. The two Find_ functions read their tables by name through the shared
' property, so those names must match the ones built here. The wall lookup interpolates bilinearly
' over a U_wall by depth grid, while the floor lookup picks a row by depth and width bands and
' interpolates linearly across its U_floor columns.
Imports VelmeMex.Architectural
Imports System.IO
Imports VelmeMex.Data
Imports VelmeMex.Applications
Imports VelmeMex.Libraries

Namespace Global.VelmeMex.TOTEE.Libraries

    Public Class UValues
        Inherits DataTableLibrary

        ''' <summary>
        ''' Shared instance behind the UValues property; it stays Nothing until the property is
        ''' first read, and after that the property returns this same object.
        ''' </summary>
        Private Shared _UValues As UValues
        ''' <summary>
        ''' Returns the shared library, creating and opening it on first use. The tables are
        ''' converted to the given units on every read, not only the first, so passing different
        ''' Units changes the values the shared instance exposes to every caller.
        ''' </summary>
        Public Shared ReadOnly Property UValues(Optional ByVal units As Units = Nothing) As UValues
            Get
                If _UValues Is Nothing Then _UValues = New UValues
                ' A missing argument falls back to a freshly constructed Units, so plain reads
                ' such as those in the Find_ functions convert to whatever its defaults are.
                If units Is Nothing Then units = New Units
                _UValues.ConvertAllUnits(units.ToDataRow)
                Return _UValues
            End Get
        End Property

        ''' <summary>
        ''' Filename is assigned before Open runs, so the open acts on u_values.xml in the startup
        ''' libraries folder.
        ''' </summary>
        Public Sub New()
            MyBase.New(LibraryType.UserLibrary)
            Dim libraryName As String = "u_values.xml"
            Filename = Path.Combine(Application.Current.Folders.StartupPath("libraries"), libraryName)
            Open()
        End Sub

        ''' <summary>
        ''' Returns an equivalent basement wall U-value for depth z by bilinear interpolation in the
        ''' Lib_U_equiv_basement_wall grid, whose rows are U_wall values and whose z_N columns are
        ''' integer depths. It brackets U_wall between two sorted rows and z between two adjacent
        ''' depth columns, then passes the four corner values to Math.Util.BilinearInterpolation.
        ''' Example: U_wall 0.8 between rows 0.5 and 1.0, with z 1.5, gives U1 0.5, U2 1.0, Z1 1 and
        ''' Z2 2, and the corners come from columns z_1 and z_2 of those two rows.
        ''' </summary>
        Public Shared Function Find_U_equiv_basement_wall(ByVal z As Double, ByVal U_wall As Double) As Double

            Dim retVal As Double = U_wall

            Dim uValueTable As DataTable = UValues.UValues.Table("Lib_U_equiv_basement_wall").DataTable
            ' Sorting by U_wall ascending lets the search below treat neighbouring rows as a
            ' bracketing interval and the last row as the largest value; the table itself has no
            ' key or stored order.
            Dim dv As System.Data.DataView = New DataView(uValueTable, " ", "U_wall ASC", DataViewRowState.CurrentRows)

            ' The inputs are narrowed to Single for the interpolation call, matching the Single
            ' values stored in the grid.
            Dim x As Single = U_wall
            Dim y As Single = z

            Dim U1 As Single
            Dim U2 As Single

            Dim I_index_Wall As Integer
            Dim J_index_Wall As Integer

            ' Above the largest tabulated U_wall, both bracket rows become the last row, so both
            ' U-direction corners come from that row. An empty table makes dv.Item(-1) fail here.
            If U_wall > CSng(dv.Item(dv.Count - 1)("U_wall")) Then
                U1 = dv.Item(dv.Count - 1)("U_wall")
                U2 = U1
                I_index_Wall = dv.Count - 1
                J_index_Wall = I_index_Wall
            Else

                ' Takes the first pair of neighbouring rows whose range holds U_wall, inclusive at
                ' both ends. If U_wall is below the first row, no pair matches, so U1 and U2 stay
                ' 0 and both indices stay 0, the first row.
                For i As Integer = 1 To dv.Count - 1
                    If U_wall >= CSng(dv.Item(i - 1)("U_wall")) And U_wall <= CSng(dv.Item(i)("U_wall")) Then
                        U1 = dv.Item(i - 1)("U_wall")
                        U2 = dv.Item(i)("U_wall")

                        I_index_Wall = i - 1
                        J_index_Wall = i

                        Exit For
                    End If
                Next
            End If

            Dim Z1 As Single = 0
            Dim Z2 As Single = 0

            ' Depths come from the column names: the last column's name without its z_ prefix is
            ' the deepest tabulated depth, 3 for z_3. A deeper z clamps both depth bounds to it.
            ' Every depth column name must therefore be z_ followed by an integer, or CInt fails.
            If z > CInt(dv.Table.Columns(dv.Table.Columns.Count - 1).ColumnName.Replace("z_", "")) Then
                Z1 = CInt(dv.Table.Columns(dv.Table.Columns.Count - 1).ColumnName.Replace("z_", ""))
                Z2 = Z1
            Else
                ' Starts at column 2 because column 0 is U_wall. Each pass pairs column i-1 with
                ' column i, giving the depth intervals 0-1, 1-2 and 2-3 for the current columns. A
                ' negative z matches no interval and leaves Z1 and Z2 at 0.
                For i As Integer = 2 To dv.Table.Columns.Count - 1
                    Dim z_1 As Integer = dv.Table.Columns(i - 1).ColumnName.Replace("z_", "")
                    Dim z_2 As Integer = dv.Table.Columns(i).ColumnName.Replace("z_", "")

                    If z >= z_1 And z <= z_2 Then
                        Z1 = z_1
                        Z2 = z_2
                        Exit For
                    End If
                Next

            End If

            ' Corner values are fetched by rebuilding each column name from the chosen depths. q11
            ' and q12 come from the lower U row at Z1 and Z2, and q21 and q22 from the upper row.
            Dim q11 As Single = dv(I_index_Wall)("z_" & CInt(Z1))
            Dim q12 As Single = dv(I_index_Wall)("z_" & CInt(Z2))
            Dim q21 As Single = dv(J_index_Wall)("z_" & CInt(Z1))
            Dim q22 As Single = dv(J_index_Wall)("z_" & CInt(Z2))

            ' The argument order pairs each corner with its (U, z) point: q11 at (U1, Z1), q12 at
            ' (U1, Z2), q21 at (U2, Z1) and q22 at (U2, Z2), with x and y as the point to
            ' evaluate.
            retVal = Math.Util.BilinearInterpolation(U1, Z1, U2, Z2, x, y, q11, q12, q21, q22)

            Return retVal
        End Function

        ''' <summary>
        ''' Returns an equivalent basement floor U-value from Lib_U_equiv_basement_floor. Depth z
        ''' picks a Z_ID band, B_value is rounded up to a tabulated width, and within the matching
        ''' row the value is interpolated linearly over U_floor between fixed column breakpoints.
        ''' When no row matches, U_floor itself comes back unchanged.
        ''' </summary>
        Public Shared Function Find_U_equiv_basement_floor(ByVal z As Double, ByVal B_value As Double, ByVal U_floor As Double) As Double

            Dim retVal As Double = U_floor

            Dim uValueTable As DataTable = UValues.UValues.Table("Lib_U_equiv_basement_floor").DataTable

            Dim Z_ID As Long
            ' There are three depth bands: z at or below 0 is band 1, above 0 up to 1.5 is band 2,
            ' and anything deeper is band 3. These codes must match the Z_ID values stored in the
            ' table.
            If z <= 0 Then
                Z_ID = 1
            ElseIf z > 0 And z <= 1.5 Then
                Z_ID = 2
            Else
                Z_ID = 3
            End If

            Dim B As Long
            ' B_value is rounded up to the next even number from 2 to 20. Anything at or below 2
            ' is taken as 2 and anything above 18 as 20, so 7.3 becomes 8 and 25 becomes 20.
            If B_value <= 2 Then
                B = 2
            ElseIf B_value > 2 And B_value <= 4 Then
                B = 4
            ElseIf B_value > 4 And B_value <= 6 Then
                B = 6
            ElseIf B_value > 6 And B_value <= 8 Then
                B = 8
            ElseIf B_value > 8 And B_value <= 10 Then
                B = 10
            ElseIf B_value > 10 And B_value <= 12 Then
                B = 12
            ElseIf B_value > 12 And B_value <= 14 Then
                B = 14
            ElseIf B_value > 14 And B_value <= 16 Then
                B = 16
            ElseIf B_value > 16 And B_value <= 18 Then
                B = 18
            Else
                B = 20
            End If

            ' The filter is built by concatenating the two integer codes. The Z_ID plus B_Value
            ' primary key means at most one row can match.
            Dim rowU As DataRow = Datatables.GetDataRow(uValueTable, "Z_ID = " & Z_ID & " AND B_Value = " & B, False)

            If Not rowU Is Nothing Then
                Dim Ux1 As Single
                Dim Ux2 As Single
                Dim Uy1 As Single
                Dim Uy2 As Single

                ' The U_floor columns hold values at fixed U_floor breakpoints: U_floor_5 at 0.25,
                ' U_floor_4 at 0.5, U_floor_3 at 1 and U_floor_2 at 2, and each band takes its two
                ' neighbouring columns. At or below 0.25 the U_floor_5 value is used flat, and
                ' above 2 the U_floor_1 value is used flat.
                If U_floor <= 0.25 Then
                    Ux1 = 0.25
                    Ux2 = 0.25
                    Uy1 = rowU("U_floor_5")
                    Uy2 = rowU("U_floor_5")
                ElseIf U_floor > 0.25 And U_floor <= 0.5 Then
                    Ux1 = 0.25
                    Ux2 = 0.5
                    Uy1 = rowU("U_floor_5")
                    Uy2 = rowU("U_floor_4")
                ElseIf U_floor > 0.5 And U_floor <= 1 Then
                    Ux1 = 0.5
                    Ux2 = 1
                    Uy1 = rowU("U_floor_4")
                    Uy2 = rowU("U_floor_3")
                ElseIf U_floor > 1 And U_floor <= 2 Then
                    Ux1 = 1
                    Ux2 = 2
                    Uy1 = rowU("U_floor_3")
                    Uy2 = rowU("U_floor_2")
                ElseIf U_floor > 2 Then
                    Ux1 = 2
                    Ux2 = 2
                    Uy1 = rowU("U_floor_1")
                    Uy2 = rowU("U_floor_1")
                End If
                ' Equal bounds mark the two flat end bands and keep the division below from
                ' dividing by zero. Otherwise the result is a straight-line interpolation: U_floor
                ' 0.75 in the 0.5 to 1 band gives a weight of (0.75 - 0.5) / 0.5 = 0.5, the
                ' midpoint of U_floor_4 and U_floor_3.
                If Ux1 = Ux2 Then
                    retVal = Uy1
                Else
                    retVal = Uy1 + (U_floor - Ux1) * (Uy2 - Uy1) / (Ux2 - Ux1)
                End If

            Else
                retVal = U_floor
            End If

            Return retVal

        End Function

        ''' <summary>
        ''' Declares the structure of all nine tables the library holds, each built by its own
        ''' function below. The table names set here are the keys the lookups above pass to Table.
        ''' </summary>
        Protected Overrides Function getSchema() As DataSet

            Dim ds As New DataSet("UValues")
            ds.Tables.Add(LibUvalueBefore1979Categories)
            ds.Tables.Add(LibUvalueBefore1979Groups)
            ds.Tables.Add(LibUvalueBefore1979)
            ds.Tables.Add(LibUValueOpenings_TOTEE_Table_3_12)
            ds.Tables.Add(Lib_U_equiv_basement_floor_TOTEE)
            ds.Tables.Add(Lib_U_equiv_basement_floor)
            ds.Tables.Add(Lib_U_equiv_basement_wall)
            ds.Tables.Add(LibBuFactors_EN12831_TableD4)
            ds.Tables.Add(LibOpeningParameters_TOTEE)
            Return ds

        End Function

        ''' <summary>
        ''' Floor lookup grid with one row per depth band Z_ID and width B_Value; the composite key
        ''' keeps each pair unique. Find_U_equiv_basement_floor reads U_floor_1 to U_floor_5 by name
        ''' according to the U_floor band, so renaming them breaks that method.
        ''' </summary>
        Private Shared Function Lib_U_equiv_basement_floor() As DataTable

            Dim retVal As New DataTable("Lib_U_equiv_basement_floor")
            Datatables.AddColumn(retVal, "Z_ID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "B_Value", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "U_floor_1", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "U_floor_2", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "U_floor_3", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "U_floor_4", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "U_floor_5", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("Z_ID"), retVal.Columns("B_Value")}
            Return retVal

        End Function

        ''' <summary>
        ''' Wall lookup grid with U_wall in column 0 and the depth columns after it.
        ''' Find_U_equiv_basement_wall depends on this layout, parsing depths from names of the form
        ''' z_ plus an integer in ascending column order. A deeper column such as z_4 added last
        ''' widens the range, while any other name makes the parse fail. No primary key is set; rows
        ''' are ordered by a DataView at lookup time.
        ''' </summary>
        Private Shared Function Lib_U_equiv_basement_wall() As DataTable

            Dim retVal As New DataTable("Lib_U_equiv_basement_wall")
            Datatables.AddColumn(retVal, "U_wall", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "z_0", GetType(Single), 0, 801, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "z_1", GetType(Single), 0, 801, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "z_2", GetType(Single), 0, 801, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "z_3", GetType(Single), 0, 801, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Return retVal

        End Function


        ''' <summary>
        ''' Keyed by ID and Depth_z, with ten value columns col0 to col9 whose captions give the
        ''' width band B each one covers.
        ''' </summary>
        Private Shared Function Lib_U_equiv_basement_floor_TOTEE() As DataTable

            Dim retVal As New DataTable("Lib_U_equiv_basement_floor_TOTEE")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "UFB", GetType(Single), 0, 1301, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            Datatables.AddColumn(retVal, "Depth_z", GetType(Single), 0, 801, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col0", GetType(Single), 0, 1301, "B  < 2 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col1", GetType(Single), 0, 1301, "2m < B  < 4 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col2", GetType(Single), 0, 1301, "4m < B  < 6 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col3", GetType(Single), 0, 1301, "6m < B  < 8 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col4", GetType(Single), 0, 1301, "8m < B  < 10 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col5", GetType(Single), 0, 1301, "10m < B  < 14 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col6", GetType(Single), 0, 1301, "14m < B  < 18 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col7", GetType(Single), 0, 1301, "18m < B  < 22 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col8", GetType(Single), 0, 1301, "22m < B  < 26 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col9", GetType(Single), 0, 1301, "B  > 30 m", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("ID"), retVal.Columns("Depth_z")}
            Return retVal

        End Function

        ''' <summary>
        ''' Top level of the pre-1979 U-value hierarchy, which the group and entry tables below
        ''' reference by CategoryID. ID defaults to 1 and ParentID to -1.
        ''' </summary>
        Private Shared Function LibUvalueBefore1979Categories() As DataTable

            Dim retVal As New DataTable("LibUvalueBefore1979Categories")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 1, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "ParentID", GetType(Integer), -1, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name_English", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Icon", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("ID")}
            Return retVal

        End Function

        ''' <summary>
        ''' Groups are keyed by CategoryID and ID together, so a group ID only needs to be unique
        ''' within its category.
        ''' </summary>
        Private Shared Function LibUvalueBefore1979Groups() As DataTable
            Dim retVal As New DataTable("LibUvalueBefore1979Groups")
            Datatables.AddColumn(retVal, "CategoryID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name_English", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("CategoryID"), retVal.Columns("ID")}
            Return retVal
        End Function

        ''' <summary>
        ''' Entries are keyed by CategoryID, GroupID and ID, matching the category and group tables
        ''' above. Col1 to col6 are six Single value columns, one per case named in its caption.
        ''' </summary>
        Private Shared Function LibUvalueBefore1979() As DataTable
            Dim retVal As New DataTable("LibUvalueBefore1979")
            Datatables.AddColumn(retVal, "CategoryID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "GroupID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name_English", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Col1", GetType(Single), 0, 1301, "Χωρίς θερμομονωτική προστασία Σε επαφή με τον  αέρα", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Col2", GetType(Single), 0, 1301, "    >>  i_EpafiMeMiThermenomeno", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col3", GetType(Single), 0, 1301, "    >>  EpafiMeEdafos", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col4", GetType(Single), 0, 1301, "    >> AneparkiMonosi_EpafiMeAera", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col5", GetType(Single), 0, 1301, "    >> AneparkiMonosi_EpafiMeMiThermenomeno", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col6", GetType(Single), 0, 1301, "    >> AneparkiMonosi_EpafiMeEdafos", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("CategoryID"), retVal.Columns("GroupID"), retVal.Columns("ID")}
            Return retVal
        End Function

        ''' <summary>
        ''' The values an opening's parameters are picked from (glazing Ug, frame Uf, glazing g,
        ''' glazing-frame ψ, surface absorptance α, roll box U, sheet resistance R), one row each:
        ''' Parameter is the kind (frmSelectTOTEEParameter.WhatToSelect), Name the text shown.
        ''' </summary>
        Private Shared Function LibOpeningParameters_TOTEE() As DataTable

            Dim retVal As New DataTable("LibOpeningParameters_TOTEE")
            Datatables.AddColumn(retVal, "Parameter", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name_English", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Value", GetType(Single), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            ' The key pairs Parameter with ID, so an ID may repeat across parameter kinds but not
            ' within one.
            retVal.PrimaryKey = New DataColumn() {retVal.Columns("Parameter"), retVal.Columns("ID")}
            Return retVal
        End Function

        ''' <summary>
        ''' Frame rows with a frame factor F_f and five U-value columns, one per glazing type named
        ''' in the captions: single, double with a 6 or 12 mm gap, and coated double with a 6 or 12
        ''' mm gap. Only ID is the key, so IDs must be unique across all categories. CategoryID
        ''' defaults to 1.
        ''' </summary>
        Private Shared Function LibUValueOpenings_TOTEE_Table_3_12() As DataTable

            Dim retVal As New DataTable("LibUValueOpenings_TOTEE_Table_3_12")
            Datatables.AddColumn(retVal, "CategoryID", GetType(Integer), 1, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 0, -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Frame_Name", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Frame_Name_English", GetType(String), "", -1, "", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "F_f", GetType(Single), 0, -1, "Frame factor", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col1", GetType(Single), 0, 1301, "Μονός υαλοπίνακας", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col2", GetType(Single), 0, 1301, "Διπλός υαλοπίνακας με διάκενο 6 μμ", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col3", GetType(Single), 0, 1301, "Διπλός υαλοπίνακας με διάκενο 12 μμ", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col4", GetType(Single), 0, 1301, "Διπλός υαλοπίνακας με επίστρωση με διάκενο 6 μμ", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "col5", GetType(Single), 0, 1301, "Διπλός υαλοπίνακας με επίστρωση με διάκενο 12 μμ", "", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("ID")}
            Return retVal
        End Function

        ''' <summary>
        ''' Keyed by ID, with names and a bu factor that defaults to 1. bu is the only Double value
        ''' column in this library; every other numeric value column is Single.
        ''' </summary>
        Private Shared Function LibBuFactors_EN12831_TableD4() As DataTable

            Dim retVal As New DataTable("LibBuFactors_EN12831_TableD4")
            Datatables.AddColumn(retVal, "ID", GetType(Integer), 1, -1, "", "ID", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name", GetType(String), "", -1, "", "Name", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "Name_English", GetType(String), "", -1, "", "Name_English", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")
            Datatables.AddColumn(retVal, "bu", GetType(Double), 1, -1, "", "bu", Decimal.MinValue, Decimal.MaxValue, "", -1, Nothing, False, "")

            retVal.PrimaryKey = New DataColumn() {retVal.Columns("ID")}

            Return retVal
        End Function


    End Class


End Namespace
