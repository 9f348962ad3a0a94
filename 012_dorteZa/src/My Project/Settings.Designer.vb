Namespace My

    ''' <summary>
    ''' The addresses of the vendor's web services: the pmsWebService SOAP service (OTP) and the
    ''' cloud backup folder. Both point at this machine, where stubs/Web serves them; the host's
    ''' app.config may set others (applicationSettings, section dorteZa.My.MySettings).
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:5808/pmsWebService.asmx")> _
        Public ReadOnly Property dorteZa_com_telsavia_pmsWebService() As String
            Get
                Return CType(Me("dorteZa_com_telsavia_pmsWebService"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:5808/DB/PMSCLOUD/")> _
        Public ReadOnly Property PmsCloudUrl() As String
            Get
                Return CType(Me("PmsCloudUrl"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.dorteZa.My.MySettings
            Get
                Return Global.dorteZa.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
