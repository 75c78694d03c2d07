''' <summary>
''' Shared shortcuts that read the current application's language through Application.Current. Any
''' language other than Greek counts as English, and each one throws if no application instance has
''' been set yet.
''' </summary>
Public Class Abbreviations

    Public Shared ReadOnly Property AppLanguage() As String
        Get
            Return Application.Current.Language
        End Get
    End Property
    Public Shared ReadOnly Property AppLanguageGreek() As Boolean
        Get
            Return Application.Current.IsInGreekLanguage
        End Get
    End Property
    Public Shared ReadOnly Property AppLanguageEnglish() As Boolean
        Get
            Return Not Application.Current.IsInGreekLanguage
        End Get
    End Property

End Class
