Namespace Global.My

    ' The user's settings: the two toggles of the 設定 menu and the window position. The class
    ' stands outside the root namespace, because the saved settings file names its section after
    ' the class's full name, and the full-width "５" of the root namespace is no XML name letter.
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If Global.小５分数のたし算とひき算.My.MyProject.Application.SaveMySettingsOnExit Then
                defaultInstance.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler Global.小５分数のたし算とひき算.My.MyProject.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property Sound() As Boolean
            Get
                Return CType(Me("Sound"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Sound") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property Marutsuke() As Boolean
            Get
                Return CType(Me("Marutsuke"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Marutsuke") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property Left() As Integer
            Get
                Return CType(Me("Left"), Integer)
            End Get
            Set(value As Integer)
                Me("Left") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property Top() As Integer
            Get
                Return CType(Me("Top"), Integer)
            End Get
            Set(value As Integer)
                Me("Top") = value
            End Set
        End Property
    End Class

End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
