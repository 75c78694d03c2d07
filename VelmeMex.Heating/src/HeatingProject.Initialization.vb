' Prepares a loaded heating project for use by repairing its model data and restoring
' back-references. The private validators fill gaps in the model. They ensure a flat and an active
' flat exist, give unassigned elements a flat, keep heating rooms matched to the building's
' architectural rooms, and give radiators that lack a model or model table a default table. Other
' members set climate-dependent U limits, set the Project reference on settings, collections and
' element types, and build weather data for the location only when it is missing.
' ValidateElementsWithFlats copies Building.ActiveFlat, so it needs ValidateFlats to have run
' first, or unassigned elements would receive Nothing.
Imports System.ComponentModel
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Applications.SimpleLocalization
Imports VelmeMex.DataTypes
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.UI
Imports VelmeMex.TSystem.ComponentModel

Partial Public Class HeatingProject
    Inherits VelmeMex.Projects.Project

#Region "Definitions"

#Region "Shadows"

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Επιστρέφει True αν υπάρχει ορισμένη τοποθεσία
    ''' </summary>
    Private Function IsCorrectLocation() As Boolean
        ' A latitude of exactly zero is treated as having no location. The user sees a critical
        ' message with steps for choosing a location, the message title shows the project code,
        ' and the caller receives False.
        If Me.Location.Latitude = 0 Then
            Dim Str As String = String.Format("Από την Εκδοση 22.4.6 και μεταγενέστερη του HeatingDesign{0}απαιτείται ο ορισμός της  Τοποθεσίας{1}{2}Το διορθώνεται ως εξής :{3}{4}1. Ανοίξτε το Εργο {5}2. Πηγαίνετε στα 'Γενικά στοιχεία/Κλιματικά δεδομένα'{6}3. Επιλέξτε μια νέα Τοποθεσία{7}4. Σώστε τις αλλαγές", vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine)
            Dim StrEn As String = String.Format("From Release 22.4.6 and later of HeatingDesign{0}definition of 'Location' is required{1}{2}You correct as follows :{3}{4}1. Open the project {5}2. Goto 'General/Climate data'{6}3. Select a new location{7}4. Save changes", vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine, vbNewLine)
            MsgBox(L(StrEn, Str), MsgBoxStyle.Critical, String.Format("Δεν έχει οριστεί τοποθεσία στο Έργο : {0}", Me.Code))
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub CreateWeatherFileIfNeccessary()
        ' Weather data is built only when the location has no outside-air values yet, so repeated
        ' calls leave existing data untouched.
        If Not Me.Location.ToAir.Any Then
            Dim ErrorMesssage As String = ""
            ' The daily outside-air profile must succeed first, because the SHGF and solar-air
            ' temperature steps run only after it. On failure, the text returned through the ByRef
            ' argument is shown and nothing else is created.
            If Me.Location.CreateDailyOutsideAirProfile(ErrorMesssage) Then
                Me.Location.CreateOneLocationSHGFs()
                Me.Location.CreateSolarAirTemperatures()
            Else
                MsgBox(ErrorMesssage, MsgBoxStyle.Critical, "HeatingProjectCreateWeatherFileIfNeccessary()")
            End If
        End If
    End Sub

    Private Sub ValidateFlats()

        ' An empty building gets one flat from FlatManager.AddFlat, which guarantees that
        ' Flats.First below cannot fail on an empty list.
        If Not Building.Flats.Any Then
            Dim FlatManager As New FlatManager(Me)
            Dim NewFlat = FlatManager.AddFlat
            Building.Flats.Add(NewFlat)
        End If

        ' If no flat is active, the first flat in the list becomes the active one.
        If Building.ActiveFlat Is Nothing Then
            Building.ActiveFlat = Building.Flats.First
        End If

    End Sub


    ''' <summary>
    ''' Συμπληρώνει το Διαμέρισμα στοιχείων χωρίς Διαμέρισμα
    ''' </summary>
    Private Sub ValidateElementsWithFlats()
        ' The filtered list is copied with ToList before any assignment, so setting Flat does not
        ' change the Where filter while it is being enumerated. Elements that already have a flat
        ' keep it.
        Dim elements As List(Of Architectural.Elements.IBelongsToFlat) = Building.Elements.OfType(Of Architectural.Elements.IBelongsToFlat).Where(Function(e) e.Flat Is Nothing).ToList
        elements.ForEach(Sub(e) e.Flat = Building.ActiveFlat)
    End Sub

    Private Sub ValidateRooms()
        ' Orphans are removed before missing rooms are added. Afterwards, no heating room lacks an
        ' architectural room, and every architectural room has at least one heating room.
        DeleteOrphanHeatingRooms()
        AddMissingHeatingRooms()
    End Sub

    Private Sub DeleteOrphanHeatingRooms()

        ' The orphans are copied into a list first, so Rooms can be changed inside the loop
        ' without breaking the enumeration.
        Dim RemovedRooms = Rooms.Where(Function(r) r.ArchRoom Is Nothing).ToList
        For Each r In RemovedRooms
            Rooms.Remove(r)
        Next

    End Sub

    Private Sub AddMissingHeatingRooms()
        For Each ArchRoom In Building.Rooms
            ' Rooms are matched by reference with Is, so a heating room pairs only with the exact
            ' architectural room instance it was built from.
            Dim HeatingRoom = Rooms.FirstOrDefault(Function(r) r.ArchRoom Is ArchRoom)
            If HeatingRoom Is Nothing Then
                HeatingRoom = New Room(ArchRoom, Me)
                Rooms.Add(HeatingRoom)
            End If
        Next
    End Sub

    Private Sub ValidateElementsWithoutModel()

        ' A radiator counts as incomplete if either Model or ModelTable is Nothing. Only
        ' ModelTable is replaced with DefaultRadiatorTable, and Model is left as it is.
        Dim RadiatorsWithoutModel = Building.Elements.OfType(Of Elements.Radiator).Where(Function(r) r.Model Is Nothing OrElse r.ModelTable Is Nothing).ToList

        If RadiatorsWithoutModel.Any Then
            RadiatorsWithoutModel.ForEach(Sub(r) r.ModelTable = Me.DefaultRadiatorTable)
        End If

    End Sub

    ''' <summary> Αρχικοποίηση των τιμών Ανά Κατηγορία Δομικών Στοιχείων για κάθε Κλιματική Ζώνη. </summary>
    Private Sub InitializeUmaxValues()
        ' With no climate zone, the existing Umax values stay unchanged. Otherwise, each
        ' construction type and opening type takes its limit from the zone, looked up by its own
        ' UmaxCategory.
        If Me.ClimateZone IsNot Nothing Then
            Me._Building.ConstructionTypes.ToList.ForEach(Sub(ct) ct.Umax = Me.ClimateZone.GetConstructionTypeUMax(ct.UmaxCategory, Me))
            Me._Building.OpeningTypes.ToList.ForEach(Sub(ot) ot.UMax = Me.ClimateZone.GetOpeningTypeUMax(ot.UmaxCategory, Me))
        End If
    End Sub


    ''' <summary>
    ''' Ορίζει την αναφορά προς το έργο
    ''' </summary>
    Private Sub InitializeProjectReferences()

        ' Every object that holds a Project reference is pointed back at this instance. This
        ' covers settings, schedules, shadings, rooms, flats, routes, risers and each element type
        ' below.
        HeatingSettings.Project = Me
        CoolingSettings.Project = Me
        PipeSettings.Project = Me
        RadiatorSettings.Project = Me
        Me._Schedules.ToList.ForEach(Sub(s) s.Project = Me)
        Me._LocalShadings.ToList.ForEach(Sub(s) s.Project = Me)
        Me._Rooms.ToList.ForEach(Sub(r) r.Project = Me)

        For Each flat As Elements.Flat In Building.Flats.Cast(Of Elements.Flat)
            flat.Project = Me
        Next

        'PIPING
        PipeRoutes.ToList.ForEach(Sub(r) r.Project = Me)
        RiserColumns.ToList.ForEach(Sub(r) r.Project = Me)
        Building.Elements.OfType(Of Elements.IHasProjectReference).ToList.ForEach(Sub(e) e.Project = Me)
        ' Each accessory in each accessory list of a pipe-connectable element also receives the
        ' project reference.
        For Each e As Piping.Elements.IPipeConnectableWithAccessories In Building.Elements.GetItems(Function(item) TypeOf item Is Piping.Elements.IPipeConnectableWithAccessories, "", ListSortDirection.Ascending)
            For Each l As Piping.Products.ElementAccessories.PipeAccessoryCollection In e.ListsWithAccessories
                For Each a In l
                    a.Project = Me
                Next
            Next
        Next

        'HEATING
        For Each e As HeatEmitter In Building.Elements.GetItems(Function(item) TypeOf item Is HeatEmitter, "", ListSortDirection.Ascending)
            e.Project = Me
            ' Radiators hold a kit accessory and a thermostatic head, and each of these carries
            ' its own project reference.
            Dim radiator = TryCast(e, Elements.Radiator)
            If radiator IsNot Nothing Then
                radiator.KitAccessory.Project = Me
                radiator.ThermostaticHead.Project = Me
            End If
        Next
        For Each e As HeatGenerator In Building.Elements.GetItems(Function(item) TypeOf item Is HeatGenerator, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        For Each e As Piping.Elements.Manifold In Building.Elements.GetItems(Function(item) TypeOf item Is Piping.Elements.Manifold, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        For Each e As AirDiffuser In Building.Elements.GetItems(Function(item) TypeOf item Is AirDiffuser, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        For Each e As HeatRecoveryVentilator In Building.Elements.GetItems(Function(item) TypeOf item Is HeatRecoveryVentilator, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        For Each e As DXAirConditioner In Building.Elements.GetItems(Function(item) TypeOf item Is DXAirConditioner, "", ListSortDirection.Ascending)
            e.Project = Me
        Next

        For Each e As Piping.Elements.PipeFitting In Building.Elements.GetItems(Function(item) TypeOf item Is Piping.Elements.PipeFitting, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        ' For connection pipes, this loop sets only the inlet and outlet accessories.
        For Each e As Elements.ConnectionPipe In Building.Elements.GetItems(Function(item) TypeOf item Is Elements.ConnectionPipe, "", ListSortDirection.Ascending)
            For Each a In e.InletAccessories
                a.Project = Me
            Next
            For Each a In e.OutletAccessories
                a.Project = Me
            Next
        Next
        For Each e As Piping.Elements.Pump In Building.Elements.GetItems(Function(item) TypeOf item Is Piping.Elements.Pump, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        For Each pipeConnectable As Piping.Elements.IPipeConnectableWithAccessories In Building.Elements.GetItems(Function(item) TypeOf item Is Piping.Elements.IPipeConnectableWithAccessories, "", ListSortDirection.Ascending)
            For Each l As Piping.Products.ElementAccessories.PipeAccessoryCollection In pipeConnectable.ListsWithAccessories
                For Each a In l
                    a.Project = Me
                Next
            Next
        Next
        For Each e As Elements.UFHSlab In Building.Elements.GetItems(Function(item) TypeOf item Is Elements.UFHSlab, "", ListSortDirection.Ascending)
            e.Project = Me
        Next
        Building.Elements.OfType(Of BufferTank).ToList.ForEach(Sub(e) e.Project = Me)

    End Sub


    ''' <summary>
    ''' Αρχικοποιεί τις ημερομηνίες του έργου την τρέχουσα.
    ''' </summary>
    Public Sub SetCurrentDates()
        ' Each stamp reads Date.Now separately, so the values can differ slightly. The revision
        ' date is written through the Value of _RevisionDate, and every floor's created and
        ' modified history is reset to the current time.
        CreationDate = Date.Now
        Me._RevisionDate.Value = Date.Now
        ReportSettings.CustomDate = Date.Now
        For Each Floor In Me.Building.Floors
            Floor.ModificationHistory.Created = Date.Now
            Floor.ModificationHistory.Modified = Date.Now
        Next
    End Sub


#End Region

End Class
