Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries

Namespace Libraries

    ''' <summary>
    ''' A library of piping systems (the user's, or another of its type): the systems with the pipe
    ''' models and the fitting families they use, kept in one file of the application's data
    ''' folder (Libraries/PipingSystems.&lt;type&gt;.xml) and read from it when it exists.
    ''' </summary>
    Public Class PipingSystems
        Inherits ObjectLibrary

        Protected _Systems As New TList(Of PipingSystem)
        Protected _Models As New TList(Of VelmeMex.Products.Model)
        Protected _Tables As New TList(Of VelmeMex.Products.ModelTable)
        Private ReadOnly _Units As Units

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal type As LibraryType, ByVal units As Units)
            MyBase.New(type)
            _Units = units
            Filename = Applications.Application.Current.Folders.GetAppDataFolder(IO.Path.Combine("Libraries", $"PipingSystems.{type}.xml"))
            If IO.File.Exists(Filename) Then ObjectLibrary.Open(Me)
        End Sub

        Public ReadOnly Property Systems As TList(Of PipingSystem)
            Get
                Return _Systems
            End Get
        End Property

        ''' <summary>The pipe models the library's systems use.</summary>
        Public ReadOnly Property Models As TList(Of VelmeMex.Products.Model)
            Get
                Return _Models
            End Get
        End Property

        ''' <summary>The fitting families the library's systems use.</summary>
        Public ReadOnly Property Tables As TList(Of VelmeMex.Products.ModelTable)
            Get
                Return _Tables
            End Get
        End Property

        ''' <summary>
        ''' Adds the model unless the library already has one with its guid.
        ''' </summary>
        Public Sub CheckAndAddModel(ByVal model As VelmeMex.Products.Model)
            If model Is Nothing OrElse _Models.Any(Function(m) m.guid.Equals(model.guid)) Then Return
            _Models.Add(model)
            Dirty = True
        End Sub

        ''' <summary>
        ''' Adds the family unless the library already has one with its guid.
        ''' </summary>
        Public Sub CheckAndAddTable(ByVal table As VelmeMex.Products.ModelTable)
            If table Is Nothing OrElse _Tables.Any(Function(t) t.guid.Equals(table.guid)) Then Return
            _Tables.Add(table)
            Dirty = True
        End Sub

        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function

        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function

        Protected Overrides Sub SaveDependenciesSchemaVersion()
        End Sub

    End Class

End Namespace
