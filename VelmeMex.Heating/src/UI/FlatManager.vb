Imports VelmeMex.Heating.Elements
Namespace UI
    ''' <summary>
    ''' Floor manager whose newly created floors are heating floors instead of architectural ones.
    ''' </summary>
    Public Class FlatManager
        Inherits Architectural.UI.FlatManager


        Public Sub New(project As Architectural.IProjectWithBuilding)
            MyBase.New(project)

        End Sub

        ''' <summary>
        ''' Επιστρέφει ένα νέο αντικείμενο τύπου Flat ως επέκταση του αντίστοιχου των Personality.
        ''' </summary>
        ''' <param name="code">
        ''' Ο κωδικός της οντότητας.
        ''' </param>
        ''' <param name="name">
        ''' Το όνομα της οντότητας.
        ''' </param>
        ''' <param name="owner">
        ''' Ο ιδιοκτήτης του ορόφου.
        ''' </param>
        Public Overrides Function CreateFlat(code As String, name As String, owner As String) As Architectural.Elements.Flat
            ' Flat here resolves to the heating element through the Imports, so callers expecting
            ' the base floor still receive heating floors carrying the inherited _project.
            Return New Flat(code, name, owner, _project)
        End Function


    End Class
End Namespace
