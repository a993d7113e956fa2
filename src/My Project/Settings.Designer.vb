Option Strict On
Option Explicit On

Namespace My

    ' The project's application settings: the addresses of the three licence web services. They
    ' point at this machine, where the refusing stand-in (stubs/LicenseServer) listens.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8731/KCIPDFAllowLogin/PDFAllowLogin.asmx")>
        Public ReadOnly Property DalveTor_KCIPDFAllowLogin_PDFAllowLogin() As String
            Get
                Return CType(Me("DalveTor_KCIPDFAllowLogin_PDFAllowLogin"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8731/KCIPDFAllowLogin2/PDFAllowLogin.asmx")>
        Public ReadOnly Property DalveTor_KCIPDFAllowLogin2_PDFAllowLogin() As String
            Get
                Return CType(Me("DalveTor_KCIPDFAllowLogin2_PDFAllowLogin"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8731/SOLVALIAAuthorize/Authorize.asmx")>
        Public ReadOnly Property DalveTor_SOLVALIAAuthorize_Authorize() As String
            Get
                Return CType(Me("DalveTor_SOLVALIAAuthorize_Authorize"), String)
            End Get
        End Property
    End Class
End Namespace
