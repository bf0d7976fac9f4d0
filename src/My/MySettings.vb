' The settings class that My.Settings (MySettingsProperty.Designer.vb) hands out.
Namespace My
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared ReadOnly defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ' Address of the licence server that run.vb asks (App/Online.aspx, App/Instal.aspx, App/Deactivate.aspx)
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://licensing.example/")>
        Public ReadOnly Property LicenseServerURL() As String
            Get
                Return CType(Me("LicenseServerURL"), String)
            End Get
        End Property
    End Class
End Namespace
