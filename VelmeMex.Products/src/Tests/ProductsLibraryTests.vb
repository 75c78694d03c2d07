' Checks that product data survives a round trip through files. A test application and a manager
' that knows only radiators are installed as the current instances. Then one test opens a library
' file, fills it, saves it and reopens it, and another loads the shared pricing catalogue from a
' stored file. The manager must be created after the application is set and initialized, because
' its constructor reads the current application's language. Each test deletes the file it wrote as
' its last step.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Documents
Imports VelmeMex.Libraries

Namespace Tests

    ''' <summary>
    ''' A model type of the test's own, adding nothing to Model, so the test has something concrete
    ''' to put in a table.
    ''' </summary>
    Public Class TestRadiatorModel
        Inherits Model
    End Class

    Public Class TestRadiatorTable
        Inherits ModelTable
        ''' <summary>
        ''' The key a products panel would use to keep one main panel for all tables of this kind.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return "TestRadiatorModels"
            End Get
        End Property
        Public Overrides Function GetModelMainPanel(pnl As UI.IProductsContainer) As UI.IModelMainPanel
            ' No main panel exists here, because the tests never show one.
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' A program's products manager that knows radiators only.
    ''' </summary>
    Public Class TestProductsManager
        Inherits Manager
        Public Sub New()
            ' Reads Application.Current, so SetInstance and Initialize must come first, as at 145
            ' and 146.
            MyBase.New(Applications.Application.Current.Language)
        End Sub
        Public Overrides ReadOnly Property ProductCategories As List(Of Categories)
            Get
                ' Only radiators are listed, so both tests stay within that one category.
                Return New List(Of Categories) From {Categories.Radiators}
            End Get
        End Property
        Public Overrides Function GetModelTableCategory(table As ModelTable) As Categories
            Return Categories.Radiators
        End Function
        Public Overrides Function GetModelsDatasource(table As ModelTable) As Object
            ' The models grid would bind straight to the table's own model list.
            Return table.Models
        End Function
        Public Overrides Function GetProductsUpdater(cat As Categories) As ProductsUpdater
            Return Nothing
        End Function
        Public Overrides Function GetReport(tables As IList(Of ModelTable), Doc As Document) As Section
            Return Nothing
        End Function
        Public Overrides Function GetNewTable(Category As Categories) As ModelTable
            ' Every category gets a TestRadiatorTable, which the first test relies on when it asks
            ' for a radiator table.
            Return New TestRadiatorTable
        End Function
        ''' <summary>
        ''' Importing from a dataset does nothing, because no test uses it.
        ''' </summary>
        Public Overrides Sub ImportFromDataset(ds As DataSet, ProductsLib As ProductsLibrary)
        End Sub
    End Class

    <TestClass()>
    Public Class ProductsLibraryTests

        ''' <summary>
        ''' A minimal application: empty product URL, template and icon, one "tst" extension, schema
        ''' version 1.0 and no type-name replacements.
        ''' </summary>
        Private Class TestApplication
            Inherits Applications.Application
            Public Sub New()
                MyBase.New(0, "ProductsTests", "Products tests")
            End Sub
            Public Overrides ReadOnly Property ProductUrl As String
                Get
                    Return ""
                End Get
            End Property
            Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String
                Get
                    Return "ProductsTests"
                End Get
            End Property
            Public Overrides ReadOnly Property ProjectSchemaVersion As System.Version
                Get
                    Return New System.Version(1, 0)
                End Get
            End Property
            Public Overrides ReadOnly Property ProjectTemplateFile As String
                Get
                    Return ""
                End Get
            End Property
            Public Overrides ReadOnly Property Icon As String
                Get
                    Return ""
                End Get
            End Property
            Public Overrides ReadOnly Property FileExtensions As List(Of String)
                Get
                    Return New List(Of String) From {"tst"}
                End Get
            End Property
            Public Overrides ReadOnly Property Version As System.Version
                Get
                    Return New System.Version(1, 2, 3, 4)
                End Get
            End Property
            Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
                Return New Dictionary(Of String, String)
            End Function
        End Class

        ''' <summary>
        ''' A product library opens (empty, from a file not there yet), takes a new family with a
        ''' new model, saves, and opens again with the model in its family.
        ''' </summary>
        <TestMethod()>
        Public Sub LibraryOpensTakesNewModelAndSaves()
            ' The order matters. The application must be current and initialized before the
            ' manager is made, and the manager must be set before Manager.Instance is used below.
            Applications.Application.SetInstance(New TestApplication())
            Applications.Application.Current.Initialize()
            Manager.SetInstance(New TestProductsManager())
            ' A new GUID in the temp folder names a file that cannot exist yet, so the first open
            ' must give an empty library.
            Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), $"velmemex_products_{Guid.NewGuid}.lib")

            Dim lib1 As ProductsLibrary = Manager.Instance.OpenLibraryInstance(Categories.Radiators, LibraryType.User, New Units, file)
            Assert.AreEqual(0, lib1.Tables.Count)

            Dim table As ModelTable = Manager.Instance.GetNewTable(Categories.Radiators)
            table.NameEnglish = "Panel radiators"
            Dim model As New TestRadiatorModel With {.Name = "Type 22", .CatalogueNo = "PR-22-600"}
            table.Models.Add(model)
            lib1.Tables.Add(table)
            ' Save writes the file to disk, and the check that follows confirms it was really
            ' created.
            lib1.Save()
            Assert.IsTrue(IO.File.Exists(file))

            ' Reopening the same path reads back what Save wrote, so exactly one table is
            ' expected.
            Dim lib2 As ProductsLibrary = Manager.Instance.OpenLibraryInstance(Categories.Radiators, LibraryType.User, New Units, file)
            Assert.AreEqual(1, lib2.Tables.Count)
            ' The table is looked up by the guid from the first library, which shows that the guid
            ' survives the round trip.
            Dim table2 As ModelTable = lib2.GetProductTableByGuid(table.guid)
            Assert.IsNotNull(table2)
            Assert.AreEqual("Panel radiators", table2.NameEnglish)
            Assert.AreEqual(1, table2.Models.Count)
            Assert.AreEqual("PR-22-600", table2.Models(0).CatalogueNo)
            ' The loaded model must point back to the very table object that holds it, so the back
            ' reference is rebuilt on load.
            Assert.AreSame(table2, table2.Models(0).Table)
            IO.File.Delete(file)
        End Sub

        ''' <summary>
        ''' The shared pricing catalogue opens the catalogue file that holds a user's supplier, keeps
        ''' that supplier and adds the generic one.
        ''' </summary>
        <TestMethod()>
        Public Sub PricingCatalogueKeepsStoredSupplier()
            Applications.Application.SetInstance(New TestApplication())
            Applications.Application.Current.Initialize()
            Manager.SetInstance(New TestProductsManager())
            ' The catalogue is written in the user's libraries folder under this name before the
            ' shared catalogue is requested, so that request finds the stored supplier.
            Dim file As String = Applications.Application.Current.Folders.UserLibrariesFolder("products_pricing_catalogue.lib")
            Dim stored As New Pricing.Catalogue With {.Filename = file}
            stored.Suppliers.Add(New Pricing.Supplier("Heating Supplies Ltd"))
            stored.Save()

            ' The test reads nothing back from lockedByApp.
            Dim lockedByApp As String = ""
            Dim catalogue As Pricing.Catalogue = Pricing.Catalogue.TryGetSharedLib(lockedByApp)
            Assert.IsNotNull(catalogue)
            Dim names As New List(Of String)
            For Each s In catalogue.Suppliers
                names.Add(s.Name)
            Next
            CollectionAssert.Contains(names, "Heating Supplies Ltd")
            ' Although only one supplier was saved, the catalogue must also supply a generic one.
            Assert.IsNotNull(catalogue.GetGenericSupplier())
            IO.File.Delete(file)
        End Sub
    End Class
End Namespace
