Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests

    ''' <summary>
    ''' The application the piping tests run in (models and tables read its language), set up once
    ''' for the tests that need no program test bed.
    ''' </summary>
    Friend Class TestApplication
        Inherits Applications.Application

        Public Sub New()
            MyBase.New(0, "PipingTests", "Piping tests")
        End Sub

        ''' <summary>
        ''' Sets the test application as the current one, unless one is set already.
        ''' </summary>
        Public Shared Sub EnsureCurrent()
            Try
                If Applications.Application.Current IsNot Nothing Then Return
            Catch ex As Applications.ApplicationNotInitializedException
            End Try
            Applications.Application.SetInstance(New TestApplication())
            Applications.Application.Current.Initialize()
        End Sub

        Public Overrides ReadOnly Property ProductUrl As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String
            Get
                Return "PipingTests"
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
                Return New System.Version(1, 0, 0, 0)
            End Get
        End Property
        Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String)
        End Function
    End Class

End Namespace
