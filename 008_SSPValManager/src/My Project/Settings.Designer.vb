Option Strict On
Option Explicit On

Namespace My

    'The program's user settings (My.Settings), with their defaults; a user's values are kept in user.config.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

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
         Global.System.Configuration.DefaultSettingValueAttribute("0,16")> _
        Public Property defaultAddresses() As String
            Get
                Return CType(Me("defaultAddresses"), String)
            End Get
            Set(ByVal value As String)
                Me("defaultAddresses") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("9600,38400,115200")> _
        Public Property defaultBauds() As String
            Get
                Return CType(Me("defaultBauds"), String)
            End Get
            Set(ByVal value As String)
                Me("defaultBauds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("file:///tmp/ssp-update/")> _
        Public Property downloadLinkLocation() As String
            Get
                Return CType(Me("downloadLinkLocation"), String)
            End Get
            Set(ByVal value As String)
                Me("downloadLinkLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("6745230167452301")> _
        Public Property hostESSPKey() As String
            Get
                Return CType(Me("hostESSPKey"), String)
            End Get
            Set(ByVal value As String)
                Me("hostESSPKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property logCommsFilePath() As String
            Get
                Return CType(Me("logCommsFilePath"), String)
            End Get
            Set(ByVal value As String)
                Me("logCommsFilePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property lastConnectedPort() As String
            Get
                Return CType(Me("lastConnectedPort"), String)
            End Get
            Set(ByVal value As String)
                Me("lastConnectedPort") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property lastConnectedAddress() As String
            Get
                Return CType(Me("lastConnectedAddress"), String)
            End Get
            Set(ByVal value As String)
                Me("lastConnectedAddress") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("9600")> _
        Public Property lastConnectedBaud() As String
            Get
                Return CType(Me("lastConnectedBaud"), String)
            End Get
            Set(ByVal value As String)
                Me("lastConnectedBaud") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property chkAutoUpdate() As Boolean
            Get
                Return CType(Me("chkAutoUpdate"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("chkAutoUpdate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property chkAutoDetect() As Boolean
            Get
                Return CType(Me("chkAutoDetect"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("chkAutoDetect") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property logCommsEnabled() As Boolean
            Get
                Return CType(Me("logCommsEnabled"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("logCommsEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property canAccessInternal() As Boolean
            Get
                Return CType(Me("canAccessInternal"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("canAccessInternal") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property vmDebugMode() As Boolean
            Get
                Return CType(Me("vmDebugMode"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("vmDebugMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property addDeviceAddressMode() As Integer
            Get
                Return CType(Me("addDeviceAddressMode"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("addDeviceAddressMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property dontShowTermsAgain() As Integer
            Get
                Return CType(Me("dontShowTermsAgain"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("dontShowTermsAgain") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.SSPValManager.My.MySettings
            Get
                Return Global.SSPValManager.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
