Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars

Public Class Ribbon
    ''' <summary>
    ''' Styles the given toolbars manager. The language check is case-insensitive, and language must
    ''' not be Nothing or ToLowerInvariant throws.
    ''' </summary>
    Public Shared Sub Customize(t As UltraToolbarsManager, language As String)
        ' Hide the Quick Customization toolbox for the Metro-styled ribbon. Customization features are not needed in the Metro look as it has a small ribbon
        t.ShowQuickCustomizeButton = False

        ' Do not serve the user the option to show the Ribbon Tabs as “Auto-Hide.”
        ' This option is useful in the classic style ribbon as it makes the pane between the ribbon and toolbars visible continuously.
        ' In the Metro style ribbon with glossy caption area and large tabs, this is not required. So, this option is cleared from the shortcut menu of the ribbon.
        t.Ribbon.AllowAutoHide = DefaultableBoolean.False

        ' While the default colors of the Metro style ribbon work fine in most scenarios, the File menu button and the application menu look great in white.
        ' Keeping this white color consistent with the backdrop of the application can produce a visually appealing user interface.
        ' To accomplish this, set the BackColor property of the FileMenuButtonActiveAppearance of the Ribbon to White.
        ' While the Hot Tracking colorsaren’t available as properties, those colors are inherited from the ‘Hot Tracking’ color and hence they automatically change along with this change.
        t.Ribbon.FileMenuButtonActiveAppearance.BackColor = Color.White

        ' To sync the background of the Ribbon with the application backdrop, set the color settings of the Ribbon tabs to White. This is also applied to the drop-down or popup menus in the Ribbon
        t.ToolbarSettings.Appearance.BackGradientStyle = GradientStyle.None
        t.ToolbarSettings.Appearance.BackColor = Color.White

        ' Only "english", in any letter case, gets "File"; every other language gets the Greek
        ' caption.
        t.Ribbon.FileMenuButtonCaption = IIf(language.ToLowerInvariant = "english", "File", "Αρχείο").ToString()

        'step 3  
        Dim InfragisticsColor As Color = Color.FromArgb(0, 84, 142)
        t.Ribbon.CaptionAreaAppearance.BackColor = InfragisticsColor
        t.Ribbon.CaptionAreaAppearance.ForeColor = Color.White

        'step 4
        t.Ribbon.FileMenuButtonAppearance.BackColor = Color.Red
        t.Ribbon.FileMenuButtonAppearance.BackColor2 = Color.Green
        t.Ribbon.FileMenuButtonAppearance.ForeColor = Color.White

        t.Ribbon.ApplicationMenu.FooterToolbar.Settings.Appearance.BackColor = Color.White
        t.Ribbon.ApplicationMenu.FooterToolbar.Settings.Appearance.BackColor2 = Color.White

        ' Assigning replaces any draw or creation filter already set on this manager, so a caller
        ' needing its own filter must combine it with these.
        t.DrawFilter = New CustomDrawFilterToSetApplicationMenuHeaderColor(Color.FromArgb(233, 234, 238))
        t.CreationFilter = New CustomCreationFilterToRemoveTheQuickCustomizationToolbar()
    End Sub


    ''' <summary>
    ''' Paints the application menu header in one flat colour once the header has been drawn.
    ''' </summary>
    Private Class CustomDrawFilterToSetApplicationMenuHeaderColor
        Implements IUIElementDrawFilter

        Private applicationMenuHeaderBackColor As Color

        Public Sub New(applicationMenuHeaderBackColor As Color)
            Me.applicationMenuHeaderBackColor = applicationMenuHeaderBackColor
        End Sub

        Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
            Dim element As Global.Infragistics.Win.UIElement = drawParams.Element

            ' Only header elements ask for a callback; returning None for every other element
            ' leaves the rest of the ribbon untouched.
            If TypeOf element Is ApplicationMenuHeaderUIElement Then
                Return DrawPhase.AfterDrawElement
            Else
                Return DrawPhase.None
            End If
        End Function

        Public Function DrawElement(ByVal phase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
            ' This is an exact type match, so a type derived from ApplicationMenuHeaderUIElement
            ' passes GetPhasesToFilter but is not painted here.
            If drawParams.Element.GetType() = GetType(ApplicationMenuHeaderUIElement) Then
                Dim appMenuHeaderElement As ApplicationMenuHeaderUIElement = drawParams.Element

                'Do fancy drawing here

                'Simple Case Just get a color from your datasource for a fancy page title color
                Using test As New SolidBrush(applicationMenuHeaderBackColor)

                    'Using you new color and the GI method FillRectangle to draw you own color in the section of the title page
                    drawParams.Graphics.FillRectangle(test, appMenuHeaderElement.Rect)
                End Using
            End If

            Return True ' We want child elements not to be drawn
        End Function
    End Class

    ''' <summary>
    ''' Removes the quick customize tool from the caption area, matching ShowQuickCustomizeButton =
    ''' False in Customize.
    ''' </summary>
    Private Class CustomCreationFilterToRemoveTheQuickCustomizationToolbar
        Implements IUIElementCreationFilter

        Private Sub AfterCreateChildElements(ByVal parent As UIElement) Implements IUIElementCreationFilter.AfterCreateChildElements
            If TypeOf parent Is RibbonCaptionAreaUIElement Then
                ' Removing inside an indexed loop only works because Exit For follows at once.
                ' Without it, the upper bound, fixed at loop start, would run past the shortened
                ' collection.
                For i As Integer = 0 To parent.ChildElements.Count - 1
                    If TypeOf parent.ChildElements(i) Is QatQuickCustomizeToolUIElement Then
                        parent.ChildElements.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' False keeps the default child elements, which AfterCreateChildElements then trims.
        ''' </summary>
        Private Function BeforeCreateChildElements(ByVal parent As UIElement) As Boolean Implements IUIElementCreationFilter.BeforeCreateChildElements

            Return False
        End Function
    End Class

End Class
