Namespace My

    ''' <summary>
    ''' The settings of this part (My/Settings.settings).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property SoilModelConnectionString() As String
            Get
                Return CType(Me("SoilModelConnectionString"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.IxviLin.Wizards.MultiTable.Core.My.MySettings
            Get
                Return Global.IxviLin.Wizards.MultiTable.Core.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
