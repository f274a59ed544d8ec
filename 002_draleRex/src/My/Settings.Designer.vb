Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The registration web service. It points at this machine, where no service answers.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:9/Service/RegistrationWeb/Service.asmx")> _
        Public ReadOnly Property draleRex_BRARATIAWeb_Service() As String
            Get
                Return CType(Me("draleRex_BRARATIAWeb_Service"), String)
            End Get
        End Property

        ''' <summary>The registration service of the licence check (linked from 001); it points at this machine too.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:9/online/registrationservice.asmx")> _
        Public ReadOnly Property renleNo_MibeVel_registrationservice() As String
            Get
                Return CType(Me("renleNo_MibeVel_registrationservice"), String)
            End Get
        End Property
    End Class
End Namespace
