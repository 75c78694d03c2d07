' Removes the product data sheet reference from every material detail in a switchgear materials
' library. The removal runs only while the shared MustClearUrls switch is on.
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
Public Class BravotixAdapter
  ''' <summary>
  ''' This switch is shared by all callers, so set it to False before calling Adapt to leave the
  ''' data sheets untouched.
  ''' </summary>
  Public Shared Property MustClearUrls As Boolean = True

  Public Shared Sub Adapt(ByVal switchgearMaterialsLibrary As SwitchgearMaterials)
    If MustClearUrls Then
      ClearUrls(switchgearMaterialsLibrary)
    End If
  End Sub

  Private Shared Sub ClearUrls(ByVal switchgearMaterialsLibrary As SwitchgearMaterials)
    ' Flattens the categories into their materials and then into each material's details. ToList
    ' turns the sequence into a list so ForEach can run over it.
    Dim allMaterialDetails = switchgearMaterialsLibrary.MaterialCategories _
                                                       .SelectMany(Function(c) c.GetMaterials()) _
                                                       .SelectMany(Function(m) m.MaterialDetails) _
                                                       .ToList()
    allMaterialDetails.ForEach(Sub(m) ClearUrls(m))
  End Sub

  Private Shared Sub ClearUrls(ByVal m As MaterialDetails)
    m.BravotixProductDataSheet = String.Empty
  End Sub
End Class
End Namespace
