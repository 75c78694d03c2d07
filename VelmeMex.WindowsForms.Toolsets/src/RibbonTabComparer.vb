''' <summary>
''' Orders tabs by ascending SortNr; equal numbers compare as 0, and a Nothing tab throws.
''' </summary>
Public Class RibbonTabComparer
    Implements IComparer(Of RibbonTab)

    Public Function Compare(x As RibbonTab, y As RibbonTab) As Integer Implements IComparer(Of RibbonTab).Compare
        Return x.SortNr.CompareTo(y.SortNr)
    End Function
End Class
