Namespace My

    ' The program's settings. FAppShowAllChildren is kept per user and saved at exit.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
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

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property FAppShowAllChildren() As Boolean
            Get
                Return CType(Me("FAppShowAllChildren"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("FAppShowAllChildren") = value
            End Set
        End Property
    End Class

    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Findthespace.My.MySettings
            Get
                Return Global.Findthespace.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
