' Builds and reads the slab-editing ribbon: one Model tab holding one group with a creation-mode
' menu, a slab-type menu, an elevation spinner, an edit button and two galleries (slab
' construction types and glazed opening types). Every setting property finds its tool again by the
' key given in Initialize, so keys and key substrings tie the parts together. Text comes from the
' polyline tool's string table first and falls back to a shared slab-tool table. Shared helpers
' let the user pick a construction type in a dialog and wrap the change in an undoable command.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Applications
Imports VelmeMex.Undo
Imports System.Linq

Namespace Tools
Public Class SlabToolset
    Inherits Toolset
    Private _Building As Building
    Private _Strings As LocalizedStrings
    ''' <summary>
    ''' Shared by all instances and loaded on the first ToolStrings call, using the application
    ''' language at that moment; later calls reuse it even if the language changes.
    ''' </summary>
    Private Shared _ToolStrings As LocalizedStrings
    Public Shared Function ToolStrings(key As String, ParamArray params() As String) As String
        If _ToolStrings Is Nothing Then
            _ToolStrings = New LocalizedStrings("Architectural\SlabTool_" & Application.Current.Language)
        End If
        Return _ToolStrings.LocalizedString(key, params)
    End Function
    ''' <summary>
    ''' Default property, so Strings("Slab") looks in the instance's polyline table first; a key
    ''' missing there is resolved by ToolStrings, and params go to the lookup in either case.
    ''' </summary>
    Default ReadOnly Property Strings(key As String, ParamArray params() As String) As String
        Get
            If _Strings.ContainsKey(key) Then
                Return Merge(_Strings.LocalizedString(key), params)
            Else
                Return ToolStrings(key, params)
            End If
        End Get
    End Property
#Region " Constructors "
    ''' <summary>
    ''' _Building and _Strings must be set before Initialize, because the galleries read the
    ''' building and every Strings call reads _Strings.
    ''' </summary>
    Public Sub New(building As Building)
        MyBase.New("SlabEditor")
        Me._Building = building
        _Strings = New LocalizedStrings("Architectural\PolylineTool_" & Application.Current.Language)
        Initialize()
    End Sub
#End Region

#Region " Tools "
    Public ReadOnly Property ConstructionTypesGallery As PopupGallery
        Get
            ' DirectCast throws if the tool under this key is not a PopupGallery.
            Return DirectCast(GetTool("SlabConstructionTypes"), PopupGallery)
        End Get
    End Property
#End Region

#Region " Toolset Building "
    Private Sub Initialize()
        ' Model Tab and home group of tools
        Dim HomeTab As New RibbonTab("TabModel", "Model", "", True)
        Ribbon.Tabs.Add(HomeTab)
        Dim SlabGroup As New RibbonGroup("GroupSlab", Strings("Slab"))
        HomeTab.Groups.Add(SlabGroup)

        ' Slab creation mode popup menu
        Dim pmCreateMode As New PopupMenu("SlabCreateMode", Strings("OuterPolyline"), Strings("OuterPolyline_Tooltip"), "architectural\slab_outer_32.png", "architectural\slab_outer_32.png")
        ' Only the first option in each menu gets the trailing True argument. Each option's Tag
        ' holds the enum value that SlabCreateMode or SlabType later returns.
        pmCreateMode.Tools.Add(New OptionButton("CreateOuterPolyline", Strings("OuterPolyline"), Strings("OuterPolyline_Tooltip"),
                                  "architectural\slab_outer_16.png", "architectural\slab_outer_32.png", "SlabCreateMode", , , , True) With {.Tag = SlabTool.SlabCreateMode.OuterPolyline})
        pmCreateMode.Tools.Add(New OptionButton("CreateHole", Strings("Hole"), Strings("Hole_Tooltip"),
                                  "architectural\slab_hole_16.png", "architectural\slab_hole_32.png", "SlabCreateMode") With {.Tag = SlabTool.SlabCreateMode.Hole})
        pmCreateMode.Tools.Add(New OptionButton("CreateGround", Strings("SlabGround"), Strings("GroundContact_Tooltip"),
                                  "architectural\slab_ground_16.png", "architectural\slab_ground_32.png", "SlabCreateMode") With {.Tag = SlabTool.SlabCreateMode.Ground})
        pmCreateMode.Tools.Add(New OptionButton("CreateSkylight", SimpleLocalization.L("Skylight", "Φεγγίτης"), SimpleLocalization.L("Adds a skylight to the slab given a polyline", "Προσθέτει φεγγίτη στην πλάκα από μία δοσμένη πολυγραμμή"),
                                  "architectural\skylight_16.png", "architectural\skylight_32.png", "SlabCreateMode") With {.Tag = SlabTool.SlabCreateMode.AddSkylight})
        SlabGroup.AddTool(pmCreateMode)

        ' Slab type popup menu
        Dim pmSlabType As New PopupMenu("SlabType", Strings("FloorSlab"), Strings("FloorSlab_Tooltip"), "architectural\floor_16.png", "architectural\floor_32.png")
        pmSlabType.Tools.Add(New OptionButton("SlabFloor", Strings("FloorSlab"), Strings("FloorSlab_Tooltip"),
                                  "architectural\floor_16.png", "architectural\floor_32.png", "SlabType", , , , True) With {.Tag = SlabTool.SlabType.Floor})
        pmSlabType.Tools.Add(New OptionButton("SlabCeiling", Strings("CeilingSlab"), Strings("CeilingSlab_Tooltip"),
                                  "architectural\ceiling_16.png", "architectural\ceiling_32.png", "SlabType") With {.Tag = SlabTool.SlabType.Ceiling})
        SlabGroup.AddTool(pmSlabType)

        ' Slab elevation
        Dim udElevation As New NumericUpDown("SlabElevation", Strings("SlabElevation"), 0, 0.1, 30, -30, 50, HorizontalAlignment.Right, 3, "", "architectural\wall_elevation_16.png")   ' The value follows the underlying coordinate system!!!
        SlabGroup.AddTool(udElevation)


        Dim btnEditConTypes As New Button("EditSlabConTypes", SimpleLocalization.L("Edit", "Επεξεργασία"), Strings("EditConstructionTypes_Tooltip"),
                                              "common\pencil_16.png", "architectural\edit_construction_types_32.png",
                                              Tool.ToolSize.Small, "", True, True)
        SlabGroup.AddTool(btnEditConTypes)

        ' Construction types buttons of the available slab construction types.
        SlabGroup.Tools.Add(GetConstructionTypesGallery)
        SlabGroup.Tools.Add(GetOpeningTypesGallery)
    End Sub

    Private Function GetConstructionTypesGallery() As PopupGallery
        ' Only construction types flagged for slabs are offered; other element types are filtered
        ' out here.
        Dim ctgdc = (From c In _Building.ConstructionTypes
                    Where c.ElementType = ConstructionType.ElementTypes.Slabs).ToList
        Dim ctGallery As New PopupGallery("SlabConstructionTypes", Strings("ConstructionType"))
        ctGallery.PreviewColumns = 3
        ctGallery.Items.Clear()
        ctGallery.Items.AddRange(ctgdc.Select(Function(ct) GetConstructionTypeGalleryItem(ct)))
        ' The gallery starts on the building's default slab construction type.
        ctGallery.Value = _Building.DefaultValues.SlabConstructionType
        Return ctGallery
    End Function
    Private Function GetConstructionTypeGalleryItem(c As ConstructionType) As PopupGallery.GalleryItem
        Dim cImage = ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(c, False)
        ' The item key is the type's guid text. The tooltip shows the name, U-value and thickness,
        ' each to three decimals and on its own line.
        Dim ci As New PopupGallery.GalleryItem(c.guid.ToString, "", "", cImage, c.Code,
                                             c.Name & vbCrLf &
                                             String.Format("U: {0} W/m²K", c.U.ToString("N3")) & vbCrLf &
                                             SimpleLocalization.L($"Thickness: {c.Thickness.ToString("N3")} m", $"Πάχος: {c.Thickness.ToString("N3")} m"))
        ci.Tag = c
        Return ci
    End Function

    Private Function GetOpeningTypesGallery() As PopupGallery
        Dim otgds = (From ot In _Building.OpeningTypes
                     Where ot.HasGlassPane).ToList
        Dim otGallery As New PopupGallery("SlabSkylightOpeningTypes", SimpleLocalization.L("Opening type", "Τύπος κουφώματος"))
        otGallery.PreviewColumns = 3
        otGallery.Items.Clear()
        otGallery.Items.AddRange(otgds.Select(Function(ot) GetOpeningTypeGalleryItem(ot)))
        ' When the building has no opening type with a glass pane, no value is selected.
        otGallery.Value = otgds.FirstOrDefault
        Return otGallery
    End Function
    Private Function GetOpeningTypeGalleryItem(c As OpeningType) As PopupGallery.GalleryItem
        Dim ctImage = ConstructionTypeSketcher.GetOpeningTypeThumbnail(c, 48, 48, Nothing)
        Dim ci As New PopupGallery.GalleryItem(c.guid.ToString, "", "", ctImage, c.Code,
                                             c.Name & vbCrLf &
                                             String.Format("U: {0} W/m²K", c.U.ToString("N3")))
        ci.Tag = c
        Return ci
    End Function

#Region " Reloading tools galleries whenever something changes. "
    ''' <summary>
    ''' Rebuilds the items in place, so the same gallery object stays in the group. Unlike
    ''' GetConstructionTypeGalleryItem, these tooltips omit the thickness line. The gallery's Value
    ''' is not changed here.
    ''' </summary>
    Public Sub ReloadConstructionTypesGallery()
        Dim ctGallery As PopupGallery = GetTool("SlabConstructionTypes")
        ctGallery.Items.Clear()
        Dim gItem As PopupGallery.GalleryItem
        Dim strs() As String
        For Each c As ConstructionType In _Building.ConstructionTypes
            If c.ElementType = ConstructionType.ElementTypes.Slabs Then
                strs = {c.Code, c.Name, "U: " & c.U.ToString("N3")}
                Dim cImage = ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(c, False)
                gItem = New PopupGallery.GalleryItem(c.guid.ToString, "", "", cImage, c.Code, c.Name & vbCrLf & strs(2))
                gItem.Tag = c
                ctGallery.Items.Add(gItem)
            End If
        Next
    End Sub
#End Region


    Public ReadOnly Property SelectedOpeningType As OpeningType
        Get
            ' Single throws unless exactly one gallery key in the slab group contains
            ' OpeningTypes; only SlabSkylightOpeningTypes does today. If no value is selected, the
            ' cast yields Nothing.
            Return CType((From gallery As PopupGallery In SlabGroup.Tools.OfType(Of PopupGallery)
                           Where gallery.Key.Contains("OpeningTypes")).Single.Value, OpeningType)
        End Get
    End Property
    Public ReadOnly Property SelectedConstructionType As ConstructionType
        Get
            ' Only SlabConstructionTypes matches here; renaming either gallery key so that both or
            ' neither contains the substring makes Single throw.
            Return CType((From gallery As PopupGallery In SlabGroup.Tools.OfType(Of PopupGallery)
                           Where gallery.Key.Contains("ConstructionTypes")).Single.Value, ConstructionType)
        End Get
    End Property
#End Region

#Region " Construction Type "
    ''' <summary>
    ''' Asks the user to select a construction type from those available for slabs in the given building document.
    ''' </summary>
    Public Shared Function SelectConstructionType(building As Building, selected As ConstructionType, units As Units, language As String) As ConstructionType
        ' Stays Nothing when the dialog is closed with anything other than OK.
        Dim ct As ConstructionType = Nothing

        ' Present a new form for the user to select one existing construction type that applies to slabs.
        Using frm As New UI.ConstructionTypes.frmBrowseConTypes(building.ConstructionTypes, selected, building.ConstructionTypesUsages, units, language)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ct = frm.ConstructionType
            End If
        End Using
        Return ct
    End Function
    ''' <summary>
    ''' Returns Nothing if the user cancels, so callers must check before using the command.
    ''' </summary>
    Public Shared Function ChangeConType(slab As Slab, building As Building, units As Units, language As String) As Undo.Command
        Dim cmd As Command = Nothing
        Dim ct = SelectConstructionType(building, slab.ConstructionType, units, language)
        If ct IsNot Nothing Then
            Dim undoableChanges As New List(Of Undo.UndoableChange)
            ' Records the slab, the ConstructionType property by name, the chosen type and the
            ' slab's current type. The resulting command is returned to the caller rather than
            ' applied here.
            undoableChanges.Add(New UndoableChange(slab, NameOf(slab.ConstructionType), ct, slab.ConstructionType, Nothing, ""))
            cmd = New UndoCommands.ModifyElementsCommand(undoableChanges, "", Nothing)
        End If
        Return cmd
    End Function
#End Region

#Region " Settings "
    Friend ReadOnly Property SlabGroup As RibbonGroup
        Get
            ' Relies on Initialize having added the Model tab first and the slab group as its
            ' first group.
            Return Ribbon.Tabs(0).Groups(0)
        End Get
    End Property
    Friend Function GetSlabGroupWithUpdatedVisibility() As RibbonGroup
        ' Key matching decides visibility. In AddSkylight mode only the skylight gallery and the
        ' create-mode menu stay visible. In OuterPolyline mode the skylight gallery is hidden and
        ' all other tools show. In Hole or Ground mode both lists are hidden, leaving only the
        ' create-mode menu. The create-mode options sit inside that menu, not in the group, so the
        ' CreateSkylight key is not matched here.
        Dim skylightTools As List(Of Tool) = SlabGroup.Tools.Where(Function(t) t.Key.Contains("Skylight")).ToList
        Dim nonSkylightTools = SlabGroup.Tools.Except(skylightTools).Where(Function(t) Not t.Key.Contains("CreateMode")).ToList
        Dim cm = SlabCreateMode
        skylightTools.ForEach(Sub(t)
                                  t.Visible = cm = SlabTool.SlabCreateMode.AddSkylight
                              End Sub)
        nonSkylightTools.ForEach(Sub(t)
                                     t.Visible = cm = SlabTool.SlabCreateMode.OuterPolyline
                                 End Sub)
        Return SlabGroup
    End Function
    Friend Property Elevation As Double
        Get
            ' Reads and writes the spinner directly, so the value uses the spinner's own units
            ' with no conversion.
            Return CType(GetTool("SlabElevation"), NumericUpDown).Value
        End Get
        Set(value As Double)
            CType(GetTool("SlabElevation"), NumericUpDown).Value = value
        End Set
    End Property
    Friend ReadOnly Property SlabType As SlabTool.SlabType
        Get
            ' The selected option's Tag is an Object converted to the enum. This works because
            ' every option in this menu was given a SlabType Tag in Initialize.
            Return GetPopupMenuSelectedOption("SlabType").Tag
        End Get
    End Property
    Friend ReadOnly Property SlabCreateMode As SlabTool.SlabCreateMode
        Get
            ' Same pattern as SlabType, and GetSlabGroupWithUpdatedVisibility depends on it to
            ' choose which tools to show.
            Return GetPopupMenuSelectedOption("SlabCreateMode").Tag
        End Get
    End Property
#End Region
End Class

End Namespace
