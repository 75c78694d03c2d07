' Bundles a roof, a roof face and a skylight into one record with public fields.
Namespace Tools.Roofs.Handlers
    Public Class FaceSkylight
        Public Roof As VelmeMex.Architectural.Elements.Roof
        Public Face As VelmeMex.Architectural.Elements.RoofFace
        Public Skylight As VelmeMex.Architectural.Elements.Skylight
    End Class
End Namespace
