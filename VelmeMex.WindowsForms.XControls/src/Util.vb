' Applies localized text to Windows Forms and Infragistics controls from string dictionaries keyed
' by control name, and parses control tags made of space-separated name=value pairs into binding
' settings. Localize first gathers eligible controls through GetControlsForLocalization and tool
' strip items through GetToolStripItemsForTranslation, both of which recurse through child
' controls, and then replaces text wherever a key matches. Grid columns are localized either from
' band 0 headers inside Localize or through the overloads that take column lists. Both tag parsers
' normalize spacing with RemoveExtraSpaces before splitting the tag into pairs.
Imports VelmeMex.Imaging
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinTabControl

''' <summary>
''' Several utility functions (dealing with localization, control properties, etc...)
''' </summary>
''' <remarks></remarks>
Friend Class Util

#Region "Internal use of this module only"
    Public Shared CurrentLanguage As String    ' Default language used - Ex: en-US

    ''' <summary>
    ''' Loads the dictionary through GetStrings, applies it to the panel, and returns it so the
    ''' caller can look up further strings without reading the file again.
    ''' </summary>
    Private Shared Function LocalizeFromXML(Panel As Control, XMLFile As String, Optional LocalizeGridHeaderCaptionsAndToolTips As Boolean = False) As Dictionary(Of String, String)
        Dim vStrings = Localization.ResourceFiles.GetStrings(XMLFile, True)  ' Get a string dictionary from a XML resource file (relative path)
        Localize(Panel, vStrings, LocalizeGridHeaderCaptionsAndToolTips)       ' Localize the strings
        Return vStrings
    End Function

    Public Shared Sub Localize(Panel As Control, Strings As LocalizedStrings, Optional LocalizeGridHeaderCaptionsAndToolTips As Boolean = False)
        Localize(Panel, Strings.StringsDictionary, LocalizeGridHeaderCaptionsAndToolTips)
    End Sub

    ''' <summary>
    ''' Text changes only where a key exactly matches a control name, so controls without an entry
    ''' keep their designer text; a "Title" entry sets the panel's own caption.
    ''' </summary>
    Public Shared Sub Localize(Panel As Control, Strings As Dictionary(Of String, String), Optional LocalizeGridHeaderCaptionsAndToolTips As Boolean = False)

        If Strings.ContainsKey("Title") Then Panel.Text = Strings("Title")

        Dim LCon As New List(Of Control)
        GetControlsForLocalization(Panel, LCon)

        ' For each control in the list, search for its name as key in the resources,
        ' if the name is found as key in the resources change text
        ' NOTE: Labels in data bindings should not be translated
        ' When using binding sources it is best to localize existing binded labels, instead of creating new one's
        ' and binding to them.
        For Each ctrl As Control In LCon
            ' Exact type comparison, so a subclass of UltraTabPageControl takes the else branch.
            ' For a tab page the text belongs on its owning Tab, not on the page control.
            If ctrl.GetType() Is GetType(UltraTabPageControl) Then
                If Strings.ContainsKey(ctrl.Name) Then CType(ctrl, UltraTabPageControl).Tab.Text = Strings(ctrl.Name)
            Else
                If Strings.ContainsKey(ctrl.Name) Then
                    ctrl.Text = Strings(ctrl.Name)
                Else
                    ' Probably there is no name as key corresponding to the text in the resource file
                End If
            End If
            ' Only the columns of band 0 are handled. For grid "ugOrders" and column "Qty" the key
            ' is "ugOrders_Qty"; key and keyToolTip are built the same way, so one entry sets both
            ' the caption and the tooltip.
            If ctrl.GetType() Is GetType(UltraGrid) AndAlso LocalizeGridHeaderCaptionsAndToolTips Then
                Dim UG As UltraGrid = CType(ctrl, UltraGrid)
                For Each aColumn As Global.Infragistics.Win.UltraWinGrid.UltraGridColumn In UG.DisplayLayout.Bands(0).Columns
                    Dim key As String = UG.Name & "_" & aColumn.Key
                    Dim keyToolTip As String = UG.Name & "_" & aColumn.Key
                    If Strings.ContainsKey(key) Then
                        aColumn.Header.Caption = Strings(key)
                    End If
                    If Strings.ContainsKey(keyToolTip) Then
                        aColumn.Header.ToolTipText = Strings(keyToolTip)
                    End If
                Next
            End If
        Next

        ' Translate ToolStripItems available for translation
        Dim listOfItems As New ArrayList
        GetToolStripItemsForTranslation(Panel, listOfItems)
        For Each Item As ToolStripItem In listOfItems
            ' Separators are skipped before the name lookup.
            If TypeOf Item Is ToolStripSeparator Then Continue For

            If Strings.ContainsKey(Item.Name) Then Item.Text = Strings(Item.Name)
        Next
    End Sub

    Public Shared Sub LocalizeGridCaptionsAndToolTips(ByRef GridColumns As List(Of Infragistics.Grids.Column), Strings As LocalizedStrings)
        LocalizeGridCaptionsAndToolTips(GridColumns, Strings.StringsDictionary)
    End Sub

    ''' <summary>
    ''' Each column supplies its own translation keys for caption and tooltip; a column with no
    ''' matching entry keeps its current values.
    ''' </summary>
    Public Shared Sub LocalizeGridCaptionsAndToolTips(ByRef GridColumns As List(Of Infragistics.Grids.Column), Strings As Dictionary(Of String, String))
        For Each Col As Infragistics.Grids.Column In GridColumns
            If Strings.ContainsKey(Col.ColumnKeyForTranslation) Then Col.LocalizedCaption = Strings(Col.ColumnKeyForTranslation)
            If Strings.ContainsKey(Col.ToolTipKeyForTranslation) Then Col.LocalizedToopTip = Strings(Col.ToolTipKeyForTranslation)
        Next
    End Sub

    ''' <summary>
    ''' The resource name is formed as base plus language, for example "Orders" and "en-US" give
    ''' "Orders_en-US".
    ''' </summary>
    Public Shared Sub LocalizeGridCaptionsAndToolTips(ByRef GridColumns As List(Of Infragistics.Grids.Column), ResourceBaseName As String, Language As String)
        Dim strings = Localization.ResourceFiles.GetStrings(ResourceBaseName & "_" & Language, True) ' Get a string dictionary from a XML resource file (relative path)
        LocalizeGridCaptionsAndToolTips(GridColumns, strings)
    End Sub

    ''' <summary>
    ''' Appends to the shared list in depth-first order, so its caller receives the controls of the
    ''' whole tree in a single list.
    ''' </summary>
    Public Shared Sub GetControlsForLocalization(MyControl As Control, ByRef Controls As List(Of Control))

        ' A control is added only when its exact type is one of the listed types or UltraDropDown;
        ' derived types are not matched.
        If Not ((MyControl.GetType() IsNot GetType(Button)) AndAlso (MyControl.GetType() IsNot GetType(CheckBox)) AndAlso
           (MyControl.GetType() IsNot GetType(RadioButton)) AndAlso (MyControl.GetType() IsNot GetType(GroupBox)) AndAlso
           (MyControl.GetType() IsNot GetType(TabPage)) AndAlso (MyControl.GetType() IsNot GetType(UltraGrid)) AndAlso
           (MyControl.GetType() IsNot GetType(LinkLabel)) AndAlso (MyControl.GetType() IsNot GetType(Global.Infragistics.Win.Misc.UltraGroupBox))) _
           OrElse (MyControl.GetType() Is GetType(Global.Infragistics.Win.UltraWinGrid.UltraDropDown)) Then
            Controls.Add(MyControl)
        End If
        ' Labels are translated only when their Text is not data bound and their name, compared in
        ' upper case, does not start with LABELSYMBOL or LABELUNIT, so "labelUnitMass" is left
        ' alone.
        If (MyControl.GetType() Is GetType(Label)) Then

            Dim translate As Boolean = True
            For i = 0 To MyControl.DataBindings.Count - 1
                If (MyControl.DataBindings(i).PropertyName = "Text") Then
                    translate = False
                    Exit For
                End If
            Next i
            If MyControl.Name.ToUpper.StartsWith("LABELSYMBOL") Then translate = False
            If MyControl.Name.ToUpper.StartsWith("LABELUNIT") Then translate = False
            If translate Then Controls.Add(MyControl)
        End If

        ' Each tab page is added so that its Tab text can be localized, and the controls on that
        ' page are then collected recursively.
        If MyControl.GetType() Is GetType(UltraTabControl) Then
            Dim tabc As UltraTabControl = CType(MyControl, UltraTabControl)
            Dim t As UltraTab
            For Each t In tabc.Tabs
                Controls.Add(t.TabPage)

                For Each ctrl As Control In t.TabPage.Controls
                    GetControlsForLocalization(ctrl, Controls)
                Next
            Next t
        End If
        If MyControl.Controls.Count > 0 Then
            ' The type name is compared in lower case, so controls of this type are not descended
            ' into, although they may already have been added themselves.
            If (MyControl.GetType().Name.ToLowerInvariant = "vdframedcontrol") Then Exit Sub
            For Each ctrl As Control In MyControl.Controls
                GetControlsForLocalization(ctrl, Controls)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects the direct items of an exact ToolStrip, plus context menu items of exact type
    ''' ToolStripMenuItem together with one level of their drop-down items; deeper menu levels are
    ''' not gathered.
    ''' </summary>
    Public Shared Sub GetToolStripItemsForTranslation(MyControl As Control, ByVal Items As ArrayList)

        If MyControl.GetType() Is GetType(ToolStrip) Then
            Dim tStrip As ToolStrip = CType(MyControl, ToolStrip)
            For Each Item As ToolStripItem In tStrip.Items
                Items.Add(Item)
            Next
        End If


        If Not MyControl.ContextMenuStrip Is Nothing Then
            For Each item As ToolStripItem In MyControl.ContextMenuStrip.Items
                If item.GetType() Is GetType(ToolStripMenuItem) Then
                    Dim menuItem As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                    Items.Add(menuItem)
                    If menuItem.HasDropDownItems Then
                        For Each subItem As ToolStripItem In menuItem.DropDownItems
                            Items.Add(subItem)
                        Next
                    End If
                End If
            Next
        End If
        If MyControl.Controls.Count > 0 Then
            If (MyControl.GetType().Name.ToLowerInvariant = "vdframedcontrol") Then Exit Sub
            For Each ctrl As Control In MyControl.Controls
                GetToolStripItemsForTranslation(ctrl, Items)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Example: "table = Orders column=Qty value=2" becomes "table=Orders column=Qty value=2" after
    ''' RemoveExtraSpaces and sets tableName "Orders", columnName "Qty" and radioValue 2. Out
    ''' parameters whose keys are absent keep their values, but mergeText is reset once the tag is
    ''' non-empty.
    ''' </summary>
    Public Shared Sub SetPropertiesFromTag(tag As Object, ByRef tableName As String, ByRef columnName As String, ByRef radioValue As Integer, ByRef mergeText As String, ByRef validation As String)
        If tag Is Nothing Then Exit Sub
        Dim textTag As String = tag.ToString()
        If textTag = "" Then Exit Sub
        textTag = RemoveExtraSpaces(textTag)
        mergeText = ""

        Dim NameValuePairsSplit As String() = textTag.Split(" "c)
        For Each textSplit As String In NameValuePairsSplit
            ' Splits only at the first "=", so the value may itself contain "=". A recognized key
            ' with no "=" has no element 1 and throws, and a non-numeric value throws in CInt.
            Dim NameValuePair As String() = Split(textSplit, "=", 2)
            Dim key As String = NameValuePair(0).ToLowerInvariant()
            Select Case key

                Case "objectname", "object", "model", "table", "datatable", "datatablename", "name"
                    tableName = NameValuePair(1)

                Case "propertyname", "property", "column", "datacolumn", "datacolumnname"
                    columnName = NameValuePair(1)

                Case "value"
                    radioValue = CInt(NameValuePair(1))

                Case "merge"
                    mergeText = NameValuePair(1).Replace("@", " @ ")

                ' Words without a value are added to the merge text only after a merge pair has
                ' been seen, so order matters: "merge=a@b %unit%" gives "a @ b %unit%", while
                ' "%unit% merge=a@b" drops the unit.
                Case "%unit%"
                    If mergeText.Trim() <> "" Then mergeText += " %unit%"

                Case "validation"
                    validation = NameValuePair(1)

                Case Else
                    ' The word keeps its original casing because only the lookup key is
                    ' lower-cased. A leading or trailing space leaves an empty entry that lands
                    ' here.
                    If mergeText.Trim() <> "" Then mergeText += " " + NameValuePair(0)
            End Select
        Next textSplit
    End Sub

    ''' <summary>
    ''' Same parsing as SetPropertiesFromTag but with no validation output; a "validation=x" pair
    ''' falls to Case Else and appends only " validation" when merge text exists.
    ''' </summary>
    Public Shared Sub GetBoundingProperties(tag As Object, ByRef tableName As String, ByRef columnName As String, ByRef radioValue As Integer, ByRef mergeText As String)
        If tag Is Nothing Then Exit Sub
        Dim textTag As String = tag.ToString()
        If textTag = "" Then Exit Sub
        textTag = RemoveExtraSpaces(textTag)
        mergeText = ""

        Dim NameValuePairsSplit As String() = textTag.Split(" "c)
        For Each textSplit As String In NameValuePairsSplit
            Dim NameValuePair As String() = Split(textSplit, "=", 2)
            Dim key As String = NameValuePair(0).ToLowerInvariant()
            Select Case key
                Case "objectname", "object", "model", "table", "datatable", "datatablename", "name"
                    tableName = NameValuePair(1)

                Case "propertyname", "property", "column", "datacolumn", "datacolumnname"
                    columnName = NameValuePair(1)

                Case "value"
                    radioValue = CInt(NameValuePair(1))

                Case "merge"
                    mergeText = NameValuePair(1).Replace("@", " @ ")

                Case "%unit%"
                    If mergeText.Trim() <> "" Then mergeText += " %unit%"

                Case Else
                    If mergeText.Trim() <> "" Then mergeText += " " + NameValuePair(0)
            End Select
        Next textSplit
    End Sub

    ''' <summary>
    ''' Removes up to four spaces on either side of "=", longest runs first, and then shrinks runs
    ''' of spaces. Example: "table  =  Orders" loses "  =" and then "=  ", giving "table=Orders".
    ''' Each Replace is a single pass, so a six-space run becomes two spaces and then one.
    ''' </summary>
    Friend Shared Function RemoveExtraSpaces(stag As String) As String
        stag = stag.Replace("    =", "=")
        stag = stag.Replace("   =", "=")
        stag = stag.Replace("  =", "=")
        stag = stag.Replace(" =", "=")
        stag = stag.Replace("=    ", "=")
        stag = stag.Replace("=   ", "=")
        stag = stag.Replace("=  ", "=")
        stag = stag.Replace("= ", "=")
        stag = stag.Replace("     ", " ")
        stag = stag.Replace("    ", " ")
        stag = stag.Replace("   ", " ")
        stag = stag.Replace("  ", " ")
        Return (stag)
    End Function
#End Region

End Class
