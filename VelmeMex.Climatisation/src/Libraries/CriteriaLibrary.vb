Imports VelmeMex.Applications

Namespace Libraries
    ''' <summary>
    ''' An indoor design criterion: the use of a space (e.g. an office, a hotel room) that sets the
    ''' conditions it is designed for.
    ''' </summary>
    Public Class Criterion
        Public Property Id As Integer
        Public Property CategoryId As Integer
        Public Property NameGreek As String
        Public Property NameEnglish As String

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
    ''' A group of criteria, e.g. the criteria of hotels.
    ''' </summary>
    Public Class CriteriaCategory
        Public Property Id As Integer
        Public Property NameGreek As String
        Public Property NameEnglish As String

        Public ReadOnly Property Name As String
            Get
                Return SimpleLocalization.L(NameEnglish, NameGreek)
            End Get
        End Property

        Public ReadOnly Property Criteria As New List(Of Criterion)

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' The indoor design criteria by category (criteria_categories.csv: Id;NameGreek;NameEnglish
    ''' and criteria.csv: Id;CategoryId;NameGreek;NameEnglish), loaded once. A criterion whose
    ''' category is not listed is left out.
    ''' </summary>
    Public Class CriteriaLibrary
        Private Shared _Instance As CriteriaLibrary

        Public Shared ReadOnly Property Instance As CriteriaLibrary
            Get
                If _Instance Is Nothing Then _Instance = New CriteriaLibrary
                Return _Instance
            End Get
        End Property

        Private Sub New()
            Categories = ClimatisationLibraryFiles.Load(Of CriteriaCategory)("criteria_categories.csv")
            For Each c In ClimatisationLibraryFiles.Load(Of Criterion)("criteria.csv")
                Dim category = Categories.FirstOrDefault(Function(cat) cat.Id = c.CategoryId)
                If category IsNot Nothing Then category.Criteria.Add(c)
            Next
        End Sub

        Public ReadOnly Property Categories As List(Of CriteriaCategory)
    End Class
End Namespace
