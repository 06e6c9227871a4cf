Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' このプログラムのユーザー設定です。
    ''' </summary>
    <Global.System.Configuration.SettingsProvider(GetType(Global.System.Configuration.LocalFileSettingsProvider))>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the new instance so that access from several threads is serialized;
        ''' the wrapper is created once, when the class is first used, and is shared by every
        ''' caller.
        ''' </summary>
        Private Shared ReadOnly _defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' Every caller gets the same instance, so a value set anywhere is seen everywhere.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings
            Get
                Return _defaultInstance
            End Get
        End Property

        ''' <summary>設定ボタンを表示するか</summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("True")>
        Public Property SettingsButton_Visible As Boolean
            Get
                ' The indexer key must match the property name exactly, or the lookup throws at
                ' run time. With no stored value, the attribute default True is returned.
                Return CType(Me("SettingsButton_Visible"), Boolean)
            End Get
            Set(value As Boolean)
                Me("SettingsButton_Visible") = value
            End Set
        End Property

        ''' <summary>成績ファイルの保存先 (空のときはデータフォルダ)</summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property ResultDatSavePath As String
            Get
                ' The conversion is a plain cast, so a stored Nothing comes back as Nothing rather
                ' than as an empty string.
                Return CType(Me("ResultDatSavePath"), String)
            End Get
            Set(value As String)
                ' Assignment changes only the in-memory value; it reaches the per-user config file
                ' only when Save is called on this object.
                Me("ResultDatSavePath") = value
            End Set
        End Property

        ''' <summary>成績レポートのユーザー名</summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property UserName As String
            Get
                Return CType(Me("UserName"), String)
            End Get
            Set(value As String)
                Me("UserName") = value
            End Set
        End Property

        ''' <summary>最後に適用した更新プログラムのバージョン</summary>
        <Global.System.Configuration.UserScopedSetting(), Global.System.Configuration.DefaultSettingValue("")>
        Public Property LastUpdateVersion As String
            Get
                Return CType(Me("LastUpdateVersion"), String)
            End Get
            Set(value As String)
                Me("LastUpdateVersion") = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' HideModuleName lets code write My.Settings without naming this module.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty

        ''' <summary>My.Settings</summary>
        Friend ReadOnly Property Settings As Global.Zalrovan.Mos.Word2013.My.MySettings
            Get
                ' This is the same shared object that MySettings.Default returns.
                Return Global.Zalrovan.Mos.Word2013.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
