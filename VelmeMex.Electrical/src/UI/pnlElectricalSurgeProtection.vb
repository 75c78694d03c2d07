Imports VelmeMex.Documents
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms

Namespace UI
Partial Public Class pnlElectricalSurgeProtection
    Implements VelmeMex.Undo.IDataChanger, VelmeMex.WindowsForms.ILocalizable, IHasHelp


#Region "Properties"
    '-------------------------------------------------------------------------
    ' Name: HelpTopic 
    '
    ' Date - Time:  28/01/2017 - 08:01  PM - VBsystem version - v7.1.32367
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Public ReadOnly Property HelpTopic As String Implements VelmeMex.WindowsForms.IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property
    Private _HelpTopic As String = "project/parameters/surge_protection"


#End Region

#Region "Events"

    '-------------------------------------------------------------------------
    ' Name: DataChanged 
    '
    ' Date - Time:  24/09/2020 - 09:10  PM - VBsystem version - v7.1.39866
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Public Event DataChanged(obj As VelmeMex.Undo.Command, sender As Object) Implements VelmeMex.Undo.IDataChanger.DataChanged
#End Region

#Region "Variables"
    Private WithEvents _xControls As WindowsForms.XControlList
#End Region

#Region "Properties"

#Region "Project"
    '-------------------------------------------------------------------------
    ' Name: Project 
    '
    ' Date - Time:  09/12/2018 - 09:14  AM - VBsystem version - v7.1.33907
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Dim _Project As ElectricalProject

#End Region

#Region "Resx Files"
    '-------------------------------------------------------------------------
    ' Name: ResxFiles 
    '
    ' Date - Time:  09/12/2018 - 09:14  AM - VBsystem version - v7.1.33907
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Public ReadOnly Property ResxFiles As List(Of String) Implements WindowsForms.ILocalizable.ResxFiles
        Get
            ' The resource path is built from the control Name, so renaming the control changes
            ' which resx files are loaded.
            Return ResourceFiles.GetResxFiles($"Electrical\{Name}")

        End Get
    End Property
#End Region

#Region "Strings"

    '-------------------------------------------------------------------------
    ' Name: Strings 
    ' Date - Time:  09/12/2018 - 09:14  AM - VBsystem version - v7.1.33907
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Private ReadOnly Property _Strings(p1 As String, ParamArray param() As String) As String
        Get
            ' Returns an empty string until the control list exists.
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property
#End Region

#End Region

#Region "Constructors"
    '-------------------------------------------------------------------------
    ' Name: New 
    '
    '
    ' Required authorization: none
    ' 
    '  Date - Time:  01/10/2020 - 08:50  PM - VBsystem version - v7.1.39866
    ' 
    '  OS Language:  Greek (Greece) Code Page - 1253
    ' 
    '-------------------------------------------------------------------------
    Sub New(Project As ElectricalProject)
        InitializeComponent()
        Call WindowsForms.Fonts.SetFont(Me, True)

        _xControls = New WindowsForms.XControlList(Me, $"Electrical\{Name}", False)

        Call _xControls.Localize(Applications.Application.Current.Language)

        _Project = Project
        ' "SurgeSettings" must match the table name in every control Tag, or those controls stay
        ' unbound.
        _xControls.SetDatasource(_Project.SurgeProtectionSettings, "SurgeSettings")

        ' Only the exact value "Greek" gives Greek text; any other language gets the English text.
        If Applications.Application.Current.Language = "Greek" Then
            LabelInfoProtectionNotRequired.Text = $"Προαιρετική εφαρμογή μέτρων προστασίας από {vbNewLine}ατμοσφαιρικές υπερτάσεις{vbNewLine}Κρίσιμο Επίπεδο Κινδύνου " &
            "CRL > 1000"
            LabelFourCases.Text = $"α. Περίθαλψη ανθρώπινης ζωής π.χ υπηρεσίες ασφάλειας, νοσοκομεία {vbNewLine}β. Δημόσιες υπηρεσίες και πολιτιστικής παράδοσης " &
            $"{vbNewLine}γ. Εμπορικές ή βιομηχανικές δραστηριότητες " &
            $"π.χ. ξενοδοχεία, τράπεζες κλπ.{vbNewLine}δ. Μεγάλος αριθμός ατόμων π.χ μεγάλα κτίρια, γραφεία, σχολεία"
        Else
            LabelInfoProtectionNotRequired.Text = $"Optional application of protection measures against {vbNewLine}atmospheric surges{vbNewLine}Critical Risk Level " &
            "CRL > 1000"
            LabelFourCases.Text = $"a. Care of human life e.g. security services, hospitals {vbNewLine}b. Public services and cultural traditions " &
            $"{vbNewLine}c. Commercial or industrial activities " &
            $"e.g. hotels, banks etc.{vbNewLine}d. Large numbers of people e.g. large buildings, offices, schools"
        End If
        Call SetIcons()
        Call SetLabelsCursors()
        ' This needs _Project to be set, because it reads and writes SurgeProtectionSettings.
        Call UpdateUnboundControls()
    End Sub
#End Region

#Region "Methods"

#Region "Localize"

    '-------------------------------------------------------------------------
    ' Name: Localize 
    '
    ' Required authorization: none
    ' 
    '  Date - Time:  04/09/2019 - 01:11  PM - VBsystem version - v7.1.36678
    ' 
    '  OS Language:  Greek (Greece) Code Page - 1253
    ' 
    '-------------------------------------------------------------------------
    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        Call _xControls.Localize(Language)
    End Sub
#End Region

#Region "Set Icons"
    '-------------------------------------------------------------------------
    ' Name: SetIcons 
    '
    '
    ' Required authorization: none
    ' 
    '  Date - Time:  30/01/2017 - 06:56  PM - VBsystem version - v7.1.32367
    ' 
    '  OS Language:  Greek (Greece) Code Page - 1253
    ' 
    '-------------------------------------------------------------------------
    Private Sub SetIcons()
        LabelInfoProtectionNotRequired.Image = Imaging.Utils.GetImage("Common\information_32.png")
        LabelWarningProtectionRequired.Image = Imaging.Utils.GetImage("Common\exclamation_32.png")
        LabelSymbolTd.Image = Imaging.Utils.GetImage("Common\ArrowNext_16x16.png")
    End Sub
#End Region

#Region "Set Labels Cursors"
    '-------------------------------------------------------------------------
    ' Name: SetLabelsCursors 
    '
    ' Required authorization: none
    ' 
    '  Date - Time:  30/01/2017 - 12:36  AM - VBsystem version - v7.1.32367
    ' 
    '  OS Language:  Greek (Greece) Code Page - 1253
    ' 
    '-------------------------------------------------------------------------
    Private Sub SetLabelsCursors()
        ' The hand cursor marks the storm-days symbol as clickable; the click opens the storm days
        ' map help topic.
        LabelSymbolTd.Cursor = Cursors.Hand
    End Sub
#End Region

#Region "Update"
    '-------------------------------------------------------------------------
    ' Name: UpdateControls 
    '
    '
    ' Required authorization: none
    ' 
    '  Date - Time:  30/01/2017 - 11:09  PM - VBsystem version - v7.1.32367
    ' 
    '  OS Language:  Greek (Greece) Code Page - 1253
    ' 
    '-------------------------------------------------------------------------
    Public Sub UpdateControls()
        ' Bound controls are reloaded first, then the mandatory result and the warning labels are
        ' recomputed from the project settings.
        Call _xControls.Update("")
        Call UpdateUnboundControls()
    End Sub
#End Region

#End Region

#Region "Local Routines"

#Region "Update Unbound Controls"
    '-------------------------------------------------------------------------
    ' Name: UpdateUnboundControls 
    '
    '
    ' Required authorization: none
    ' 
    '  Date - Time:  14/01/2018 - 07:28  PM - VBsystem version - v7.1.32656
    ' 
    '  OS Language:  Greek (Greece) Code Page - 1253
    ' 
    '-------------------------------------------------------------------------
    Private Sub UpdateUnboundControls()
        With _Project.SurgeProtectionSettings
            Dim IsExternalSurgeArresterSystem As Boolean = .IsExternalSurgeArresterSystem
            Dim IsBuildingBelongsToFourCases As Boolean = .IsBuildingBelongsToFourCases
            Dim IsRiskAssessmentStudy As Boolean = .IsRiskAssessmentStudy
            Dim CRL As Double = .CRL
            ' Protection is mandatory if any one of these holds: the building has an external
            ' lightning protection system, it falls in one of the four listed categories, no risk
            ' assessment can be made, or CRL is below 1000. CRL only decides when the other three
            ' answers are all negative. For example, CRL 999.5 makes protection mandatory, while
            ' CRL 1000 exactly does not.
            .IsSurgeProtectionMandatory = IsExternalSurgeArresterSystem OrElse IsBuildingBelongsToFourCases OrElse Not IsRiskAssessmentStudy OrElse CRL < 1000
            'Element Label Protection Mandatory
            If Applications.Application.Current.Language = "Greek" Then
                LabelWarningProtectionRequired.Text = $"Υποχρεωτική εφαρμογή μέτρων προστασίας από {vbNewLine}ατμοσφαιρικές υπερτάσεις βάσει {vbNewLine}ΕΛΟΤ ΕΝ 62305 και ΕΛΟΤ ΕΝ 61643"
            Else

                LabelWarningProtectionRequired.Text = $"Mandatory implementation of protection measures against {vbNewLine}atmospheric overvoltages based on {vbNewLine}ELOT EN 62305 and ELOT EN 61643"
            End If
            'Default
            LabelWarningProtectionRequired.Visible = .IsSurgeProtectionMandatory
            LabelInfoProtectionNotRequired.Visible = Not .IsSurgeProtectionMandatory

            ' The text recorded on the project is always the label that is shown, so the saved
            ' result matches what the engineer sees.
            If .IsSurgeProtectionMandatory Then
                .SurgeProtectionWarning = LabelWarningProtectionRequired.Text
            Else
                .SurgeProtectionWarning = LabelInfoProtectionNotRequired.Text
            End If
            ' Only when CRL alone makes protection mandatory does the warning get the extra CRL
            ' line. The other answers already make it mandatory regardless of CRL.
            If Not IsExternalSurgeArresterSystem AndAlso Not IsBuildingBelongsToFourCases Then
                If IsRiskAssessmentStudy Then
                    If CRL < 1000 Then
                        ' The label text is reset above on every call, so this line is added once
                        ' and does not pile up across repeated updates.
                        If Applications.Application.Current.Language = "Greek" Then
                            LabelWarningProtectionRequired.Text = $"{LabelWarningProtectionRequired.Text}{vbNewLine}Κρίσιμο Επίπεδο Κινδύνου CRL < 1000"
                        Else
                            LabelWarningProtectionRequired.Text = $"{LabelWarningProtectionRequired.Text}{vbNewLine}Critical Risk Level CRL < 1000"
                        End If
                        ' The stored warning was already set from the shorter text above, so it
                        ' has to be written again to include the CRL line.
                        .SurgeProtectionWarning = LabelWarningProtectionRequired.Text
                    End If
                End If
            End If
            ' Each later question is hidden once an earlier answer already makes protection
            ' mandatory.
            GroupIsBuildingBelongsToFourCases.Visible = Not .IsExternalSurgeArresterSystem
            GroupIsRiskAssessementStudy.Visible = Not .IsExternalSurgeArresterSystem AndAlso Not .IsBuildingBelongsToFourCases
            ' This depends on the visibility set on the line above, so the two lines must stay in
            ' this order.
            GroupRiskAssessementStudy.Visible = GroupIsRiskAssessementStudy.Visible AndAlso .IsRiskAssessmentStudy
        End With
    End Sub
#End Region

#End Region

#Region "Event Handlers"

    '-------------------------------------------------------------------------
    ' Name: _xControls_ControlChangedData 
    '
    ' Date - Time:  14/01/2018 - 06:50  PM - VBsystem version - v7.1.32656
    '
    ' Required authorization : None
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Private Sub _xControls_ControlChangedData(sender As WindowsForms.XControl, cmd As Undo.Command) Handles _xControls.ControlChangedData
        ' Listeners get the command before the mandatory flag and warning are recomputed. A
        ' handler reading them during the event sees the previous result.
        RaiseEvent DataChanged(cmd, Me)
        Call UpdateUnboundControls()
    End Sub
    '-------------------------------------------------------------------------
    ' Name: pnlElectricalEarthing_VisibleChanged 
    '
    ' Date - Time:  02/01/2018 - 10:28  PM - VBsystem version - v7.1.32643
    '
    ' Required authorization : None
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Private Sub pnlElectricalEarthing_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' This runs both when the panel is shown and when it is hidden. It reloads the bound
        ' controls and recomputes the result on the project.
        UpdateControls()
    End Sub
    '-------------------------------------------------------------------------
    ' Name: BtnSeetable_Click 
    '
    ' Date - Time:  14/01/2018 - 07:34  PM - VBsystem version - v7.1.32656
    '
    ' Required authorization : None
    '
    ' OS Language:  Greek (Greece) Code Page - 1253
    '-------------------------------------------------------------------------
    Private Sub BtnSeetable_Click(sender As Object, e As EventArgs) Handles LabelSymbolTd.Click
        Call Applications.Application.Current.ShowHelp("project/parameters/surge_protection/crl_calculation/storm_days_map")
    End Sub


#End Region

End Class


End Namespace
