' Supplies the electrical product categories to the shared product manager. It maps each of the
' eight categories and their table types to view-model lists, report sections and new tables, and
' offers lookups over the cached application libraries for motors, diesel generators, transformers
' and UPS units. Dispatch is by table type: either TypeOf tests taken top to bottom or, for
' reports, the exact type of the first table in the list. Each lookup takes an optional table
' collection, falls back to its category's cached library when none is passed, and then filters in
' collection order.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Reports
Imports VelmeMex.Products
Imports VelmeMex.Units
Imports VelmeMex.Undo
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Reports.Win
Imports VelmeMex.Localization
Imports VelmeMex.Documents

Namespace Products

    Public Class ManagerElectrical

        Inherits Manager

        Private _ModelSketcher As New Sketches.Util

        Sub New(Language As String)
            MyBase.New(Language)
        End Sub

#Region "Properties"

        Public Overrides ReadOnly Property ProductCategories As List(Of VelmeMex.Products.Categories)
            Get
                ' A new list is built on each call, so a caller that edits it affects nothing
                ' else.
                Return New List(Of VelmeMex.Products.Categories) From {
                    VelmeMex.Products.Categories.Transformers,
                    VelmeMex.Products.Categories.DieselGeneratorSets,
                    VelmeMex.Products.Categories.UninteruptedPowerSupplies,
                    VelmeMex.Products.Categories.ElectricMotors,
                    VelmeMex.Products.Categories.PVModules,
                    VelmeMex.Products.Categories.PVInverters,
                    VelmeMex.Products.Categories.Batteries,
                    VelmeMex.Products.Categories.Luminaires}
            End Get
        End Property

#End Region

#Region "Tables"

#Region "Table methods"

        Public Overrides Function GetModelTableCategory(table As ModelTable) As VelmeMex.Products.Categories
            ' Select Case True runs the TypeOf tests top to bottom and takes the first that holds.
            ' A Nothing table fails every TypeOf test and, like any unlisted type, gets the zero
            ' value of Categories from Case Else.
            Select Case True
                Case TypeOf table Is Products.BatteryTable
                    Return VelmeMex.Products.Categories.Batteries
                Case TypeOf table Is Products.DieselGeneratorTable
                    Return VelmeMex.Products.Categories.DieselGeneratorSets
                Case TypeOf table Is Products.ElectricMotorTable
                    Return VelmeMex.Products.Categories.ElectricMotors
                Case TypeOf table Is Products.LuminaireTable
                    Return VelmeMex.Products.Categories.Luminaires
                Case TypeOf table Is Products.PVModuleTable
                    Return VelmeMex.Products.Categories.PVModules
                Case TypeOf table Is Products.PVInverterTable
                    Return VelmeMex.Products.Categories.PVInverters
                Case TypeOf table Is Products.TransformerTable
                    Return VelmeMex.Products.Categories.Transformers
                Case TypeOf table Is Products.UPSTable
                    Return VelmeMex.Products.Categories.UninteruptedPowerSupplies
                Case Else
                    Return 0
            End Select
        End Function

        Public Overrides Function GetModelsDatasource(table As ModelTable) As Object
            ' Uses the same top-to-bottom dispatch as GetModelTableCategory. The generic argument
            ' picks the model class whose view models the table builds, and the result is typed
            ' Object so one method can serve all eight kinds. Unlisted types and Nothing yield
            ' Nothing.
            Select Case True
                Case TypeOf table Is Products.BatteryTable
                    Return table.GetViewModels(Of Products.BatteryModel)()
                Case TypeOf table Is Products.DieselGeneratorTable
                    Return table.GetViewModels(Of Products.DieselGeneratorModel)()
                Case TypeOf table Is Products.ElectricMotorTable
                    Return table.GetViewModels(Of Products.ElectricMotorModel)()
                Case TypeOf table Is Products.LuminaireTable
                    Return table.GetViewModels(Of Products.LuminaireModel)()
                Case TypeOf table Is Products.PVModuleTable
                    Return table.GetViewModels(Of Products.PVModuleModel)()
                Case TypeOf table Is Products.PVInverterTable
                    Return table.GetViewModels(Of Products.PVInverterModel)()
                Case TypeOf table Is Products.TransformerTable
                    Return table.GetViewModels(Of Products.TransformerModel)()
                Case TypeOf table Is Products.UPSTable
                    Return table.GetViewModels(Of Products.UPSModel)()
                Case Else
                    Return Nothing
            End Select
        End Function

        Public Overrides Function GetReport(tables As IList(Of ModelTable), Doc As Documents.Document) As Section
            ' An empty list yields Nothing before tables(0) is read; a Nothing list, or a Nothing
            ' first entry, throws when Count or GetType is reached.
            If tables.Count = 0 Then Return Nothing
            ' Only the first table's type picks the report. The cases compare it with Is GetType,
            ' an exact match, so a subclass of a listed table gets Nothing here even though TypeOf
            ' would match it in the methods above.
            Dim tp As Type = tables(0).GetType

            ' Seven table kinds are listed, so a BatteryTable list reaches Case Else and gets
            ' Nothing. Every report is given the same document, the whole list and the same
            ' remaining arguments.
            Select Case True
                Case tp Is GetType(DieselGeneratorTable)
                    Return New Reporting.DieselGeneratorsList(Doc, tables, "", "", Nothing, "")
                Case tp Is GetType(ElectricMotorTable)
                    Return New Reporting.ElectricMotorsList(Doc, tables, "", "", Nothing, "")
                Case tp Is GetType(LuminaireTable)
                    Return New Reporting.LuminairesList(Doc, tables, "", "", Nothing, "")
                Case tp Is GetType(PVInverterTable)
                    Return New Reporting.PVInvertersList(Doc, tables, "", "", Nothing, "")
                Case tp Is GetType(PVModuleTable)
                    Return New Reporting.PVModulesList(Doc, tables, "", "", Nothing, "")
                Case tp Is GetType(TransformerTable)
                    Return New Reporting.TransformersList(Doc, tables, "", "", Nothing, "")
                Case tp Is GetType(UPSTable)
                    Return New Reporting.UninterruptedPowerSystemsList(Doc, tables, "", "", Nothing, "")
                Case Else
                    Return Nothing
            End Select
        End Function

#Region "New methods"

        Public Overrides Function GetNewTable(Category As VelmeMex.Products.Categories) As ModelTable
            ' Each case returns a table already holding one default model of the matching class,
            ' so the new table is never empty; any other category yields Nothing.
            Select Case Category
                Case VelmeMex.Products.Categories.Batteries
                    Dim tbl = New BatteryTable()
                    tbl.Models.Add(New BatteryModel())
                    Return tbl

                Case VelmeMex.Products.Categories.DieselGeneratorSets
                    Dim tbl = New DieselGeneratorTable()
                    tbl.Models.Add(New DieselGeneratorModel())
                    Return tbl

                Case VelmeMex.Products.Categories.ElectricMotors
                    Dim tbl = New ElectricMotorTable()
                    tbl.Models.Add(New ElectricMotorModel())
                    Return tbl

                Case VelmeMex.Products.Categories.Luminaires
                    Dim tbl = New LuminaireTable()
                    tbl.Models.Add(New LuminaireModel())
                    Return tbl

                Case VelmeMex.Products.Categories.PVModules
                    Dim tbl = New PVModuleTable()
                    tbl.Models.Add(New PVModuleModel())
                    Return tbl

                Case VelmeMex.Products.Categories.PVInverters
                    Dim tbl = New PVInverterTable()
                    tbl.Models.Add(New PVInverterModel())
                    Return tbl

                Case VelmeMex.Products.Categories.Transformers
                    Dim tbl = New TransformerTable()
                    tbl.Models.Add(New TransformerModel())
                    Return tbl

                Case VelmeMex.Products.Categories.UninteruptedPowerSupplies
                    Dim tbl = New UPSTable()
                    tbl.Models.Add(New UPSModel())
                    Return tbl

                Case Else
                    Return Nothing
            End Select
        End Function

#End Region

#End Region

#End Region

#Region "Versioning"

        Public Overrides Function GetProductsUpdater(cat As VelmeMex.Products.Categories) As ProductsUpdater
            ' Returns Nothing for every category.
            Return Nothing
        End Function

#End Region

#Region "Libraries"

        ''' <summary>
        ''' Find electric motor in library using phases and rated voltage.
        ''' </summary>
        Public Function FindMotor(phases As Integer, rvoltage As Integer,
                                     Optional tables As IEnumerable(Of ModelTable) = Nothing) As ElectricMotorTable
            ' With no tables passed, searches the electric motor tables of the cached application
            ' library. The typed For Each casts every element, so a table of another type in the
            ' collection throws InvalidCastException.
            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.ElectricMotors, VelmeMex.Libraries.LibraryType.Application).Tables

            Dim tbl As ElectricMotorTable = Nothing
            ' Stops at the first table whose phases and rated voltage both match, so when several
            ' match, the collection's order decides which is returned; the result is Nothing if
            ' none match.
            For Each m As ElectricMotorTable In tables
                If m.Phases = phases AndAlso m.RatedVoltage = rvoltage Then
                    tbl = m
                    Exit For
                End If
            Next
            Return tbl
        End Function

        ''' <summary>
        ''' Find diesel generator in library using phases
        ''' </summary>
        Public Function FindDieselGenerator(phases As Integer,
                                     Optional tables As IEnumerable(Of ModelTable) = Nothing) As DieselGeneratorTable

            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.DieselGeneratorSets, VelmeMex.Libraries.LibraryType.Application).Tables

            Dim tbl As DieselGeneratorTable = Nothing
            ' Matches on phases alone and returns the first hit, so when a library has several
            ' tables with the same phase count, the earliest one wins; the result is Nothing when
            ' none match.
            For Each m As DieselGeneratorTable In tables
                If m.Phases = phases Then
                    tbl = m
                    Exit For
                End If
            Next
            Return tbl
        End Function

        ''' <summary>
        ''' Find trasfomers in library using input voltage and phases
        ''' </summary>
        Public Function FindTransformers(
                                inputVoltage As Double,
                                phases As Integer,
                                Optional tables As IEnumerable(Of ModelTable) = Nothing) As ExtendedList(Of TransformerTable)

            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.Transformers, VelmeMex.Libraries.LibraryType.Application).Tables

            ' Unlike the motor and generator lookups, this collects every match into a new list,
            ' which is empty rather than Nothing when none match.
            Dim tbl As New ExtendedList(Of TransformerTable)
            For Each m As TransformerTable In tables
                ' V1 is compared with inputVoltage by plain equality, so the caller must pass the
                ' value exactly as stored.
                If m.V1 = inputVoltage AndAlso m.Phases = phases Then tbl.Add(m)
            Next
            Return tbl
        End Function

        ''' <summary>
        ''' Get the lis of the trasnsfomers with input voltage LV.
        ''' </summary>
        Public Function GetLowVoltageTransformers(
                                Optional tables As IEnumerable(Of ModelTable) = Nothing) As ExtendedList(Of TransformerTable)

            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.Transformers, VelmeMex.Libraries.LibraryType.Application).Tables

            Dim tbl As New ExtendedList(Of TransformerTable)
            For Each m As TransformerTable In tables
                ' Together with GetMediumVolatgeTransformers, this splits the library at V1 = 1: a
                ' table with V1 = 0.4 lands here, one with 20 goes to the medium list, and one
                ' with exactly 1 lands here because the test is <=.
                If m.V1 <= 1 Then tbl.Add(m)
            Next
            Return tbl
        End Function

        ''' <summary>
        ''' Get the lis of the trasnsfomers with input voltage MV.
        ''' </summary>
        Public Function GetMediumVolatgeTransformers(
                                Optional tables As IEnumerable(Of ModelTable) = Nothing) As ExtendedList(Of TransformerTable)

            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.Transformers, VelmeMex.Libraries.LibraryType.Application).Tables

            Dim tbl As New ExtendedList(Of TransformerTable)
            For Each m As TransformerTable In tables
                ' The test is strictly greater than 1, the complement of the low-voltage test, so
                ' no table appears in both lists.
                If m.V1 > 1 Then tbl.Add(m)
            Next
            Return tbl
        End Function

        Public Function TransformersByType(
                                transformerType As TransformerTable.InsulationTypes,
                                Optional tables As IEnumerable(Of ModelTable) = Nothing) As ExtendedList(Of TransformerTable)

            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.Transformers, VelmeMex.Libraries.LibraryType.Application).Tables

            Dim tbl As New ExtendedList(Of TransformerTable)
            For Each m As TransformerTable In tables
                ' Keeps every table whose InsulationType equals the given enum value, in
                ' collection order; the list is empty if none do.
                If m.InsulationType = transformerType Then tbl.Add(m)
            Next
            Return tbl
        End Function

        Public Function FindUPSs(
                                    phases As Integer,
                                    Optional tables As IEnumerable(Of ModelTable) = Nothing) As ExtendedList(Of UPSTable)

            ' Defaults to the cached UPS library and returns all tables with the given phase
            ' count, not just the first as FindDieselGenerator does.
            If tables Is Nothing Then tables = GetCachedLibrary(VelmeMex.Products.Categories.UninteruptedPowerSupplies, VelmeMex.Libraries.LibraryType.Application).Tables

            Dim tbl As New ExtendedList(Of UPSTable)
            For Each m As UPSTable In tables
                If m.Phases = phases Then tbl.Add(m)
            Next
            Return tbl
        End Function

#End Region

#Region "Product Importing"

        Public Overrides Sub ImportFromDataset(ds As DataSet, ProductsLib As ProductsLibrary)
            Dim cat = ProductsLib.Category
        End Sub

#End Region

    End Class

End Namespace
