Imports VelmeMex.Architectural.Elements

''' <summary>
''' Shared steps of the DIN 4701 heat load calculation that the rooms and the DIN 4701 reports
''' both use.
''' </summary>
Public Module DIN4701

    ''' <summary>
    ''' The temperature difference Δθ, in the project's temperature unit (K or °F; convert it to
    ''' unit 2301 to compute in W), across a surface of a room: the room's design indoor
    ''' temperature minus the temperature on the other side, which is the outside air (θe), the
    ''' ground (θg), an unheated space (θu) or the adjacent heated room at its own temperature.
    ''' A surface to a heated space at the same temperature, or of no heating type, gives 0.
    ''' Example: θi = 20, θe = -5 gives 25 for an exterior wall.
    ''' </summary>
    Public Function GetSurfaceDT(project As HeatingProject, surface As Surface) As Decimal
        If project Is Nothing OrElse surface Is Nothing Then Return 0
        Dim settings As CentralHeating = project.HeatingSettings
        ' The design indoor temperature is kept on the architectural room; a surface without a
        ' room falls back to the project's default indoor temperature.
        Dim thita_i As Double = If(surface.Room IsNot Nothing, surface.Room.Thita_i, settings.THITA_i)
        Select Case surface.HeatingType
            Case SurfaceHeatingType.ToExterior
                Return CDec(thita_i - settings.THITA_e)
            Case SurfaceHeatingType.ToGround
                Return CDec(thita_i - settings.THITA_g)
            Case SurfaceHeatingType.ToUnheatedSpace, SurfaceHeatingType.UnheatedSpace
                Return CDec(thita_i - settings.THITA_u)
            Case SurfaceHeatingType.ToHeatedSpace_DifferentTemperature
                If surface.AdjacentSpace Is Nothing Then Return 0
                Return CDec(thita_i - surface.AdjacentSpace.Thita_i)
            Case Else
                Return 0
        End Select
    End Function

End Module
