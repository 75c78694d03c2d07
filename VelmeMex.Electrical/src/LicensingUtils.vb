''' <summary>
''' Answers module-entitlement questions from the shared license singleton. Each property reads
''' Licensing.License.Instance again on every call, so its answer follows the current license with
''' nothing cached. Every module gate except the two constant ones needs Status Ok, then matches a
''' lowercase key as a substring of the Modules text. Some gates also refuse the trial edition. The
''' net-metering gate instead grants the module to a trial unless ForBravotix, which reads the
''' running application's label.
''' </summary>
Public Class LicensingUtils


#Region "Specific modules checking"

    ''' <summary>
    '''   Is true if the current license includes the SelectivityStudy module, false otherwise
    ''' </summary>
    Public Shared ReadOnly Property HasSelectivityStudyModule As Boolean
        Get
            If Licensing.License.Instance.Status <> Licensing.Status.Ok Then Return False
            ' A trial is refused even when its Modules text lists the key.
            If Licensing.License.Instance.Edition.ToLowerInvariant() = "trial" Then Return False
            ' The match ignores case because it lowercases first, so "Drawing;SelectivityStudy"
            ' passes, as does any longer name containing the key.
            Return (Licensing.License.Instance.Modules.ToLowerInvariant().Contains("selectivitystudy"))
        End Get
    End Property

    Public Shared ReadOnly Property HasPhotoVoltaicParkDesignerModule As Boolean
        Get
            If Licensing.License.Instance.Status <> Licensing.Status.Ok Then Return False
            ' There is no trial check here, so a valid trial that lists the key gets this module.
            Return (Licensing.License.Instance.Modules.ToLowerInvariant().Contains("photovoltaicparkdesigner"))
        End Get
    End Property


    Public Shared ReadOnly Property HasNetMeteringFloorPlanDesignerModule As Boolean
        Get
            If Licensing.License.Instance.Status <> Licensing.Status.Ok Then Return False
            ' A validated trial enables this module even when it is not listed, unless
            ' ForBravotix is true.
            If Licensing.License.Instance.Edition.ToLowerInvariant() = "trial" AndAlso Not ForBravotix Then Return True
            Return (Licensing.License.Instance.Modules.ToLowerInvariant().Contains("netmeteringfloorplandesigner"))
        End Get
    End Property

    Private Shared ReadOnly Property ForBravotix As Boolean
        Get
            ' A case-insensitive substring test on the application label.
            Return (Applications.Application.Current.Label.ToLowerInvariant().Contains("asmart"))
        End Get
    End Property

    Public Shared ReadOnly Property InTrialEdition As Boolean
        Get
            ' Status is not checked, so this can report a trial even when the license is not Ok.
            Return (Licensing.License.Instance.Edition.ToLowerInvariant() = "trial")
        End Get
    End Property

    Public Shared ReadOnly Property Has3DModelerModule As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property HasYDKEModule As Boolean
        Get
            If Licensing.License.Instance.Status <> Licensing.Status.Ok Then Return False
            If Licensing.License.Instance.Edition.ToLowerInvariant() = "trial" Then Return False
            ' The short key "ydke" matches any module name that contains those four letters.
            Return (Licensing.License.Instance.Modules.ToLowerInvariant().Contains("ydke"))
        End Get
    End Property

    Public Shared ReadOnly Property HasDrawingEditorModule As Boolean
        Get
            If Licensing.License.Instance.Status <> Licensing.Status.Ok Then Return False
            If Licensing.License.Instance.Edition.ToLowerInvariant() = "trial" Then Return False
            Return (Licensing.License.Instance.Modules.ToLowerInvariant().Contains("drawingeditor"))
        End Get
    End Property

    Public Shared ReadOnly Property HasDimensioningModule As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property HasInternationalStandardsModule As Boolean
        Get
            If Licensing.License.Instance.Status <> Licensing.Status.Ok Then Return False
            If Licensing.License.Instance.Edition.ToLowerInvariant() = "trial" Then Return False
            Return (Licensing.License.Instance.Modules.ToLowerInvariant().Contains("internationalstandards"))
        End Get
    End Property

#End Region

End Class
