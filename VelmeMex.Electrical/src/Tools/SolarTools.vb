' Builds and drives a ribbon group for picking the solar date and time of the building's project,
' and for toggling and colouring solar shadings. The month, day, day-of-year and hour combos are
' kept in step with each other: any change to one recomputes the others through SolarDate and
' refreshes the altitude, azimuth and sunrise/sunset labels. Settings are not written directly;
' each change to SolarSettings is raised as a ModifyProperty command through UndoableCommand.
' Every visible tool change is reported through UpdateVisualizedToolset, and each handled action
' ends by asking for the solar path and PV array symbols to be resketched. RibbonTools must be
' read before any handler runs, because every tool lookup searches the cached group it creates.
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VelmeMex.Physics
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets
Namespace Tools
    Public Class SolarTools
        ''' <summary>
        ''' Built lazily on the first read of RibbonTools and never rebuilt; the Combo*, label,
        ''' StateButtonSketchShadings and ShadeColorPicker lookups all search this group's Tools, so
        ''' they fail while it is still Nothing.
        ''' </summary>
        Private _ribbonTools As RibbonGroup
        Private project As ElectricalProject

        ''' <summary>
        ''' Raised after a tool's value, caption or items change. DeleteExisting is passed as True
        ''' only after a combo's Items list has been replaced (day and hour combos), and as False
        ''' when only a value or caption changed.
        ''' </summary>
        Friend Event UpdateVisualizedToolset(ByVal toolElement As Object, ByVal DeleteExisting As Boolean)
        ''' <summary>
        ''' Carries the solar path, if any, plus every PV array symbol, so subscribers can redraw
        ''' them for the new sun position.
        ''' </summary>
        Friend Event Resketch(elements As List(Of Element))
        ''' <summary>
        ''' Carries a ModifyProperty command on the building's SolarSettings; this class never
        ''' assigns those settings itself.
        ''' </summary>
        Friend Event UndoableCommand(c As Command)

        Friend Sub New(project As ElectricalProject)
            Me.project = project
        End Sub

        ''' <summary>
        ''' Produces items 1..DaysInMonth(month), each with the day number as both value and
        ''' caption.
        ''' </summary>
        Private Function GetComboDayItemsForMonth(month As Integer) As List(Of ComboboxItem)
            Return Enumerable.Range(1, SolarDate.DaysInMonth(month)).ToList.
                Select(Function(d) New ComboboxItem(d, d.ToString, "")).ToList
        End Function

        ''' <summary>
        ''' Hour stops come from a SolarDate for the given day of year at the building's location;
        ''' the 15:00 time and the "greek" argument only seed that object before
        ''' GetHourIntervalSolarStops is read. Each stop string is both the item value and its
        ''' caption, which GetClosestHour and GetPreviousHour rely on.
        ''' </summary>
        Private Function GetComboHourItemsForSolarDay(solarday As Integer) As List(Of ComboboxItem)
            Return SolarDate.FromDayOfYear(solarday, project.Building.Latitude, project.Building.Longitude, project.Building.RefLongitude, 15, 0, "greek").GetHourIntervalSolarStops.
                Select(Function(h) New ComboboxItem(h, h, "")).ToList
        End Function

        Public ReadOnly Property RibbonTools As List(Of RibbonGroup)
            Get
                ' The group is built once and cached; later reads return a new one-element list
                ' that wraps the same cached group.
                If _ribbonTools Is Nothing Then _ribbonTools = GetRibbonTools()
                Return New List(Of RibbonGroup) From {_ribbonTools}
            End Get
        End Property

        Private Function GetRibbonTools() As RibbonGroup

            ' Seeds all controls from the stored SolarSettings (day of year, hour and minute) plus
            ' the building's coordinates, so the ribbon opens on the saved sun position.
            Dim solardate = Global.VelmeMex.Physics.SolarDate.FromDayOfYear(project.Building.SolarSettings.DayOfYear, project.Building.Latitude, project.Building.Longitude, project.Building.RefLongitude, project.Building.SolarSettings.SolarHour, project.Building.SolarSettings.SolarMinute, Application.Current.Language)
            Dim rg As New RibbonGroup("GroupSolarTools", SimpleLocalization.L("Solar tools", "Ηλιακά εργαλεία"))

            rg.AddTool(New Label("LabelLocationInfo", solardate.LatitudeShortLabel, solardate.LatitudeLabel))
            rg.Tools.Add(New Button("PrevDayOfYear", "", SimpleLocalization.L("Previous day of year", "Προηγούμενη μέρα του έτους"), "Common\arrow_state_blue_left.png", "", Tool.ToolSize.MediumItemSmallImage, "DayOfYear", True, True))
            ' The day-of-year combo always lists 1..365; it shares the "DayOfYear" button group
            ' with the two arrow buttons around it.
            Dim comboDayOfYear = New Combobox("ComboDayOfYear", Combobox.ComboboxStyle.DropDownList, Enumerable.Range(1, 365).ToList.Select(Function(d) New ComboboxItem(d, d.ToString, "")).ToList, 50) With {.Value = project.Building.SolarSettings.DayOfYear, .ButtonGroup = "DayOfYear", .Tooltip = SimpleLocalization.L("# day of the year", "# ημέρα του έτους")}
            rg.Tools.Add(comboDayOfYear)
            rg.Tools.Add(New Button("NextDayOfYear", "", SimpleLocalization.L("Next day of year", "Επόμενη μέρα του έτους"), "Common\arrow_state_blue_right.png", "", Tool.ToolSize.MediumItemSmallImage, "DayOfYear", True, True))
            rg.Tools.Add(New StateButton("CheckDrawShadings", "", SimpleLocalization.L("Sketch shadings", "Σχεδίασε σκιάσεις"), "Architectural\panel_shade_16.png", "Architectural\panel_shade_16.png", Tool.ToolSize.MediumItem, "", Nothing, False) With {.Checked = project.Building.SolarSettings.SketchSolarShadings, .ButtonGroup = "Shade"})
            rg.Tools.Add(New PopupColorPicker("ShadeColor", "", SimpleLocalization.L("Shade color", "Χρώμα σκιάς"), "", "", "", project.Building.SolarSettings.ShadeColor) With {.ButtonGroup = "Shade"})

            rg.Tools.Add(New Button("PrevMonth", "", SimpleLocalization.L("Previous month", "Προηγούμενος μήνας"), "Common\arrow_state_blue_left.png", "", Tool.ToolSize.MediumItem, "", True, True))
            rg.Tools.Add(New Button("PrevDay", "", SimpleLocalization.L("Previous day", "Προηγούμενη μέρα"), "Common\arrow_state_blue_left.png", "", Tool.ToolSize.MediumItem, "", True, True))
            rg.Tools.Add(New Button("PrevHour", "", SimpleLocalization.L("Previous hour", "Προηγούμενη ώρα"), "Common\arrow_state_blue_left.png", "", Tool.ToolSize.MediumItem, "", True, True))

            ' Picks the Greek enum value when the application language is "greek" in any letter
            ' case, and English for any other language; it is used only for month names.
            Dim language As Localization.Languages = CInt(IIf(Application.Current.Language.ToLowerInvariant = "greek", Localization.Languages.Greek, Localization.Languages.English))
            ' Month values are 1..12 and captions are localized month names; GetMonth reads the
            ' value, not the caption.
            Dim comboMonth As New Combobox("ComboMonth", Combobox.ComboboxStyle.DropDownList, Enumerable.Range(1, 12).ToList.Select(Function(m) New ComboboxItem(m, Localization.Base.GetMonthName(m, language), "")).ToList, 80) With {.Value = solardate.Month, .Tooltip = SimpleLocalization.L("Month", "Μήνας")}
            rg.Tools.Add(comboMonth)
            Dim comboDay As New Combobox("ComboDay", Combobox.ComboboxStyle.DropDownList, GetComboDayItemsForMonth(solardate.Month), 80) With {.Value = solardate.Day, .Tooltip = SimpleLocalization.L("Day", "Ημέρα")}
            rg.Tools.Add(comboDay)
            ' The hour list depends on the current day of year, so it is rebuilt whenever the day
            ' changes (see ResetHourAfterDayChange).
            Dim comboHour As New Combobox("ComboHour", Combobox.ComboboxStyle.DropDownList, GetComboHourItemsForSolarDay(solardate.DayOfYear), 80) With {.Value = solardate.Time, .Tooltip = SimpleLocalization.L("Hour", "Ώρα")}
            rg.Tools.Add(comboHour)

            rg.Tools.Add(New Button("NextMonth", "", SimpleLocalization.L("Next month", "Επόμενος μήνας"), "Common\arrow_state_blue_right.png", "", Tool.ToolSize.MediumItem, "", True, True))
            rg.Tools.Add(New Button("NextDay", "", SimpleLocalization.L("Next day", "Επόμενη μέρα"), "Common\arrow_state_blue_right.png", "", Tool.ToolSize.MediumItem, "", True, True))
            rg.Tools.Add(New Button("NextHour", "", SimpleLocalization.L("Next hour", "Επόμενη ώρα"), "Common\arrow_state_blue_right.png", "", Tool.ToolSize.MediumItem, "", True, True))

            ' IsFirstInGroup starts the read-only result labels as their own block;
            ' UpdateLabelTexts rewrites these three by key after every date or hour change.
            rg.AddTool(New Label("LabelAltitude", solardate.AltitudeShortLabel, solardate.AltitudeLabel) With {.IsFirstInGroup = True})
            rg.AddTool(New Label("LabelAzimuth", solardate.AzimuthShortLabel, solardate.AzimuthLabel))
            rg.AddTool(New Label("LabelSunriseSunset", solardate.SunriseToSunsetShortInfo, solardate.SunriseToSunsetInfo))

            Return rg

        End Function

        ''' <summary>
        ''' Routes a combo change by the sending combo's key; the key must be one of the four
        ''' registered here, otherwise the dictionary lookup throws. The lambdas read the value from
        ''' the captured e, and the hour combo is passed on as a string while the others are
        ''' converted to Integer.
        ''' </summary>
        Private Sub ComboValueChanged(e As ToolStateChangedEventArgs)
            Dim dict As New Dictionary(Of String, Action(Of ToolStateChangedEventArgs))
            dict.Add("ComboMonth", Sub(a) SetMonth(GetComboValue(e)))
            dict.Add("ComboDay", Sub(a) SetDay(GetComboValue(e)))
            dict.Add("ComboDayOfYear", Sub(a) SetDayOfYear(GetComboValue(e)))
            dict.Add("ComboHour", Sub(a) SetHour(GetComboValueString(e)))
            dict.Item(GetCombo(e).Key).Invoke(e)
        End Sub

        ''' <summary>
        ''' Handles the arrow buttons by command name. Each setter is called with its update flag
        ''' set, so the matching combo is moved to the new value before the dependent combos follow.
        ''' Unknown commands do nothing and trigger no resketch.
        ''' </summary>
        Public Sub Action(cmd As String)

            Dim dict As New Dictionary(Of String, Action)
            dict.Add("PrevMonth", Sub() SetMonth(GetPreviousMonth(), updateComboMonth:=True))
            dict.Add("NextMonth", Sub() SetMonth(GetNextMonth(), updateComboMonth:=True))
            dict.Add("PrevDay", Sub() SetDay(GetPreviousDay(), updateComboDay:=True))
            dict.Add("NextDay", Sub() SetDay(GetNextDay(), updateComboDay:=True))
            dict.Add("PrevDayOfYear", Sub() SetDayOfYear(GetPreviousDayOfYear(), updateComboDayOfYear:=True))
            dict.Add("NextDayOfYear", Sub() SetDayOfYear(GetNextDayOfYear(), updateComboDayOfYear:=True))
            dict.Add("PrevHour", Sub() SetHour(GetPreviousHour(), updateComboHour:=True))
            dict.Add("NextHour", Sub() SetHour(GetNextHour(), updateComboHour:=True))

            If dict.ContainsKey(cmd) Then
                dict.Item(cmd).Invoke()
                ResketchSolarElements()
            End If

        End Sub

        ''' <summary>
        ''' The ribbon button is mirrored from the sender's checked state, while the command stores
        ''' the negation of the current setting, so each toggle flips SketchSolarShadings once.
        ''' </summary>
        Private Sub ToggleSketchShadings(e As ToolStateChangedEventArgs)
            Dim t = CType(e.Sender, Infragistics.Win.UltraWinToolbars.StateButtonTool)
            StateButtonSketchShadings.Checked = t.Checked
            Dim c = Command.ModifyProperty(project.Building.SolarSettings, "SketchSolarShadings", Not project.Building.SolarSettings.SketchSolarShadings)
            RaiseEvent UndoableCommand(c)
        End Sub

        ''' <summary>
        ''' The picked colour goes both to the cached tool and, as an undoable command, to
        ''' SolarSettings.ShadeColor.
        ''' </summary>
        Private Sub SetShadeColor(e As ToolStateChangedEventArgs)
            Dim t = CType(e.Sender, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool)
            ShadeColorPicker.SelectedColor = t.SelectedColor
            Dim c = Command.ModifyProperty(project.Building.SolarSettings, "ShadeColor", t.SelectedColor)
            RaiseEvent UndoableCommand(c)
        End Sub


        ''' <summary>
        ''' Wraps around the fixed 365-day range: day 1 steps back to 365, and 365 steps forward to
        ''' 1 in GetNextDayOfYear.
        ''' </summary>
        Private Function GetPreviousDayOfYear() As Integer
            Dim v = GetDayOfYear() - 1
            If v < 1 Then v = 365
            Return v
        End Function
        Private Function GetNextDayOfYear() As Integer
            Dim v = GetDayOfYear() + 1
            If v > 365 Then v = 1
            Return v
        End Function

        ''' <summary>
        ''' Wraps within the current month only and never changes the month. For example, day 1
        ''' steps back to the month's last day as given by SolarDate.DaysInMonth, and the last day
        ''' steps forward to 1.
        ''' </summary>
        Private Function GetPreviousDay() As Integer
            Dim v = GetDay() - 1
            If v < 1 Then v = SolarDate.DaysInMonth(GetMonth)
            Return v
        End Function
        Private Function GetNextDay() As Integer
            Dim v = GetDay() + 1
            If v > SolarDate.DaysInMonth(GetMonth) Then v = 1
            Return v
        End Function

        ''' <summary>
        ''' Wraps 1 back to 12; GetNextMonth wraps 12 forward to 1.
        ''' </summary>
        Private Function GetPreviousMonth() As Integer
            Dim v = GetMonth() - 1
            If v < 1 Then v = 12
            Return v
        End Function
        Private Function GetNextMonth() As Integer
            Dim v = GetMonth() + 1
            If v > 12 Then v = 1
            Return v
        End Function

        ''' <summary>
        ''' Entry point for tool state changes. Combos are routed by type, while the state button
        ''' and colour picker are also checked by key. The resketch at the end runs for every
        ''' sender, including ones that matched no branch.
        ''' </summary>
        Public Sub UpdateMyToolset(e As ToolStateChangedEventArgs)
            If TypeOf e.Sender Is Infragistics.Win.UltraWinToolbars.ComboBoxTool Then
                ComboValueChanged(e)
            End If
            If TypeOf e.Sender Is Infragistics.Win.UltraWinToolbars.StateButtonTool Then
                If CType(e.Sender, Infragistics.Win.UltraWinToolbars.StateButtonTool).Key = "CheckDrawShadings" Then
                    ToggleSketchShadings(e)
                End If
            End If
            If TypeOf e.Sender Is Infragistics.Win.UltraWinToolbars.PopupColorPickerTool Then
                If CType(e.Sender, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool).Key = "ShadeColor" Then
                    SetShadeColor(e)
                End If
            End If

            ResketchSolarElements()
        End Sub
        Private ReadOnly Property StateButtonSketchShadings As StateButton
            Get
                ' Single requires exactly one tool with this key in the cached group;
                ' ShadeColorPicker and the Combo* properties follow the same rule.
                Return _ribbonTools.Tools.Single(Function(t) t.Key = "CheckDrawShadings")
            End Get
        End Property
        Private ReadOnly Property ShadeColorPicker As PopupColorPicker
            Get
                Return _ribbonTools.Tools.Single(Function(t) t.Key = "ShadeColor")
            End Get
        End Property
        ''' <summary>
        ''' Only the first SolarPath element gets its geometry recomputed for the new sun position
        ''' before it is sent; PV array symbols are sent unchanged for redraw. The event is skipped
        ''' when the building has neither.
        ''' </summary>
        Private Sub ResketchSolarElements()
            Dim elements As New List(Of Element)
            Dim solarpath = project.Building.Elements.OfType(Of SolarPath).FirstOrDefault
            If Not solarpath Is Nothing Then
                solarpath.UpdateGeometry()
                elements.Add(solarpath)
            End If
            elements.AddRange(project.Building.Elements.OfType(Of PVArray_Symbol).ToList)
            If elements.Any Then RaiseEvent Resketch(elements)
        End Sub

        ''' <summary>
        ''' Reads from the live toolbar combo that raised the event, not from the cached Combobox,
        ''' so it sees the value the user just picked.
        ''' </summary>
        Private Function GetComboValueString(e As ToolStateChangedEventArgs) As String
            Dim c = GetCombo(e)
            Return c.Value.ToString
        End Function
        Private Function GetComboValue(e As ToolStateChangedEventArgs) As Integer
            Dim c = GetCombo(e)
            Return CType(c.Value, Integer)
        End Function

        Private Function GetCombo(e As ToolStateChangedEventArgs) As Infragistics.Win.UltraWinToolbars.ComboBoxTool
            Return CType(e.Sender, Infragistics.Win.UltraWinToolbars.ComboBoxTool)
        End Function

        ''' <summary>
        ''' Finds a cached tool by key, such as one of the ControlName constants, and casts it to
        ''' Combobox.
        ''' </summary>
        Private Function GetCombo(comboName As String) As Combobox
            Return _ribbonTools.Tools.Single(Function(t) t.Key = comboName)
        End Function

        Private ReadOnly Property ComboMonth As Combobox
            Get
                Return _ribbonTools.Tools.Single(Function(t) t.Key = "ComboMonth")
            End Get
        End Property
        Private ReadOnly Property ComboDay As Combobox
            Get
                Return _ribbonTools.Tools.Single(Function(t) t.Key = "ComboDay")
            End Get
        End Property
        Private ReadOnly Property ComboDayOfYear As Combobox
            Get
                Return _ribbonTools.Tools.Single(Function(t) t.Key = "ComboDayOfYear")
            End Get
        End Property
        Private ReadOnly Property ComboHour As Combobox
            Get
                Return _ribbonTools.Tools.Single(Function(t) t.Key = "ComboHour")
            End Get
        End Property

        Private Function GetMonth() As Integer
            Return CInt(ComboMonth.Value)
        End Function
        ''' <summary>
        ''' Order matters. The day list is rebuilt for the new month before the day is clamped, and
        ''' the day of year is then derived from the clamped day; only after that is the hour list
        ''' rebuilt for the new day. With updateComboMonth False, as when the user picked the month,
        ''' the month combo already holds the value.
        ''' </summary>
        Private Sub SetMonth(month As Integer, Optional ByVal updateComboMonth As Boolean = False)

            If updateComboMonth Then
                ComboMonth.Value = month
                RaiseEvent UpdateVisualizedToolset(ComboMonth, False)
            End If
            ComboDay.Items = Enumerable.Range(1, SolarDate.DaysInMonth(month)).ToList.Select(Function(d) New ComboboxItem(d, d.ToString, "")).ToList
            ' Keeps the nearest valid day. For example, if day 31 was selected and the new month's
            ' list ends at 30, GetClosestDay returns 30.
            ComboDay.Value = GetClosestDay(ComboDay.Items, CInt(ComboDay.Value))
            RaiseEvent UpdateVisualizedToolset(ComboDay, True)
            Dim doy = SolarDate.FromMonthAndDay(month, GetDay()).DayOfYear
            ComboDayOfYear.Value = doy
            RaiseEvent UpdateVisualizedToolset(ComboDayOfYear, False)
            RaiseEvent UndoableCommand(Command.ModifyProperty(project.Building.SolarSettings, "DayOfYear", doy))

            ResetHourAfterDayChange()
            UpdateRibbonControls()
        End Sub

        ''' <summary>
        ''' The previous hour text is captured before Items is replaced, because the old value may
        ''' not exist among the new day's stops. It is then snapped to the nearest new stop.
        ''' </summary>
        Private Sub ResetHourAfterDayChange()
            Dim selectedhour As String = ComboHour.Value.ToString
            ComboHour.Items = GetComboHourItemsForSolarDay(GetDayOfYear())
            ComboHour.Value = GetClosestHour(ComboHour.Items, selectedhour)
            RaiseEvent UpdateVisualizedToolset(ComboHour, True)
        End Sub

        ''' <summary>
        ''' Compares stops by minutes of time of day. For example, with stops "06:00" and "07:00"
        ''' and a target of "06:40", the differences are 40 and 20, so "07:00" is returned. Ties
        ''' keep the earlier item because the comparison is strict, and an empty list throws at
        ''' items(0).
        ''' </summary>
        Private Function GetClosestHour(items As List(Of ComboboxItem), targetHour As String) As String
            Dim closestHour As String = items(0).Caption
            Dim minDifference As Long = Long.MaxValue
            For Each item In items
                Dim difference As Long = System.Math.Abs(DateDiff(DateInterval.Minute, GetHour(item.Caption), GetHour(targetHour)))
                If difference < minDifference Then
                    minDifference = difference
                    closestHour = item.Caption
                End If
            Next
            Return closestHour
        End Function
        ''' <summary>
        ''' Numeric nearest match on item values; ties keep the earlier item, and an empty list
        ''' throws at items(0).
        ''' </summary>
        Private Function GetClosestDay(items As List(Of ComboboxItem), targetDay As Integer) As Integer
            Dim closestDay As Integer = CInt(items(0).Value)
            Dim minDifference As Integer = Integer.MaxValue
            For Each item In items
                Dim difference = System.Math.Abs(CInt(item.Value) - targetDay)
                If difference < minDifference Then
                    minDifference = difference
                    closestDay = CInt(item.Value)
                End If
            Next
            Return closestDay
        End Function

        ''' <summary>
        ''' Expects "H:M" text with at least two colon-separated integer parts. For example, "13:30"
        ''' becomes 13:30 on a fixed calendar date, so only the time of day affects differences.
        ''' </summary>
        Private Function GetHour(hourMinute As String) As Date
            Dim hour = CInt(hourMinute.Split(":"c)(0))
            Dim minute = CInt(hourMinute.Split(":"c)(1))
            Dim t = New Date(2000, 1, 1, hour, minute, 0)
            Return t
        End Function

        Private Function GetDay() As Integer
            Return CInt(ComboDay.Value)
        End Function
        ''' <summary>
        ''' The month stays as it is. The day of year is recomputed from month and day, and the hour
        ''' list and labels follow. The explicit rebuild of ComboHour.Items here is repeated inside
        ''' ResetHourAfterDayChange, which also snaps the value.
        ''' </summary>
        Private Sub SetDay(day As Integer, Optional ByVal updateComboDay As Boolean = False)
            If updateComboDay Then
                ComboDay.Value = day
                RaiseEvent UpdateVisualizedToolset(ComboDay, False)
            End If
            Dim dayofyear = SolarDate.FromMonthAndDay(GetMonth, day).DayOfYear
            ComboDayOfYear.Value = dayofyear
            RaiseEvent UpdateVisualizedToolset(ComboDayOfYear, False)
            RaiseEvent UndoableCommand(Command.ModifyProperty(project.Building.SolarSettings, "DayOfYear", dayofyear))

            ComboHour.Items = GetComboHourItemsForSolarDay(GetDayOfYear())
            RaiseEvent UpdateVisualizedToolset(ComboHour, True)
            ResetHourAfterDayChange()
            UpdateRibbonControls()
        End Sub

        ''' <summary>
        ''' The current combo value must match exactly one item caption, or Single throws. From the
        ''' first stop it wraps to the last; GetNextHour wraps from the last stop to the first.
        ''' </summary>
        Private Function GetPreviousHour() As String
            Dim currenthour = ComboHour.Items.Single(Function(i) i.Caption = ComboHour.Value.ToString)
            Dim index = ComboHour.Items.IndexOf(currenthour)
            Dim newindex = index - 1
            If newindex < 0 Then
                newindex = ComboHour.Items.Count - 1
            End If
            Return ComboHour.Items.Item(newindex).Caption
        End Function
        Private Function GetNextHour() As String
            Dim currenthour = ComboHour.Items.Single(Function(i) i.Caption = ComboHour.Value.ToString)
            Dim index = ComboHour.Items.IndexOf(currenthour)
            Dim newindex = index + 1
            If newindex > ComboHour.Items.Count - 1 Then
                newindex = 0
            End If
            Return ComboHour.Items.Item(newindex).Caption
        End Function

        ''' <summary>
        ''' Only SolarTime is recorded. The day is unchanged, so the hour list stays and only the
        ''' labels are recomputed.
        ''' </summary>
        Private Sub SetHour(hour As String, Optional ByVal updateComboHour As Boolean = False)
            If updateComboHour Then
                ComboHour.Value = hour
                RaiseEvent UpdateVisualizedToolset(ComboHour, False)
            End If
            RaiseEvent UndoableCommand(Command.ModifyProperty(project.Building.SolarSettings, "SolarTime", hour))
            UpdateRibbonControls()
        End Sub

        Private Function GetDayOfYear() As Integer
            Return CInt(ComboDayOfYear.Value)
        End Function
        ''' <summary>
        ''' Month and day are derived from the day of year. Day items are rebuilt for that month
        ''' before the day value is set, so the value is present in the list. The hour list is then
        ''' snapped to the new day's stops.
        ''' </summary>
        Private Sub SetDayOfYear(dayOfYear As Integer, Optional ByVal updateComboDayOfYear As Boolean = False)
            If updateComboDayOfYear Then
                ComboDayOfYear.Value = dayOfYear
                RaiseEvent UpdateVisualizedToolset(ComboDayOfYear, False)
            End If

            RaiseEvent UndoableCommand(Command.ModifyProperty(project.Building.SolarSettings, "DayOfYear", dayOfYear))

            ' This SolarDate is built from the day of year alone and is used only for calendar
            ' fields (days in month, day, month), not for the sun's position.
            Dim solardate = Global.VelmeMex.Physics.SolarDate.FromDayOfYear(dayOfYear)

            ComboDay.Items = Enumerable.Range(1, solardate.DaysInThisMonth).ToList.Select(Function(d) New ComboboxItem(d, d.ToString, "")).ToList
            ComboDay.Value = SolarDate.FromDayOfYear(dayOfYear).Day
            RaiseEvent UpdateVisualizedToolset(ComboDay, True)

            ComboMonth.Value = SolarDate.FromDayOfYear(dayOfYear).Month
            RaiseEvent UpdateVisualizedToolset(ComboMonth, False)

            ResetHourAfterDayChange()
            UpdateRibbonControls()
        End Sub

        ''' <summary>
        ''' Currently refreshing the ribbon only means refreshing the computed labels.
        ''' </summary>
        Private Sub UpdateRibbonControls()
            UpdateLabelTexts()
        End Sub

        Private Sub UpdateLabelTexts()
            ' The hour combo value is split as "H:M" text in the same way as GetHour, so every
            ' hour stop caption must keep that shape.
            Dim hour = CInt(ComboHour.Value.ToString.Split(":"c)(0))
            Dim minute = CInt(ComboHour.Value.ToString.Split(":"c)(1))
            ' Unlike the hour-stop lookup, this uses the current application language, so the
            ' label texts follow the user's language.
            Dim solardate = Global.VelmeMex.Physics.SolarDate.FromDayOfYear(GetDayOfYear, project.Building.Latitude, project.Building.Longitude, project.Building.RefLongitude, hour, minute, Application.Current.Language)

            Dim altitude = _ribbonTools.Tools.Single(Function(o) o.Key = "LabelAltitude")
            altitude.Caption = solardate.AltitudeShortLabel
            altitude.Tooltip = solardate.AltitudeLabel
            RaiseEvent UpdateVisualizedToolset(altitude, False)

            Dim azimuth = _ribbonTools.Tools.Single(Function(o) o.Key = "LabelAzimuth")
            azimuth.Caption = solardate.AzimuthShortLabel
            azimuth.Tooltip = solardate.AzimuthLabel
            RaiseEvent UpdateVisualizedToolset(azimuth, False)

            Dim sunrisesunset = _ribbonTools.Tools.Single(Function(o) o.Key = "LabelSunriseSunset")
            sunrisesunset.Caption = solardate.SunriseToSunsetShortInfo
            sunrisesunset.Tooltip = solardate.SunriseToSunsetInfo
            RaiseEvent UpdateVisualizedToolset(sunrisesunset, False)
        End Sub

        ''' <summary>
        ''' Holds the tool keys as constants for callers outside this class. CheckSketchShadings
        ''' maps to "CheckDrawShadings", the key actually given to the state button.
        ''' </summary>
        Public Class ControlName
            Public Const ComboMonth As String = "ComboMonth"

            Public Const ComboDay As String = "ComboDay"

            Public Const ComboDayOfYear As String = "ComboDayOfYear"

            Public Const ComboHour As String = "ComboHour"

            Public Const PrevMonth As String = "PrevMonth"
            Public Const NextMonth As String = "NextMonth"
            Public Const PrevDay As String = "PrevDay"
            Public Const NextDay As String = "NextDay"
            Public Const PrevHour As String = "PrevHour"
            Public Const NextHour As String = "NextHour"
            Public Const PrevDayOfYear As String = "PrevDayOfYear"
            Public Const NextDayOfYear As String = "NextDayOfYear"

            Public Const LabelLocationInfo As String = "LabelLocationInfo"
            ''' <summary>
            ''' No tool with this key is created in GetRibbonTools.
            ''' </summary>
            Public Const LabelSolarTimes As String = "LabelSolarTimes"

            Public Const LabelAltitude As String = "LabelAltitude"
            Public Const LabelAzimuth As String = "LabelAzimuth"
            Public Const LabelSunriseSunset As String = "LabelSunriseSunset"
            Public Const CheckSketchShadings As String = "CheckDrawShadings"
            Public Const ShadeColor As String = "ShadeColor"

        End Class

    End Class

End Namespace
