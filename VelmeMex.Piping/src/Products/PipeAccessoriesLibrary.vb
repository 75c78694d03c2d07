Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Products
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Products

    ''' <summary>
    ''' The products library of pipe accessories. Besides the accessory families it keeps the
    ''' user's assembly lists, and it finds the families that fit a filter.
    ''' </summary>
    Public Class PipeAccessoriesLibrary
        Inherits ProductsLibrary

        ''' <summary>
        ''' The products category this library is stored and cached under.
        ''' </summary>
        Public Shared ReadOnly Property LibraryCategory As VelmeMex.Products.Categories
            Get
                Return VelmeMex.Products.Categories.PipeAccessories
            End Get
        End Property

        Protected _AssemblyLists As New TList(Of PipeAccessoryAssemblyList)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal type As LibraryType, ByVal units As Units)
            MyBase.New(LibraryCategory, type, units)
        End Sub

        ''' <summary>
        ''' Opens the library file at path; a missing file gives an empty library.
        ''' </summary>
        Public Shared Function GetLibrary(ByVal path As String, ByVal units As Units) As PipeAccessoriesLibrary
            Dim library As New PipeAccessoriesLibrary(LibraryType.Imported, units)
            library.Filename = path
            library.Tables.Clear()
            If IO.File.Exists(path) Then ObjectLibrary.Open(library)
            library.UpdateViewUnits()
            Return library
        End Function

        ''' <summary>
        ''' Opens the library of the given type from its folder; a missing file gives an empty library.
        ''' </summary>
        Public Shared Function GetLibrary(ByVal type As LibraryType, ByVal units As Units) As PipeAccessoriesLibrary
            Dim library As New PipeAccessoriesLibrary(type, units)
            library.Filename = IO.Path.Combine(library.LibraryFolder(type), Manager.Instance.GetLibraryFilename(LibraryCategory))
            library.Tables.Clear()
            If IO.File.Exists(library.Filename) Then ObjectLibrary.Open(library)
            library.UpdateViewUnits()
            Return library
        End Function

        Public ReadOnly Property AssemblyLists As TList(Of PipeAccessoryAssemblyList)
            Get
                Return _AssemblyLists
            End Get
        End Property

        ''' <summary>
        ''' The categories of the library's families (each once, in library order); families
        ''' without a multilingual category add none.
        ''' </summary>
        Public ReadOnly Property Categories As List(Of Models.CategoryMultilingual)
            Get
                Return GetAccessories.Select(Function(t) t.Category).OfType(Of Models.CategoryMultilingual).Distinct.ToList
            End Get
        End Property

        ''' <summary>
        ''' Every accessory family of the library, in library order.
        ''' </summary>
        Public Function GetAccessories() As List(Of PipeAccessoryTable)
            Return Tables.OfType(Of PipeAccessoryTable).ToList
        End Function

        ''' <summary>
        ''' The families the filter matches, in library order.
        ''' </summary>
        Public Function FindAccessories(ByVal filter As IPipeAccessoryFamilyFilter) As List(Of PipeAccessoryTable)
            Return GetAccessories.Where(Function(t) filter Is Nothing OrElse filter.Match(t)).ToList
        End Function

        ''' <summary>
        ''' The families of the given function whose other properties match; a value of None for
        ''' any other argument (or leaving it out) leaves that property free.
        ''' </summary>
        Public Function FindAccessories(ByVal [function] As PipeAccessoryTable.PrimaryFunction,
                                        ByVal operation As PipeAccessoryTable.ModeOfOperation,
                                        ByVal material As PipeAccessoryTable.AccessoryMaterial,
                                        ByVal ways As PipeAccessoryTable.NoOfWaysAndShape,
                                        Optional ByVal handle As PipeAccessoryTable.OperationHandleShape = PipeAccessoryTable.OperationHandleShape.None,
                                        Optional ByVal handleColor As PipeAccessoryTable.ColorOfHandle = PipeAccessoryTable.ColorOfHandle.None,
                                        Optional ByVal connection1 As ModelConnection.Connections = ModelConnection.Connections.None,
                                        Optional ByVal thread1 As ModelConnection.ThreadStandard = ModelConnection.ThreadStandard.None,
                                        Optional ByVal threadType1 As ModelConnection.TypeOfThread = ModelConnection.TypeOfThread.None,
                                        Optional ByVal connection2 As ModelConnection.Connections = ModelConnection.Connections.None,
                                        Optional ByVal thread2 As ModelConnection.ThreadStandard = ModelConnection.ThreadStandard.None,
                                        Optional ByVal threadType2 As ModelConnection.TypeOfThread = ModelConnection.TypeOfThread.None) As List(Of PipeAccessoryTable)
            Return GetAccessories.Where(
                Function(t) t.Function = [function] AndAlso
                    (operation = PipeAccessoryTable.ModeOfOperation.None OrElse t.OperationMode = operation) AndAlso
                    (material = PipeAccessoryTable.AccessoryMaterial.None OrElse t.Material = material) AndAlso
                    (ways = PipeAccessoryTable.NoOfWaysAndShape.None OrElse t.Ways = ways) AndAlso
                    (handle = PipeAccessoryTable.OperationHandleShape.None OrElse t.OperationHandle = handle) AndAlso
                    (handleColor = PipeAccessoryTable.ColorOfHandle.None OrElse t.HandleColor = handleColor) AndAlso
                    (connection1 = ModelConnection.Connections.None OrElse t.Connection1 = connection1) AndAlso
                    (thread1 = ModelConnection.ThreadStandard.None OrElse t.Thread1 = thread1) AndAlso
                    (threadType1 = ModelConnection.TypeOfThread.None OrElse t.ThreadType1 = threadType1) AndAlso
                    (connection2 = ModelConnection.Connections.None OrElse t.Connection2 = connection2) AndAlso
                    (thread2 = ModelConnection.ThreadStandard.None OrElse t.Thread2 = thread2) AndAlso
                    (threadType2 = ModelConnection.TypeOfThread.None OrElse t.ThreadType2 = threadType2)).ToList
        End Function

    End Class

End Namespace
