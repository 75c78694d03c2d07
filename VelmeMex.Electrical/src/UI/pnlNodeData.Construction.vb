' Sets up the node data panel: it links the panel to its parent distribution panel, loads a user
' feeder library, localizes its controls and builds two configured grids, one for panels and one
' for PV strings. The constructor's order matters, because the localized control list must exist
' before the grids are built from its translations. The application type decides which panel
' columns appear. Each grid gets its own setup routine, and localized text is fetched through
' _Strings.
Option Strict On
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.ComponentModel
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Forms
Imports VelmeMex.Localization
Imports VelmeMex.Libraries
Imports VelmeMex.Serialization.WindowsForms

Namespace UI
Partial Public Class pnlNodeData
    Inherits UserControl
    Implements IDistributionControl, IDataChanger, IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the control's Name, which also forms the translation
            ' path and the grid key in the constructor.
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            ' _Controls is assigned only in the constructor, so a lookup made before then returns
            ' the key with a suffix, e.g. "Title" gives "Title not found".
            If _Controls Is Nothing Then
                Return $"{p1} not found"
            Else
                Return _Controls.GetMergedString(p1, param)
            End If
        End Get
    End Property

    Private _lChangeByCode As Boolean = False

    Public Sub New(ParentControl As pnlDistribution)

        ' La llamada es exigida por el diseñador.
        InitializeComponent()

        GridPanels.BringToFront()

        ' The user library is created empty of a source and then has its favorites resolved
        ' against the shared feeder library.
        _UserFeeders = New Feeders(LibraryType.User, Nothing)
        _UserFeeders.ResolveFavorites(Feeders.SharedLib)

        _pnlDistribution = ParentControl

        ' This must come before both XGrid calls, which read _Controls.Translations.
        _Controls = New XControlList(Me, $"electrical\{Name}", False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        SetIcons()

        ' Electrical design shows one aggregated kWOfSubpanels column and its absorbed twin. Other
        ' applications instead split subpanel load into light, socket and motor columns, giving 28
        ' columns instead of 24.
        If (VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign) Then
            _xGridPanels = New XGrid(GridPanels, GridMode.Configuration, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Name, New String() {"ShortName", "ParentNode.ShortName", "WorkingVoltage", "kWOfLights", "kWOfSockets", "kWOfMotors", "kWOfSubpanels", "kWInstalled", "kWOfLightsAbsorbed", "kWOfSocketsAbsorbed", "kWOfMotorsAbsorbed", "kWOfSubpanelsAbsorbed", "kWFinalAbsorbed", "cosf", "IncomerCircuit.Cable.Form", "IncomerCircuit.Cable.Length", "Ib", "IncomerCircuit.Cable.DUmax", "IncomerCircuit.Cable.DU", "DUTotal", "Dimensions.Width", "Dimensions.Height", "Dimensions.Rows", "Dimensions.MWPerRow"}, 1)
        Else
            _xGridPanels = New XGrid(GridPanels, GridMode.Configuration, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Name, New String() {"ShortName", "ParentNode.ShortName", "WorkingVoltage", "kWOfLights", "kWOfSockets", "kWOfMotors", "kWOfLightsFromSubpanel", "kWOfSocketsFromSubpanel", "kWOfMotorsFromSubpanel", "kWInstalled", "kWOfLightsAbsorbed", "kWOfSocketsAbsorbed", "kWOfMotorsAbsorbed", "kWOfLightsFromSubpanelAbsorbed", "kWOfSocketsFromSubpanelAbsorbed", "kWOfMotorsFromSubpanelAbsorbed", "kWFinalAbsorbed", "cosf", "IncomerCircuit.Cable.Form", "IncomerCircuit.Cable.Length", "Ib", "IncomerCircuit.Cable.DUmax", "IncomerCircuit.Cable.DU", "DUTotal", "Dimensions.Width", "Dimensions.Height", "Dimensions.Rows", "Dimensions.MWPerRow"}, 1)
        End If

        ' The PV string columns come from GridPVStringsVisibleColumns rather than a fixed list
        ' here.
        _xGridPVStrings = New XGrid(GridPVStrings, GridMode.Configuration, VelmeMex.Applications.Application.Current.Language, _Controls.Translations, Name, GridPVStringsVisibleColumns(), 1)

        ' Each grid's setup routine is registered only after both grids exist.
        _xGridPanels.SetInitiateGridMethod(AddressOf InitiateGridPanels)
        _xGridPVStrings.SetInitiateGridMethod(AddressOf InitiateGridPVStrings)

    End Sub

#Region "Event handlers"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements IDataChanger.DataChanged
#End Region

End Class
End Namespace
