' Switches the editor's active drawing tool in response to ribbon commands and keeps the ribbon's
' checked states, the help topic and the context menu in step with that tool. ActivateTool is the
' central path: it records the tool key, handles zoom-extents as a one-shot action, cancels the
' running command, unchecks the old tool, resolves popup menus to their selected option, then
' activates the new tool and raises UpdateVisualisedToolset. UncheckTool, StoreToolName and
' CheckShowLowOpacityWarning are steps called from it. UpdateHelp and IsPanCommand map command
' keys case-insensitively to a help topic or a pan check.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Libraries
Imports VelmeMex.Units
Imports VelmeMex.StringFunctions
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.General

Namespace UI
Partial Public NotInheritable Class Editor2D
    Implements WindowsForms.IReceivesActions
    Implements WindowsForms.Toolsets.IHasToolSet
    Implements IDataChanger
    Implements WindowsForms.IRaisesGenericEvent
    Implements WindowsForms.IHasHelp


#Region "Private variables"


#End Region
#Region "Private functions"

    ''' <summary>
    ''' Built-in tool keys map to fixed topics; any other key is passed to _ExtraTools, and an empty
    ''' answer leaves the previous _HelpTopic in place.
    ''' </summary>
    Private Sub UpdateHelp(cmd As String)
        Select Case cmd.ToLowerInvariant
            Case "arrowtool" : _HelpTopic = "project/buildingmodel"
            Case "walltool" : _HelpTopic = "project/buildingmodel/architectural/walls"
            Case "doortool" : _HelpTopic = "project/buildingmodel/architectural/doors"
            Case "windowtool" : _HelpTopic = "project/buildingmodel/architectural/windows"
            Case "roomtool" : _HelpTopic = "project/buildingmodel/architectural/rooms"
            Case "texttool" : _HelpTopic = "project/buildingmodel/architectural/texts"
            Case "annotationtool" : _HelpTopic = "project/buildingmodel/architectural/annotations"
            Case "polylinetool" : _HelpTopic = "project/buildingmodel/architectural/polylinetool"
            Case "rectangletool" : _HelpTopic = "project/buildingmodel/architectural/rectangletool"
            Case "circletool" : _HelpTopic = "project/buildingmodel/architectural/circletool"
            Case "dimensiontool" : _HelpTopic = "project/buildingmodel/architectural/dimensions"
            Case Else
                Dim topic = _ExtraTools.GetHelpTopic(cmd)
                If topic <> "" Then
                    _HelpTopic = topic
                End If
        End Select
    End Sub

    ''' <summary>
    ''' An option button shows no check of its own, so its parent popup is unchecked instead. Tools
    ''' of any other type are left unchanged.
    ''' </summary>
    Private Sub UncheckTool(Toolname As String)
        Dim Tabname = _toolset.Ribbon.Contents
        Dim tool = _toolset.GetTool(Toolname)
        If TypeOf tool Is StateButton Then
            Dim sb = DirectCast(tool, StateButton)
            sb.Checked = False
        ElseIf TypeOf tool Is PopupMenu Then
            Dim pu = DirectCast(tool, PopupMenu)
            pu.Checked = False
        ElseIf TypeOf tool Is OptionButton Then
            If tool.Parent IsNot Nothing Then
                If TypeOf tool.Parent Is PopupMenu Then
                    Dim parentPopup = DirectCast(tool.Parent, PopupMenu)
                    parentPopup.Checked = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The arrow tool is never recorded, so _lastToolKey keeps the last non-arrow tool. For
    ''' example, "ArrowTool" is skipped and "WallTool" is stored.
    ''' </summary>
    Private Sub StoreToolName(toolname As String)
        If toolname.ToLowerInvariant <> "arrowtool" Then
            _lastToolKey = toolname
        End If
    End Sub

    Private Sub ActivateTool(toolname As String, toolActivationArguments As Object)
        StoreToolName(toolname)
        ' Zoom extents is a one-shot action. It zooms, redraws, unchecks the popup and returns
        ' without changing _ActiveTool. "ZoomTool" has already been stored as the last tool key at
        ' this point.
        If toolname.ToLowerInvariant = "zoomtool" Then
            Dim zoomtool = DirectCast(_toolset.GetTool(toolname), PopupMenu)
            Dim selectedOption = DirectCast(zoomtool.Tag, OptionButton)
            If selectedOption.Key.ToLowerInvariant = "zoomextends" Then
                Me._vd.BaseControl.ActiveDocument.ZoomExtents()
                Me._vd.BaseControl.ActiveDocument.Redraw(True)
                zoomtool.Checked = False
                RaiseEvent UpdateVisualisedToolset(zoomtool, False)
                Return
            End If
        End If

        ' Any command in progress, the context menu and the tooltip are cleared before the switch,
        ' and then the previous tool's button is unchecked.
        ContextMenuClosed()
        Document.CommandAction.Cancel()
        Tooltip.Hide()
        UncheckTool(_ActiveTool.Name)
        Dim tool = _toolset.GetTool(toolname)
        ' A popup activates its selected option, which is kept in Tag. Its key replaces toolname
        ' and becomes the argument. For example, a zoom popup with "Pan" selected activates "Pan".
        If TypeOf tool Is PopupMenu Then
            Dim tm = DirectCast(tool, PopupMenu)
            tm.Checked = True
            toolname = DirectCast(tm.Tag, OptionButton).Key
            toolActivationArguments = toolname
        ElseIf TypeOf tool Is OptionButton Then
            If tool.Parent IsNot Nothing Then
                If TypeOf tool.Parent Is PopupMenu Then
                    Dim parent = DirectCast(tool.Parent, PopupMenu)
                    parent.Tag = tool
                    parent.Checked = True
                    parent.Tooltip = tool.Caption
                    parent.IconLarge = tool.IconLarge
                    parent.IconSmall = tool.IconSmall
                    toolActivationArguments = tool.Key
                End If
            End If
        ElseIf TypeOf tool Is StateButton Then
            Dim sb = DirectCast(tool, StateButton)
            sb.Checked = True
        End If

        ' The outgoing tool's temporary figures are cleared first. The new tool is then checked
        ' for opacity, activated, and its context menu is attached to the view.
        _ActiveTool.ClearActionDrawFigures()
        _ActiveTool = GetTool(toolname)
        CheckShowLowOpacityWarning(_ActiveTool)
        _ActiveTool.Activate(toolActivationArguments)
        _vd.ContextMenuStrip = _ActiveTool.ContextMenu

        Dim ColumnGroup = (From g In ModelTab.Groups Where g.Key = "GroupColumn").FirstOrDefault
        If ColumnGroup IsNot Nothing Then
            Dim col = (From t In ColumnGroup.Tools Where t.Key = "ColumnCreateMode").FirstOrDefault
        End If

        ' Raising this event lets listeners refresh the model tab to match the new check states.
        RaiseEvent UpdateVisualisedToolset(ModelTab, True)

    End Sub

    ''' <summary>
    ''' This check is skipped in unit tests so the modal MessageBox cannot block them. It uses the
    ''' first grouping that contains the element type the tool creates. An opacity of 10 on the
    ''' active floor shows the notice, while 15 or above, or no grouping found, shows nothing.
    ''' </summary>
    Private Sub CheckShowLowOpacityWarning(tool As ITool)
        If TSystem.UnitTestsUtil.InUnitTests Then Return
        Dim ElementTypeCreatedByTool = tool.TypeOfElementsCreated
        Dim Groupings = _ExtraTools.GetElementGroupings()
        If Groupings Is Nothing Then Return
        Dim FoundGrouping = (From g In Groupings Where g.ElementTypesInGroup.Contains(ElementTypeCreatedByTool)).FirstOrDefault
        If FoundGrouping IsNot Nothing Then
            Dim TransparencyValue = _Building.ActiveFloor.GetElementGroupOpacity(FoundGrouping.Key)
            If TransparencyValue < 15 Then
                Dim m1 = $"The opacity setting for the element group {FoundGrouping.Name} for {_Building.ActiveFloor.Name} is set to {TransparencyValue}%. It is suggested that you increase the opacity in oder to be able to view the elements to be added."
                Dim m2 = $"Ο βαθμός αδιαφάνειας για τα στοιχεία της ομάδας {FoundGrouping.Name} για το {_Building.ActiveFloor.Name} έχει ρυθμιστεί στο {TransparencyValue}%. Προτείνεται να τον αυξήσετε ούτως ώστε να μπορείτε να δείτε τα στοιχεία που θα προστίθενται."
                Dim msg = SimpleLocalization.L(m1, m2)
                MessageBox.Show(msg, SimpleLocalization.L("Low opacity", "Χαμηλός βαθμός αδιαφάνειας"), MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True for "pan" itself, or for "zoomtool" when the zoom popup's selected option key
    ''' is "pan". Both comparisons ignore case.
    ''' </summary>
    Private Function IsPanCommand(cmd As String) As Boolean
        If cmd.ToLowerInvariant = "pan" Then Return True
        If cmd.ToLowerInvariant = "zoomtool" Then
            Dim zoomtool = DirectCast(Me.ToolSet.GetTool("ZoomTool"), PopupMenu)
            Dim selectedOption = DirectCast(zoomtool.Tag, OptionButton)
            If selectedOption.Key.ToLowerInvariant = "pan" Then Return True
        End If
        Return False
    End Function

#End Region
End Class
End Namespace
