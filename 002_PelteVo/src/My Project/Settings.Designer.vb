Option Strict On
Option Explicit On

' Paramètres utilisateur de PelteVo (My.Settings), tels que les décrit Settings.settings.
Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property UpgradeRequired() As Boolean
            Get
                Return CType(Me("UpgradeRequired"), Boolean)
            End Get
            Set
                Me("UpgradeRequired") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property disableAutoDetectFenx() As Boolean
            Get
                Return CType(Me("disableAutoDetectFenx"), Boolean)
            End Get
            Set
                Me("disableAutoDetectFenx") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>
        Public Property NbMaxMesuresFenX() As Integer
            Get
                Return CType(Me("NbMaxMesuresFenX"), Integer)
            End Get
            Set
                Me("NbMaxMesuresFenX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0.25")>
        Public Property valeurMaxNeg() As Double
            Get
                Return CType(Me("valeurMaxNeg"), Double)
            End Get
            Set
                Me("valeurMaxNeg") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property valNegAuto() As Boolean
            Get
                Return CType(Me("valNegAuto"), Boolean)
            End Get
            Set
                Me("valNegAuto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property collageInsertion() As Boolean
            Get
                Return CType(Me("collageInsertion"), Boolean)
            End Get
            Set
                Me("collageInsertion") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property effacerFeuille() As Boolean
            Get
                Return CType(Me("effacerFeuille"), Boolean)
            End Get
            Set
                Me("effacerFeuille") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property effacerUds() As Boolean
            Get
                Return CType(Me("effacerUds"), Boolean)
            End Get
            Set
                Me("effacerUds") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property plombAvantTravaux() As Boolean
            Get
                Return CType(Me("plombAvantTravaux"), Boolean)
            End Get
            Set
                Me("plombAvantTravaux") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.PelteVo.My.MySettings
            Get
                Return Global.PelteVo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
