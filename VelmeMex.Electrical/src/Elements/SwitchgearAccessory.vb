' Links a switchgear accessory to a material and one of its details in the shared switchgear
' library, storing both GUIDs as strings so the links can be saved. Setting the material always
' resets the detail to that material's first entry. Initialize must run after loading to turn the
' stored GUIDs back into library objects.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Libraries

Namespace Elements
    Public Class SwitchgearAccessory
        Implements DataTypes.ISerializable

        Public Sub New()
        End Sub
        Public Sub New(SwitchgearMaterial As Libraries.Material, Settings As Settings)
            ' A null material leaves the link empty, and SizeLibMaterialDetail then clears the
            ' detail as well.
            If SwitchgearMaterial IsNot Nothing Then libMaterial = SwitchgearMaterial
            _ElectricalSettings = Settings
            SizeLibMaterialDetail()

        End Sub
        Public Sub Initialize(Settings As Settings)
            _ElectricalSettings = Settings

            ' Looks the material up by its stored GUID first; if that fails it searches every
            ' category for the stored detail GUID alone.
            Dim m As Material = SwitchgearMaterials.SharedLib.GetMaterial(libMaterialguid)
            If m IsNot Nothing Then
                ' The saved detail is fetched before libMaterial is assigned, because that setter
                ' resets the detail to the first entry and would lose the stored choice.
                Dim SavedDetail As MaterialDetails = m.MaterialDetail(libMaterialDetailsGUID)
                libMaterial = m
                libMaterialDetails = SavedDetail
            Else
                For Each Category In SwitchgearMaterials.SharedLib.MaterialCategories
                    For Each Material In Category.GetMaterials
                        For Each MaterialDetails As MaterialDetails In Material.MaterialDetails
                            ' GUIDs are compared as strings; the loop does not stop on a match, so
                            ' with duplicates the last one found wins.
                            If MaterialDetails.guid.ToString = libMaterialDetailsGUID.ToString Then
                                ' Assigning the material resets the detail, so the detail is set
                                ' again straight after it.
                                libMaterial = MaterialDetails.Material
                                libMaterialDetails = MaterialDetails
                            End If
                        Next
                    Next
                Next
            End If
        End Sub
        Private _ElectricalSettings As Object
        Private _GUID As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(ByVal Value As Guid)
                _GUID = Value
            End Set
        End Property

        Private _libMaterialGUID As New TString
        Public ReadOnly Property libMaterialguid As Guid
            Get
                ' An empty stored string gives Guid.Empty; any other text is parsed, and text that
                ' is not a GUID throws FormatException.
                If _libMaterialGUID.Value = "" Then Return Guid.Empty Else Return New Guid(_libMaterialGUID.Value)
            End Get
        End Property
        Private _libMaterial As Object = Nothing
        Public Property libMaterial As Libraries.Material
            Get
                Return _libMaterial
            End Get
            Set(value As Libraries.Material)
                If value Is Nothing Then
                    _libMaterialGUID.Value = ""
                Else
                    _libMaterialGUID.Value = value.guid.ToString
                End If
                _libMaterial = value
                SizeLibMaterialDetail()
            End Set
        End Property

        Private _libMaterialDetail As Object = Nothing
        Private _libMaterialDetailGUID As New TString
        Public ReadOnly Property libMaterialDetailsGUID As Guid
            Get
                If _libMaterialDetailGUID.Value = "" Then Return Guid.Empty Else Return New Guid(_libMaterialDetailGUID.Value)
            End Get
        End Property
        Public Property libMaterialDetails As Libraries.MaterialDetails
            Get
                Return _libMaterialDetail
            End Get
            Set(value As Libraries.MaterialDetails)
                If value Is Nothing Then
                    _libMaterialDetailGUID.Value = ""
                Else
                    _libMaterialDetailGUID.Value = value.guid.ToString
                End If
                _libMaterialDetail = value
            End Set
        End Property
        ''' <summary>
        ''' A material with, say, three details gets Item(0); no material or an empty detail list
        ''' clears the detail and its stored GUID.
        ''' </summary>
        Private Sub SizeLibMaterialDetail()
            If libMaterial Is Nothing OrElse libMaterial.MaterialDetails.Count = 0 Then
                libMaterialDetails = Nothing
            Else
                libMaterialDetails = libMaterial.MaterialDetails.Item(0)
            End If
        End Sub
    End Class
End Namespace
