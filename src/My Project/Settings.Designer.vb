Namespace My

    ''' <summary>
    ''' The user's settings: the log folder, the fuel temperature unit and the faceplate colour.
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
        ''' Under Mono a setting still at its default is written as an empty value, so each one is
        ''' given its value first and is written as it reads.
        ''' </summary>
        Public Overrides Sub Save()
            For Each Setting As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(Setting.Name) = Me(Setting.Name)
            Next
            MyBase.Save()
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SavePath() As String
            Get
                Return CType(Me("SavePath"), String)
            End Get
            Set(ByVal value As String)
                Me("SavePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("degC")>
        Public Property FuelTemp() As String
            Get
                Return CType(Me("FuelTemp"), String)
            End Get
            Set(ByVal value As String)
                Me("FuelTemp") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("WHITE")>
        Public Property FacePlateColor() As String
            Get
                Return CType(Me("FacePlateColor"), String)
            End Get
            Set(ByVal value As String)
                Me("FacePlateColor") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ConfigurationTool.My.MySettings
            Get
                Return Global.ConfigurationTool.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
