Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports VelmeMex.WindowsForms.Toolsets

Imports VelmeMex.WindowsForms

Namespace Applications.WindowsForms
''' <summary>
''' A <see cref="UserControl"/> implementing a simple text editor based on a <see cref="RichTextBox"/>. This control does not implement dockable functionality.
''' </summary>
Partial Public Class pnlRTFEditor
    Inherits UserControl
    Implements IHasToolSet, ILocalizable, IRaisesGenericEvent, IReceivesActions

    Private _Language As String

#Region "XControls"
    Private WithEvents _XControls As XControlList

    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            If _XControls IsNot Nothing Then
                Return _XControls.GetMergedString(p1, param)
            Else
                ' Without a control list, the key itself is returned with a marker instead of a
                ' localized string.
                Return p1 & " not found"
            End If
        End Get
    End Property

#End Region

#Region " Region:    ToolSet Management "
    Private WithEvents _toolSet As Toolset
    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is created once, on first access. A later Localize call does not rebuild
            ' its ribbon groups.
            If _toolSet Is Nothing Then
                _toolSet = Toolset.GetToolset(toolsetKey, "", "", New RibbonGroup() {
                        RibbonGroups.GetFontProperties(_Language),
                        RibbonGroups.GetParagraphProperties(_Language)
                        })
            End If
            Return _toolSet
        End Get
    End Property

    Private toolsetKey As String

#End Region


    ''' <summary>
    ''' Constructs a new instance of the <see cref="pnlRTFEditor"/>.
    ''' </summary>
    ''' <param name="Language">The <see cref="WindowsForms.Localization.Language"/> to be used for localization.</param>
    Public Sub New(Language As String, Optional toolsetKey As String = "TabEditor")
        InitializeComponent()

        ' _Language and toolsetKey must be assigned before the first ToolSet access, because that
        ' first access builds and caches the toolset from them.
        _Language = Language
        Me.toolsetKey = toolsetKey

        Fonts.SetFont(Me, True)

        _XControls = New XControlList(Me, "Common\" & Name, _Language, False)
        _XControls.Localize()

        ' ResetAll sets Checked on several tools. The flag keeps those changes from being
        ' dispatched back into Action while the control is still being built.
        lChangeByCode = True
        ResetAll()
        lChangeByCode = False    'SetAll executes a button click 
    End Sub


    ''' <summary>
    ''' Localizes this <see cref="Control"/> to a specified <see cref="WindowsForms.Localization.Language"/>.
    ''' </summary>
    ''' <param name="Language">The <see cref="WindowsForms.Localization.Language"/> to be used for localization.</param>
    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _XControls.Localize(Language)
    End Sub

    ''' <summary>
    ''' Finds a text in the <see cref="RichTextBox"/> and selects the found text, if it is found.
    ''' </summary>
    ''' <param name="text">The text to find.</param>
    ''' <param name="finds">The criteria by which to search the text.</param>
    ''' <returns>The position in the <see cref="RichTextBox"/> where the specified text starts or <b>-1</b> if the specified text was not found.</returns>
    Public Function Find(text As String, finds As RichTextBoxFinds) As Integer

        Find = txtEditor.Find(text, finds)

    End Function

    ''' <summary>
    ''' Replaces a specified text by another text within this string, starting from the selection start position.
    ''' </summary>
    ''' <param name="textToFind">The text to be replaced.</param>
    ''' <param name="textToInsert">The text to replace the old text by.</param>
    ''' <param name="finds">The criteria by which to search the text.</param>
    ''' <param name="lAll">Determines if all occurances should be replaced (<c>True</c>) or only the first occurance (<c>False</c>).</param>
    ''' <returns>The number of occurances replaced.</returns>
    Public Function Replace(textToFind As String, textToInsert As String, finds As RichTextBoxFinds, Optional lAll As Boolean = False) As Integer

        Dim n As Integer = 0

        ' Each successful Find selects the match, so assigning SelectedText replaces exactly that
        ' match. The loop ends when Find returns -1. Without lAll at most one replacement is made,
        ' and 0 is returned when nothing matches.
        Dim start As Integer = 0
        Do Until txtEditor.Find(textToFind, start, finds) = -1
            n += 1
            txtEditor.SelectedText = textToInsert
            start = txtEditor.SelectionStart

            If lAll = False And n = 1 Then
                Replace = n
                Exit Function
            End If
        Loop

        Replace = n

    End Function


    Private lChangeByCode As Boolean
    Public Event GenericEvent(sender As Object, name As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    Public Shadows Event TextChanged(sender As Object, args As EventArgs)
    Private Event UpdateVisualizedToolset(ToolSet As Object, lEnabledOnly As Boolean) Implements IHasToolSet.UpdateVisualisedToolset
    Private Event GetRibbonTool(ToolKey As String, ByRef c As Tool) Implements IHasToolSet.GetTool
    Public Event FocusRibbonTab(key As String) Implements IHasToolSet.FocusRibbonTab

    Private prePreviewStyle As String

    ''' <summary>
    ''' <para>Processes a command received from a user interface (e.g. by clicking an <see cref="Infragistics.Win.UltraWinToolbars.ButtonTool"/> on an <see cref="Infragistics.Win.UltraWinToolbars.UltraToolbarsManager"/> or by activating a <see cref="WindowsForms.XControls.Command"/> within an <see cref="WindowsForms.XControls.XToolBar"/>).</para>
    ''' </summary>
    ''' <param name="cmd">The command to be executed.</param>
    ''' <param name="arg">An argument passed as the Tag of a <see cref="WindowsForms.XControls.Command"/> during an <see cref="XControlList.Execute(Object, EventArgs)"/> event.</param>
    ''' <returns></returns>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        ' While lChangeByCode is True, every command is ignored and False is returned. This stops
        ' tool states that this control sets itself (during construction, alignment and selection
        ' sync) from being run again as commands.
        If lChangeByCode Then Return False

        Select Case cmd.ToLowerInvariant

            Case "open"
                ' A path that does not exist leaves the text unchanged and shows no message.
                If System.IO.File.Exists(arg.ToString) = True Then
                    Try
                        ' Load and save errors are only reported in a message box. Action still
                        ' returns True.
                        txtEditor.LoadFile(arg.ToString, RichTextBoxStreamType.RichText)
                    Catch ex As Exception
                        MsgBox(String.Format("Error opening file: {0}{1}{2}", arg.ToString, vbCrLf, ex.Message), MsgBoxStyle.Critical)
                    End Try

                Else

                End If


            Case "save"
                Try
                    txtEditor.SaveFile(arg.ToString, RichTextBoxStreamType.RichText)
                Catch ex As Exception
                    MsgBox(String.Format("Error saving file: {0}{1}{2}", arg.ToString, vbCrLf, ex.Message), MsgBoxStyle.Critical)
                End Try

            ' Every font command rebuilds the whole font from the toolset's style flags. It keeps
            ' the selection's font name and size, but for the name or size just picked (arg).
            Case "fontlist", "fontsize", "bold", "italics", "underline", "strikethrough"
                txtEditor.SelectionFont = GetCurrentFont(cmd.ToLowerInvariant, arg)

            Case "alignleft"
                ' The other two alignment buttons are unchecked under the flag, so those state
                ' changes are not executed as commands.
                lChangeByCode = True
                txtEditor.SelectionAlignment = HorizontalAlignment.Left
                ToolSet.StateTool("AlignCenter").Checked = False
                ToolSet.StateTool("AlignRight").Checked = False
                lChangeByCode = False

            Case "aligncenter"
                lChangeByCode = True
                txtEditor.SelectionAlignment = HorizontalAlignment.Center
                ToolSet.StateTool("AlignLeft").Checked = False
                ToolSet.StateTool("AlignRight").Checked = False
                lChangeByCode = False

            Case "alignright"
                lChangeByCode = True
                txtEditor.SelectionAlignment = HorizontalAlignment.Right
                ToolSet.StateTool("AlignLeft").Checked = False
                ToolSet.StateTool("AlignCenter").Checked = False
                lChangeByCode = False

            Case "justify"

            Case "clearformat"
                ResetAll()

            Case "textcolor"
                ApplyFontForeColor()

            Case "highlight"
                ApplyHighlightColor()

            Case "stylesgallery"
                ' A Nothing argument gives Nothing here and is skipped. The item's Tag must hold a
                ' Fonts.TextStyle.
                Dim g As Infragistics.Win.UltraWinToolbars.GalleryToolItem = CType(arg, Infragistics.Win.UltraWinToolbars.GalleryToolItem)
                If g IsNot Nothing Then
                    Dim st As Fonts.TextStyle = g.Tag
                    txtEditor.SelectionFont = st.Font
                    txtEditor.SelectionBackColor = st.BackColor
                    txtEditor.SelectionColor = st.ForeColor
                End If

        End Select

        ' This runs for every command, including unrecognised ones and justify, which otherwise
        ' does nothing.
        txtEditor.Focus()
        RaiseEvent UpdateVisualizedToolset(ToolSet, False)
        Return True

    End Function


    Private Function GetCurrentFont(cmd As String, arg As Object) As Font
        Dim tl As Tool = Nothing
        Dim Size As Single = 12

        tl = Nothing
        Dim Name As String = "Arial"
        ' Arial at 12 pt stays only where the selection spans several fonts.
        If txtEditor.SelectionFont IsNot Nothing Then
            Name = txtEditor.SelectionFont.Name
            Size = txtEditor.SelectionFont.SizeInPoints
        End If
        If cmd = "fontlist" AndAlso arg IsNot Nothing Then Name = arg.ToString
        If cmd = "fontsize" AndAlso arg IsNot Nothing Then Size = CSng(arg)

        ' The style starts as Regular and each checked tool adds its flag. For example, Bold and
        ' Underline checked gives Bold Or Underline.
        Dim style As FontStyle = FontStyle.Regular                              'BUGFIX 2010-08-23
        If ToolSet.StateTool("Bold").Checked Then style = style Or FontStyle.Bold
        If ToolSet.StateTool("Italics").Checked Then style = style Or FontStyle.Italic
        If ToolSet.StateTool("Underline").Checked Then style = style Or FontStyle.Underline
        If ToolSet.StateTool("Strikethrough").Checked Then style = style Or FontStyle.Strikeout

        Return New Font(Name, Size, style)
    End Function

    Private Sub SetSelectedFont(Name As String)

        'This is supposed to update the active ribbon control.
        Dim c As Tool = Nothing
        RaiseEvent GetRibbonTool("FontList", c)

    End Sub

    Private Sub SetSelectedSize(Size As Integer)

    End Sub

    Private Sub ResetAll()
        ' The colours apply only to the current selection or insertion point, not to the whole
        ' document.
        txtEditor.SelectionColor = Color.Black
        txtEditor.SelectionBackColor = Color.White
        SetSelectedFont("Arial")
        SetSelectedSize(12)


        ToolSet.StateTool("AlignLeft").Checked = True
        ToolSet.StateTool("Bold").Checked = False
        ToolSet.StateTool("Italics").Checked = False
        ToolSet.StateTool("Underline").Checked = False
        ToolSet.StateTool("Strikethrough").Checked = False

        Dim c As Tool = Nothing

    End Sub


    Private Sub ApplyFontForeColor()
        Dim tl As Tool = Nothing

    End Sub

    Private Sub ApplyHighlightColor()
        Dim tl As Tool = Nothing

    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke

        If lCtrl And KeyCode = Keys.B Then ToolSet.StateTool("Bold").Checked = Not ToolSet.StateTool("Bold").Checked
        If lCtrl And KeyCode = Keys.I Then ToolSet.StateTool("Italics").Checked = Not ToolSet.StateTool("Italics").Checked
        If lCtrl And KeyCode = Keys.U Then ToolSet.StateTool("Underline").Checked = Not ToolSet.StateTool("Underline").Checked

        ' _toolSet already exists at this point, because the ToolSet property above creates it.
        RaiseEvent UpdateVisualizedToolset(_toolSet, False)

    End Sub

#Region "Event Handler"

    Private Sub txtEditor_SelectionChanged(sender As Object, e As EventArgs) Handles txtEditor.SelectionChanged
        ' RichTextBox returns no SelectionFont when the selection spans several fonts. In that
        ' case the ribbon keeps its previous state.
        If txtEditor.SelectionFont Is Nothing Then Exit Sub

        lChangeByCode = True

        ToolSet.StateTool("Bold").Checked = txtEditor.SelectionFont.Bold
        ToolSet.StateTool("Italics").Checked = txtEditor.SelectionFont.Italic
        ToolSet.StateTool("Underline").Checked = txtEditor.SelectionFont.Underline
        ToolSet.StateTool("Strikethrough").Checked = txtEditor.SelectionFont.Strikeout

        Select Case txtEditor.SelectionAlignment
            Case HorizontalAlignment.Left
                ToolSet.StateTool("AlignLeft").Checked = True
                ToolSet.StateTool("AlignCenter").Checked = False
                ToolSet.StateTool("AlignRight").Checked = False

            Case HorizontalAlignment.Center
                ToolSet.StateTool("AlignLeft").Checked = False
                ToolSet.StateTool("AlignCenter").Checked = True
                ToolSet.StateTool("AlignRight").Checked = False

            Case HorizontalAlignment.Right
                ToolSet.StateTool("AlignLeft").Checked = False
                ToolSet.StateTool("AlignCenter").Checked = False
                ToolSet.StateTool("AlignRight").Checked = True
        End Select

        SetSelectedFont(txtEditor.SelectionFont.Name)
        ' CInt rounds to even at halves, so 10.5 pt becomes 10 and 11.5 pt becomes 12.
        SetSelectedSize(CInt(txtEditor.SelectionFont.SizeInPoints))

        ' The flag is cleared before the update is raised, so commands coming back from the
        ' refreshed ribbon are processed again.
        lChangeByCode = False

        RaiseEvent UpdateVisualizedToolset(ToolSet, False)
    End Sub

    Private Sub txtEditor_TextChanged(sender As Object, e As EventArgs) Handles txtEditor.TextChanged
        ' The sender passed on is the inner RichTextBox, not this panel.
        RaiseEvent TextChanged(sender, e)
    End Sub

#End Region

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' The stored tool state is updated before Action runs, so GetCurrentFont reads the new Checked
    ''' values of Bold, Italics, Underline and Strikethrough; the tool's new value (such as the font
    ''' name or size picked) is Action's argument.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _toolSet.UpdateToolState(ToolKey, e)

        Action(ToolKey, _toolSet.GetToolValue(ToolKey, e))

    End Sub

    Private Event DeleteRibbonGroup(key As String) Implements IHasToolSet.DeleteRibbonGroupTools

End Class
End Namespace
