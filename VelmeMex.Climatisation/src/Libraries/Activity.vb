Imports VelmeMex.Applications

Namespace Libraries
    ''' <summary>
    ''' What the people in a room do, which sets the heat each person gives off.
    ''' </summary>
    Public Class Activity
        Public Property Id As Integer
        Public Property NameGreek As String
        Public Property NameEnglish As String

        ''' <summary>
        ''' The name in the End-User's language.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Return SimpleLocalization.L(NameEnglish, NameGreek)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' The activities of people (activities.csv: Id;NameGreek;NameEnglish), loaded once.
    ''' </summary>
    Public Class ActivitiesLibrary
        Private Shared _Instance As ActivitiesLibrary

        Public Shared ReadOnly Property Instance As ActivitiesLibrary
            Get
                If _Instance Is Nothing Then _Instance = New ActivitiesLibrary
                Return _Instance
            End Get
        End Property

        Private Sub New()
            Activities = ClimatisationLibraryFiles.Load(Of Activity)("activities.csv")
        End Sub

        Public ReadOnly Property Activities As List(Of Activity)
    End Class
End Namespace
