Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The settings of the products library (My.Settings). Each can be overridden in the
    ''' program's .config file.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The FTP server the products library families are uploaded to (Manager.Web). It points
        ''' at this machine unless the program's configuration names another server.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("ftp://127.0.0.1")>
        Public ReadOnly Property ProductsLibraryFtpServer() As String
            Get
                Return CType(Me("ProductsLibraryFtpServer"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.VelmeMex.Products.My.MySettings
            Get
                Return Global.VelmeMex.Products.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
