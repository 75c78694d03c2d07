' Models a rectangular grid of photovoltaic modules (rows by modules per row) placed on a building
' plan, and draws it in 2D and 3D through the module model chosen in the project's electrical
' settings. The references to the project and the settings are set by the full constructor or by
' InitializeProject/InitializeSettings. They must be set before geometry, sketches or
' model-derived values are read, because Project and Settings are dereferenced without checks.
' ModuleColors turns the PV strings attached to this array into a per-module colour grid, which
' both the 2D and 3D sketch methods hand to the model's figure builders. UpdateGeometry rebuilds
' the bounding boxes from module size, count, clearance and tilt, and the many read-only
' properties pass the model's ratings and dimensions through, each beside a schema descriptor.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Categories
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Elements
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.Electrical.Tables
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel

Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements

    ''' <summary>
    ''' a group of PV Modules with specified connections
    ''' </summary>
    Public Class PVArray_Symbol
        Inherits Equipment_Symbol
        ''' <summary>
        ''' Holds the owning ElectricalProject through .Obj; Project and Model read it.
        ''' </summary>
        Private _project As New ObjectReference
        ''' <summary>
        ''' Holds the Settings object through .Obj; Clearance, the command distances and the
        ''' sketches read PV spacing values from it.
        ''' </summary>
        Private _settings As New ObjectReference
        ''' <summary>
        ''' References to PVString objects attached to this array; ModuleColors matches each one
        ''' against this element's Guid.
        ''' </summary>
        Protected _PVStrings As New TList(Of ObjectReference)
        Public ReadOnly Property PVStrings As ExtendedList(Of ObjectReference)
            Get
                Return _PVStrings
            End Get
        End Property
        ''' <summary>
        ''' Swaps in a new empty list rather than clearing the old one, so a list obtained earlier
        ''' through PVStrings keeps its old entries.
        ''' </summary>
        Public Sub ClearPVStrings()
            _PVStrings = New TList(Of ObjectReference)
        End Sub
        ''' <summary>
        ''' Derived display text only: the setter ignores the value and the getter rebuilds the text
        ''' from PVStrings each time.
        ''' </summary>
        Public Property PVStrings_Names As String
            Get
                If PVStrings.Count = 0 Then
                    Return L("No PhotoVoltaics strings have been set", "Δεν ορίστηκαν Φωτοβολταϊκές στοιχειοσειρές")
                End If
                ' Each entry is cast with CType, so an entry whose Obj is not a PVString raises an
                ' InvalidCastException here.
                Return String.Join(
                ", ",
                PVStrings.Select(Function(x) CType(x.Obj, PVString).FullShortName)
                )
            End Get
            Set(value As String)
            End Set
        End Property
        Protected _DefaultPVStringColor As New TColor(Color.Red, True, "", "", "Cat_General", SchemaInfo.PropType.Color, "")
        Protected _NoOfRows As New TInteger(1, "N2", "N0", 1, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Number, "")
        Protected _NoOfModulesPerRow As New TInteger(8, "N1", "N0", 1, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Number, "")
        Protected _ModulePosition As New TInteger(0, "", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Number, "")
        ''' <summary>
        ''' Parameterless constructor leaves project and settings unset; InitializeProject must be
        ''' called before anything that reads Project or Settings.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(point As Point, project As ElectricalProject)
            Call MyBase.New(point, project.Building)
            ' Row count, modules per row and portrait/landscape position are copied from the
            ' project settings at placement time, so later changes to the settings do not reach
            ' arrays already placed.
            NoOfRows = project.ElectricalSettings.NoOfRows
            NoOfModulesPerRow = project.ElectricalSettings.NoOfModulesPerRow
            ModulePosition = project.ElectricalSettings.ModulePosition
            Me.LegendPoint = point.PolarDown(0.5)
            _settings.Obj = project.ElectricalSettings
            _project.Obj = project
            ' XAxisAngle is used below as the module tilt: its sine gives the rise of the rows and
            ' its cosine their plan depth.
            XAxisAngle = 30
            Color = Color.DarkBlue
            ' Faces the array relative to the building north; one subtraction wraps it, e.g. north
            ' 120 gives 390, stored as 30.
            Angle = project.Building.NorthAngleDegrees + 270
            If Angle >= 360 Then Angle -= 360
        End Sub
        ''' <summary>
        ''' Sets both references in one step; the settings come from the project, so Model and
        ''' Settings then read the same settings object.
        ''' </summary>
        Public Sub InitializeProject(project As ElectricalProject)
            InitializeSettings(project.ElectricalSettings)
            _project.Obj = project
        End Sub
        Public Overrides Sub Initialize()
            Call MyBase.Initialize()
        End Sub
        Public Sub InitializeSettings(settings As Settings)
            _settings.Obj = settings
        End Sub
        Private ReadOnly Property Settings As Settings
            Get
                Return _settings.Obj
            End Get
        End Property
        ''' <summary>
        ''' Built with NameOf so the listed names follow any renaming of Angle, Color or Elevation.
        ''' </summary>
        Public Overrides ReadOnly Property CommonProperties As List(Of String)
            Get
                Return New List(Of String) From {NameOf(Angle), NameOf(Color), NameOf(Elevation)}
            End Get
        End Property
        ''' <summary>
        ''' Stored as an integer in _ModulePosition; Portrait is 0 and Landscape is 1.
        ''' </summary>
        Public Enum PVModulePosition
            Portrait
            Landscape
            ''' <summary>A module standing upright is in portrait position.</summary>
            Vertical = Portrait
        End Enum
        Private ReadOnly Property Project As ElectricalProject
            Get
                Return _project.Obj
            End Get
        End Property
        ''' <summary>
        ''' Taken from the project's settings, not from the separately held Settings reference, so
        ''' the two can differ if InitializeSettings was given another object.
        ''' </summary>
        Public ReadOnly Property Model As PVModuleModel
            Get
                Return Project.ElectricalSettings.PVModuleModel
            End Get
        End Property
        ''' <summary>
        ''' The cast maps the stored integer back to the enum; a stored value other than 0 or 1
        ''' yields an enum value that the distance and bounding-box code treats like Landscape
        ''' through their Else branches.
        ''' </summary>
        Public Property ModulePosition As PVModulePosition
            Get
                Return CType(_ModulePosition.Value, PVModulePosition)
            End Get
            Set(value As PVModulePosition)
                _ModulePosition.Value = value
            End Set
        End Property
        Public Property DefaultPVStringColor As Color
            Get
                Return _DefaultPVStringColor.SystemColor
            End Get
            Set(value As Color)
                _DefaultPVStringColor.SystemColor = value
            End Set
        End Property
        Public Property NoOfRows As Integer
            Get
                Return _NoOfRows.Value
            End Get
            Set(value As Integer)
                _NoOfRows.Value = value
            End Set
        End Property
        Public Property NoOfModulesPerRow As Integer
            Get
                Return _NoOfModulesPerRow.Value
            End Get
            Set(value As Integer)
                _NoOfModulesPerRow.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Walks every reference with Equals; unlike ModuleColors it uses CType, so a non-PVString
        ''' entry throws instead of being skipped.
        ''' </summary>
        Public Function Contains(PV_String As PVString) As Boolean
            For Each p In PVStrings
                Dim s = CType(p.Obj, PVString)
                If s.Equals(PV_String) Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' Returns one colour, opacity, end flag and short name per module, indexed (module in row,
        ''' row), both zero-based; the sketch methods pass it unchanged to the model's figure
        ''' builders.
        ''' </summary>
        Private ReadOnly Property ModuleColors(IsSelected As Boolean) As Quaduple(Of Color, Byte, Boolean, String)(,)
            Get
                ' VB array bounds are upper bounds, so subtracting one gives exactly
                ' NoOfModulesPerRow by NoOfRows cells.
                Dim result = New Quaduple(Of Color, Byte, Boolean, String)(NoOfModulesPerRow - 1, NoOfRows - 1) {}
                For i = 0 To NoOfRows - 1
                    For j = 0 To NoOfModulesPerRow - 1
                        ' When selected, every module is bright green at full opacity and the
                        ' string colouring below is skipped entirely.
                        If IsSelected Then
                            result(j, i) = New Quaduple(Of Color, Byte, Boolean, String)(Color.FromArgb(0, 255, 0), Byte.MaxValue, False, "")
                        Else
                            result(j, i) = New Quaduple(Of Color, Byte, Boolean, String)(Me.Color, AlphaBlending, False, "")
                        End If
                    Next
                Next

                ' True only for the first and last module numbers of a string's run in a row,
                ' marking the string's ends.
                Dim ModulesIdental As Boolean
                If Not IsSelected Then
                    For Each p In PVStrings
                        Dim w = TryCast(p.Obj, PVString)
                        If w IsNot Nothing Then
                            ' Matches this array's Guid text against either of the two arrays a
                            ' string may span; if both GUIDs equal it, only the first Case runs.
                            Select Case Me.Guid.ToString
                                Case w.PVArray1GUID
                                    ' Each row's module-number text is expanded into a list of
                                    ' 1-based numbers; only three rows can ever be coloured per
                                    ' array.
                                    Dim y = IntegerRange.Spread(w.PVArray1Row1ModuleNos)
                                    Dim t = IntegerRange.Spread(w.PVArray1Row2ModuleNos)
                                    Dim r = IntegerRange.Spread(w.PVArray1Row3ModuleNos)
                                    If y.Count > 0 Then
                                        For i = 0 To NoOfModulesPerRow - 1
                                            ' Module numbers are 1-based while i is 0-based.
                                            ' Example: a row spreading to 3,4,5 colours indices 2,
                                            ' 3 and 4 and flags indices 2 and 4 as ends.
                                            If y(0) = i + 1 Or y(y.Count - 1) = i + 1 Then
                                                ModulesIdental = True
                                            Else
                                                ModulesIdental = False
                                            End If
                                            ' Numbers above NoOfModulesPerRow never match and are
                                            ' ignored; a later string overwrites an earlier one on
                                            ' the same module.
                                            If y.Contains(i + 1) Then
                                                result(i, 0) = New Quaduple(Of Color, Byte, Boolean, String)(w.Color, w.AlphaBlending, ModulesIdental, w.ShortName)
                                            End If
                                        Next
                                    End If
                                    ' Row two is applied only when the array has a second row, so
                                    ' its cells stay in bounds.
                                    If t.Count > 0 AndAlso NoOfRows > 1 Then
                                        For i = 0 To NoOfModulesPerRow - 1
                                            If t(0) = i + 1 Or t(t.Count - 1) = i + 1 Then
                                                ModulesIdental = True
                                            Else
                                                ModulesIdental = False
                                            End If
                                            If t.Contains(i + 1) Then
                                                result(i, 1) = New Quaduple(Of Color, Byte, Boolean, String)(w.Color, w.AlphaBlending, ModulesIdental, w.ShortName)
                                            End If
                                        Next
                                    End If
                                    ' Row three likewise needs at least three rows.
                                    If r.Count > 0 AndAlso NoOfRows > 2 Then
                                        For i = 0 To NoOfModulesPerRow - 1
                                            If r(0) = i + 1 Or r(r.Count - 1) = i + 1 Then
                                                ModulesIdental = True
                                            Else
                                                ModulesIdental = False
                                            End If
                                            If r.Contains(i + 1) Then
                                                result(i, 2) = New Quaduple(Of Color, Byte, Boolean, String)(w.Color, w.AlphaBlending, ModulesIdental, w.ShortName)
                                            End If
                                        Next
                                    End If
                                ' Same per-row colouring as the first Case, but reading the
                                ' string's second-array module lists.
                                Case w.PVArray2GUID
                                    Dim y = IntegerRange.Spread(w.PVArray2Row1ModuleNos)
                                    Dim t = IntegerRange.Spread(w.PVArray2Row2ModuleNos)
                                    Dim r = IntegerRange.Spread(w.PVArray2Row3ModuleNos)
                                    If y.Count > 0 Then
                                        For i = 0 To NoOfModulesPerRow - 1
                                            If y(0) = i + 1 Or y(y.Count - 1) = i + 1 Then
                                                ModulesIdental = True
                                            Else
                                                ModulesIdental = False
                                            End If
                                            If y.Contains(i + 1) Then
                                                result(i, 0) = New Quaduple(Of Color, Byte, Boolean, String)(w.Color, w.AlphaBlending, ModulesIdental, w.ShortName)
                                            End If
                                        Next
                                    End If
                                    If t.Count > 0 AndAlso NoOfRows > 1 Then
                                        For i = 0 To NoOfModulesPerRow - 1
                                            If t(0) = i + 1 Or t(t.Count - 1) = i + 1 Then
                                                ModulesIdental = True
                                            Else
                                                ModulesIdental = False
                                            End If
                                            If t.Contains(i + 1) Then
                                                result(i, 1) = New Quaduple(Of Color, Byte, Boolean, String)(w.Color, w.AlphaBlending, ModulesIdental, w.ShortName)
                                            End If
                                        Next
                                    End If
                                    If r.Count > 0 AndAlso NoOfRows > 2 Then
                                        For i = 0 To NoOfModulesPerRow - 1
                                            If r(0) = i + 1 Or r(r.Count - 1) = i + 1 Then
                                                ModulesIdental = True
                                            Else
                                                ModulesIdental = False
                                            End If
                                            If r.Contains(i + 1) Then
                                                result(i, 2) = New Quaduple(Of Color, Byte, Boolean, String)(w.Color, w.AlphaBlending, ModulesIdental, w.ShortName)
                                            End If
                                        Next
                                    End If
                            End Select
                        End If
                    Next
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Οριζόντια απόσταση της εντολής PV_Array
        ''' </summary>
        Public ReadOnly Property ArrayCommandHorizontalDistance As Double
            Get
                ' Row width along the command plus one corridor: modules, the gaps between them
                ' and the corridor. Example: 8 portrait modules of LengthU 1.0, clearance 0.02,
                ' corridor 0.5 give 8 + 0.14 + 0.5 = 8.64.
                Select Case ModulePosition
                    Case PVModulePosition.Portrait
                        ' Portrait lays each module's LengthU along the row, as
                        ' GetElementBoundingBox does; Landscape uses HeightU.
                        Return NoOfModulesPerRow * LengthU + (NoOfModulesPerRow - 1) * Clearance + Settings.PVArrayCorridorWidth
                    Case Else
                        Return NoOfModulesPerRow * HeightU + (NoOfModulesPerRow - 1) * Clearance + Settings.PVArrayCorridorWidth
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Spacing needed behind the array so the next one is not shaded: the rise of the tilted
        ''' rows times a multiplier from the settings.
        ''' </summary>
        Public ReadOnly Property ArrayCommandVerticalDistance As Double
            Get
                Dim l As Double
                Select Case ModulePosition
                    Case PVModulePosition.Portrait
                        ' l is the sloped length of all rows across the row direction, with no
                        ' clearance between rows.
                        l = NoOfRows * HeightU
                    Case Else
                        l = NoOfRows * LengthU
                End Select
                ' Example: 2 portrait rows of HeightU 1.7 give l = 3.4; at 30° tilt the rise is
                ' 1.7, and a multiplier of 3 returns 5.1.
                Dim d = l * System.Math.Sin(Geometry.Angle.DToR(XAxisAngle))
                Dim avoid_shading_per_row = Settings.PVArrayHeightMultiplierToAvoidShading * d
                Return avoid_shading_per_row
            End Get
        End Property
        Public ReadOnly Property ModelURL As String
            Get
                Return Model?.ModelURL
            End Get
        End Property
        ''' <summary>
        ''' Schema descriptors like this one sit beside the property whose name they carry and hold
        ''' its format string and category; none is read elsewhere in this class.
        ''' </summary>
        Private ReadOnly Property _ModelSeriesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Auto, False, "")
        Public ReadOnly Property ModelSeries As String
            Get
                Return Model?.Table.CategoryName
            End Get
        End Property
        Private ReadOnly Property _ModelFamilySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Auto, False, "")
        Public ReadOnly Property ModelFamily As String
            Get
                Return Model?.Table.Name
            End Get
        End Property
        Private ReadOnly Property _ModelNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Auto, False, "")
        ''' <summary>
        ''' ModelName follows the model only; the setter does nothing.
        ''' </summary>
        Public Property ModelName As String
            Get
                Return Model?.Name
            End Get
            Set(value As String)

            End Set
        End Property
        Private _ManufacturerNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Auto, False, "")
        Public ReadOnly Property ManufacturerName As String
            Get
                Return Model?.Table.ManufacturerName
            End Get

        End Property
        Private _ModelDimensionsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Auto, False, "")
        ''' <summary>
        ''' Uses the raw table dimensions (Length is the table's Width), not the unit-converted
        ''' LengthU/HeightU/DepthU.
        ''' </summary>
        Public ReadOnly Property ModelDimensions As String
            Get
                Return $"{Length:N0}x{Height:N0}x{Depth:N0} mm"
            End Get
        End Property
        Private _WeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Wt", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model", SchemaInfo.PropType.Auto, False, "")
        ''' <summary>
        ''' Unit code for the weight, kept beside its schema like the other ...Unit fields.
        ''' </summary>
        Private _WeightUnit As Integer = 1101

        Public ReadOnly Property Weight As Double
            Get
                Return Model?.PVModuleTable.Weight
            End Get
        End Property
        Private _P_MPP_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmp,NOCT", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_NOCT", SchemaInfo.PropType.Auto, False, "")
        Private _P_MPP_NOCTUnit As Integer = 4201
        Public ReadOnly Property P_MPP_NOCT As Double
            Get
                Return Model?.P_MPP_NOCT
            End Get
        End Property
        Private _I_MPP_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imp,NOCT", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_NOCT", SchemaInfo.PropType.Auto, False, "")
        Private _I_MPP_NOCTUnit As Integer = 4101
        Public ReadOnly Property I_MPP_NOCT As Double
            Get
                Return Model?.I_MPP_NOCT
            End Get
        End Property
        Private _U_MPP_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ump,NOCT", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_NOCT", SchemaInfo.PropType.Auto, False, "")
        Private _U_MPP_NOCTUnit As Integer = 4001
        Public ReadOnly Property U_MPP_NOCT As Double
            Get
                Return Model?.U_MPP_NOCT
            End Get

        End Property
        Private _I_sc_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Isc,NOCT", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_NOCT", SchemaInfo.PropType.Auto, False, "")
        Private _I_sc_NOCTUnit As Integer = 4101
        Public ReadOnly Property I_sc_NOCT As Double
            Get
                Return Model?.I_sc_NOCT
            End Get

        End Property
        Private _U_oc_NOCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Uoc,NOCT", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_NOCT", SchemaInfo.PropType.Auto, False, "")
        Private _U_oc_NOCTUnit As Integer = 4001
        Public ReadOnly Property U_oc_NOCT As Double
            Get
                Return Model?.U_oc_NOCT
            End Get

        End Property
        Private _P_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmp,STC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_STC", SchemaInfo.PropType.Auto, False, "")
        Private _P_MPP_STCUnit As Integer = 4201
        Public ReadOnly Property P_MPP_STC As Double
            Get
                Return Model?.P_MPP_STC
            End Get

        End Property
        Private _I_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Imp,STC", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_STC", SchemaInfo.PropType.Auto, False, "")
        Private _I_MPP_STCUnit As Integer = 4101
        Public ReadOnly Property I_MPP_STC As Double
            Get
                Return Model?.I_MPP_STC
            End Get

        End Property
        Private _I_sc_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Isc,STC", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_STC", SchemaInfo.PropType.Auto, False, "")
        Private _I_sc_STCUnit As Integer = 4101
        Public ReadOnly Property I_sc_STC As Double
            Get
                Return Model?.I_sc_STC
            End Get

        End Property
        Private _U_MPP_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ump,STC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_STC", SchemaInfo.PropType.Auto, False, "")
        Private _U_MPP_STCUnit As Integer = 4001
        Public ReadOnly Property U_MPP_STC As Double
            Get
                Return Model?.U_MPP_STC
            End Get

        End Property
        Private _U_oc_STCSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Uoc,STC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Model_STC", SchemaInfo.PropType.Auto, False, "")
        Private _U_oc_STCUnit As Integer = 4001
        Public ReadOnly Property U_oc_STC As Double
            Get
                Return Model?.U_oc_STC
            End Get

        End Property
        ''' <summary>
        ''' LengthU, DepthU and HeightU convert the model's table dimensions into the building's
        ''' length unit; all spacing, area and bounding-box arithmetic uses these.
        ''' </summary>
        Public ReadOnly Property LengthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Length, Building.LengthUnit)
            End Get
        End Property
        Public ReadOnly Property DepthU As Double
            Get
                Return Units.ConvertDimensionsToLength(Depth, Building.LengthUnit)
            End Get
        End Property
        Public ReadOnly Property HeightU As Double
            Get
                Return Units.ConvertDimensionsToLength(Height, Building.LengthUnit)
            End Get
        End Property
        ''' <summary>
        ''' Gap between neighbouring modules in a row; it enters the widths and the model drawing
        ''' but not the row-to-row depth.
        ''' </summary>
        Public ReadOnly Property Clearance As Double
            Get
                Return Settings.PVModulesClearance
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Model?.PVModuleTable.Width
            End Get
        End Property
        Public ReadOnly Property Height As Double
            Get
                Return Model?.PVModuleTable.Height
            End Get
        End Property
        Public ReadOnly Property Depth As Double

            Get
                Return Model?.PVModuleTable.Depth
            End Get
        End Property
        ''' <summary>
        ''' Declares a -180..180 range for the azimuth; AzimuthAngle itself does not clamp to it.
        ''' </summary>
        Private _AzimuthAngleSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "γa°", "N0", -180D, 180D, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Auto, False, "")
        Public ReadOnly Property AzimuthAngle As Double
            Get
                'To avoid issues with orientation of the module on the layout
                Dim res = NorthAngleDegrees - 180 - Angle + 90
                ' A single correction each way, so only raw values between -720 and 720 end
                ' strictly inside ±360.
                If res >= 360 Then res -= 360
                If res <= -360 Then res += 360
                Return res
            End Get
        End Property
        Public ReadOnly Property NorthAngleDegrees As Double
            Get
                ' Reads the building through Floor, while the constructor and the 3D sketch use
                ' Building.
                Return Floor.Building.NorthAngleDegrees
            End Get

        End Property
        Public ReadOnly Property kWp As Double
            Get
                ' Total STC power of all modules divided by 1000. Example: 2 rows of 8 modules at
                ' 400 give 6.4.
                Return NoOfRows * NoOfModulesPerRow * (P_MPP_STC / 1000)
            End Get
        End Property

        Private _kWpSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Pmax", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Auto, False, "")
        Private _kWpUnit As Integer = 4301
        Public ReadOnly Property PVModulesArea As Double
            Get
                ' Module faces only, without clearances or corridors. Example: 16 modules of 1.0
                ' by 1.7 give 27.2.
                Return NoOfRows * NoOfModulesPerRow * LengthU * HeightU
            End Get
        End Property

        Private _PVModulesAreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "A", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Auto, False, "")
        Private _PVModulesAreaUnit As Integer = 2101
        Public ReadOnly Property NoOfPVModules As Integer
            Get
                Return NoOfRows * NoOfModulesPerRow
            End Get
        End Property

        Private _NoOfPVModulesSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "N1*N2", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Auto, False, "")
        ''' <summary>
        ''' Order matters: both boxes are built before the overall box is formed from the element
        ''' box. The legend box is always computed but only widens the overall box when the legend
        ''' is visible.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            _ElementBoundingBox = GetElementBoundingBox()
            _LegendBoundingBox = GetLegendBoundingBox()
            _BoundingBox = VelmeMex.Geometry.Box.FromBoxes(_ElementBoundingBox)
            If LegendVisible Then _BoundingBox.ExpandToInclude(_LegendBoundingBox)
        End Sub
        Public Overrides ReadOnly Property ResourceFile As String
            Get
                Return "Electrical.Elements.PVArray"
            End Get
        End Property

        Public Overrides ReadOnly Property LegendInfoLines As List(Of String)
            Get
                ' Produces one line, e.g. "16 x <model name>, Pmax = 6.40 kWp, A = 27.20 m²" for
                ' the area example above.
                Return New List(Of String) From {$"{NoOfPVModules} x {ModelName}, Pmax = {kWp:N2} kWp, A = {PVModulesArea:N2} m²"}

            End Get
        End Property

        Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType,
                                            Optional forFloor As Floor = Nothing) As Sketch
            ' Starts from the plain array figures, then adds the legend and connector, then
            ' optional debug outlines.
            Dim s = New Sketch(Me)
            s.Figures.AddRange(GetSketchWithoutLegend(Document, selected, sketchType).Figures)
            If LegendVisible Then
                ' Legend colour follows the array's state: green when selected, but Print (light
                ' grey) and Move (red) override the selection colour.
                Dim col = Color.Black
                If selected Then col = Color.FromArgb(0, 255, 0)
                If sketchType = Sketcher2D.SketchType.Print Then
                    col = Color.LightGray
                ElseIf sketchType = Sketcher2D.SketchType.Move Then
                    col = Color.Red
                End If
                Dim legend_figs As List(Of vdFigure) = Drawings.CommonSketches.GetLegendFigures(
                    Document, LegendPoint, Name, LegendInfoLines, LegendTextHeight, LegendWidth, Geometry.Angle.DToR(LegendAngle),
                    col, False)
                s.Figures.AddRange(legend_figs)
                ' The connector runs between the element and legend boxes as last set by
                ' UpdateGeometry.
                s.Figures.AddRange(Sketcher.GetConnectionLineFigs(Document, ElementBoundingBox, LegendBoundingBox, col))
            End If
            If Building IsNot Nothing Then
                ' When the building's debug flag is set, outlines of the overall, element and
                ' legend boxes are added in red.
                If Building.ViewSettings.DebugBoundingBoxes Then
                    Dim fig_bb = BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
                    fig_bb.Label = "099"
                    Dim el_bb = ElementBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
                    el_bb.Label = "099"
                    Dim lg_bb = LegendBoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
                    lg_bb.Label = "099"
                    s.Figures.Add(fig_bb)
                    s.Figures.Add(el_bb)
                    s.Figures.Add(lg_bb)
                End If
            End If
            Return s
        End Function

        Public Overrides Function GetSketchWithoutLegend(Document As vdDocument, selected As Boolean,
                                                         sketchType As Sketcher2D.SketchType) As Sketch
            Dim s = New Sketch(Me)
            Dim PenColor As Color = Color.Black
            ' BrushColor only matters for Print and Move below; in normal views the per-module
            ' colours from ModuleColors are used.
            Dim BrushColor As Color = Me.Color
            If selected Then
                BrushColor = Color.FromArgb(0, 255, 0)
            End If
            If sketchType = Sketcher2D.SketchType.Print Then
                PenColor = Color.LightGray
                BrushColor = Color.White
            ElseIf sketchType = Sketcher2D.SketchType.Move Then
                PenColor = Color.Red
                BrushColor = Color.White
            End If
            Dim module_colors = ModuleColors(selected)
            ' Print and Move discard the string colouring: every module gets the plain brush
            ' colour at full opacity with no end flags or names.
            If sketchType = Sketcher2D.SketchType.Print OrElse sketchType = Sketcher2D.SketchType.Move Then
                For i = 0 To module_colors.GetUpperBound(0)
                    For j = 0 To module_colors.GetUpperBound(1)
                        module_colors(i, j) = New Quaduple(Of Color, Byte, Boolean, String)(BrushColor, Byte.MaxValue, False, "")
                    Next
                Next
            End If
            ' The model draws in local coordinates, with the array's own rotation not yet applied.
            s.Figures.AddRange(Model.GetModel2DFigures(Document, Building.LengthUnit, PenColor, module_colors,
                                                       ModulePosition, XAxisAngle, NoOfRows, NoOfModulesPerRow,
                                                       Settings.PVModulesClearance))
            ' Places the figures: rotation by Angle, then translation to the insertion point
            ' raised by both elevations.
            s.TransformBy(ElementMatrix)
            ' Anchor points are rebuilt from scratch on each call, so they always match the
            ' circles of the latest drawing.
            AnchorPoints.Clear()
            For Each f In s.Figures
                ' Each circle among the drawn figures becomes a PV connection anchor at its
                ' centre.
                If TypeOf f Is vdCircle Then
                    Dim cir = CType(f, vdCircle)
                    Dim p = New Point(cir.Center.x, cir.Center.y, 0)
                    Dim a = New Architectural.Elements.aPoint(p, Me, Architectural.Elements.aPoint.PointType.PhotoVoltaicsConnection)
                    ' The circle's tooltip is kept as the tag unless it equals a project PV
                    ' string's guid, in which case that string's name replaces it.
                    a.Tag = cir.ToolTip
                    For Each di In Project.GetPVStrings
                        If di.guid.ToString = cir.ToolTip Then
                            a.Tag = di.Name
                        End If
                    Next
                    AnchorPoints.Add(a)
                End If
            Next
            Return s
        End Function
        ''' <summary>
        ''' Plan footprint as a rotated rectangle; the row depth is projected with the cosine of the
        ''' tilt.
        ''' </summary>
        Private Function GetElementBoundingBox() As VelmeMex.Geometry.Box
            Dim rad_angle = Geometry.Angle.DToR(Angle)
            Dim x_rad_angle = Geometry.Angle.DToR(XAxisAngle)
            Dim r As Geometry.Rectangle
            If ModulePosition = PVModulePosition.Portrait Then
                ' The corner is placed half the row length (clearances not counted) back along the
                ' reversed row direction.
                Dim p = Point.Polar(3.141592653589793 + rad_angle, LengthU * NoOfModulesPerRow / 2)
                ' Example: 2 portrait rows of HeightU 1.7 at 30° tilt give a depth of 3.4 × cos
                ' 30° ≈ 2.94.
                r = New Geometry.Rectangle(p, LengthU * NoOfModulesPerRow + (NoOfModulesPerRow - 1) * Clearance,
                                  HeightU * NoOfRows * System.Math.Cos(x_rad_angle), Angle)
            Else
                Dim p = Point.Polar(3.141592653589793 + rad_angle, HeightU * NoOfModulesPerRow / 2)
                r = New Geometry.Rectangle(p, HeightU * NoOfModulesPerRow + (NoOfModulesPerRow - 1) * Clearance,
                                  LengthU * NoOfRows * System.Math.Cos(x_rad_angle), Angle)
            End If
            Return New VelmeMex.Geometry.Box(r.ToPolyline)
        End Function
        ''' <summary>
        ''' With LimitOn2D the matrix keeps the point's own Z and ignores element and floor
        ''' elevation; all calls in this class use the default.
        ''' </summary>
        Private ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As Matrix
            Get
                Dim x As New Matrix
                ' Works on a copy so the element's insertion point is not modified by the
                ' elevation added below.
                Dim p = New Point(Point)
                If Not LimitOn2D Then
                    p.Z += Elevation + Floor.Elevation
                End If
                ' Rotation is set before translation so the figures turn about the local origin
                ' before being moved into place.
                x.RotateZMatrix(Geometry.Angle.DToR(Angle))
                x.TranslateMatrix(p.TogPoint)
                Return x
            End Get
        End Property
        Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
            Dim s = New Sketch(Me)
            Dim LineColor = Color.DarkSlateGray
            Dim BrushColor As Color = Color.DarkGray
            If selected Then
                BrushColor = Color.FromArgb(0, 255, 0)
            End If
            Dim reflector_color = Color.Red

            ' Same colour grid as the 2D sketch, all green when selected, plus the building's
            ' view, latitude, north and solar settings for the 3D model.
            s.Figures.AddRange(Model.GetModel3DFigures(Document, BrushColor, ModuleColors(selected), LineColor,
                                                       reflector_color, Building.LengthUnit,
                                                       Building.ViewSettings.ViewType3D,
                                                       ModulePosition, Angle, XAxisAngle,
                                                       NoOfRows, NoOfModulesPerRow,
                                                       Building.ViewSettings.CylinderResolution,
                                                       Settings.PVModulesClearance, Building.NorthAngleDegrees,
                                                       Building.Latitude, Building.SolarSettings))
            ' Same placement as in 2D; elevation is included because the default matrix is used.
            s.TransformBy(ElementMatrix)
            Return s
        End Function


    End Class

End Namespace
