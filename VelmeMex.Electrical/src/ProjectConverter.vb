' Converts one project stored in the old electrical database tables held in the base class's
' ProjectData into a new ElectricalProject file. ExportProject validates the database with
' CheckDBToConvert, saves an empty project, then FillProject runs a fixed sequence of Add steps
' over the Projects, Levels, ProjectRooms, FortiaKinds, ProjectProtocols, Pinakes and Fortia
' tables. The steps share state through the _im dictionaries, which map old integer IDs to the
' newly built floors, rooms, nodes and circuits so later steps can link to earlier results. Panels
' are built depth-first from the root, and each panel's feeders and busbars are filled after its
' child panels exist. Legacy cable IDs and material codes are rewritten to current library entries
' along the way.
Imports VelmeMex.Applications.Application
Imports VelmeMex.Data
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Products
Imports VelmeMex.FileSystem
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Models
Imports VelmeMex.Products
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports VelmeMex.Units

''' <summary>
''' Per-conversion maps live in instance fields, so one instance converts one project at a time;
''' each Add step recreates the map it owns before filling it.
''' </summary>
Public Class ProjectConverter : Inherits Projects.ProjectConverterBase

    ''' <summary>
    ''' Old LevelID to the new Floor, filled by AddLevels and read by AddSubPinakes_Recursevily to
    ''' place each panel; a LevelID not in the map leaves the panel without a floor.
    ''' </summary>
    Private _imLevels As Dictionary(Of Integer, Architectural.Elements.Floor)
    ''' <summary>
    ''' Old RoomID to the new Room; key -1 holds a placeholder room that AddRooms creates but does
    ''' not add to the building.
    ''' </summary>
    Private _imRooms As Dictionary(Of Integer, Architectural.Elements.Room)
    ''' <summary>
    ''' Old PanelID to the created node, panel or transformer; filled with Add, so a repeated
    ''' PanelID raises an exception.
    ''' </summary>
    Private _imPinakes As Dictionary(Of Integer, DistributionNode)
    ''' <summary>
    ''' Recreated empty at the start of AddFortiaKinds; PopulatePinakasWithCircuits looks each
    ''' feeder's FORTIO_KIND_ID up in it to override the default criticality.
    ''' </summary>
    Private _imFortiaKinds As Dictionary(Of Integer, LoadCriticality)
    ''' <summary>
    ''' Outer key is the old PanelID, inner key the old CircuitID; inner key 0 holds the panel's
    ''' incomer circuit. An inner map is created for every panel row visited, including rows whose
    ''' node type is skipped.
    ''' </summary>
    Private _imCircuits As Dictionary(Of Integer, Dictionary(Of Integer, Circuit))

    ''' <summary>
    ''' Appended to generated file names with no separator added.
    ''' </summary>
    Private _FileExt As String

    ''' <summary>
    ''' dbFile goes to the base class; the extension is kept for the file names built in
    ''' ExportProject.
    ''' </summary>
    Public Sub New(ByVal dbFile As String, NewFileExtention As String)
        MyBase.New(dbFile)
        _FileExt = NewFileExtention
    End Sub

    ''' <summary>
    ''' Column that identifies a project row in the Projects table; ExportProject and AddEngineers
    ''' filter with it, while AddBase, AddSettings and AddPinakes write ITEM_NO directly, so
    ''' changing this value alone does not move those filters.
    ''' </summary>
    Public Overrides ReadOnly Property ProjectIDField As String
        Get
            Return "ITEM_NO"
        End Get
    End Property

    ''' <summary>
    ''' Lowest database version accepted: CheckDBToConvert compares only Major and Minor against it,
    ''' so 12.9 is refused while 13.0 and 14.2 pass.
    ''' </summary>
    Public Overrides ReadOnly Property SUPPORTED_VERSION As System.Version
        Get
            Return New System.Version(13, 0, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' The checks run in order and the first failing one decides the result; a database passing all
    ''' of them returns NoError.
    ''' </summary>
    Public Overrides Function CheckDBToConvert() As Projects.ProjectConversionError

        ' A missing or empty VERSION table is reported as a different application rather than as
        ' an old version.
        If Not ProjectData.Tables.Contains("VERSION") OrElse ProjectData.Tables("VERSION").Rows.Count = 0 Then Return Projects.ProjectConversionError.WrongApplication

        ' Only the first VERSION row is consulted.
        Dim verRow = ProjectData.Tables("VERSION").Rows(0)

        ' APPLICATION_ID must be either 1 or the Id of the running application; any other value is
        ' rejected.
        If CInt(verRow("APPLICATION_ID")) <> 1 AndAlso CInt(verRow("APPLICATION_ID")) <> VelmeMex.Applications.Application.Current.Id Then Return Projects.ProjectConversionError.WrongApplication

        ' Build and revision are forced to 0 so that only Major.Minor take part in the comparison.
        Dim tmpVersion As New System.Version(CInt(verRow("Major")), CInt(verRow("Minor")), 0, 0)

        If tmpVersion < SUPPORTED_VERSION Then
            Return Projects.ProjectConversionError.NotSupportedVersion
        End If

        Return Projects.ProjectConversionError.NoError
    End Function

    ''' <summary>
    ''' Builds a tag for making file names unique, in the form Date Y-M-D  Time h-m-s with no zero
    ''' padding, so month 3 appears as 3. LowerDashes swaps the dashes for underscores but keeps the
    ''' words and the two spaces before Time.
    ''' </summary>
    Private Overloads Function TimeStamp(Optional LowerDashes As Boolean = False) As String
        Dim Separator As String = "-"
        If LowerDashes Then Separator = "_"
        Return "Date " & Year(Now) & Separator &
                                    Month(Now) & Separator &
                                    Microsoft.VisualBasic.DateAndTime.Day(Now) & "  Time " &
                                    Hour(Now) & Separator &
                                    Minute(Now) & Separator &
                                    Second(Now)
    End Function

    ''' <summary>
    ''' Returns the filled, saved and unlocked project. The file is written twice: once empty to
    ''' confirm the target can be created, then again after FillProject. A failed validation throws
    ''' ProjectConversionException carrying the code from CheckDBToConvert.
    ''' </summary>
    Public Overrides Function ExportProject(exportFolder As String, projectID As Integer) As Projects.Project

        Dim errorMessage = CheckDBToConvert()

        If errorMessage <> Projects.ProjectConversionError.NoError Then Throw (New Projects.ProjectConversionException("ERROR converting project", errorMessage))

        ' The conversion note is appended to the COMMENT value of the source row itself, and
        ' AddBase later reads that same column, so the note ends up in the project comments.
        Dim row As DataRow = GetDataRow(ProjectData.Tables("Projects"), ProjectIDField & " = " & projectID, False)
        row("COMMENT") = row("COMMENT").ToString & vbNewLine & "Was converted from: " & DBFile & " at: " & Date.Now.ToString

        Dim locStrings As New LocalizedStrings("Electrical\Project_" & VelmeMex.Localization.Base.LanguageName(0))

        ' The project starts with the HD384 standard; PROJNAME gives the initial name, which
        ' AddBase later replaces with PROJECTNO.
        Dim project As New ElectricalProject(row("PROJNAME").ToString, ElectricalStandard.HD384, "") With {
            .Code = row("PROJECTNO").ToString,
            .Description = row("PROJNAME").ToString,
            .Comments = row("COMMENT").ToString
        }

        ' Name pattern is Code_Description plus the extension, each part passed through
        ' RemoveBadCharactersFromFileName.
        Dim fileName As String = System.IO.Path.Combine(exportFolder, RemoveBadCharactersFromFileName(project.Code) & "_" & RemoveBadCharactersFromFileName(project.Description) & _FileExt)

        ' When that file already exists, the underscore timestamp is inserted before the extension
        ' rather than overwriting the file.
        If System.IO.File.Exists(fileName) Then fileName = System.IO.Path.Combine(exportFolder, RemoveBadCharactersFromFileName(project.Code) & "_" & RemoveBadCharactersFromFileName(project.Description) & "_" & TimeStamp(True) & _FileExt)

        Dim resSave As Projects.Project.SaveProjectResult

        ' The first save creates the file; any result other than Done aborts with
        ' CannotCreateNewProject before any data is read.
        resSave = project.Save(fileName)

        If resSave <> Projects.Project.SaveProjectResult.Done Then
            Throw New Projects.ProjectConversionException("ERROR creating new project: " & resSave.ToString, Projects.ProjectConversionError.CannotCreateNewProject)
        End If

        ' Passed ByRef through FillProject and appended to the comments after filling.
        Dim errorMsg As String = ""
        Try 'Fill project With data

            ' Every Add step runs inside this Try, so an exception from any of them is replaced by
            ' a ProjectConversionException with CannotCreateNewProject, and the empty file saved
            ' above stays on disk.
            FillProject(project, projectID, errorMsg)

            project.Comments &= vbNewLine & errorMsg


            ' The second save stores the filled content under the same file name.
            project.Save(fileName)

            ' Unlock is reached only after the second save; an exception skips it.
            project.Unlock()

            Return project

        Catch ex As Exception
            ' The original exception is not attached, so callers only receive the error code.
            Throw (New Projects.ProjectConversionException("ERROR converting project", Projects.ProjectConversionError.CannotCreateNewProject))
        End Try


    End Function

    ''' <summary>
    ''' Order matters: AddLevels must precede AddRooms, which places rooms on Floors(0), and
    ''' AddPinakes, which looks panels' floors up in _imLevels; AddFortiaKinds must precede
    ''' AddPinakes because feeders read the criticalities it creates. AddYDE and AddProtocol both
    ''' write into InspectionProtocol, on separate fields.
    ''' </summary>
    Private Sub FillProject(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        AddBase(NewProject, projectID, sError)
        AddSettings(NewProject, projectID, sError)
        AddEngineers(NewProject, projectID, sError)
        AddLevels(NewProject, projectID, sError)
        AddRooms(NewProject, projectID, sError)
        AddFortiaKinds(NewProject, projectID, sError)
        AddYDE(NewProject, projectID, sError)
        AddProtocol(NewProject, projectID, sError)
        AddElectrician(NewProject, projectID, sError)
        AddPinakes(NewProject, projectID, sError)

    End Sub

    ''' <summary>
    ''' Copies the Projects row onto the project, customer and contact info through CopyRowToObject,
    ''' then sets fields whose column names differ; these explicit assignments run last, so they win
    ''' over whatever CopyRowToObject wrote.
    ''' </summary>
    Private Sub AddBase(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")

        Dim row As DataRow = GetDataRow(ProjectData.Tables("Projects"), "ITEM_NO = " & projectID, False)
        CopyRowToObject(row, NewProject, True, False)
        CopyRowToObject(row, NewProject.Customer, True, False)
        CopyRowToObject(row, NewProject.ContactInfo, True, False)
        NewProject.Name = row("PROJECTNO").ToString
        ' Date.Parse throws on an empty or unparsable PROJDATE, which aborts the whole conversion
        ' through ExportProject's catch.
        NewProject.CreationDate = Date.Parse(row("PROJDATE").ToString)
        ' A stored minimum date is replaced with the current time.
        If NewProject.CreationDate = Date.MinValue Then NewProject.CreationDate = Now
        NewProject.Customer.Lastname = row("CUSTOMER").ToString
        NewProject.ContactInfo.City = row("LOCATION").ToString
        ' COMMENT already includes the conversion note appended in ExportProject.
        NewProject.Comments = row("COMMENT").ToString

    End Sub

    ''' <summary>
    ''' Replaces the building's floors with one floor per Levels row, adds a linked FloorPlan for
    ''' each, and records every floor in _imLevels by LevelID.
    ''' </summary>
    Private Sub AddLevels(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        _imLevels = New Dictionary(Of Integer, Architectural.Elements.Floor)

        Dim levelTable As DataTable = GetDataTableC(ProjectData, "Levels", "ProjectID =" & projectID)

        ' Default floors are cleared only when the database has levels, so a project without
        ' levels keeps the floors the new project started with.
        If levelTable.Rows.Count > 0 Then NewProject.Building.Floors.Clear()

        For Each Row As DataRow In levelTable.Rows
            ' Elevation goes through CSng, so a null Elevation throws and the conversion fails.
            Dim floor As New Architectural.Elements.Floor(Row("Level_Name").ToString, CSng(Row("Elevation")), NewProject.Building)

            ' The drawing file name is stored as a linked floor plan; the file itself is not read
            ' here.
            Dim drawing As New Architectural.Elements.FloorPlan(Row("DrawingFileName").ToString, floor, Nothing, Architectural.Elements.FloorPlan.FloorPlanAssociationType.Linked, "")
            NewProject.Building.Elements.Add(drawing)

            NewProject.Building.Floors.Add(floor)
            ' The boards find their floor in this map by their LevelID.
            _imLevels(CInt(Row("LevelID"))) = floor
        Next

        ' Sorting by descending elevation puts the highest floor at index 0, so AddRooms places
        ' every room on the highest floor.
        CType(NewProject.Building.Floors, TSystem.ComponentModel.ExtendedList(Of Architectural.Elements.Floor)).Sort("Elevation", System.ComponentModel.ListSortDirection.Descending)

        ' Heights come from the gap to the floor above; the top floor has nothing above it and
        ' gets a fixed 3. Example: elevations 6, 3, 0 give heights 3, 3, 3, and elevations 7, 3
        ' give 3 and 4. A single floor keeps its existing height.
        If NewProject.Building.Floors.Count > 1 Then
            NewProject.Building.Floors(0).Height = 3

            For cnt As Integer = 1 To NewProject.Building.Floors.Count - 1
                NewProject.Building.Floors(cnt).Height = NewProject.Building.Floors(cnt - 1).Elevation - NewProject.Building.Floors(cnt).Elevation
            Next
        End If

    End Sub

    ''' <summary>
    ''' Creates one room per ProjectRooms row and indexes it by RoomID in _imRooms.
    ''' </summary>
    Private Sub AddRooms(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        _imRooms = New Dictionary(Of Integer, Architectural.Elements.Room)

        ' Key -1 gets a placeholder room on the first floor; it is kept only in the map, not in
        ' Building.Rooms.
        _imRooms(-1) = New Architectural.Elements.Room("Χωρίς δωμάτιο", NewProject.Building.Floors(0), Nothing)


        'We think there is only one floor in the project
        Dim floor As Architectural.Elements.Floor = NewProject.Building.Floors(0)

        ' When the table is missing the method returns at the next line, leaving only the
        ' placeholder in the map.
        Dim RoomsTable As DataTable = GetDataTableC(ProjectData, "ProjectRooms", "ProjectID =" & projectID)

        If RoomsTable Is Nothing Then Return

        For Each row As DataRow In RoomsTable.Rows
            Dim newRoom As New Architectural.Elements.Room(row("Room_NAME").ToString, floor, Nothing)
            ' A repeated RoomID overwrites the map entry, while both rooms still go into
            ' Building.Rooms.
            _imRooms(CInt(row("RoomID"))) = newRoom

            NewProject.Building.Rooms.Add(newRoom)
        Next

    End Sub

    ''' <summary>
    ''' Adds up to three engineers in the order designed, checked, approved; blank or
    ''' whitespace-only names are skipped, so the list can be shorter than three and a position does
    ''' not identify the role.
    ''' </summary>
    Private Sub AddEngineers(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")

        Dim row As DataRow = GetDataRow(ProjectData.Tables("Projects"), ProjectIDField & " = " & projectID, False)

        ' The name goes into the second constructor argument; the first is left empty.
        If row("DESIGNED").ToString.Trim <> "" Then NewProject.Engineers.Add(New Engineer("", row("DESIGNED").ToString))
        If row("CHECKED").ToString.Trim <> "" Then NewProject.Engineers.Add(New Engineer("", row("CHECKED").ToString))
        If row("APPROVED").ToString.Trim <> "" Then NewProject.Engineers.Add(New Engineer("", row("APPROVED").ToString))

    End Sub

    ''' <summary>
    ''' Rebuilds the load criticalities from this project's FortiaKinds rows in ascending Item_No
    ''' order, replacing the defaults.
    ''' </summary>
    Private Sub AddFortiaKinds(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        _imFortiaKinds = New Dictionary(Of Integer, LoadCriticality)

        ' Cleared even when the project has no FortiaKinds rows; the list then stays empty and
        ' feeders get no default criticality in PopulatePinakasWithCircuits.
        NewProject.AbsorbedPower.LoadCriticalities.Clear()

        For Each fortiaRow As DataRowView In New DataView(ProjectData.Tables("FortiaKinds"), "ProjectID=" & projectID.ToString, "Item_No ASC", DataViewRowState.CurrentRows)
            Dim criticality As New LoadCriticality
            ' Supply_CategoryID is cast straight to the enum, and a value outside it is kept as a
            ' plain number.
            criticality.Criticality = CType(CInt(fortiaRow("Supply_CategoryID")), LoadCriticality.LoadCriticalities)
            criticality.Name = fortiaRow("Name").ToString
            criticality.NoOfLoads = CInt(fortiaRow("NoOfLoads"))
            criticality.Simultaneity = CDbl(fortiaRow("Diversity"))
            criticality.InstalledKW = CDbl(fortiaRow("installed_kw"))
            criticality.AbsorbedKW = CDbl(fortiaRow("ABSORBED_KW"))
            criticality.AbsorbedKVA = CDbl(fortiaRow("ABSORBED_KVA"))
            criticality.MeancosF = CDbl(fortiaRow("COSF"))
            NewProject.AbsorbedPower.LoadCriticalities.Add(criticality)
        Next

    End Sub

    ''' <summary>
    ''' Reads the first Projects row of the project into the electrical settings; with no row the
    ''' defaults stay.
    ''' </summary>
    Private Sub AddSettings(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")

        Dim oView As New DataView(ProjectData.Tables("Projects"), "ITEM_NO=" & projectID.ToString, "", DataViewRowState.CurrentRows)
        If oView.Count = 0 Then Return
        Dim oRowView As DataRowView = oView(0)

        ' SYSTEM_TYP is cast directly to EarthingSystem without a range check.
        NewProject.ElectricalSettings.EarthingSystemIndex = CType(CInt(oRowView.Item("SYSTEM_TYP")), EarthingSystem)

        ' Only values 1 and 2 are carried over; any other value leaves the default installation
        ' category.
        If CInt(oRowView.Item("NAVAL_INST")) = 1 Or
           CInt(oRowView.Item("NAVAL_INST")) = 2 Then
            NewProject.ElectricalSettings.InstallationIndex = CType(CInt(oRowView.Item("NAVAL_INST")), InstallationCategory)
        End If

        ' The grouping is read, changed and assigned back, so the change reaches the settings
        ' through the DefaultGrouping setter; an ID with no matching library cable type gives
        ' Nothing from GetCableType.
        Dim oGroup = NewProject.ElectricalSettings.DefaultGrouping
        oGroup.SetCableTypeWithoughtHandlingChanges(GetCableType(CType(CInt(oRowView.Item("DEFAULT_CABLE_TYPEID")), CableTypeIndex)))
        NewProject.ElectricalSettings.DefaultGrouping = oGroup

        ' The remaining numeric columns are required; a null value makes CDbl throw and the
        ' conversion fails.
        NewProject.ElectricalSettings.Minmm2_20kv = CDbl(oRowView.Item("CABLE_20KV_MIN_MM2"))

        NewProject.ElectricalSettings.Minmm2Incomer = CDbl(oRowView.Item("MIN_MM2_IN"))
        NewProject.ElectricalSettings.Minmm2Feeder = CDbl(oRowView.Item("MIN_MM2_L"))

        NewProject.ElectricalSettings.TrafoKVA = CDbl(oRowView.Item("TRAFO_KVA"))
        NewProject.ElectricalSettings.TrafoUT = CDbl(oRowView.Item("TRAFO_UT"))

    End Sub

    ''' <summary>
    ''' Fills the YDE data from the first ProjectProtocols row of the project. The table is
    ''' optional; columns from later database layouts are guarded with Columns.Contains, while the
    ''' rest are read unconditionally.
    ''' </summary>
    Private Sub AddYDE(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")

        If Not ProjectData.Tables.Contains("ProjectProtocols") Then Return

        ' An exception, such as a missing unguarded column, stops the copy at that point and keeps
        ' what was assigned before it; it is swallowed unless the running application's Id is 20,
        ' in which case it propagates and ExportProject fails.
        Try
            Dim oView As New DataView(ProjectData.Tables("ProjectProtocols"), "ProjectID=" & projectID.ToString, "", DataViewRowState.CurrentRows)
            If oView.Count = 0 Then Return

            Dim projectRow As DataRowView = oView(0)

            NewProject.YDE.Category = projectRow("INSTALLATION_CATEGORY").ToString

            ' Flag columns hold integers where 1 means checked; any other value reads as
            ' unchecked.
            If projectRow.Row.Table.Columns.Contains("DGSET_EXISTS_FLAG") Then NewProject.YDE.DGSetExistsCheck = CInt(projectRow("DGSET_EXISTS_FLAG")) = 1
            If projectRow.Row.Table.Columns.Contains("DGSET_KW") Then NewProject.YDE.DGSetKw = projectRow("DGSET_KW").ToString
            If projectRow.Row.Table.Columns.Contains("DGSET_SWITCH_FLAG") Then NewProject.YDE.DGSetSwitchCheck = CInt(projectRow("DGSET_SWITCH_FLAG")) = 1
            If projectRow.Row.Table.Columns.Contains("DGSET_VOLTAGE") Then NewProject.YDE.DGSetVoltage = projectRow("DGSET_VOLTAGE").ToString

            NewProject.YDE.EpanelegxosCheck = CInt(projectRow("YDE_EPANELEGXOS_FLAG")) = 1
            NewProject.YDE.EpektasiCheck = CInt(projectRow("YDE_EPEKTASI_FLAG")) = 1
            NewProject.YDE.FlatNo = projectRow("FLAT_NO").ToString
            NewProject.YDE.Level = projectRow("LEVEL").ToString
            NewProject.YDE.Location = projectRow("LOCATION").ToString
            NewProject.YDE.MonogrammikaCheck = CInt(projectRow("YDE_MONOGRAMMIKA_EGKATASTASIS_FLAG")) = 1
            NewProject.YDE.MonogrammikaPinakonCheck = CInt(projectRow("YDE_MONOGRAMMIKA_PINAKON_FLAG")) = 1
            NewProject.YDE.Municipality = projectRow("MUNICIPALITY").ToString
            NewProject.YDE.OwnerCheck = CInt(projectRow("OWNER_FLAG")) = 1
            NewProject.YDE.OwnerName = projectRow("OWNER_NAME").ToString
            NewProject.YDE.Paroxos = projectRow("YDE_PAROXOS").ToString
            NewProject.YDE.ParoxosPerioxh = projectRow("YDE_PAROXOS").ToString
            NewProject.YDE.ParoxosPraktorio = projectRow("YDE_PAROXOS_PRAKTORIO").ToString
            NewProject.YDE.PPCNo = projectRow("PPC_NO").ToString
            NewProject.YDE.ProtocolCheck = CInt(projectRow("YDE_PROTOKOLO_ELEGXOU_FLAG")) = 1

            If projectRow.Row.Table.Columns.Contains("PV_EXISTS_FLAG") Then NewProject.YDE.PVExistsCheck = CInt(projectRow("PV_EXISTS_FLAG")) = 1
            If projectRow.Row.Table.Columns.Contains("PV_KW") Then NewProject.YDE.PVkW = projectRow("PV_KW").ToString
            If projectRow.Row.Table.Columns.Contains("PV_PROTECTION1_FLAG") Then NewProject.YDE.PVProtection1Check = CInt(projectRow("PV_PROTECTION1_FLAG")) = 1
            If projectRow.Row.Table.Columns.Contains("PV_PROTECTION2_FLAG") Then NewProject.YDE.PVProtection2Check = CInt(projectRow("PV_PROTECTION2_FLAG")) = 1
            If projectRow.Row.Table.Columns.Contains("PV_TEXT1") Then NewProject.YDE.PVText1 = projectRow("PV_TEXT1").ToString
            If projectRow.Row.Table.Columns.Contains("PV_TEXT2") Then NewProject.YDE.PVText2 = projectRow("PV_TEXT2").ToString
            If projectRow.Row.Table.Columns.Contains("PV_VOLTAGE") Then NewProject.YDE.PVVoltage = projectRow("PV_VOLTAGE").ToString


            NewProject.YDE.ReportCheck = CInt(projectRow("YDE_EKUESI_PARADOSIS_FLAG")) = 1
            NewProject.YDE.StreetAndNumber = projectRow("STREET_AND_NUMBER").ToString
            NewProject.YDE.TropopisiCheck = CInt(projectRow("YDE_TROPOPISI_FLAG")) = 1
            NewProject.YDE.UserCheck = CInt(projectRow("USER_FLAG")) = 1
            If projectRow.Row.Table.Columns.Contains("SET_STAMP_FLAG") Then NewProject.YDE.StampCheck = CInt(projectRow("SET_STAMP_FLAG")) = 1

            NewProject.YDE.UserName = projectRow("USER_NAME").ToString
            NewProject.YDE.YpobolisDate = projectRow("YDE_YPOBOLIS_DATE").ToString
            NewProject.YDE.Zip = projectRow("ZIP").ToString
            ' DATE1, DATE2, LOCATION1 and LOCATION2 are written to both the YDE data and the
            ' inspection protocol.
            NewProject.YDE.Date1 = projectRow("DATE1").ToString
            NewProject.YDE.Date2 = projectRow("DATE2").ToString
            NewProject.YDE.Location1 = projectRow("LOCATION1").ToString
            NewProject.YDE.Location2 = projectRow("LOCATION2").ToString

            NewProject.InspectionProtocol.Date1 = projectRow("DATE1").ToString
            NewProject.InspectionProtocol.Date2 = projectRow("DATE2").ToString
            NewProject.InspectionProtocol.Location1 = projectRow("LOCATION1").ToString
            NewProject.InspectionProtocol.Location2 = projectRow("LOCATION2").ToString
        Catch ex As Exception
            If VelmeMex.Applications.Application.Current.Id = 20 Then Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Fills the inspection protocol checks from the same ProjectProtocols row that AddYDE reads.
    ''' The view is built outside the Try, so only the field reads fall under the Id 20 rule.
    ''' </summary>
    Private Sub AddProtocol(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        If Not ProjectData.Tables.Contains("ProjectProtocols") Then Return
        Dim oView As New DataView(ProjectData.Tables("ProjectProtocols"), "ProjectID=" & projectID.ToString, "", DataViewRowState.CurrentRows)
        If oView.Count = 0 Then Return

        Dim projectRow As DataRowView = oView(0)

        Try
            NewProject.InspectionProtocol.AcceptanceCheck = CInt(projectRow("ACCEPTANCE_FLAG")) = 1
            ' ACCORDING_TO and EARTH_TYPE_INDEX are cast straight to their enums.
            NewProject.InspectionProtocol.AccordingToIndex = CType(CInt(projectRow("ACCORDING_TO")), Installations.InspectionProtocol.Norm)
            NewProject.InspectionProtocol.ReasonChangeCategoryCheck = CInt(projectRow("CHANGE_CATEGORY_FLAG")) = 1
            NewProject.InspectionProtocol.EarthNameOther = projectRow("EARTH_NAME_OTHER").ToString
            ' A null EARTH_RESISTANCE fails CDbl and ends the copy at this point.
            NewProject.InspectionProtocol.EarthResistance = CDbl(projectRow("EARTH_RESISTANCE"))
            NewProject.InspectionProtocol.EarthTypeIndex = CType(CInt(projectRow("EARTH_TYPE_INDEX")), EarthingSystemType)
            NewProject.InspectionProtocol.InitialCheck = CInt(projectRow("INITIAL_CHECK_FLAG")) = 1
            NewProject.InspectionProtocol.LabelPasteDate = projectRow("LABEL_PASTE_DATE").ToString
            NewProject.InspectionProtocol.MeasurementCheck_3_1yes = CInt(projectRow("MEASURMENT_CHECK_3_1_FLAG")) = 1
            NewProject.InspectionProtocol.MeasurementRemarks35 = projectRow("MEASURMENT_REMARKS").ToString
            NewProject.InspectionProtocol.NextCheckDate = projectRow("NEXT_CHECK_DATE").ToString
            NewProject.InspectionProtocol.No = projectRow("No").ToString
            NewProject.InspectionProtocol.NoErrorCheck = CInt(projectRow("NO_ERROR_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_1yes = CInt(projectRow("OPTICAL_CHECK_1_1_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_10yes = CInt(projectRow("OPTICAL_CHECK_1_10_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_11yes = CInt(projectRow("OPTICAL_CHECK_1_11_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_12yes = CInt(projectRow("OPTICAL_CHECK_1_12_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_2yes = CInt(projectRow("OPTICAL_CHECK_1_2_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_3yes = CInt(projectRow("OPTICAL_CHECK_1_3_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_4yes = CInt(projectRow("OPTICAL_CHECK_1_4_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_5yes = CInt(projectRow("OPTICAL_CHECK_1_5_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_6yes = CInt(projectRow("OPTICAL_CHECK_1_6_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_7yes = CInt(projectRow("OPTICAL_CHECK_1_7_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_8yes = CInt(projectRow("OPTICAL_CHECK_1_8_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheck_1_9yes = CInt(projectRow("OPTICAL_CHECK_1_9_FLAG")) = 1
            NewProject.InspectionProtocol.OpticalCheckRemarks = projectRow("OPTICAL_CHECK_REMARKS").ToString
            NewProject.InspectionProtocol.SecondCheck = CInt(projectRow("SECOND_CHECK_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheck_2_1yes = CInt(projectRow("TESTING_CHECK_2_1_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheck_2_2yes = CInt(projectRow("TESTING_CHECK_2_2_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheck_2_3yes = CInt(projectRow("TESTING_CHECK_2_3_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheck_2_4yes = CInt(projectRow("TESTING_CHECK_2_4_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheck_2_5yes = CInt(projectRow("TESTING_CHECK_2_5_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheck_2_6yes = CInt(projectRow("TESTING_CHECK_2_6_FLAG")) = 1
            NewProject.InspectionProtocol.TestingCheckRemarks = projectRow("TESTING_CHECK_REMARKS").ToString

        Catch ex As Exception
            If VelmeMex.Applications.Application.Current.Id = 20 Then Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Copies electrician and instrument details; every column is guarded, so older layouts leave
    ''' the missing fields at their defaults instead of raising.
    ''' </summary>
    Private Sub AddElectrician(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        If Not ProjectData.Tables.Contains("ProjectProtocols") Then Return
        Dim oView As New DataView(ProjectData.Tables("ProjectProtocols"), "ProjectID=" & projectID.ToString, "", DataViewRowState.CurrentRows)
        If oView.Count = 0 Then Return

        Dim projectRow As DataRowView = oView(0)

        Try
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_ADDRESS") Then NewProject.Electrician.Address = projectRow("ELECTRICIAN_ADDRESS").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_AFM") Then NewProject.Electrician.AFM = projectRow("ELECTRICIAN_AFM").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_CATEGORY") Then NewProject.Electrician.Category = projectRow("ELECTRICIAN_CATEGORY").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_DOY") Then NewProject.Electrician.DOY = projectRow("ELECTRICIAN_DOY").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_EIDIKOTITA") Then NewProject.Electrician.Eidikotita = projectRow("ELECTRICIAN_EIDIKOTITA").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_FOREAS") Then NewProject.Electrician.Foreas = projectRow("ELECTRICIAN_FOREAS").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_TYPE_1") Then NewProject.Electrician.InstrumentType_1 = projectRow("INSTRUMENT_TYPE_1").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_TYPE_2") Then NewProject.Electrician.InstrumentType_2 = projectRow("INSTRUMENT_TYPE_2").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_NAME_1") Then NewProject.Electrician.InstrumentName_1 = projectRow("INSTRUMENT_NAME_1").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_NAME_2") Then NewProject.Electrician.InstrumentName_2 = projectRow("INSTRUMENT_NAME_2").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_PHOTO_1") Then NewProject.Electrician.InstrumentPhoto_1 = projectRow("INSTRUMENT_PHOTO_1").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_PHOTO_2") Then NewProject.Electrician.InstrumentPhoto_2 = projectRow("INSTRUMENT_PHOTO_2").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_SERIAL_1") Then NewProject.Electrician.InstrumentSerial_1 = projectRow("INSTRUMENT_SERIAL_1").ToString
            If projectRow.Row.Table.Columns.Contains("INSTRUMENT_SERIAL_2") Then NewProject.Electrician.InstrumentSerial_2 = projectRow("INSTRUMENT_SERIAL_2").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_LICENSE") Then NewProject.Electrician.License = projectRow("ELECTRICIAN_LICENSE").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_LICENCE_EXPIRE_DATE") Then NewProject.Electrician.LicenseExpireDate = projectRow("ELECTRICIAN_LICENCE_EXPIRE_DATE").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_LICENCE_ISSUE_DATE") Then NewProject.Electrician.LicenseIssueDate = projectRow("ELECTRICIAN_LICENCE_ISSUE_DATE").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_LICENCE_KW") Then NewProject.Electrician.LicensekW = projectRow("ELECTRICIAN_LICENCE_KW").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_LICENCE_TAX_NO") Then NewProject.Electrician.LicenseTaxNo = projectRow("ELECTRICIAN_LICENCE_TAX_NO").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_MOBILE") Then NewProject.Electrician.Mobile = projectRow("ELECTRICIAN_MOBILE").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_NAME") Then NewProject.Electrician.Name = projectRow("ELECTRICIAN_NAME").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_NO_FOREA") Then NewProject.Electrician.NoForea = projectRow("ELECTRICIAN_NO_FOREA").ToString
            If projectRow.Row.Table.Columns.Contains("ELECTRICIAN_PHONE") Then NewProject.Electrician.Phone = projectRow("ELECTRICIAN_PHONE").ToString
        Catch ex As Exception
            If VelmeMex.Applications.Application.Current.Id = 20 Then Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the distribution tree under the PPC node: it clears existing subnodes, resets the
    ''' panel and circuit maps, and starts the recursive build from the parent value of the root
    ''' panel.
    ''' </summary>
    Private Sub AddPinakes(ByVal NewProject As ElectricalProject, projectID As Integer, Optional ByRef sError As String = "")
        _imPinakes = New Dictionary(Of Integer, DistributionNode)

        _imCircuits = New Dictionary(Of Integer, Dictionary(Of Integer, Circuit))

        NewProject.PPCNode.SubNodes.Clear()

        Dim oView As New DataView(ProjectData.Tables("Projects"), "ITEM_NO=" & projectID.ToString, "", DataViewRowState.CurrentRows)

        ' PPC_NAME becomes the short name of the PPC node.
        If oView.Count <> 0 Then NewProject.PPCNode.ShortName = oView(0).Item("PPC_NAME").ToString

        ' ROOTID names the root panel row; its FRPANELID is the parent value shared by the
        ' top-level panels.
        Dim rootID As Integer = CInt(oView(0).Item("ROOTID"))

        Dim oView2 As New DataView(ProjectData.Tables("Pinakes"), "ProjectID=" & projectID.ToString & " AND PANELID=" & rootID.ToString, "", DataViewRowState.CurrentRows)
        Dim root_FR_PanelID As Integer = -1

        ' Example: ROOTID 5 whose Pinakes row has FRPANELID 0 makes every panel with FRPANELID 0,
        ' panel 5 included, a child of the PPC node. Without a matching row the start value stays
        ' -1.
        If oView2.Count <> 0 Then root_FR_PanelID = CInt(oView2(0).Item("FRPANELID"))

        AddSubPinakes_Recursevily(NewProject, NewProject.PPCNode, projectID, root_FR_PanelID)

    End Sub

    ''' <summary>
    ''' Depth-first build: for each Pinakes row whose FRPANELID equals ParentNO, in PanelID order,
    ''' it creates a panel or transformer, attaches it to ParentNode, recurses into its children,
    ''' and only then fills a panel's circuits, so SubPanel feeders can find their child nodes by
    ''' short name.
    ''' </summary>
    Private Sub AddSubPinakes_Recursevily(ByVal NewProject As ElectricalProject,
                                          ByVal ParentNode As DistributionNode,
                                          ByVal ProjectID As Integer,
                                          ByVal ParentNO As Integer)
        ' ParentNO is compared as a quoted value in the filter expression.
        Dim oView As New DataView(ProjectData.Tables("Pinakes"), "ProjectID=" & ProjectID.ToString & " AND FRPANELID=" & CStr(ChrW(39)) & ParentNO & CStr(ChrW(39)), "PanelID ASC", DataViewRowState.CurrentRows)
        Dim Index As Integer = 0
        For Each oRowView As DataRowView In oView
            Index += 1

            ' Progress counts rows within this level of the tree only, so Index and Count restart
            ' at each recursion.
            ReportProgress("Εισαγωγή πίνακα " & ChrW(34) & oRowView.Item("PANELNO").ToString & ChrW(34), oView.Count, Index, True)

            Dim thefloor As Architectural.Elements.Floor = Nothing
            ' A LevelID with no matching floor leaves the node without a floor.
            If _imLevels.ContainsKey(CInt(oRowView.Item("LevelID"))) Then thefloor = _imLevels(CInt(oRowView.Item("LevelID")))
            ' The circuit map for the panel is created before the node type is checked, so skipped
            ' rows also get an empty entry.
            _imCircuits(CInt(oRowView.Item("PanelID"))) = New Dictionary(Of Integer, Circuit)
            Dim newNode As DistributionNode

            ' NODE_TYPEID 0 gives a low-voltage panel, 1 a medium-voltage panel and 2 a
            ' transformer; any other value skips the row, and since the recursion comes later in
            ' the loop body, its whole subtree is skipped too.
            Select Case CInt(oRowView.Item("NODE_TYPEID"))
                Case 0, 1
                    Dim nodeType As NodeTypeID = NodeTypeID.LowVoltage
                    If CInt(oRowView.Item("NODE_TYPEID")) = 1 Then nodeType = NodeTypeID.MediumVoltage


                    newNode = New Pinakas(NewProject.ElectricalSettings, "ΚΑΛΩΔΙΟ ΠΑΡΟΧΗΣ", thefloor, oRowView.Item("PANELNAME").ToString, nodeType)
                    With CType(newNode, Pinakas)
                        .Phases = CInt(oRowView.Item("PHASES"))
                        .ShortName = oRowView.Item("PANELNO").ToString
                        .IP = oRowView.Item("PANEL_IP").ToString
                        .Type = oRowView.Item("PANEL_TYPE").ToString
                        .Comments = oRowView.Item("COMMENT").ToString

                        ' NEW_POWER and COSF fill both the user-entered and the calculated fields,
                        ' so the converted panel starts with matching values; POWER goes to
                        ' kWAbsorbed.
                        .kWFinalAbsorbed_User = CDbl(oRowView.Item("NEW_POWER"))
                        .cosf_User = CDbl(oRowView.Item("COSF"))
                        .kWAbsorbed = CDbl(oRowView.Item("POWER"))
                        .kWFinalAbsorbed = CDbl(oRowView.Item("NEW_POWER"))
                        .cosf = CDbl(oRowView.Item("COSF"))
                        .DUTotal = CDbl(oRowView.Item("DUPC_TOTAL"))

                        .PhaseShareManuallyFlag = CInt(oRowView.Item("PHASE_SHAR")) = 1

                        .Simultaneity1 = CDbl(oRowView.Item("DIV_FA_LIT"))
                        .Simultaneity2 = CDbl(oRowView.Item("DIV_FA_POW"))
                        .Simultaneity3 = CDbl(oRowView.Item("DIV_FA_MOT"))
                        .Simultaneity4 = CDbl(oRowView.Item("DIV_FA_SUB"))

                        .SpareFactor = CDbl(oRowView.Item("SPARE_FACT"))

                        .NoOfLights = CInt(oRowView.Item("NO_LIT_LOAD"))
                        .NoOfSockets = CInt(oRowView.Item("NO_POW_LOAD"))
                        .NoOfSubpanels = CInt(oRowView.Item("NO_SUB_LOAD"))
                        .NoOfMotors = CInt(oRowView.Item("NO_MOT_LOAD"))

                        .kWOfLights = CDbl(oRowView.Item("TO_KW_LIT"))
                        .kWOfSockets = CDbl(oRowView.Item("TO_KW_POW"))
                        .kWOfSubpanels = CDbl(oRowView.Item("TO_KW_SUB"))
                        .kWOfMotors = CDbl(oRowView.Item("TO_KW_MOT"))

                        ' Absorbed power per load group is the group total times its simultaneity,
                        ' computed from the values just read: a simultaneity of 0.8 on 10 kW of
                        ' lights gives 8 kW.
                        .kWOfLightsAbsorbed = .Simultaneity1 * .kWOfLights
                        .kWOfSocketsAbsorbed = .Simultaneity2 * .kWOfSockets
                        .kWOfMotorsAbsorbed = .Simultaneity3 * .kWOfMotors
                        .kWOfSubpanelsAbsorbed = .Simultaneity4 * .kWOfSubpanels

                        .PhaseRPercent = CDbl(oRowView.Item("PERCENT_R"))
                        .PhaseSPercent = CDbl(oRowView.Item("PERCENT_S"))
                        .PhaseTPercent = CDbl(oRowView.Item("PERCENT_T"))

                        ' The stored cable ID is first mapped from legacy numbering by
                        ' CorrectCableID, then looked up in the shared cable library.
                        Dim nCableID As Integer = CorrectCableID(CInt(oRowView.Item("NEW_CABLEID")))
                        Dim incomerPoles As Integer = 1
                        Dim oCable As VelmeMex.Electrical.Libraries.Cable = Cables.SharedLib()(nCableID)

                        Dim oGroundingCable As VelmeMex.Electrical.Libraries.Cable = Nothing

                        ' Defaults used when the cable is neither found nor typed: type ID 1 with
                        ' one pole.
                        Dim incomerTypeID As Integer = 1

                        ' A found cable supplies type and poles. When it is missing but the row
                        ' has a non-zero CABLE_TYPEID, a message box is shown, which halts the
                        ' conversion until it is closed, and the stored type is used with one
                        ' pole.
                        If oCable IsNot Nothing Then
                            incomerTypeID = CInt(oCable.Type.ID)
                            incomerPoles = oCable.Poles
                        ElseIf CInt(oRowView.Item("CABLE_TYPEID")) <> 0 Then
                            MsgBox(.ShortName & " , Καλώδιο παροχής με CableID = " & nCableID & " , not found in Cables.lib")
                            incomerTypeID = CInt(oRowView.Item("CABLE_TYPEID"))
                        End If

                        ' A grounding cable is looked up only for a positive NEW_CABLEID_GR, after
                        ' the same legacy mapping.
                        If CInt(oRowView.Item("NEW_CABLEID_GR")) > 0 Then
                            nCableID = CorrectCableID(CInt(oRowView.Item("NEW_CABLEID_GR")))
                            oGroundingCable = Cables.SharedLib()(nCableID)
                        End If

                        ' Voltage-drop limits below 0.1 are replaced with 0.2: 0 or 0.05 become
                        ' 0.2, while 1.5 is kept.
                        .IncomerCircuit.Cable.DUmax = CDbl(IIf(CDbl(oRowView.Item("DUPCMAX")) < 0.1, 0.2, CDbl(oRowView.Item("DUPCMAX"))))
                        .IncomerCircuit.Cable.ManuallyFlag = CInt(oRowView.Item("CABLE_CALC_MODE")) = 1
                        .IncomerCircuit.Cable.No = oRowView.Item("CABLE_NO").ToString
                        .IncomerCircuit.Cable.Length = CDbl(oRowView.Item("CABLE_L"))
                        ' The grouping is parsed from its stored text together with the phase and
                        ' grounding cables, then completed with type, poles and PE flag before
                        ' FromOldGrouping receives it and returns the HD384 grouping.
                        .IncomerCircuit.Cable.Grouping = Grouping.FromString(oRowView.Item("GROUPING").ToString, oCable, oGroundingCable)
                        .IncomerCircuit.Cable.Grouping.CableType = GetCableType(CType(incomerTypeID, CableTypeIndex))
                        .IncomerCircuit.Cable.Grouping.CablePoles = incomerPoles
                        .IncomerCircuit.Cable.Grouping.PESeparateConductorCheck = CInt(oRowView.Item("PE_CONDUCTOR_FLAG")) = 1
                        .IncomerCircuit.Cable.Grouping = GroupingHD384.FromOldGrouping(CType(.IncomerCircuit.Cable.Grouping, Grouping))
                        .IncomerCircuit.Cable.NoOfParallel = CInt(oRowView.Item("NOOFCABLE"))

                        .IkManuallyFlag = CInt(oRowView.Item("Ik_MODE")) = 1
                        .IkUser = CInt(oRowView.Item("Ik_USER"))


                        ' The PE flag is assigned again, this time on the converted HD384
                        ' grouping.
                        .IncomerCircuit.Cable.Grouping.PESeparateConductorCheck = CInt(oRowView.Item("PE_CONDUCTOR_FLAG")) = 1

                        .PrintComments = CInt(oRowView.Item("PRINT_COMMENTS_FLAG")) = 1

                        ' INCOMERSANAL is a semicolon list of material codes and
                        ' MATERIALS_RATED_VALUES a parallel semicolon list; MATERIALS_CALCMODE 1
                        ' marks the materials as manual.
                        PopulateCircuitWithMaterials(NewProject.ElectricalSettings, .IncomerCircuit, oRowView.Item("INCOMERSANAL").ToString, oRowView.Item("MATERIALS_RATED_VALUES").ToString.Split(";"c), CInt(oRowView.Item("MATERIALS_CALCMODE")) = 1)

                        ' Measurement columns exist only in some layouts; R_iso_with acts as the
                        ' marker, and the other measurement columns are then read without their
                        ' own check.
                        If oRowView.Row.Table.Columns.Contains("R_iso_with") Then
                            .IncomerCircuit.Measurement.RisoWith = CDbl(oRowView.Item("R_iso_with"))
                            .IncomerCircuit.Measurement.RisoWithout = CDbl(oRowView.Item("R_iso_without"))
                            .IncomerCircuit.Measurement.RCDImess = CDbl(oRowView.Item("RCD_Imess"))
                            .IncomerCircuit.Measurement.RCDVmess = CDbl(oRowView.Item("RCD_Umess"))
                            .IncomerCircuit.Measurement.Zs = CDbl(oRowView.Item("Zs"))
                            .IncomerCircuit.Measurement.Ik = CDbl(oRowView.Item("Ik"))
                            .IncomerCircuit.Measurement.Deviation = oRowView.Item("DEVIATION").ToString

                            If oRowView.Row.Table.Columns.Contains("EXTRA_LOW_TARIF_CONDUCTOR_FLAG") Then .LowTarifConductorFlag = CInt(oRowView.Item("EXTRA_LOW_TARIF_CONDUCTOR_FLAG")) = 1
                        End If

                        .MainBusbar.Name = "Κύριος ζυγός"
                    End With

                Case 2
                    ' Transformers are always three-phase here; their model comes from
                    ' GetTransformerDetail, which may also add a transformer table to the project.
                    newNode = New Transformer(NewProject.ElectricalSettings, thefloor)
                    newNode.Name = oRowView.Item("PANELNAME").ToString
                    newNode.Phases = 3
                    newNode.ShortName = oRowView.Item("PANELNO").ToString
                    With CType(newNode, Transformer)
                        .Model = GetTransformerDetail(CInt(oRowView.Item("TRAFO_TABLEID")), CInt(oRowView.Item("TRAFO_PRODUCTID")), NewProject)
                    End With
                Case Else
                    Continue For
            End Select


            ' The node is attached and registered before recursing, so its children are added
            ' under it.
            ParentNode.SubNodes.Add(newNode)
            ' Dictionary.Add raises on a repeated PanelID, which aborts the conversion.
            _imPinakes.Add(CInt(oRowView.Item("PanelID")), newNode)

            ' This is an exact type check: only Pinakas itself gets its incomer registered and
            ' circuits filled, not a type derived from it.
            If newNode.GetType Is GetType(Pinakas) Then
                ' Inner key 0 is reserved for the incomer.
                _imCircuits(CInt(oRowView.Item("PanelID")))(0) = CType(newNode, Pinakas).IncomerCircuit
            End If

            AddSubPinakes_Recursevily(NewProject, newNode, ProjectID, CInt(oRowView.Item("PanelID")))

            If newNode.GetType Is GetType(Pinakas) Then
                ' Circuits are filled after the recursive call, so this panel's SubNodes already
                ' hold its child panels when feeders are matched to them.
                PopulatePinakasWithCircuits(NewProject, CType(newNode, Pinakas), ProjectID, CInt(oRowView.Item("PanelID")))

                For Each AHCircuit As Circuit In CType(newNode, Pinakas).AllCircuitsPlusIncomer
                    For Each mater As SwitchgearMaterial In AHCircuit.Materials
                        ' Sizing runs last, after every circuit's materials and rated values are
                        ' in place, the incomer included.
                        mater.SizeLibMaterialDetail()
                    Next
                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Adds one panel's feeders from the Fortia rows in FEEDER_NO order, onto the main busbar or
    ''' onto busbars created along the way, and registers each feeder in _imCircuits.
    ''' </summary>
    Private Sub PopulatePinakasWithCircuits(ByVal NewProject As ElectricalProject, ByVal Pinakas As Pinakas, ByVal ProjectID As Integer, ByVal PinakasID As Integer)

        Dim oView As New DataView(ProjectData.Tables("Fortia"), "ProjectID=" & ProjectID.ToString & " AND PanelID=" & CStr(ChrW(39)) & PinakasID & CStr(ChrW(39)), "FEEDER_NO ASC", DataViewRowState.CurrentRows)
        ' Current busbar for the following feeders; it starts at the main busbar.
        Dim lastBusBar As BusBar = Pinakas.MainBusbar

        For Each oRowView As DataRowView In oView

            ' Busbar_index 0 returns to the main busbar, while 2 opens a new sub-busbar and 3 a
            ' busbar link, both created under the main busbar; any other value keeps the current
            ' one. Example: indices 0, 2, 1, 1, 0 put feeder one on the main busbar, feeders two
            ' to four on a new first sub-busbar, and feeder five back on the main busbar.
            Select Case CInt(oRowView.Item("Busbar_index"))
                Case 0
                    lastBusBar = Pinakas.MainBusbar
                Case 2
                    Dim newBusBar As New BusBar(Pinakas.MainBusbar, NewProject.ElectricalSettings, False)
                    ' Numbering uses the count before the new busbar is added, so the first
                    ' sub-busbar gets 1.
                    newBusBar.Name = "Υποζυγός " & (Pinakas.MainBusbar.GetSubBusBars.Count + 1).ToString
                    Pinakas.MainBusbar.BusBarElements.Add(newBusBar)
                    lastBusBar = newBusBar
                    ' The busbar's own materials come from the FEEDERSANAL codes before the busbar
                    ' token.
                    PopulateBusBarWithMaterialsAndCorrectPhases(NewProject, newBusBar, oRowView("FEEDERSANAL").ToString, oRowView.Item("MATERIALS_RATED_VALUES").ToString.Split(";"c))
                Case 3
                    Dim newBusBarLink As New BusBar(Pinakas.MainBusbar, NewProject.ElectricalSettings, False)
                    newBusBarLink.Name = "Ζεύξη ζυγών"
                    Pinakas.MainBusbar.BusBarElements.Add(newBusBarLink)
                    lastBusBar = newBusBarLink
                    PopulateBusBarWithMaterialsAndCorrectPhases(NewProject, newBusBarLink, oRowView("FEEDERSANAL").ToString, oRowView.Item("MATERIALS_RATED_VALUES").ToString.Split(";"c))
            End Select

            ' Each feeder is created detached and added to the current busbar at the end of the
            ' loop.
            Dim NewCircuit As Circuit = Circuit.NewFeeder(Pinakas, NewProject.ElectricalSettings, False, False)
            NewCircuit.Load.kW = CDbl(oRowView.Item("POWER"))
            NewCircuit.Load.Diversity = CDbl(oRowView.Item("DIVERSITY"))
            NewCircuit.Load.Name = oRowView.Item("COMMENTS").ToString
            NewCircuit.Load.CosF = CDbl(oRowView.Item("COSF"))
            NewCircuit.Load.NoOfDistributedLoads = CInt(oRowView.Item("NO_OF_LOAD"))
            NewCircuit.Load.PhaseNo = CType(CInt(oRowView.Item("PHASE_NO")), PhaseNos)

            ' Default criticality is the first Normal_Loads entry from AddFortiaKinds, or Nothing
            ' if there is none; a FORTIO_KIND_ID found in _imFortiaKinds overrides it below.
            NewCircuit.Load.Criticality = Nothing
            If NewProject.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads).Count > 0 Then NewCircuit.Load.Criticality = NewProject.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads)(0)

            NewCircuit.Load.LoadType = CType(CInt(oRowView.Item("Load_type_index")), LoadTypes)
            ' Load types -1 and 52 are remapped: a medium-voltage panel turns them into SubPanel,
            ' any other panel into Sockets.
            If NewCircuit.Load.LoadType = CType(-1, LoadTypes) Or NewCircuit.Load.LoadType = CType(52, LoadTypes) Then
                If Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    NewCircuit.Load.LoadType = LoadTypes.SubPanel
                Else
                    NewCircuit.Load.LoadType = LoadTypes.Sockets
                End If
            End If

            NewCircuit.Load.Phases = CInt(oRowView.Item("NO_PHASES"))
            NewCircuit.Load.StarterIndex = CType(CInt(oRowView.Item("Starter_index")), Starters)
            If _imFortiaKinds.ContainsKey(CInt(oRowView.Item("FORTIO_KIND_ID"))) Then NewCircuit.Load.Criticality = _imFortiaKinds(CInt(oRowView.Item("FORTIO_KIND_ID")))

            ' Cable handling mirrors the incomer in AddSubPinakes_Recursevily: legacy ID mapping,
            ' library lookup, fallback to CABLE_TYPEID with a message box, then defaults of type 1
            ' and one pole.
            Dim nCableID As Integer = CorrectCableID(CInt(oRowView.Item("NEW_CABLE_ID")))
            Dim Poles As Integer = 1
            Dim oCable As VelmeMex.Electrical.Libraries.Cable = Cables.SharedLib()(nCableID)
            Dim oGroundingCable As VelmeMex.Electrical.Libraries.Cable = Nothing
            Dim incomerCableType As Integer = 1

            If oCable IsNot Nothing Then
                incomerCableType = CInt(oCable.Type.ID)
                Poles = oCable.Poles
            ElseIf CInt(oRowView.Item("CABLE_TYPEID")) <> 0 Then
                MsgBox(Pinakas.ShortName & " , Circuit : " & oRowView.Item("FEEDER_NO").ToString & " cable with CableID = " & nCableID & " , not found in Cables.lib")
                incomerCableType = CInt(oRowView.Item("CABLE_TYPEID"))
            End If

            If CInt(oRowView.Item("NEW_CABLE_ID_G")) > 0 Then
                nCableID = CorrectCableID(CInt(oRowView.Item("NEW_CABLE_ID_G")))
                oGroundingCable = Cables.SharedLib()(nCableID)
            End If

            NewCircuit.Cable.Length = CDbl(oRowView.Item("CABLE_L"))
            NewCircuit.Cable.Type = GetCableType(CType(incomerCableType, CableTypeIndex))
            NewCircuit.Cable.Minmm2 = CDbl(oRowView.Item("MIN_MM2"))
            NewCircuit.Cable.No = oRowView.Item("CABLE_NO").ToString
            NewCircuit.Cable.ManuallyFlag = CInt(oRowView.Item("CABLE_CALCMODE")) = 1
            ' Same rule as the incomer: limits under 0.1 become 0.2.
            NewCircuit.Cable.DUmax = CDbl(IIf(CDbl(oRowView.Item("DUPCMAX")) < 0.1, 0.2, CDbl(oRowView.Item("DUPCMAX"))))
            NewCircuit.Cable.InManuallyFlag = CInt(oRowView.Item("In_CALCMODE")) = 1
            NewCircuit.Cable.InUser = CDbl(oRowView.Item("In_User"))

            ' Grouping is built as for the incomer, ending in the HD384 conversion.
            NewCircuit.Cable.Grouping = Grouping.FromString(oRowView.Item("GROUPING").ToString, oCable, oGroundingCable)
            NewCircuit.Cable.Grouping.CableType = GetCableType(CType(incomerCableType, CableTypeIndex))
            NewCircuit.Cable.Grouping.CablePoles = Poles
            NewCircuit.Cable.Grouping.PESeparateConductorCheck = CInt(oRowView.Item("PE_CONDUCTOR_FLAG")) = 1
            NewCircuit.Cable.Grouping = GroupingHD384.FromOldGrouping(CType(NewCircuit.Cable.Grouping, Grouping))
            NewCircuit.Cable.NoOfParallel = CInt(oRowView.Item("NO_OF_CABL"))

            ' Codes before the busbar token in FEEDERSANAL are skipped here, since they were given
            ' to the busbar above.
            PopulateCircuitWithMaterials(NewProject.ElectricalSettings, NewCircuit, oRowView.Item("FEEDERSANAL").ToString, oRowView.Item("MATERIALS_RATED_VALUES").ToString.Split(";"c), CInt(oRowView.Item("MATERIALS_CALCMODE")) = 1)
            ' When the row opened a sub-busbar, or a link with manual materials, all materials of
            ' that new busbar are marked manual as well.
            If CInt(oRowView.Item("Busbar_index")) = 2 OrElse (CInt(oRowView.Item("Busbar_index")) = 3 AndAlso CInt(oRowView.Item("MATERIALS_CALCMODE")) = 1) Then
                For Each mater As SwitchgearMaterial In lastBusBar.Materials
                    mater.ManuallyAttribute2 = True
                Next
            End If
            If oRowView.Row.Table.Columns.Contains("R_iso_with") Then
                NewCircuit.Measurement.RisoWith = CDbl(oRowView.Item("R_iso_with"))
                NewCircuit.Measurement.RisoWithout = CDbl(oRowView.Item("R_iso_without"))
                NewCircuit.Measurement.RCDImess = CDbl(oRowView.Item("RCD_Imess"))
                NewCircuit.Measurement.RCDVmess = CDbl(oRowView.Item("RCD_Umess"))
                NewCircuit.Measurement.Zs = CDbl(oRowView.Item("Zs"))
                NewCircuit.Measurement.Ik = CDbl(oRowView.Item("Ik"))
                If oRowView.Row.Table.Columns.Contains("DEVIATION") Then NewCircuit.Measurement.Deviation = oRowView.Item("DEVIATION").ToString
            End If

            ' A SubPanel feeder is linked to the first child node whose short name equals the
            ' feeder's COMMENTS text; with no match it stays unlinked.
            If NewCircuit.Load.LoadType = LoadTypes.SubPanel Then
                For Each aNode As DistributionNode In Pinakas.SubNodes
                    If aNode.ShortName = oRowView.Item("COMMENTS").ToString Then
                        NewCircuit.Load.SubNode = aNode
                        Exit For
                    End If
                Next
            End If

            lastBusBar.BusBarElements.Add(NewCircuit)
            ' Registered only when the CircuitID column exists; a repeated CircuitID overwrites
            ' the earlier entry.
            If oRowView.Row.Table.Columns.Contains("CircuitID") Then _imCircuits(PinakasID)(CInt(oRowView.Item("CircuitID"))) = NewCircuit
        Next

    End Sub

    ''' <summary>
    ''' Copies the first PinakesDimensions row of the panel into its dimensions, or marks the panel
    ''' as having none when no row exists.
    ''' </summary>
    Private Sub PopulatePinakasWithDimensions(ByVal Pinakas As Pinakas, ByVal ProjectID As Integer, ByVal PinakasID As Integer)

        Dim oView As New DataView(ProjectData.Tables("PinakesDimensions"), "ProjectID=" & ProjectID.ToString & " AND PanelID=" & CStr(ChrW(39)) & PinakasID & CStr(ChrW(39)), "FEEDER_NO ASC", DataViewRowState.CurrentRows)

        If oView.Count = 0 Then
            Pinakas.HasDimensions = False
        Else
            Pinakas.HasDimensions = True

            Pinakas.Dimensions.Columns = CInt(oView(0).Item("COLUMNS"))
            Pinakas.Dimensions.Rows = CInt(oView(0).Item("ROWS"))
            Pinakas.Dimensions.MWPerRow = CInt(oView(0).Item("MW_PER_ROW"))
            Pinakas.Dimensions.RowsDistanceIndex = CType(CInt(oView(0).Item("ROWS_DISTANCE_INDEX")), PinakesDimensionsRowsDistance)
            Pinakas.Dimensions.Construction = CType(CInt(oView(0).Item("CONTRUCTION_INDEX")), PinakesDimensionsConstructionIndex)
            Pinakas.Dimensions.Depth = CDbl(oView(0).Item("DEPTH"))
            Pinakas.Dimensions.W1 = CInt(oView(0).Item("W1"))
            Pinakas.Dimensions.W2 = CInt(oView(0).Item("W2"))
            Pinakas.Dimensions.H1 = CInt(oView(0).Item("H1"))
            Pinakas.Dimensions.H2 = CInt(oView(0).Item("H2"))
            ' CBool turns any non-zero flag into True.
            Pinakas.Dimensions.DrawMaterialTerminals = CBool(oView(0).Item("DRAW_MATERIAL_TERMINALS_FLAG"))
            Pinakas.Dimensions.PrintSettings.LegendVisible = CBool(oView(0).Item("DRAW_LEGEND_FLAG"))

            Pinakas.Dimensions.DrawMaterialDirection = CType(CInt(oView(0).Item("DRAW_MATERIAL_DIRECTION_INDEX")), PinakesDimensionsDrawMaterialDirection)

        End If

    End Sub

    ''' <summary>
    ''' Replaces the circuit's materials with those listed in the code string, pairing the kept
    ''' codes with RatedValues by position. When the string contains busbar, codes up to and
    ''' including the busbar token belong to a busbar and are skipped. Example: A;B;busbar;C;D with
    ''' rated values x;y gives C with x and D with y.
    ''' </summary>
    Private Sub PopulateCircuitWithMaterials(ByVal ElectricalSettings As Electrical.Settings, ByVal Circuit As Circuit, ByVal Materials As String, ByVal RatedValues As String(), ByVal Manually As Boolean)
        Circuit.Materials.Clear()

        ' Substring and case-insensitive test, while the token itself is matched after trimming.
        Dim massImBusbar As Boolean = Materials.ToLowerInvariant.Contains("busbar")
        Dim i As Integer = 0

        For Each materialCode As String In Materials.Split(";"c)
            If materialCode.Trim.ToLowerInvariant = "busbar" Then
                massImBusbar = False
            Else
                If massImBusbar Then Continue For

                ' Legacy codes are renamed to current library codes before the lookup; the match
                ' is exact, without trimming.
                If materialCode = "MB.02.01" Then materialCode = "MB.11.01"
                If materialCode = "MB.02.02" Then materialCode = "MB.11.03"
                If materialCode = "MB.02.03" Then materialCode = "MB.11.02"
                If materialCode = "MB.03.01" Then materialCode = "MB.11.02"
                Dim oMater As Material = SwitchgearMaterials.SharedLib().GetMaterial(materialCode)
                ' The material object is built even when the code is not in the library; it is not
                ' added, but it still takes its rated value and advances i, so later codes keep
                ' their positions in RatedValues.
                Dim ohMater As New SwitchgearMaterial(Circuit, oMater, ElectricalSettings)
                If Manually Then ohMater.ManuallyAttribute2 = True
                If oMater IsNot Nothing Then
                    Circuit.Materials.Add(ohMater)
                End If
                ' When the rated list is shorter than the codes, the remaining materials keep
                ' their Attribute2 untouched.
                If RatedValues IsNot Nothing AndAlso i < RatedValues.Length Then
                    ohMater.Attribute2 = RatedValues(i)
                End If
                i += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills a busbar with the codes before the busbar token and sets its phase count from the
    ''' first code. RatedValues is indexed from 0 over those same codes, so the busbar takes the
    ''' leading rated values; a string with no token gives every code to the busbar.
    ''' </summary>
    Private Sub PopulateBusBarWithMaterialsAndCorrectPhases(ByVal NewProject As ElectricalProject, ByVal BusBar As BusBar, ByVal Materials As String, ByVal RatedValues As String())
        BusBar.Materials.Clear()

        Dim fitFase As Boolean = True
        Dim i As Integer = 0

        ' Only the first code sets the busbar phases. The busbar becomes 3-phase when the panel is
        ' 3-phase and that material has at least 3 poles, and 1-phase otherwise; a first code missing
        ' from the library leaves the phases the busbar took from its parent. Reading stops at
        ' the "busbar" token, because the codes after it belong to the feeder circuit.
        For Each materialCode As String In Materials.Split(";"c)
            If materialCode.Trim.ToLowerInvariant = "busbar" Then
                Exit Sub
            End If
            If materialCode = "MB.02.01" Then materialCode = "MB.11.01"
            If materialCode = "MB.02.02" Then materialCode = "MB.11.03"
            If materialCode = "MB.02.03" Then materialCode = "MB.11.02"
            If materialCode = "MB.03.01" Then materialCode = "MB.11.02"
            Dim oMater As Material = SwitchgearMaterials.SharedLib().GetMaterial(materialCode)
            If fitFase AndAlso oMater IsNot Nothing Then
                If BusBar.Pinakas.Phases = 3 AndAlso Not oMater.Poles < 3 Then
                    BusBar.Phases = 3
                Else
                    BusBar.Phases = 1
                End If
            End If
            ' A missing material still takes a rated value and an index, keeping positions
            ' aligned, but is not added.
            Dim ohMater As New SwitchgearMaterial(BusBar, oMater, NewProject.ElectricalSettings)
            If oMater IsNot Nothing Then
                BusBar.Materials.Add(ohMater)
            End If
            If RatedValues IsNot Nothing AndAlso i < RatedValues.Length Then
                ohMater.Attribute2 = RatedValues(i)
            End If
            i += 1
            ' Cleared after the first code whether or not it was found in the library.
            fitFase = False
        Next

    End Sub

    ''' <summary>
    ''' Maps legacy cable IDs to current library IDs by rewriting their leading digits: the 4-digit
    ''' prefixes are checked first, then the 5-digit ones, and an ID matching neither is returned as
    ''' is. Example: 1112305 becomes 1111305, 3121040 becomes 3110040, and 10122007 becomes
    ''' 10111007.
    ''' </summary>
    Private Function CorrectCableID(ByVal nCableID As Integer) As Integer
        Dim CableID As String = CStr(nCableID)
        ' Short or negative IDs give fewer characters; Left returns what there is, no case
        ' matches, and such IDs come back unchanged.
        Dim OldLine As String = Left(CableID, 4)

        Select Case OldLine
            Case "1112"
                Return CInt(CableID.Replace(Left(CableID, 4), "1111"))
            Case "3111", "3112", "3121", "3122"
                Return CInt(CableID.Replace(Left(CableID, 4), "3110"))
            Case "1242"
                Return CInt(CableID.Replace(Left(CableID, 4), "1241"))
            Case "1252"
                Return CInt(CableID.Replace(Left(CableID, 4), "1251"))
            Case "3220"
                Return CInt(CableID.Replace(Left(CableID, 4), "3210"))
            Case "3320"
                Return CInt(CableID.Replace(Left(CableID, 4), "3310"))
            Case "3420"
                Return CInt(CableID.Replace(Left(CableID, 4), "3410"))
            Case "3520"
                Return CInt(CableID.Replace(Left(CableID, 4), "3510"))
            Case "8121", "8112"
                Return CInt(CableID.Replace(Left(CableID, 4), "8111"))
        End Select

        ' Reached only when no 4-digit prefix matched.
        Dim OldLine5 As String = Left(CableID, 5)

        Select Case OldLine5
            Case "10112"
                Return CInt(CableID.Replace(Left(CableID, 5), "10111"))
            Case "10121", "10122"
                Return CInt(CableID.Replace(Left(CableID, 5), "10111"))
            Case "11112", "11121", "11122"
                Return CInt(CableID.Replace(Left(CableID, 5), "11111"))
            Case "14112", "14121", "14122"
                Return CInt(CableID.Replace(Left(CableID, 5), "14111"))
        End Select

        Return nCableID

    End Function

    ''' <summary>
    ''' Returns the transformer model for an old TableID and ProductID and makes sure its table
    ''' belongs to the project. The project's own tables are searched first; a table found only in
    ''' the cached library is copied in with its guids, so the next transformer with the same
    ''' TableID reuses the project copy.
    ''' </summary>
    Private ReadOnly Property GetTransformerDetail(ByVal TableID As Integer, ByVal ProductID As Integer, ByVal project As ElectricalProject) As TransformerModel
        Get
            Dim library As ProductsLibrary = Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.Transformers, LibraryType.Default, New Units())

            Dim modelTable As TransformerTable = project.Transformers.GetItem(Function(item As TransformerTable) item.TableID = TableID)

            If modelTable Is Nothing Then
                modelTable = DirectCast(library.Tables.GetItem(Function(item As ModelTable) DirectCast(item, TransformerTable).TableID = TableID), TransformerTable)


                If modelTable IsNot Nothing Then
                    modelTable = DirectCast(GetCopyFromLibTable(modelTable), TransformerTable)
                    project.Transformers.Add(modelTable)
                End If
            End If

            If modelTable IsNot Nothing Then
                ' A ProductID not found in the table falls back to its first model; First throws
                ' if the table has no models.
                Dim zProduct As Model = modelTable.Models.GetItem(Function(item As Model) (DirectCast(item, TransformerModel)).ProductID = ProductID)

                If zProduct IsNot Nothing Then
                    Return DirectCast(zProduct, TransformerModel)
                Else
                    Return modelTable.Models.Cast(Of TransformerModel)().First
                End If
            Else
                ' With no table for the TableID anywhere, the first library table is used; its
                ' project copy is recognised by guid, which GetCopyFromLibTable preserves, so it
                ' is added only once.
                modelTable = project.Transformers.GetItem(Function(item As TransformerTable) item.guid.Equals(library.Tables(0).guid))
                If modelTable Is Nothing Then
                    modelTable = DirectCast(GetCopyFromLibTable(library.Tables(0)), TransformerTable)
                    project.Transformers.Add(modelTable)
                End If

                Return modelTable.Models.Cast(Of TransformerModel)().First
            End If
        End Get
    End Property

    ''' <summary>
    ''' Linear search of the shared library's cable types; Nothing when no type has the given ID.
    ''' </summary>
    Private ReadOnly Property GetCableType(ByVal CableTypeID As CableTypeIndex) As CableType
        Get
            For Each oType As CableType In Cables.SharedLib().GetAllCableTypes
                If oType.ID = CableTypeID Then Return oType
            Next

            Return Nothing
        End Get
    End Property

    Public Overrides Function GetFiles() As String()
        Return New String() {""}
    End Function

    ''' <summary>
    ''' Deep copies a library table through CopyUtil.GetCopy, then sets the table guid and each
    ''' model guid, by position, to the library values, so project copies can be matched back to
    ''' their library source as GetTransformerDetail does.
    ''' </summary>
    Private Function GetCopyFromLibTable(ByVal libTable As ModelTable) As ModelTable
        Dim copyTable As ModelTable = CopyUtil.GetCopy(libTable)
        copyTable.guid = libTable.guid
        For cnt As Integer = 0 To libTable.Models.Count - 1
            copyTable.Models(cnt).guid = libTable.Models(cnt).guid
        Next
        Return copyTable
    End Function


End Class
