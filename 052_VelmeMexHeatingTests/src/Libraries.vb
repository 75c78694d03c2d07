Imports System.IO

Imports Microsoft.VisualStudio.TestTools.UnitTesting

Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports VelmeMex.Products
Imports VelmeMex.Tests

''' <summary>
''' Checks that product libraries load and that library files can be imported.
''' </summary>
<TestClass()> Public Class Libraries

    <ClassInitialize()> Public Shared Sub Init(ByVal testContext As TestContext)
        Call TestBed.Initialize(testContext, True)
    End Sub

    ''' <summary>
    ''' Reads all the libraries into the memory
    ''' </summary>
    <TestMethod()> Public Sub LibrariesLoadSuccessfully()

        ' These heating categories are left out of the load check.
        Dim excluded = New List(Of Categories) From {Categories.HeatingBoilers, Categories.GasBoiler, Categories.HeatPump, Categories.SolarCollectors, Categories.Other}
        Dim gcs2 = Manager.GetDomainCategories(Domain.Heating).Where(Function(c) Not excluded.Contains(c)).ToList
        ' A null library in either the default or the P_Calculated form fails the test.
        Dim h = Sub(c As Categories)
                    Assert.IsNotNull(Manager.Instance.GetCachedLibrary(c, Global.VelmeMex.Libraries.LibraryType.VelmeMex))
                    Assert.IsNotNull(Manager.Instance.GetCachedLibrary(c, Global.VelmeMex.Libraries.LibraryType.P_Calculated))
                End Sub
        gcs2.ForEach(h)
        Dim gcs3 = Manager.GetDomainCategories(Domain.Electrical).ToList
        gcs3.ForEach(h)

    End Sub

    ''' <summary>
    ''' Importing *.libf files is supported
    ''' </summary>
    <TestMethod()> Public Sub ImportLibfs()

        ' The libf folder must sit under the test binaries; GetFiles throws if it is missing.
        Dim dirInfo As New DirectoryInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libf"))
        Dim libFiles = dirInfo.GetFiles("*.libf")

        ' Check supported libf files
        libFiles.ToList.ForEach(
         Sub(l)
             ' The result is unused, so a file passes if decompressing it does not throw. An empty
             ' folder passes.
             Dim pl = ProductsLibrary.DecompressLibrary(l.FullName, New Units)
         End Sub)

    End Sub

End Class
