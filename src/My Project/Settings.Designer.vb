Namespace My

    ' The user-scoped settings of Settings.settings. Under WindowsForms, My.Application saves them
    ' when the program shuts down.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean
        Private Shared addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property SettingUpdated() As Boolean
            Get
                Return CType(Me("SettingUpdated"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SettingUpdated") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DeleteFlag() As Boolean
            Get
                Return CType(Me("DeleteFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DeleteFlag") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property SubmitInterval() As String
            Get
                Return CType(Me("SubmitInterval"), String)
            End Get
            Set(ByVal value As String)
                Me("SubmitInterval") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RakutenUserID() As String
            Get
                Return CType(Me("RakutenUserID"), String)
            End Get
            Set(ByVal value As String)
                Me("RakutenUserID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RakutenPassword() As String
            Get
                Return CType(Me("RakutenPassword"), String)
            End Get
            Set(ByVal value As String)
                Me("RakutenPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LicenseUserID() As String
            Get
                Return CType(Me("LicenseUserID"), String)
            End Get
            Set(ByVal value As String)
                Me("LicenseUserID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LicenseAuthCode() As String
            Get
                Return CType(Me("LicenseAuthCode"), String)
            End Get
            Set(ByVal value As String)
                Me("LicenseAuthCode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property LicenseSecret() As String
            Get
                Return CType(Me("LicenseSecret"), String)
            End Get
            Set(ByVal value As String)
                Me("LicenseSecret") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0000-00-00")> _
        Public Property LicenseExpireDate() As String
            Get
                Return CType(Me("LicenseExpireDate"), String)
            End Get
            Set(ByVal value As String)
                Me("LicenseExpireDate") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ReRakuten2.My.MySettings
            Get
                Return Global.ReRakuten2.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
