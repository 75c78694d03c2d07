' Backs a cooling-load panel that shows the psychrometric air path of one zone of a heating
' project. It holds English/Greek labels for the process points, a toolset, and a help topic
' chosen from the selected tab. It also lists resource files for localization and looks up merged
' strings. The constructor runs in a fixed order: designer controls first, then fonts, project,
' icons, units, toolset and the string lookup, and finally localization and grid setup. The two
' read-only lists of chart segments and result strings are created with the instance and shared by
' its members.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Models
Imports VelmeMex.Graphs
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Heating.UI.Elements
Imports VelmeMex.WindowsForms
Imports VelmeMex.Projects
Imports VelmeMex.Compression
Imports VelmeMex.Libraries
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.TSystem
Imports VelmeMex.Piping
Imports VelmeMex.QuantityEstimation.Tables
Imports VelmeMex.Quants
Imports VelmeMex.Quants.Units
Imports VelmeMex.DataModelUI
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Libraries.WindowsForms
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Toolsets
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Math.Util
Imports VelmeMex.Heating.Building
Imports VelmeMex.DataTypes
Imports VelmeMex.Serialization
Imports VelmeMex.Units
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Undo

Namespace UI.CoolingLoad
Partial Public Class pnlZonePsychrometry : Inherits System.Windows.Forms.UserControl : Implements IHasToolSet, IHasHelp, IRaisesGenericEvent, IReceivesActions, ILocalizable, IDataChanger

#Region "Localize"
#Region "Helper Functions"
    ''' <summary>
    ''' Holds fifteen line headers in air-path order: room, return side, outside air, mix, coil,
    ''' fans, ducts and supply air. Two entries share "Point 3", and the ratio entry ends in "= " so
    ''' that a value can follow it.
    ''' </summary>
    Private aLineHeaders As String() = {
        L("Point 1, Room", "Σημείο 1, Δωμάτιο"),
        L("Point 2, Return Duct", "Σημείο 2, Αεραγωγός επιστροφής"),
        L("Point 3, Return Fan", "Σημείο 3, Ανεμιστήρας επιστροφής"),
        L("Point 3, Return Air", "Σημείο 3, Αέρας επιστροφής"),
        L("Point 4, Outside (fresh) Air", "Σημείο 4, Εξωτερικός (Νωπός) αέρας"),
        L("Outside/Supply Ratio = ", "Λόγος Νωπού/Προσαγόμενου = "),
        L("Point 5, Outside/Return Mix", "Σημείο 5, Μίξη Νωπού/Επιστροφής"),
        L("Point 5', Blow Through Fan", "Σημείο 5', (Blow Through Fan"),
        L("Point 6, Coil Entering Air", "Σημείο 6, Είσοδος στο ψυκτικό στοιχείο"), L("Point ADP, Room apparatus dew point", "Σημείο ADP, Room apparatus dew point"),
        L("Point 7, Coil Leaving Air", "Σημείο 7,  Εξοδος ψυκτικού στοιχείου"),
        L("Point 8,  Draw Through Fan)", "Σημείο 8, Draw Through Fan"),
        L("Point 9, Duct Frictional Heat", "Σημείο 9, Θερμικό κέρδος λόγω τριβών στον αεραγωγό προσαγωγής"),
        L("Point 10, Supply Air Heat Gain", "Σημείο 10, Θερμικό κέρδος στον αεραγωγό προσαγωγής"),
        L("Point 11, Supply Air", "Σημείο 11, Προσαγόμενος αέρας")
        }
    ''' <summary>
    ''' Holds thirteen short point names in the same path order. It has no ADP entry and no ratio
    ''' entry, so an index here does not line up with the same index in aLineHeaders.
    ''' </summary>
    Private aStrings As String() = {
        L("Room Air", "Αέρας Δωματίου (ROOM)"),
        L("Return Duct Heat Gain", "Θερμικός κέρδος αεραγωγού επιστροφής"),
        L("Return Fan", "Ανεμιστήρας επιστροφής"),
        L("Return Air (RA)", "Αέρας Επιστροφής (RA)"),
        L("Outside Air (OA)", "Εξωτερικός (Νωπός) Αέρας (OA)"),
        L("Outside/Return Mix (ROA)", "Μίξη Νωπόυ/Επιστροφής (ROA)"),
        L("Supply Fan (BLOW)", "Ανεμιστήρας Προσαγωγής (BLOW)"),
        L("Entering Coil (CE)", "Είσοδος στο ψ.στοιχείο (coil) (CE)"),
        L("Leaving Coil (CL)", "Εξοδος από το ψ.στοιχείο (coil) (CL)"),
        L("Supply Fan (DRAW)", "Ανεμιστήρας Προσαγωγής (DRAW)"),
        L("Supply Duct Friction Loss", "Απώλειες τριβών Αεραγωγού Προσαγωγής"),
        L("Supply Fan Heat Gain", "Θερμικό κέρδος Ανεμιστήρα Προσαγωγής"),
        L("Supply Air", "Αέρας Προσαγωγής (SA)")
        }
#End Region

#End Region

#Region "IDataChanger"



#End Region

#Region " IRaisesGenericEvent "
#End Region

#Region "ToolSet"




    ''' <summary>
    ''' Gets the toolset
    ''' </summary>
    ''' <value>The toolset</value>
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' Returns the toolset that the constructor builds once through GetToolSet.
            Return _Toolset
        End Get
    End Property


#End Region

#Region " IHasHelp "

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get

            ' Starts from the shared help path. The trailing slash lets a tab-specific suffix be
            ' appended directly.
            Dim topic As String = "project/climatisation/psychrometry/zone/working-form/parameters/"

            ' Compares the selected tab by reference against each tab's Tab. With tabOA selected
            ' the result is ".../parameters/fresh-air". If no branch matches, the base path is
            ' returned with its trailing slash.
            If tbcFlatPsychrometry.SelectedTab Is tabLoads.Tab Then
                topic = topic & "loads"

            ElseIf tbcFlatPsychrometry.SelectedTab Is tabRoomData.Tab Then
                topic = topic & "room"

            ElseIf tbcFlatPsychrometry.SelectedTab Is tabOA.Tab Then
                topic = topic & "fresh-air"

            ElseIf tbcFlatPsychrometry.SelectedTab Is tabSA.Tab Then
                topic = topic & "supply-air"

            ElseIf tbcFlatPsychrometry.SelectedTab Is tabSFan.Tab Then
                topic = topic & "supply-fan"

            ElseIf tbcFlatPsychrometry.SelectedTab Is tabRFan.Tab Then
                topic = topic & "return-fan"

            ElseIf tbcFlatPsychrometry.SelectedTab Is tabCoil.Tab Then
                topic = topic & "coil"


            ElseIf tbcFlatPsychrometry.SelectedTab Is tabDucts.Tab Then
                topic = topic & "ductworks"

            End If

            Return topic

        End Get
    End Property

#End Region

#Region " ILocalizable "


    Public ReadOnly Property ResxFiles() As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name, so renaming the control changes
            ' which files are returned.
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property


#Region "XControl"
    ''' <summary>
    ''' Gets or sets the _xControls
    ''' </summary>
    ''' <value>The xcontrols.</value>
    Private WithEvents _xControls As XControlList


    ''' <summary>
    ''' Passes the key and its parameters to the control list's merged-string lookup. If the list
    ''' has not been created yet, it returns text instead of throwing: Strings("Title") gives "Title
    ''' not found !!".
    ''' </summary>
    Private ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String

        Get
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found !!", p1)
            End If
        End Get

    End Property
#End Region

#End Region

#Region "Decleration"
    Public ReadOnly Property Units As Units
        Get
            ' Reads the units through activeProject on every call, while the constructor also
            ' keeps project.Units in _Units.
            Return activeProject.Units
        End Get
    End Property

    ''' <summary>
    ''' These lists are built during field initialization, before the constructor body runs. Because
    ''' they are ReadOnly, their references never change, though their contents can.
    ''' </summary>
    Private ReadOnly _PsychrometryChartSegments As New TList(Of PsychrometryChartSegment)
    Private ReadOnly _PsychrometryResults As New TList(Of String)

#End Region

    Sub New(project As HeatingProject)

        ' This call is required by the designer.
        InitializeComponent()
        ' Fonts are applied only after InitializeComponent, so the designer's child controls
        ' already exist.
        Fonts.SetFont(Me, True)
        ' Add any initialization after the InitializeComponent() call.
        activeProject = project
        SetIcons()
        _Units = project.Units
        ' The toolset is built after activeProject and _Units are set.
        _Toolset = GetToolSet()
        ' The control list is created before Localize and InitializeGrids. Any Strings lookup from
        ' then on gets merged text rather than the not-found message.
        Me._xControls = New XControlList(Me, "Heating\pnlPsychrometry", False)
        Me._xControls.Update("")

        ' Localizes with the application's current language before the grids are set up.
        Localize(VelmeMex.Applications.Application.Current.Language)
        InitializeGrids()

    End Sub

End Class
End Namespace
