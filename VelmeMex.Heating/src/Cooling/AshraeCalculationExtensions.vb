' Computes hourly heat gains and cooling loads for rooms, month by month, then combines room
' results into zone (Flat) results and builds peak-hour reports from them. For each month the room
' builders produce outdoor and room condition rows, per-surface envelope gains and internal and
' air gains. Sensible gains are turned into cooling-load rows by
' AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad, and CalculateCooling wraps all rows into a
' MonthResultsTable with totals. Zone results are built from room results that must already exist:
' they are filtered to the zone keys, merged, scaled by the zone's variance percentages and
' totalled. The reporting functions read stored CoolingCalculationResults at the peak month and
' hour kept on the room or zone, and return zeros when no positive peak month and hour are
' recorded.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.Units
Imports VelmeMex.WeatherFiles

Namespace Cooling
    ''' <summary>
    ''' Being a Module, every member is shared, and the functions marked Extension can be called as
    ''' if they were instance methods of Room and Flat, for example room.CalculateCooling(7) or
    ''' flat.GetZonePeakAnalysis(...).
    ''' </summary>
    Public Module AshraeCalculationExtensions

        ''' <summary>
        ''' Enumerates the types of loads that can be handled by Ashrae Calculations.
        ''' </summary>
        Public Enum CoolingLoadType
            ''' <summary>
            ''' SpaceLoad is pinned to 1, so CoilLoad is 2 and the default value 0 names neither
            ''' member. The peak readers below test only for SpaceLoad, so they treat 0 as a coil
            ''' load, while BackcolorAccordingToLoadType fails on it.
            ''' </summary>
            SpaceLoad = 1
            CoilLoad
        End Enum

        ''' <summary>
        ''' Returns the background color that should be used only for display and selection purposes.
        ''' </summary>
        ''' <param name="loadtype"></param>
        ''' <returns></returns>
        Public Function BackcolorAccordingToLoadType(loadtype As CoolingLoadType) As Color
            ' The map is rebuilt on every call. Indexing a Dictionary with a key it lacks raises
            ' KeyNotFoundException, so only the two declared enum values return a colour.
            Dim d As New Dictionary(Of CoolingLoadType, Color) From
            {
                {CoolingLoadType.SpaceLoad, Color.LightSalmon},
                {CoolingLoadType.CoilLoad, Color.Aquamarine}
            }

            Return d(loadtype)
        End Function

        ''' <summary>
        ''' Returns the zone's key peak values for space loads.
        ''' </summary>
        ''' <param name="room">The Room object whose value must be returned.</param>
        ''' <param name="key">The enum Key value of the HourlyComponent object that must be returned. </param>
        ''' <param name="nUnitP">The unit at which the value must be returned.</param>
        ''' <returns></returns>
        <System.Runtime.CompilerServices.Extension>
        Public Function GetComponentValueAtSpaceLoadPeakTime(room As Room, key As Component.Key, nUnitP As Units.Power) As Double
            ' Zero is the fallback for every path that finds nothing: no stored results, no
            ' recorded peak month or hour (zero or negative), or no row with this key in the peak
            ' month.
            Dim result As Double = 0
            ' The Any check keeps the lookup off an empty result set. The month and hour tests
            ' reject a room whose space peak has not been recorded, because a stored hour of 0
            ' would index element -1.
            If room.CoolingCalculationResults.Any AndAlso room.MonthSpace > 0 AndAlso room.HourSpace > 0 Then
                'Πρέπει να λάβω επιστρέψω την τιμή που αντιστοιχεί στο μήνα υπολογισμού
                Dim found = room.CoolingCalculationResults.Where(Function(hc) hc.Month = room.MonthSpace And hc.Key = key).FirstOrDefault
                If found IsNot Nothing Then
                    ' HourSpace is 1-based while the hourly array is 0-based: a peak at HourSpace
                    ' = 15 (15:00) reads element 14, and HourSpace = 1 reads element 0.
                    result = found.HourlyValues.Array(room.HourSpace - 1)
                End If
            End If
            ' Stored hourly values are in W, as the room's RSH they add up to, and are converted to
            ' the requested unit. The zero fallback converts to zero in any unit.
            Return UnitConverter.ConvertPower(result, Units.Power.Watt, nUnitP)
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function CreateCoolingCalculationResults(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Dim r = room
            ' All six builders run while the array is being created, in this order. The combined
            ' sequence therefore lists external, people, lighting, miscellaneous, ventilation and
            ' infiltration rows in that order, and each group keeps its own internal order, with
            ' heat-gain rows ahead of the cooling-load rows derived from them.
            Return HourlyComponent.Concat({
            CreateHeatGainAndCoolingLoadFromExternalLoads(r, month),
            CreateHeatGainAndCoolingLoadFromPeople(r, month),
            CreateHeatGainAndCoolingLoadFromLighting(r, month),
            CreateHeatGainAndCoolingLoadFromMiscellaneous(r, month),
            CreateHeatGainAndCoolingLoadFromVentilation(r, month),
            CreateHeatGainAndCoolingLoadFromInfiltration(r, month)
            })

        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function CalculateCooling(flat As Elements.Flat, roomResults As IEnumerable(Of CalculationResult)) As CalculationResult
            ' Room results are matched to the zone by reference (Is), so only results whose Flat
            ' is this very instance are used; a separate but equal Flat object contributes
            ' nothing. Nothing here computes room results, so they must already be present in
            ' roomResults.
            Dim relevantCalculationResults = roomResults.Where(Function(cr) cr.Flat Is flat).ToList
            ' Every month table of every matching room is flattened into one list. Rows whose keys
            ' are not in FlatResultsTableKeys are dropped before merging, so only those keys reach
            ' the zone result.
            Dim relevantMonthTables = relevantCalculationResults.SelectMany(Function(t) t.MonthResultTables).Select(Function(t) t.FilterComponents(Component.FlatResultsTableKeys)).ToList

            ' Built once and shared by every merged month table.
            Dim componentMultipliers = GetFlatComponentMultipliers(flat)
            ' All filtered room tables go to MergePerMonth together as one array. Each merged
            ' table is passed through ApplyMultipliers before AddTotals, so the totals are added
            ' to a table that has already been scaled.
            Dim results = MonthResultsTable.MergePerMonth(relevantMonthTables.ToArray) _
                .Select(Function(t) t.ApplyMultipliers(componentMultipliers).AddTotals).ToList

            ' Unlike the obsolete zone overloads further down, this overload passes its new result
            ' through SavedTo with the flat before returning it.
            Return (New CalculationResult(flat, results)).SavedTo(flat)
        End Function
        ''' <summary>
        ''' Variance factors are stored as percentages and are turned into fractions here: a
        ''' PeopleVarianceFactor of 80 gives 0.8 for every people key, and 100 gives 1.0. Only the
        ''' people, lights, miscellaneous and external key groups get entries; ventilation and
        ''' infiltration keys are not in the map.
        ''' </summary>
        Private Function GetFlatComponentMultipliers(flat As Elements.Flat) As Dictionary(Of Component.Key, Double)
            Dim multipliers As New Dictionary(Of Component.Key, Double)
            ' Dictionary.Add throws ArgumentException on a repeated key, so the four key groups
            ' added here must not share a key.
            For Each key In Component.PeopleLoadsKeys
                multipliers.Add(key, flat.PeopleVarianceFactor / 100.0)
            Next
            For Each key In Component.LightsLoadsKeys
                multipliers.Add(key, flat.LightingVarianceFactor / 100.0)
            Next
            For Each key In Component.MiscellaneousLoadsKeys
                multipliers.Add(key, flat.MiscVarianceFactor / 100.0)
            Next
            For Each key In Component.ExternalLoadsKeys
                multipliers.Add(key, flat.EnvelopeVarianceFactor / 100.0)
            Next
            Return multipliers
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function CalculateCooling(room As Room, months As Integer()) As CalculationResult
            ' Each month is computed from scratch with totals included. If the room is not
            ' air-conditioned, every month gives MonthResultsTable.Empty.
            Dim monthTables = months.Select(Function(m) room.CalculateCooling(m, True))
            ' The month tables are passed as a deferred Select query, so each month's calculation
            ' runs only when that query is enumerated by CalculationResult or by later code.
            Return (New CalculationResult(room, monthTables)).SavedTo(room)
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function CalculateCooling(room As Room, month As Integer, Optional withTotals As Boolean = True) As MonthResultsTable

            ' Rooms that are not air-conditioned return an empty table at once, so no weather
            ' lookups or surface calculations run for them.
            If Not room.ArchRoom.IsAirConditioned Then Return MonthResultsTable.Empty

            ' One table holds every condition, heat-gain and cooling-load row that
            ' CreateCoolingCalculationResults builds for the month.
            Dim unmergedMeasurement As New MonthResultsTable(room.CreateCoolingCalculationResults(month))

            ' GetRoomResults passes False here because the zone adds its own totals only after the
            ' room tables have been merged and scaled.
            If withTotals Then unmergedMeasurement.AddTotals()

            Return unmergedMeasurement


        End Function

#Region "Υπολογισμός θερμικών απολαβών δωματίου για ένα μήνα"
        ''' <summary>
        ''' Δημιουργεί μία απλή προσωρινή γραμμμή 24ωρων τιμών για την εξωτερική θερμοκρασία του μήνα
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας </param>
        Private Function GetOutsideAirTemperatureComponent(room As Room, month As Integer) As HourlyComponent
            ' ToAirOfMonth supplies the hourly outdoor conditions of the project location for the
            ' month. The dry-bulb temperature of each hour becomes one value, in the order
            ' HourlyValues yields them.
            Dim TA = room.Project.Location.ToAirOfMonth(month)
            Dim values As List(Of Double) = TA.HourlyValues.Select(Function(h As ToAirHourly) h.DryBulbTemp).ToList
            ' This condition row and the five that follow are listed first in the external-loads
            ' group. They are reference rows only and are never passed to
            ' ConvertHeatGainsToCoolingLoad.
            Return New HourlyComponent(Nothing, room, month, Component.Key.OA_DBulb, values)
        End Function
        ''' <summary>
        ''' Δημιουργεί μία απλή προσωρινή γραμμμή 24ωρων τιμών για την εξωτερική σχετική υγρασία του μήνα
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας </param>
        Private Function GetOutsideAirRelativeHumidityComponent(room As Room, month As Integer) As HourlyComponent
            Dim TA = room.Project.Location.ToAirOfMonth(month)
            Dim values As List(Of Double) = TA.HourlyValues.Select(Function(h As ToAirHourly) h.RelativeHumidity).ToList
            ' Same lookup as the dry-bulb row, taking relative humidity from each hour of the
            ' month instead.
            Return New HourlyComponent(Nothing, room, month, Component.Key.OA_RH, values)
        End Function
        ''' <summary>
        ''' Δημιουργεί μία απλή προσωρινή γραμμμή 24ωρων τιμών για την εξωτερική απόλυτη υγρασία του μήνα
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας </param>
        Private Function GetOutsideAirAbsoluteHumidityComponent(room As Room, month As Integer) As HourlyComponent
            Dim TA = room.Project.Location.ToAirOfMonth(month)
            Dim values As List(Of Double) = TA.HourlyValues.Select(Function(h As ToAirHourly) h.HumidityRatio).ToList
            ' Same lookup again, taking each hour's humidity ratio.
            Return New HourlyComponent(Nothing, room, month, Component.Key.OA_W, values)
        End Function
        ''' <summary>
        ''' Δημιουργεί μία απλή προσωρινή γραμμμή 24ωρων τιμών για την εσωτερική θερμοκρασία (σταθερό ποσό) του δωματίου
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας </param>
        Private Function GetRoomAirTemperatureComponent(room As Room, month As Integer) As HourlyComponent
            ' Unlike the outdoor rows, the room rows repeat one stored room value rather than
            ' following hourly weather.
            Return New HourlyComponent(Nothing, room, month, Component.Key.ROOM_DBulb, New Hourly24Values(room.DBulb, Nothing))
        End Function
        ''' <summary>
        ''' Δημιουργεί μία απλή προσωρινή γραμμμή 24ωρων τιμών για την εσωτερική υγρασία (σταθερό ποσό) του δωματίου
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας </param>
        Private Function GetRoomAirRelativeHumidityComponent(room As Room, month As Integer) As HourlyComponent
            Return New HourlyComponent(Nothing, room, month, Component.Key.ROOM_RH, New Hourly24Values(room.RHumidity, Nothing))
        End Function
        ''' <summary>
        ''' Δημιουργεί μία απλή προσωρινή γραμμμή 24ωρων τιμών για την εσωτερική απόλυτη υγρασία (σταθερό ποσό) του δωματίου
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας </param>
        Private Function GetRoomAirAbsoluteHumidityComponent(room As Room, month As Integer) As HourlyComponent
            Return New HourlyComponent(Nothing, room, month, Component.Key.ROOM_W, New Hourly24Values(room.W, Nothing))
        End Function

#Region "Ψυκτικά φορτία δωματίου για ένα μήνα"

        ''' <summary>
        ''' Επιστρέφει τα αποτελέσματα των ψυκτικών φορτίων δωματίου για ένα μήνα
        ''' </summary>
        ''' <param name="room">Το δωμάτιο</param>
        ''' <param name="month">Ο μήνας</param>
        ''' <returns></returns>
        <System.Runtime.CompilerServices.Extension>
        Public Function GetCalculationResults(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            ' Where is deferred, so the sequence reflects CoolingCalculationResults as it is when
            ' enumerated, not as it was when this function was called.
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month)
        End Function
#Region "Ψυκτικά φορτία εξωτερικών τοίχων, ταράτσας, γυαλίων, δαπέδων, διαχωριστικών τοίχων του δωματίου"
        ''' <summary>
        ''' Υπολογισμός θερμικών απολαβών και ψυτικών φορτίων για το δωμάτιο για ένα μήνα από εξωτερικά φορτία
        ''' </summary>
        ''' <param name="room">Ον χώρος που υπολογίζεται</param>
        ''' <param name="month">Ο μήνας που υπολογίζεται</param>
        ''' <returns>Τα ωριαία θερμικά κέρδη και ψυκτικά φορτία από εξωτερικά φορτία</returns>
        <System.Runtime.CompilerServices.Extension>
        Public Function CreateHeatGainAndCoolingLoadFromExternalLoads(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)

            ' Each gain is computed once and used twice: as its own heat-gain row and as the input
            ' to ConvertHeatGainsToCoolingLoad. A change to a gain calculation therefore also
            ' shifts the matching cooling-load row.
            Dim HG_ROOFS = CalculateHeatGainFromRoofs(room, month)
            Dim HG_SKYLITE_SACONV = CalculateHeatGainFromSkylitesConvective(room, month)
            Dim HG_SKYLITE_SOLAR = CalculateHeatGainFromSkylitesSolar(room, month)
            Dim HG_WALLS = CalculateHeatGainFromExteriorWalls(room, month)
            Dim HG_PARTITIONS = CalculateHeatGainFromPartitions(room, month)
            ' HG_FLOORS is always an empty series (see CalculateHeatGainFromExposedfloors), so the
            ' floor cooling-load row is derived from that empty series.
            Dim HG_FLOORS = CalculateHeatGainFromExposedfloors(room, month)
            Dim HG_GLASS_CONV = CalculateHeatGainFromGlassesConvective(room, month)
            Dim HG_GLASS_SOLAR = CalculateHeatGainFromGlassesSolar(room, month)

            ' The list holds six condition rows, eight heat-gain rows and eight cooling-load rows.
            ' The cooling-load rows follow their own order (skylight and glass convective, then
            ' solar, then roofs, partitions, floors and walls), not the order of the heat-gain
            ' rows. Readers that look rows up by key are unaffected by this order.
            Return New List(Of HourlyComponent) From
                {
                GetOutsideAirTemperatureComponent(room, month),
                GetOutsideAirRelativeHumidityComponent(room, month),
                GetOutsideAirAbsoluteHumidityComponent(room, month),
                GetRoomAirTemperatureComponent(room, month),
                GetRoomAirRelativeHumidityComponent(room, month),
                GetRoomAirAbsoluteHumidityComponent(room, month),
                HG_ROOFS,
                HG_SKYLITE_SOLAR,
                HG_SKYLITE_SACONV,
                HG_WALLS,
                HG_PARTITIONS,
                HG_FLOORS,
                HG_GLASS_SOLAR,
                HG_GLASS_CONV,
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_SKYLITE_SACONV),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_GLASS_CONV),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_SKYLITE_SOLAR),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_GLASS_SOLAR),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_ROOFS),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_PARTITIONS),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_FLOORS),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(HG_WALLS)
            }
        End Function

        ''' <summary>
        ''' Υπολογισμός θερμικών απολαβών από την ακτινοβολία εξωτερικών τοίχων που βλέπουν προς κυρίαρχο διάστημα
        ''' </summary>
        ''' <param name="room">Ον χώρος που υπολογίζεται</param>
        ''' <param name="month">Ο μήνας που υπολογίζεται</param>
        ''' <returns>Ένα αντικείμενο Hourly24Values που περιέχει τα ωριαία θερμικά κέρδη λόγω ακτινοβολίας από εξωτερικούς τοίχους</returns>
        Public Function CalculateHeatGainFromExteriorWalls(room As Room, month As Integer) As HourlyComponent

            ' Deferred query yielding one hourly series per surface typed ExteriorWall, taken from
            ' the legacy wall and roof routine. It runs when HourlyComponent enumerates it, and a
            ' room without exterior walls gives an empty collection.
            Dim walls = From wall In room.Surfaces
                        Where wall.CoolingType = SurfaceCoolingType.ExteriorWall
                        Select calc = AshraeLegacyFunctions.CalculateHeatGainFromExternalWallOrRoof(month, room, wall)

            ' The per-surface series are handed over under HG_WALLS with a factor of 1.0. Roofs,
            ' partitions, skylights and glass below use the same pattern.
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_WALLS, walls, 1.0)
        End Function

        ''' <summary>
        ''' Υπολογισμός θερμικών απολαβών από την ακτινοβολία του ηλίου στις ταράτσες 
        ''' </summary>
        ''' <param name="room">Ον χώρος που υπολογίζεται</param>
        ''' <param name="month">Ο μήνας που υπολογίζεται</param>
        ''' <returns>Ένα αντικείμενο Hourly24Values που περιέχει τα ωριαία θερμικά κέρδη λόγω ακτινοβολίας από ταράτσες</returns>
        Public Function CalculateHeatGainFromRoofs(room As Room, month As Integer) As HourlyComponent
            ' Roofs use the same legacy routine as walls, selected by SurfaceCoolingType.Roof
            ' instead of ExteriorWall.
            Dim roofs = From roof In room.Surfaces
                        Where roof.CoolingType = SurfaceCoolingType.Roof
                        Select calc = AshraeLegacyFunctions.CalculateHeatGainFromExternalWallOrRoof(month, room, roof)
            ' Stored under HG_ROOFS with a factor of 1.0, like the walls.
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_ROOFS, roofs, 1.0)
        End Function

        ''' <summary>
        ''' 1η Φάση: Υπολογισμός των ωριαίων θερμικών απολαβών της επιφάνειας
        ''' </summary>
        <System.Runtime.CompilerServices.Extension>
        Private Function GetHeatGainConvectiveFromSurface(room As Room, month As Integer, surface As Surface) As Hourly24Values
            'Πρέπει να λάβω επιστρέψω την τιμή που αντιστοιχεί στο μήνα υπολογισμού
            Return New Hourly24Values(From h In room.Project.Location.ToAirOfMonth(month).HourlyValues _
                                        Select surface.u * surface.Area * (h.DryBulbTemp - room.DBulb))
        End Function

        Public Function CalculateHeatGainFromPartitions(room As Room, month As Integer) As HourlyComponent
            ' Partitions get no solar term. Each partition's hourly gain is u × Area × (outdoor
            ' dry-bulb − room dry-bulb): with u = 2.0, Area = 10, an outdoor value of 32 and a
            ' room value of 26 the result is 2.0 × 10 × 6 = 120. Any hour cooler outside than the
            ' room gives a negative gain.
            Dim partitions = From p In room.Surfaces
                        Where p.CoolingType = SurfaceCoolingType.Partition
                        Select GetHeatGainConvectiveFromSurface(room, month, p)
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_PARTITIONS, partitions, 1.0)
        End Function

        Public Function CalculateHeatGainFromExposedfloors(room As Room, month As Integer) As HourlyComponent
            ' Exposed floors always contribute an empty series, whatever floor surfaces the room
            ' has.
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_FLOORS, Hourly24Values.Empty)
        End Function

        Private Function GetHeatGainForExposedFloor(room As Room, exposedFloor As Surface, month As Integer) As Hourly24Values

            'Πρέπει να λάβω επιστρέψω την τιμή που αντιστοιχεί στο μήνα υπολογισμού
            Return New Hourly24Values(From a In room.Project.Location.ToAirOfMonth(month).HourlyValues
                                          Select exposedFloor.u * exposedFloor.Area * (a.DryBulbTemp - room.DBulb))


        End Function

        Public Function CalculateHeatGainFromSkylitesSolar(room As Room, month As Integer) As HourlyComponent
            ' Each skylight surface feeds two rows: a solar series from
            ' FindHeatGainSolarFromSurface here, and a convective u × Area × ΔT series in the next
            ' function.
            Dim globe = From g In room.Surfaces
                        Where g.CoolingType = SurfaceCoolingType.Skylite
                        Select calc = AshraeLegacyFunctions.FindHeatGainSolarFromSurface(month, room, g)
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_SKYLITE_SOLAR, globe, 1.0)
        End Function

        Public Function CalculateHeatGainFromSkylitesConvective(room As Room, month As Integer) As HourlyComponent
            Dim globe = From g In room.Surfaces
                        Where g.CoolingType = SurfaceCoolingType.Skylite
                        Select calc = GetHeatGainConvectiveFromSurface(room, month, g)
            ' The convective part uses the same Skylite filter as the solar query above, so both
            ' skylight rows cover the same surfaces.
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_SKYLITE_CONVECTIVE, globe, 1.0)
        End Function

        Public Function CalculateHeatGainFromGlassesSolar(room As Room, month As Integer) As HourlyComponent
            ' Glass means any opening whose element is a Window or that was added by Razor; both
            ' sides of Or are always evaluated. An opening that meets neither condition gets no
            ' glass row.
            Dim globe = From g In room.Surfaces
                        Where g.IsOpening AndAlso (TypeOf g.Element Is Window Or g.AddedBy = Architectural.Elements.AddedBy.Razor)
                        Select AshraeLegacyFunctions.FindHeatGainSolarFromSurface(month, room, g)
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_GLASS_SOLAR, globe, 1.0)
        End Function
        Public Function CalculateHeatGainFromGlassesConvective(room As Room, month As Integer) As HourlyComponent
            ' Same surface filter as the solar glass query above, so the solar and convective
            ' glass rows cover the same openings.
            Dim globe = From g In room.Surfaces
                        Where g.IsOpening AndAlso (TypeOf g.Element Is Window Or g.AddedBy = Architectural.Elements.AddedBy.Razor)
                        Select GetHeatGainConvectiveFromSurface(room, month, g)
            Return New HourlyComponent(Nothing, room, month, Component.Key.HG_GLASS_CONVECTIVE, globe, 1.0)
        End Function

#End Region
        Public Function CreateHeatGainAndCoolingLoadFromMiscellaneous(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            ' In this group the list named for convective gains is filled from
            ' GetHeatGainRadiantHourlyValues and feeds the HG_MISCEL_RADIANT row, and the next
            ' list does the reverse. Each row's key matches the method its list was filled from.
            Dim convectiveHeatGains As New TList(Of Hourly24Values)
            ' ToList takes a snapshot of the equipment before iterating, and each item adds one
            ' 24-hour series. With no equipment the list stays empty and the row carries no
            ' per-item series.
            room.Miscellaneous.ToList.ForEach(Sub(p) convectiveHeatGains.Add(p.GetHeatGainRadiantHourlyValues(month)))
            Dim hg_miscel_radiant = New HourlyComponent(Nothing, room, month, Component.Key.HG_MISCEL_RADIANT, convectiveHeatGains, 1.0)

            Dim radiantHeatGains As New TList(Of Hourly24Values)
            room.Miscellaneous.ToList.ForEach(Sub(p) radiantHeatGains.Add(p.GetHeatgainConvectiveHourlyValues(month)))
            Dim hg_miscel_convective = New HourlyComponent(Nothing, room, month, Component.Key.HG_MISCEL_CONVECTIVE, radiantHeatGains, 1.0)

            Dim latentHeatGains As New TList(Of Hourly24Values)
            room.Miscellaneous.ToList.ForEach(Sub(p) latentHeatGains.Add(p.GetHeatGainLatentHourlyValues(month)))
            Dim hg_miscel_latent = New HourlyComponent(Nothing, room, month, Component.Key.HG_MISCEL_LATENT, latentHeatGains, 1.0)

            ' The latent row is returned as a heat-gain row only; just the convective and radiant
            ' rows are converted to cooling loads. People follow the same rule, and lighting has
            ' no latent row at all.
            Return New List(Of HourlyComponent) From {
                   hg_miscel_convective,
                   hg_miscel_radiant,
                   hg_miscel_latent,
                   AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_miscel_convective),
                   AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_miscel_radiant)}

        End Function

        Public Function CreateHeatGainAndCoolingLoadFromPeople(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)

            Dim convectiveHeatGains As New TList(Of Hourly24Values)
            ' One series per people entry for the given month. The convective, radiant and latent
            ' parts are gathered in three passes over the same snapshot.
            room.People.ToList.ForEach(Sub(p) convectiveHeatGains.Add(p.GetHeatGainConvectiveHourlyValues(month)))
            Dim hg_people_convective = New HourlyComponent(Nothing, room, month, Component.Key.HG_PEOPLE_CONVECTIVE, convectiveHeatGains, 1.0)

            Dim radiantHeatGains As New TList(Of Hourly24Values)
            room.People.ToList.ForEach(Sub(p) radiantHeatGains.Add(p.GetHeatGainRadiantHourlyValues(month)))
            Dim hg_people_radiant = New HourlyComponent(Nothing, room, month, Component.Key.HG_PEOPLE_RADIANT, radiantHeatGains, 1.0)

            Dim latentHeatGains As New TList(Of Hourly24Values)
            room.People.ToList.ForEach(Sub(p) latentHeatGains.Add(p.GetHeatGainLatentHourlyValues(month)))
            Dim hg_people_LATENT = New HourlyComponent(Nothing, room, month, Component.Key.HG_PEOPLE_LATENT, latentHeatGains, 1.0)

            Return New List(Of HourlyComponent) From {
                                    hg_people_convective,
                                    hg_people_radiant,
                                    hg_people_LATENT,
                                    AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_people_convective),
                                    AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_people_radiant)}

        End Function

        Public Function CreateHeatGainAndCoolingLoadFromLighting(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Dim convectiveHeatGains As New TList(Of Hourly24Values)
            room.Lights.ToList.ForEach(Sub(p) convectiveHeatGains.Add(p.GetHeatGainConvectiveHourlyValues(month)))
            ' Lighting yields only sensible rows: convective and radiant gains, each followed by
            ' the cooling load derived from it.
            Dim hg_lights_convective = New HourlyComponent(Nothing, room, month, Component.Key.HG_LIGHTS_CONVECTIVE, convectiveHeatGains, 1.0)

            Dim radiantHeatGains As New TList(Of Hourly24Values)
            room.Lights.ToList.ForEach(Sub(p) radiantHeatGains.Add(p.GetHeatGainRadiantHourlyValues(month)))
            Dim hg_lights_radiant = New HourlyComponent(Nothing, room, month, Component.Key.HG_LIGHTS_RADIANT, radiantHeatGains, 1.0)

            Return New List(Of HourlyComponent) From {
                hg_lights_convective,
                hg_lights_radiant,
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_lights_convective),
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_lights_radiant)}

        End Function

        Public Function CreateHeatGainAndCoolingLoadFromVentilation(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Dim convectiveHeatGains As New TList(Of Hourly24Values)
            ' Ventilation entries are asked for a sensible and a latent series instead of
            ' convective and radiant parts, and each call receives the label string as its second
            ' argument.
            room.Ventilation.ToList.ForEach(Sub(p) convectiveHeatGains.Add(p.GetHeatGainSensibleHourlyValues(month, "Ventilation")))
            Dim hg_ventil_convective = New HourlyComponent(Nothing, room, month, Component.Key.HG_VENTIL_SENSIBLE, convectiveHeatGains, 1.0)

            Dim latentHeatGains As New TList(Of Hourly24Values)
            room.Ventilation.ToList.ForEach(Sub(p) latentHeatGains.Add(p.GetHeatGainLatentHourlyValues(month, "Ventilation")))
            ' Only the sensible ventilation row is converted to a cooling-load row; the latent row
            ' stays a heat gain.
            Dim hg_ventil_latent = New HourlyComponent(Nothing, room, month, Component.Key.HG_VENTIL_LATENT, latentHeatGains, 1.0)


            Return New List(Of HourlyComponent) From {
                hg_ventil_convective,
                hg_ventil_latent,
                AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_ventil_convective)}


        End Function

        Public Function CreateHeatGainAndCoolingLoadFromInfiltration(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)

            Dim convectiveHeatGains As New TList(Of Hourly24Values)
            ' Same steps as ventilation, but over the room's infiltration entries and under the
            ' infiltration keys.
            room.Infiltration.ToList.ForEach(Sub(p) convectiveHeatGains.Add(p.GetHeatGainSensibleHourlyValues(month, "Infiltration")))
            Dim hg_infilt_convective = New HourlyComponent(Nothing, room, month, Component.Key.HG_INFILT_SENSIBLE, convectiveHeatGains, 1.0)

            Dim latentHeatGains As New TList(Of Hourly24Values)
            room.Infiltration.ToList.ForEach(Sub(p) latentHeatGains.Add(p.GetHeatGainLatentHourlyValues(month, "Infiltration")))
            Dim hg_infilt_latent = New HourlyComponent(Nothing, room, month, Component.Key.HG_INFILT_LATENT, latentHeatGains, 1.0)


            Return New List(Of HourlyComponent) From {
                                                      hg_infilt_convective,
                                                      hg_infilt_latent,
                                                      AshraeLegacyFunctions.ConvertHeatGainsToCoolingLoad(hg_infilt_convective)}


        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function ReadCalculationResultsOfExternalLoads(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            ' These readers filter stored results by month and key group; they do not recompute
            ' anything. They return nothing until the room's CoolingCalculationResults hold rows
            ' for that month.
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month And
                                                                     Component.ExternalLoadsKeys.Contains(hc.Key))
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function ReadCalculationResultsOfPeople(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            ' Same filter restricted to PeopleLoadsKeys; the functions that follow differ only in
            ' the key group they test.
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month And
                                                                     Component.PeopleLoadsKeys.Contains(hc.Key))
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function ReadCalculationResultsOfLighting(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month And
                                                                     Component.LightsLoadsKeys.Contains(hc.Key))
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function ReadCalculationResultsOfMiscellaneous(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month And
                                                                     Component.MiscellaneousLoadsKeys.Contains(hc.Key))
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function ReadCalculationResultsOfVentilation(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month And
                                                                     Component.VentilationLoadsKeys.Contains(hc.Key))
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function ReadCalculationResultsOfInfiltration(room As Room, month As Integer) As IEnumerable(Of HourlyComponent)
            Return room.CoolingCalculationResults.Where(Function(hc) hc.Month = month And
                                                                     Component.InfiltrationLoadsKeys.Contains(hc.Key))
        End Function

#End Region ' Υπολογισμός θερμικών απολαβών δωματίου για ένα μήνα

#End Region

#Region "Ανάλυση κορυφής δωματίου με βάση ASHRAE 2013 Fundamentals Chapter 18 Nonresidential Cooling and Heating Load Calculations"

        <System.Runtime.CompilerServices.Extension>
        Public Function GetPeakLoadAndTimeDescription(room As Room, loadtype As CoolingLoadType, UnitPwo As String, Language As String) As String
            ' Only the word greek, in any letter case, selects Greek; every other value gives
            ' English. Language must not be Nothing, because ToLowerInvariant is called on it.
            If Language.ToLowerInvariant = "greek" Then
                If loadtype = CoolingLoadType.SpaceLoad Then
                    ' RSH is printed with N0 (digit grouping, no decimals) and followed by UnitPwo
                    ' as given. No unit conversion happens here, so the label has to match the
                    ' unit of the stored value. The hour prints as, for example, 15:00.
                    Return $"Το δωμάτιο '{room.Name}' εμφανίζει " &
                             $"Κορυφή Φορτίου Χώρου (Peak space load) = RSH = {room.RSH:N0} {UnitPwo} " &
                             $"στις {Localization.Base.GetMonthName21(room.MonthSpace, Language)} " &
                             $"και τοπική ώρα {room.HourSpace}:00"
                Else
                    ' The coil description uses room.Coil together with MonthCoil and HourCoil,
                    ' which can differ from the month and hour of the space-load peak.
                    Return $"Το δωμάτιο '{room.Name}' εμφανίζει " &
                             $"Κορυφή Φορτίου Στοιχείου (Peak coil load) = RSH+RLH = {room.Coil:N0} {UnitPwo} " &
                             $"στις {Localization.Base.GetMonthName21(room.MonthCoil, Language)} " &
                             $"και τοπική ώρα {room.HourCoil}:00"

                End If
            Else
                ' English wording with the same values and formatting as the Greek branch.
                If loadtype = CoolingLoadType.SpaceLoad Then
                    Return $"Room '{room.Name}' displays " &
                             $"Peak space load = RSH = {room.RSH:N0} {UnitPwo} " &
                             $"at {Localization.Base.GetMonthName21(room.MonthSpace, Language)} " &
                             $"and local hour {room.HourSpace}:00"
                Else
                    Return $"Room '{room.Name}' displays " &
                             $"Peak coil load = RSH+RLH = {room.Coil:N0} {UnitPwo} " &
                             $"at {Localization.Base.GetMonthName21(room.MonthCoil, Language)} " &
                             $"and local hour {room.HourCoil}:00"
                End If
            End If
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function GetComponentValueAtPeakLoadTime(flat As Elements.Flat, key As Component.Key, loadtype As CoolingLoadType, nUnitp As Units.Power) As Double
            Dim result As Double = 0.0
            ' Month and hour are chosen together by load type; any value other than SpaceLoad
            ' picks the coil peak.
            Dim month As Integer = If(loadtype = CoolingLoadType.SpaceLoad,
                               flat.MonthSpace,
                               flat.MonthCoil
                                                     )
            Dim hr As Integer = If(loadtype = CoolingLoadType.SpaceLoad,
                               flat.HourSpace,
                               flat.HourCoil
                                                     )
            ' Same guards as the room version: missing results, a zero peak month or hour, or a
            ' key absent from the peak month all leave the result at 0.
            If flat.CoolingCalculationResults.Any AndAlso month > 0 AndAlso hr > 0 Then
                'Πρέπει να λάβω επιστρέψω την τιμή που αντιστοιχεί στο μήνα υπολογισμού
                Dim found = flat.CoolingCalculationResults.Where(Function(hc) hc.Month = month And hc.Key = key).FirstOrDefault
                If found IsNot Nothing Then
                    ' The hour is 1-based, so HourCoil = 16 reads element 15 of the series.
                    result = found.HourlyValues.Array(hr - 1)
                End If
            End If
            ' Values are held in W and converted to nUnitp only at the end; the zero fallback
            ' converts to zero.
            Return UnitConverter.ConvertPower(result, Units.Power.Watt, nUnitp)
        End Function

        ''' <summary>
        ''' Επιστρέφει τη συμβολοσειρά της ημερομηνίας που εμφανίζονται τα μέγιστα φορτία .
        ''' Πρέπει να τονίσω οτι οι ημερομηνίες των μεγίστων δεν είναι αποτέλεσμα μέγιστης αποτίμησης
        ''' ανάλογης ημερολογιακής ώρας έτους αλλά είναι αποτέλεσμα ωριαίων υπολογισμών και άρα ο μήνας δε
        ''' αλλάζει πριν από την μέγιστη ώρα του εκάστοτε μήνα.
        ''' </summary>
        ''' <param name="flat"></param>
        ''' <param name="loadtype"></param>
        ''' <returns></returns>
        <System.Runtime.CompilerServices.Extension>
        Public Function GetPeakLoadAndTimeDescription(flat As Elements.Flat, loadtype As CoolingLoadType, UnitPwo As String, Language As String) As String
            ' Zone wording of the room description, with the same language rule, N0 formatting and
            ' unpassed unit label.
            If Language.ToLowerInvariant = "greek" Then
                If loadtype = CoolingLoadType.SpaceLoad Then
                    Return $"Η Ζώνη '{flat.Name}' εμφανίζει " &
                             $"Κορυφή Φορτίου Χώρου (Peak space load) = RSH = {flat.RSH:N0} {UnitPwo} " &
                             $"στις {Localization.Base.GetMonthName21(flat.MonthSpace, Language)} " &
                             $"και τοπική ώρα {flat.HourSpace}:00"
                Else
                    Return $"Η Ζώνη '{flat.Name}' εμφανίζει " &
                             $"Κορυφή Φορτίου Στοιχείου (Peak coil load) = RSH+RLH = {flat.Coil:N0} {UnitPwo} " &
                             $"στις {Localization.Base.GetMonthName21(flat.MonthCoil, Language)} " &
                             $"και τοπική ώρα {flat.HourCoil}:00"
                End If
            Else
                If loadtype = CoolingLoadType.SpaceLoad Then
                    Return $"The zone '{flat.Name}' displays " &
                             $"Peak space load = RSH = {flat.RSH:N0} {UnitPwo} " &
                             $"at {Localization.Base.GetMonthName21(flat.MonthSpace, Language)} " &
                             $"and local time {flat.HourSpace}:00"
                Else
                    Return $"The Zone '{flat.Name}' displays " &
                             $"Peak coil load = RSH+RLH = {flat.Coil:N0} {UnitPwo} " &
                             $"at {Localization.Base.GetMonthName21(flat.MonthCoil, Language)} " &
                             $"and local time {flat.HourCoil}:00"
                End If
            End If
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function GetCalculationResults(flat As Elements.Flat, month As Integer) As IEnumerable(Of HourlyComponent)
            ' Deferred filter over the zone's stored results, returning every key for the month.
            Return flat.CoolingCalculationResults.Where(Function(hc) hc.Month = month)
        End Function
        ''' <summary>
        ''' Επέστρεψε τον πίνακα με την ανάλυση του ψυκτικού φορτίου του υπολογιστικού ορόφου σύμφωνα
        ''' με τα Ashrae Fundamentals Chapter 18 Nonresidential Cooling and Heating Load Calculations
        ''' για τους μήνες που επιλέγει ο χρήστης.
        ''' </summary>
        ''' <param name="flat">Ο υπολογιστικός όροφος</param>
        ''' <param name="loadtype">Τι τύπου φορτίο χρειάζομαι</param>
        ''' <param name="nUnitP">Σε τι μονάδα μέτρησης ισχύος να επιστρέψω τον πίνακα;</param>
        ''' <param name="language">ελληνική ή αγγλική χρήση</param>
        ''' <param name="Months">Οι μήνες</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' Επέστρεψε κάθε μήνα ξεχωριστά όχι μέγιστα ή μέσα
        ''' όλα σε ωριαία βάση.
        ''' </remarks>
        <System.Runtime.CompilerServices.Extension>
        Public Function GetCoolingLoadProfile(flat As Elements.Flat,
                                           loadtype As CoolingLoadType,
                                           nUnitP As Units.Power,
                                           language As String,
                                           Months As IEnumerable(Of Integer)) As IEnumerable(Of HourlyComponentTableRow)

            ' The divisor is the zone's peak of the chosen kind: RSH for space load, Coil for any
            ' other load type.
            Dim peakLoad = If(loadtype = CoolingLoadType.SpaceLoad,
                              flat.RSH,
                              flat.Coil
                              )
            ' The peak goes through ConvertPower with nUnitP as the source unit and Watt as the
            ' target unit. The result is the divisor for every hourly value below.
            Dim PeakLoadInDisplUnits As Double = UnitConverter.ConvertPower(peakLoad, nUnitP, Units.Power.Watt)
            ' The hourly series whose shares are reported: the total sensible cooling-load key for
            ' space load, and the total coil key otherwise.
            Dim key As Component.Key = If(loadtype = CoolingLoadType.SpaceLoad,
                                          Component.Key.CL_TOTAL2_SENSIBLE,
                                          Component.Key.CL_TOTAL4_COIL
                                           )

            Dim result As New TList(Of HourlyComponentTableRow)
            Months.ToList.ForEach(Sub(m As Integer)
                                      ' For each month the first row with the chosen key is taken;
                                      ' if the month has no such row, Hourly24Values.Empty is used
                                      ' instead.
                                      Dim found = flat.CoolingCalculationResults.Where(Function(hc) hc.Month = m And hc.Key = key).FirstOrDefault
                                      Dim monthResults = If(found IsNot Nothing,
                                                            found.HourlyValues,
                                                            Hourly24Values.Empty)

                                      ' One table row is made per requested month, in the order
                                      ' given and named by its localized month name. A month
                                      ' repeated in Months produces a repeated row.
                                      Dim r As New HourlyComponentTableRow With {
                                          .Month = m,
                                          .Name = Localization.Base.GetMonthName21(m, language)
                                          }
                                      'Percentages here
                                      Enumerable.Range(1, 24).ToList.ForEach(Sub(i As Integer)
                                                                                 ' Builds the property names H01 to H24: i = 7 gives
                                                                                 ' H07 and i = 12 gives H12. HourlyComponentTableRow
                                                                                 ' must expose writable string properties with
                                                                                 ' exactly these names, because a missing one makes
                                                                                 ' GetProperty return Nothing and the SetValue call
                                                                                 ' fail.
                                                                                 Dim propname = "H" & i.ToString.PadLeft(2, "0"c)
                                                                                 Dim percentage As Double = 0.0
                                                                                 ' A zero or negative peak leaves every hour at 0
                                                                                 ' instead of dividing by it. Otherwise hour i is
                                                                                 ' shown as a percentage of the peak: a value of 2000
                                                                                 ' against a divisor of 8000 gives 25.
                                                                                 If PeakLoadInDisplUnits > 0 Then percentage = monthResults.Array(i - 1) * 100.0 / PeakLoadInDisplUnits
                                                                                 ' The percentage is stored as text with one decimal
                                                                                 ' (N1, current culture), so 25 becomes "25.0".
                                                                                 GetType(HourlyComponentTableRow).GetProperty(propname) _
                                                                                     .SetValue(r, $"{percentage:N1}")
                                                                             End Sub)
                                      result.Add(r)
                                  End Sub)
            ' The rows come back as a filled TList in the order of Months.
            Return result
        End Function

        ''' <summary>
        ''' Reads every component at the zone's peak month and hour for the chosen load type, then
        ''' arranges the values into external, internal, air and total rows. Each row has sensible
        ''' convective, sensible radiant, latent and combined columns and a share of the grand
        ''' total.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension>
        Public Function GetZonePeakAnalysis(flat As Elements.Flat, loadtype As CoolingLoadType, nUnitP As Units.Power) As IEnumerable(Of ZonePeakAnalysisTableRow)

            'Από τα στοιχεία του δωματίου κάθε υπολογιστικού ορόφου παίρνω τα κλειδιά που μ ενδιαφέρουν

            Dim CL_ROOFS = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_ROOFS, loadtype, nUnitP)
            ' Every read goes through GetComponentValueAtPeakLoadTime, so each value is in nUnitP
            ' and is 0 when the zone has no peak or no row for that key.
            Dim CL_SKYLITE_SACONV = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_SKYLITE_CONVECTIVE, loadtype, nUnitP)
            Dim CL_SKYLITE_SOLAR = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_SKYLITE_SOLAR, loadtype, nUnitP)
            Dim CL_WALLS = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_WALLS, loadtype, nUnitP)
            Dim CL_FLOORS = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_FLOORS, loadtype, nUnitP)
            Dim CL_GLASS_SACONV = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_GLASS_CONVECTIVE, loadtype, nUnitP)
            Dim CL_GLASS_SOLAR = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_GLASS_SOLAR, loadtype, nUnitP)
            Dim CL_INFILT = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_INFILT, loadtype, nUnitP)
            ' Latent components are read only for coil load; for space load they are 0, so every
            ' latent cell and latent sum shows 0.0.
            Dim HG_INFILT_LATENT = If(loadtype = CoolingLoadType.CoilLoad,
                                      flat.GetComponentValueAtPeakLoadTime(Component.Key.HG_INFILT_LATENT, loadtype, nUnitP),
                                      0
                                      )

            ' Lighting, people and equipment are each read as separate convective and radiant
            ' parts, which later fill separate table columns.
            Dim CL_LIGHTS_CONVECTIVE = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_LIGHTS_CONVECTIVE, loadtype, nUnitP)
            Dim CL_LIGHTS_RADIANT = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_LIGHTS_RADIANT, loadtype, nUnitP)
            Dim CL_PEOPLE_CONVECTIVE = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_PEOPLE_CONVECTIVE, loadtype, nUnitP)
            Dim CL_PEOPLE_RADIANT = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_PEOPLE_RADIANT, loadtype, nUnitP)
            Dim HG_PEOPLE_LATENT = If(loadtype = CoolingLoadType.CoilLoad,
                                      flat.GetComponentValueAtPeakLoadTime(Component.Key.HG_PEOPLE_LATENT, loadtype, nUnitP),
                                      0
                                      )

            Dim CL_MISCEL_CONVECTIVE = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_MISCEL_CONVECTIVE, loadtype, nUnitP)
            Dim CL_MISCEL_RADIANT = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_MISCEL_RADIANT, loadtype, nUnitP)
            Dim HG_MISCEL_LATENT = If(loadtype = CoolingLoadType.CoilLoad,
                                      flat.GetComponentValueAtPeakLoadTime(Component.Key.HG_MISCEL_LATENT, loadtype, nUnitP),
                                      0
                                      )

            Dim CL_PARTITIONS = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_PARTITIONS, loadtype, nUnitP)
            ' Ventilation values are read for both load types, but they enter the totals only for
            ' coil load (see below).
            Dim CL_VENTIL = flat.GetComponentValueAtPeakLoadTime(Component.Key.CL_VENTIL, loadtype, nUnitP)
            Dim HG_VENTIL_LATENT = flat.GetComponentValueAtPeakLoadTime(Component.Key.HG_VENTIL_LATENT, loadtype, nUnitP)

            '-----------Υπολογισμός 12ής γραμμής στην σειρά αναφοράς Εξωτερικά φορτία
            Dim S121 As Double = CL_SKYLITE_SACONV + CL_GLASS_SACONV + CL_INFILT
            ' S121 (convective) gathers the skylight and glass convective loads plus the
            ' infiltration sensible load. S122 (radiant) gathers the roof, skylight solar, wall,
            ' floor and glass solar loads. S123 is their sum, the external RSH, and S124 is the
            ' infiltration latent gain.
            Dim S122 As Double = CL_ROOFS + CL_SKYLITE_SOLAR + CL_WALLS + CL_FLOORS + CL_GLASS_SOLAR
            Dim S123 As Double = S121 + S122
            Dim S124 As Double = HG_INFILT_LATENT

            ' Internal group: the convective parts of lights, people and equipment go into S131;
            ' their radiant parts plus the partitions go into S132. S133 is the internal RSH and
            ' S134 the latent gain of people and equipment.
            Dim S131 As Double = CL_LIGHTS_CONVECTIVE + CL_PEOPLE_CONVECTIVE + CL_MISCEL_CONVECTIVE
            Dim S132 As Double = CL_LIGHTS_RADIANT + CL_PEOPLE_RADIANT + CL_MISCEL_RADIANT + CL_PARTITIONS
            Dim S133 As Double = S131 + S132
            Dim S134 As Double = HG_PEOPLE_LATENT + HG_MISCEL_LATENT

            'a. Υπολογισμός συνολικών αισθητών απολαβών
            Dim S141 As Double = S121 + S131
            'b. ΥΠολογισμός συνολικών αισθητών φορτίων
            Dim S142 As Double = S122 + S132
            ' S141 and S142 are the convective and radiant column totals, and S143 is the RSH
            ' total. S144 (latent) starts at 0, so for space load the table shows no latent total.
            Dim S143 As Double = S123 + S133
            Dim S144 As Double = 0

            ' Only coil load adds ventilation: its sensible load joins the convective and RSH
            ' totals, and its latent gain joins the infiltration and internal latent gains in
            ' S144. Example: S123 = 3000, S133 = 2000 and CL_VENTIL = 500 give S143 = 5500; S124 =
            ' 200, S134 = 300 and HG_VENTIL_LATENT = 400 give S144 = 900.
            If loadtype = CoolingLoadType.CoilLoad Then
                S141 += CL_VENTIL
                S143 += CL_VENTIL
                S144 = S124 + S134 + HG_VENTIL_LATENT
            End If

            ' S153 = S143 + S144 is the grand total that every share is taken against. In the
            ' example above it is 6400, so a wall load of 1200 shows 18.75. The total row's share
            ' is (S143 + S144) / S153, which is therefore 100 whenever S153 is positive.
            Dim S153 As Double = S143 + S144
            ' Nothing assigned to a Double becomes 0.0, so every share is 0 when the grand total
            ' is zero or negative.
            Dim PercLANTH_ROOFS As Double = If(S153 > 0, 100 * CL_ROOFS / S153, Nothing)
            Dim PercLANTH_SKYLITE_SACONV As Double = If(S153 > 0, 100 * (CL_SKYLITE_SACONV + CL_SKYLITE_SOLAR) / S153, Nothing)
            Dim PercLANTH_WALLS As Double = If(S153 > 0, 100 * CL_WALLS / S153, Nothing)
            Dim PercLANTH_FLOORS As Double = If(S153 > 0, 100 * CL_FLOORS / S153, Nothing)
            Dim PercLANTH_GLASS_SACONV As Double = If(S153 > 0, 100 * (CL_GLASS_SACONV + CL_GLASS_SOLAR) / S153, Nothing)
            Dim PercLANTH_INFILT As Double = If(S153 > 0, 100 * (CL_INFILT + HG_INFILT_LATENT) / S153, Nothing)
            Dim PercLANTH_TOtal_OUTDOOR As Double = If(S153 > 0, 100 * (S123 + S124) / S153, Nothing)

            Dim PercLANTH_LIGHS As Double = If(S153 > 0, 100 * (CL_LIGHTS_CONVECTIVE + CL_LIGHTS_RADIANT) / S153, Nothing)
            Dim PercLANTH_PEOPLE As Double = If(S153 > 0, 100 * (CL_PEOPLE_CONVECTIVE + CL_PEOPLE_RADIANT + HG_PEOPLE_LATENT) / S153, Nothing)
            Dim PercLANTH_MISC As Double = If(S153 > 0, 100 * (CL_MISCEL_CONVECTIVE + CL_MISCEL_RADIANT + HG_MISCEL_LATENT) / S153, Nothing)
            Dim PercLANTH_PARTITIONS As Double = If(S153 > 0, 100 * CL_PARTITIONS / S153, Nothing)
            Dim PercLANTH_TOtal_INDOOR As Double = If(S153 > 0, 100 * (S133 + S134) / S153, Nothing)

            ' Computed for both load types, but for space load the ventilation values are not part
            ' of S153 and the row that would display this share is not added.
            Dim PercLANTH_VENT As Double = If(S153 > 0, 100 * (CL_VENTIL + HG_VENTIL_LATENT) / S153, Nothing)
            Dim PercLANTH_TOtal As Double = If(S153 > 0, 100 * (S143 + S144) / S153, Nothing)

            ' Group labels carry the A1 to A3 and B1 prefixes, and SimpleLocalization.L receives
            ' the English and the Greek text.
            Dim L1 = String.Format("A1. {0}", SimpleLocalization.L("External loads", "Εξωτερικά φορτία"))
            Dim L2 = String.Format("A2. {0}", SimpleLocalization.L("Internal loads", "Εσωτερικά φορτία"))
            Dim L3 = String.Format("A3. {0}", SimpleLocalization.L("Air loads", "Φορτία αέρα"))
            Dim L4 = String.Format("B1. {0}", SimpleLocalization.L("Totals", "Σύνολα"))

            ' Rows are built in a fixed report order: six external component rows and their total,
            ' then four internal rows and their total. Text columns hold N1 strings and are left
            ' blank where a component has no such part. RSH and RSHplusRLH stay numeric, and
            ' NetTotal is always 0.
            Dim rows As New List(Of ZonePeakAnalysisTableRow) From
                {
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("Roof", "Οροφές"),
                                                     .SenCon = "",
                                                     .SenRad = $"{CL_ROOFS:N1}",
                                                     .RSH = CL_ROOFS,
                                                     .RLH = "",
                                                     .RSHplusRLH = CL_ROOFS,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_ROOFS},
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("Skylights", "Φεγγίτες"),
                                                     .SenCon = $"{CL_SKYLITE_SACONV:N1}",
                                                     .SenRad = $"{CL_SKYLITE_SOLAR:N1}",
                                                     .RSH = CL_SKYLITE_SACONV + CL_SKYLITE_SOLAR,
                                                     .RLH = "",
                                                     .RSHplusRLH = CL_SKYLITE_SACONV + CL_SKYLITE_SOLAR,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_SKYLITE_SACONV},
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("Walls", "Εξωτερικοί τοίχοι"),
                                                     .SenCon = "",
                                                     .SenRad = $"{CL_WALLS:N1}",
                                                     .RSH = CL_WALLS,
                                                     .RLH = "",
                                                     .RSHplusRLH = CL_WALLS,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_WALLS},
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("Floors", "Δάπεδα υπερυυψωμένα"),
                                                     .SenCon = "",
                                                     .SenRad = $"{CL_FLOORS:N1}",
                                                     .RSH = CL_FLOORS,
                                                     .RLH = "",
                                                     .RSHplusRLH = CL_FLOORS,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_FLOORS},
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("Glass", "Υαλοστάσια"),
                                                     .SenCon = $"{CL_GLASS_SACONV:N1}",
                                                     .SenRad = $"{CL_GLASS_SOLAR:N1}",
                                                     .RSH = CL_GLASS_SACONV + CL_GLASS_SOLAR,
                                                     .RLH = "",
                                                     .RSHplusRLH = CL_GLASS_SACONV + CL_GLASS_SOLAR,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_GLASS_SACONV},
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("Infiltration", "Αθέλητος αερισμός"),
                                                     .SenCon = $"{CL_INFILT:N1}",
                                                     .SenRad = "",
                                                     .RSH = CL_INFILT,
                                                     .RLH = $"{HG_INFILT_LATENT:N1}",
                                                     .RSHplusRLH = CL_INFILT + HG_INFILT_LATENT,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_INFILT},
                  New ZonePeakAnalysisTableRow With {.GroupName = L1,
                                                     .Name = SimpleLocalization.L("External loads Total", "Σύνολο εξωτερικών φορτίων"),
                                                     .SenCon = $"{S121:N1}",
                                                     .SenRad = $"{S122:N1}",
                                                     .RSH = S123,
                                                     .RLH = $"{S124:N1}",
                                                     .RSHplusRLH = S123 + S124,
                                                     .NetTotal = 0,
                                                     .Percent = PercLANTH_TOtal_OUTDOOR},
                    New ZonePeakAnalysisTableRow With {.GroupName = L2,
                                                       .Name = SimpleLocalization.L("Lighting", "Φωτισμός"),
                                                       .SenCon = $"{CL_LIGHTS_CONVECTIVE:N1}",
                                                       .SenRad = $"{CL_LIGHTS_RADIANT:N1}",
                                                       .RSH = CL_LIGHTS_CONVECTIVE + CL_LIGHTS_RADIANT,
                                                       .RLH = "",
                                                       .RSHplusRLH = CL_LIGHTS_CONVECTIVE + CL_LIGHTS_RADIANT,
                                                       .NetTotal = 0,
                                                       .Percent = PercLANTH_LIGHS},
                    New ZonePeakAnalysisTableRow With {.GroupName = L2,
                                                       .Name = SimpleLocalization.L("People", "Ανθρωποι"),
                                                       .SenCon = $"{CL_PEOPLE_CONVECTIVE:N1}",
                                                       .SenRad = $"{CL_PEOPLE_RADIANT:N1}",
                                                       .RSH = CL_PEOPLE_CONVECTIVE + CL_PEOPLE_RADIANT,
                                                       .RLH = $"{HG_PEOPLE_LATENT:N1}",
                                                       .RSHplusRLH = CL_PEOPLE_CONVECTIVE + CL_PEOPLE_RADIANT + HG_PEOPLE_LATENT,
                                                       .NetTotal = 0,
                                                       .Percent = PercLANTH_PEOPLE},
                    New ZonePeakAnalysisTableRow With {.GroupName = L2,
                                                       .Name = SimpleLocalization.L("Misc equipment", "Διάφορες συσκυές"),
                                                       .SenCon = $"{CL_MISCEL_CONVECTIVE:N1}",
                                                       .SenRad = $"{CL_MISCEL_RADIANT:N1}",
                                                       .RSH = CL_MISCEL_CONVECTIVE + CL_MISCEL_RADIANT,
                                                       .RLH = $"{HG_MISCEL_LATENT:N1}",
                                                       .RSHplusRLH = CL_MISCEL_CONVECTIVE + CL_MISCEL_RADIANT + HG_MISCEL_LATENT,
                                                       .NetTotal = 0,
                                                       .Percent = PercLANTH_MISC},
                    New ZonePeakAnalysisTableRow With {.GroupName = L2,
                                                       .Name = SimpleLocalization.L("Partitions", "Χωρίσματα"),
                                                       .SenCon = "",
                                                       .SenRad = $"{CL_PARTITIONS:N1}",
                                                       .RSH = CL_PARTITIONS,
                                                       .RLH = "",
                                                       .RSHplusRLH = CL_PARTITIONS,
                                                       .NetTotal = 0,
                                                       .Percent = PercLANTH_PARTITIONS},
                    New ZonePeakAnalysisTableRow With {.GroupName = L2,
                                                       .Name = SimpleLocalization.L("Internal loads Total", "Σύνολο εσωτερικών φορτίων"),
                                                       .SenCon = $"{S131:N1}",
                                                       .SenRad = $"{S132:N1}",
                                                       .RSH = S133,
                                                       .RLH = $"{S134:N1}",
                                                       .RSHplusRLH = S133 + S134,
                                                       .NetTotal = 0,
                                                       .Percent = PercLANTH_TOtal_INDOOR}
                   }

            ' Built for both load types but added to the table only for coil load.
            Dim ventilationRow As New ZonePeakAnalysisTableRow With {.GroupName = L3,
                                                        .Name = SimpleLocalization.L("Ventilation", "Ηθελημένος αερισμός"),
                                                        .SenCon = $"{CL_VENTIL:N1}",
                                                        .SenRad = "",
                                                        .RSH = CL_VENTIL,
                                                        .RLH = $"{HG_VENTIL_LATENT:N1}",
                                                        .RSHplusRLH = CL_VENTIL + HG_VENTIL_LATENT,
                                                        .NetTotal = 0,
                                                        .Percent = PercLANTH_VENT}
            ' The total row takes its column sums from S141 to S144, so for coil load it includes
            ' ventilation.
            Dim totalRow As New ZonePeakAnalysisTableRow With {.GroupName = L4,
                                                    .Name = SimpleLocalization.L("Total", "Σύνολο"),
                                                    .SenCon = $"{S141:N1}",
                                                    .SenRad = $"{S142:N1}",
                                                    .RSH = S143,
                                                    .RLH = $"{S144:N1}",
                                                    .RSHplusRLH = S143 + S144,
                                                    .NetTotal = 0,
                                                    .Percent = PercLANTH_TOtal}

            ' Space load returns 13 rows (12 grouped rows plus the total); coil load returns 14,
            ' with the ventilation row placed just before the total.
            If loadtype <> CoolingLoadType.SpaceLoad Then rows.Add(ventilationRow)
            rows.Add(totalRow)
            ' The list is copied to an array, so callers receive a fixed-size snapshot of the
            ' rows.
            Return rows.ToArray
        End Function
#End Region

        ''' <summary>
        ''' Υπολογίζει το ψυκτικό φορτίο της zone για τους μήνες που δίνονται.
        ''' </summary>
        ''' <param name="flat">Ο όροφος των υπολογισμών</param>
        ''' <param name="months">Οι μήνες των υπολογισμών</param>
        ''' <returns></returns>
        <Obsolete("Καταργήθηκε γιατί πλέον για να υπολογίσω ψυκτικά φορτία διαμερίσματος απαιτώ να έχουν προϋπολογιστεί τα ψυκτικά φορτία των δωματίων")>
        <System.Runtime.CompilerServices.Extension>
        Public Function CalculateCooling(flat As Elements.Flat, months As Integer()) As CalculationResult
            ' Instead of reading stored room results, this overload recomputes them for each month
            ' through GetRoomResults, then merges, scales and totals them like the
            ' CalculateCooling(flat, roomResults) overload. Its result is not passed through
            ' SavedTo.
            Dim multipliers = GetFlatComponentMultipliers(flat)
            ' Merge combines the rooms' tables for one month. months.Select is deferred, so the
            ' room calculations run only when the month tables are enumerated.
            Dim monthTables = months.Select(Function(m) MonthResultsTable.Merge(flat.GetRoomResults(m) _
                                                .ToArray) _
                                                .ApplyMultipliers(multipliers) _
                                                .AddTotals()
                                            )

            Return (New CalculationResult(flat, monthTables))

        End Function
        ''' <summary>
        ''' Υπολογίζει το ψυκτικό φορτίο της zone για ένα μήνα .
        ''' </summary>
        ''' <param name="flat">Ο όροφος των υπολογισμών</param>
        ''' <param name="month">Ο μήνας των υπολογισμών</param>
        ''' <returns></returns>
        <Obsolete("Καταργήθηκε γιατί πλέον για να υπολογίσω ψυκτικά φορτία διαμερίσματος απαιτώ να έχουν προϋπολογιστεί τα ψυκτικά φορτία των δωματίων")>
        <System.Runtime.CompilerServices.Extension>
        Public Function CalculateCooling(flat As Elements.Flat, month As Integer) As CalculationResult

            ' Single-month form of the overload above; the result holds exactly one month table.
            Dim monthResultTables = New List(Of MonthResultsTable)
            Dim multipliers = GetFlatComponentMultipliers(flat)

            'Τα ωριαία γενικών θερμικών κερδών του χώρου εξωτερικών, εσωτερικών και αέρα
            Dim hg As IEnumerable(Of MonthResultsTable) = flat.GetRoomResults(month)
            Dim hg_air As MonthResultsTable = MonthResultsTable.Merge(hg.ToArray)
            ' Scaling comes before totals here too, so AddTotals works on the already scaled
            ' table.
            monthResultTables.Add(hg_air.ApplyMultipliers(multipliers).AddTotals)

            Return New CalculationResult(flat, monthResultTables)

        End Function

        <Obsolete("Καταργήθηκε γιατί πλέον για να υπολογίσω ψυκτικά φορτία διαμερίσματος απαιτώ να έχουν προϋπολογιστεί τα ψυκτικά φορτία των δωματίων")>
        <System.Runtime.CompilerServices.Extension>
        Private Function GetRoomResults(flat As Elements.Flat, month As Integer) As IEnumerable(Of MonthResultsTable)

            ' The zone's air-conditioned rooms are resolved to Room objects through the project
            ' with GetRoom.
            Dim rooms = (From r In flat.GetAirConditionedRooms
                         Select flat.Project.GetRoom(r)).ToList

            ' Each room is recalculated without totals (withTotals False) and filtered to
            ' FlatResultsTableKeys, so the zone adds its own totals after merging. ToList forces
            ' every room calculation to run when this function is called.
            Return (From rr In rooms
                    Let roomResults As MonthResultsTable = CalculateCooling(rr, month, False)
                    Select roomResults) _
                .Select(Function(t) t.FilterComponents(Component.FlatResultsTableKeys)) _
                .ToList

        End Function

    End Module
End Namespace
