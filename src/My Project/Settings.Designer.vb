Namespace My

    ''' <summary>
    ''' The user settings: the folders of the last pattern and the last Standard MIDI File, saved
    ''' when the application shuts down.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Private Shared addedHandler As Boolean
        Private Shared ReadOnly addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property InitialDataFolder() As String
            Get
                Return CType(Me("InitialDataFolder"), String)
            End Get
            Set(value As String)
                Me("InitialDataFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SMFFolder() As String
            Get
                Return CType(Me("SMFFolder"), String)
            End Get
            Set(value As String)
                Me("SMFFolder") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.emxpt.My.MySettings
            Get
                Return Global.emxpt.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
