' Produces per-room result rows for a flat's heating and cooling table. ZoneCoolingResult pairs
' each room returned by flat.GetRooms with the project room whose ArchRoom is that same object. It
' orders the pairs by floor height and wraps each one in a ResultLine. ResultLine copies and
' rounds a room's values into read-only properties. Each property carries English and Greek
' headings through LocalizedNames, which GetLocalizedColumnNames gathers for one language.
Imports VelmeMex.Localization.Attributes
Namespace Cooling
    Public Class ZoneCoolingResult
        Public Lines As ResultLine()
        Sub New(flat As Elements.Flat)
            ' Single throws unless exactly one project room references each flat room by identity
            ' (Is). This means every flat room must be mapped once in flat.Project.Rooms. OrderBy
            ' puts the lowest floor bottom first and is stable, so rooms on the same floor keep
            ' their GetRooms order.
            Lines = (From hr In (From r In flat.GetRooms Select (From rr In flat.Project.Rooms Where rr.ArchRoom Is r).Single).OrderBy(Function(ss) ss.ArchRoom.Floor.HeightSpan.Bottom) Select New ResultLine(hr)).ToArray
        End Sub
    End Class


    Public Class ResultLine
        <LocalizedNames("Floor", "Όροφος")>
        Public ReadOnly Property FloorName As String = String.Empty
        <LocalizedNames("Room", "Δωμάτιο")>
        Public ReadOnly Property RoomName As String = String.Empty
        <LocalizedNames("Room area_[m²]", "Εμβαδό δωματίου_[m²]")>
        Public ReadOnly Property RoomArea As Double = 0.0#
        <LocalizedNames("Voluntary air_supply_[m³/h]", "Παροχή_Ηθελημένου Αερισμού_[m³/h]")>
        Public ReadOnly Property VentilationSum As Double = 0.0#

        <LocalizedNames("Total thermal_losses COIL_(ΦHL)_[Watt]", "Συνολικές Θερμικές_Απώλειες COIL_(ΦHL)_[Watt]")>
        Public ReadOnly Property FHL As Double = 0.0#
        <LocalizedNames("Total thermal_losses of_voluntary ventilation_[Watts]", "Συνολικές Θερμικές_Απώλειες Ηθελημένου_Αερισμού_[Watt]")>
        Public ReadOnly Property TotalHeatLossesVoluntaryVent As Double = 0.0#
        <LocalizedNames("Total COIL_Heat Losses_per m²_[Watt/m²]", "Συνολικές Θερμικές_Απώλειες COIL_ανά m²_[Watt/m²]")>
        Public ReadOnly Property TotalHeatLossesPer_m2 As Double = 0.0#

        <LocalizedNames("Hour of maximum_Refrigerant load", "Ώρα Μέγιστου_Ψυκτικού Φορτίου")>
        Public ReadOnly Property TimeMaxCoolingLoad As Double = 0.0#
        <LocalizedNames("Maximum Sensible_Space Cooling Load_RSH_[Watt]", "Μέγιστο Αισθητό_Ψυκτικό Φορτίο Χώρου_(RSH)_[Watt]")>
        Public ReadOnly Property RSH As Double = 0.0#
        <LocalizedNames("Maximum Latent_Refrigerant Load_RLH_[Watt]", "Μέγιστο Λανθάνον_Ψυκτικό Φορτίο_Χώρου_(RLH)_[Watt]")>
        Public ReadOnly Property RLH As Double = 0.0#
        <LocalizedNames("Maximum Sensible_Cooling Load_of Voluntary_Ventilation_OASH_[Watt]", "Μέγιστο Αισθητό_Ψυκτικό Φορτίο_Ηθελημένου Αερισμού_(OASH)_[Watt]")>
        Public ReadOnly Property OASH As Double = 0.0#
        <LocalizedNames("Maximum Latent_Cooling Load_of Voluntary_Ventilation_OALH_[Watt]", "Μέγιστο Λανθάνον_Ψυκτικό Φορτίο_Ηθελημένου Αερισμού_(OALH)_[Watt]")>
        Public ReadOnly Property OALH As Double = 0.0#
        <LocalizedNames("Total Cooling_Load Coil_QnCT_[Watt]", "Ολικό Ψυκτικό_Φορτίο Coil_(QnCT)_[Watt]")>
        Public ReadOnly Property QnCT As Double = 0.0#
        <LocalizedNames("Total Sensible_Cooling Load Coil_QnCS_[Watt]", "Ολικό Αισθητό_Ψυκτικό Φορτίο Coil_(QnCS)_[Watt]")>
        Public ReadOnly Property QnCS As Double = 0.0#
        <LocalizedNames("Total Cooling_Load Coil_per m²_[Watt/m²]", "Συνολικό Ψυκτικό_Φορτίο Coil_ανά m²_[Watt/m²]")>
        Public ReadOnly Property TotalCoolingCoilPer_m2 As Double = 0.0#

        ''' <summary>
        ''' Values are written to the auto-property backing fields because the properties are
        ''' ReadOnly. Areas, ventilation, heat losses and per-m² figures are rounded to 2 decimals,
        ''' loads and the peak hour to whole numbers, and PhiVI is kept unrounded. Math.Round rounds
        ''' midpoints to even, so a HourCoil of 14.5 gives 14 and 15.5 gives 16.
        ''' </summary>
        Sub New(room As Room)
            _FloorName = room.ArchRoom.Floor.Name
            _RoomName = room.Name
            _RoomArea = Math.Round(room.Area, 2)
            _VentilationSum = Math.Round(room.VentilationSum, 2)

            _FHL = Math.Round(room.QN, 2)
            _TotalHeatLossesVoluntaryVent = room.PhiVI
            ' This divides the unrounded QN rather than FHL. For example, QN 1234.567 over an area
            ' of 20 gives 61.72835, shown as 61.73.
            _TotalHeatLossesPer_m2 = Math.Round(room.QN / room.Area, 2)

            _TimeMaxCoolingLoad = Math.Round(room.HourCoil, 0)
            _RSH = Math.Round(room.RSH, 0)
            _RLH = Math.Round(room.RLH, 0)
            _OASH = Math.Round(room.OASH, 0)
            _OALH = Math.Round(room.OALH, 0)
            _QnCT = Math.Round(room.QnCT, 0)
            _QnCS = Math.Round(room.QnCS, 0)
            _TotalCoolingCoilPer_m2 = Math.Round(room.QnCT / room.Area, 2)
        End Sub

        ''' <summary>
        ''' Headings come only from the LocalizedNames attributes on the properties above. Adding or
        ''' changing an attributed property therefore changes the column set without editing this
        ''' method.
        ''' </summary>
        Public Shared Function GetLocalizedColumnNames(language As String) As Dictionary(Of String, String)
            Return VelmeMex.Localization.Attributes.LocalizedNamesAttribute.CollectAllFromThePropertiesOf(GetType(ResultLine), language)
        End Function

    End Class
End Namespace
