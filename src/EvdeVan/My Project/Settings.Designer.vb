' Application settings of EvdeVan. EvdeVan_FWM_ValnoNiaMaintenance is the address of the
' maintenance service (FWMaint.ValnoNiaMaintenance); it can be changed in the .config file.

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/ValnoNiaMaintenance.asmx")>  _
        Public ReadOnly Property EvdeVan_FWM_ValnoNiaMaintenance() As String
            Get
                Return CType(Me("EvdeVan_FWM_ValnoNiaMaintenance"), String)
            End Get
        End Property
    End Class
End Namespace
