Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests

    Partial Public Class ElectricalJobs

        ''' <summary>
        ''' The building model's opacity groups, as the electrical tools make them: the walls group
        ''' holds the walls and no other element.
        ''' </summary>
        <TestMethod()> Public Sub ElementGroupings_HoldTheirElementTypes()
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim groupings = New Tools.ElectricalTools(project).GetElementGroupings().ToList
            Dim walls = groupings.Single(Function(g) g.Key = "Walls")
            Assert.IsTrue(walls.Selector(New Architectural.Elements.Wall()))
            Assert.IsFalse(walls.Selector(New Architectural.Elements.Slab()))
        End Sub

    End Class
End Namespace
