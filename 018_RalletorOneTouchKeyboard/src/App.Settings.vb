' Holds the program's per-user settings on top of ApplicationSettingsBase, which loads and saves
' each value under the property name passed to the Me(...) indexer. The two Boolean flags get
' their start values from DefaultSettingValue. Every other value is written with binary
' serialization and has no declared default, so its getter creates a fresh object the first time
' it finds Nothing and stores it back. Because the stored object is the one returned, callers can
' change it in place and the next Save writes those changes. Save reads OneTouchBarSettings before
' handing off to the base Save.
#Region "参照"

Option Strict On
Option Explicit On
Imports System.Configuration
#End Region

#Region "App名前空間"

#Region "AppSettings Class"

''' <summary>
''' App.Settingsクラス
''' </summary>
Public Class AppSettings
    Inherits System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Marks the constructor as non-user code, so the debugger steps over it.
    ''' </summary>
    <DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        ' The parameterless base constructor uses no settings key, so every instance of this class
        ' reads and writes the same stored values.
        MyBase.New()
    End Sub

    '[メソッド] 設定を保存します。

    Public Overrides Sub Save()

        ' The value read here is discarded; only the side effect of reading the property matters
        ' before the base Save. In this class that getter stores an empty list when none is held.
        Dim obj As Object = App.Settings.OneTouchBarSettings
        ' The base Save writes the user-scoped values. Objects that the getters returned and
        ' callers changed in place are included, because they are the objects held in the settings
        ' collection.
        MyBase.Save()

    End Sub

#Region "アクセサ"

    ''' <summary>
    ''' 設定の更新が完了したかどうかを示します。
    ''' </summary>
    ''' <value>設定の更新が完了したかを示すBoolean。</value>
    ''' <returns>設定の更新が完了したかを示すBoolean。</returns>
    <UserScopedSetting(), _
    DefaultSettingValue("False"), _
    NoSettingsVersionUpgrade()> _
    Public Property SettingUpgreaded As Boolean
        Get
            ' NoSettingsVersionUpgrade keeps Upgrade from copying this flag from a previous
            ' version, so after an upgrade it reads as the default False until it is set again.
            Return CBool(Me("SettingUpgreaded"))
        End Get
        Set(ByVal value As Boolean)
            ' Assigning through the indexer changes only the in-memory value; it reaches storage
            ' when Save runs.
            Me("SettingUpgreaded") = value
        End Set
    End Property

    ''' <summary>
    ''' Per-user flag that starts True because of DefaultSettingValue. Unlike SettingUpgreaded,
    ''' Upgrade carries its value over from a previous version.
    ''' </summary>
    <UserScopedSetting(), _
    DefaultSettingValue("True")> _
    Public Property FirstRun As Boolean
        Get
            Return CBool(Me("FirstRun"))
        End Get
        Set(ByVal value As Boolean)
            Me("FirstRun") = value
        End Set
    End Property

    ''' <summary>
    ''' Version value stored with binary serialization and no declared default; the getter supplies
    ''' the start value.
    ''' </summary>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property UpgradeNotifyVersion As System.Version
        Get
            If Me("UpgradeNotifyVersion") Is Nothing Then
                Me("UpgradeNotifyVersion") = New System.Version(1, 0, 0, 0)
            End If
            Return CType(Me("UpgradeNotifyVersion"), System.Version)
        End Get
        Set(ByVal value As System.Version)
            Me("UpgradeNotifyVersion") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer kept with binary serialization and no declared default.
    ''' </summary>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property CommandNotifyUpdateNo As Integer
        Get
            ' If the stored value is Nothing, 1 is stored first, so a first read returns 1 rather
            ' than the 0 that CInt gives for Nothing.
            If Me("CommandNotifyUpdateNo") Is Nothing Then
                Me("CommandNotifyUpdateNo") = 1
            End If
            Return CInt(Me("CommandNotifyUpdateNo"))
        End Get
        Set(ByVal value As Integer)
            Me("CommandNotifyUpdateNo") = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a string key to a Version. The dictionary is created empty on first read and kept in
    ''' the settings, so entries added to the returned dictionary are written by Save.
    ''' </summary>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property PluginNotifyVersion As Dictionary(Of String, System.Version)
        Get
            If Me("PluginNotifyVersion") Is Nothing Then
                Me("PluginNotifyVersion") = New Dictionary(Of String, System.Version)
            End If
            Return CType(Me("PluginNotifyVersion"), Dictionary(Of String, System.Version))
        End Get
        Set(ByVal value As Dictionary(Of String, System.Version))
            ' Nothing may be assigned here; the next read then replaces it with a new empty
            ' dictionary.
            Me("PluginNotifyVersion") = value
        End Set
    End Property

    ''' <summary>
    ''' KeyboardFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>KeyboardFormSettingのインスタンス。</value>
    ''' <returns>KeyboardFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property KeyboardFormSetting As KeyboardFormSetting
        Get
            ' A new KeyboardFormSetting, with Left, Top and client size all 0, is stored on first
            ' read, so later reads return the same object that Save writes.
            If Me("KeyboardFormSetting") Is Nothing Then
                Me("KeyboardFormSetting") = New KeyboardFormSetting
            End If
            Return CType(Me("KeyboardFormSetting"), KeyboardFormSetting)
        End Get
        Set(ByVal value As KeyboardFormSetting)
            Me("KeyboardFormSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' OneTouchSettingFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchSettingFormSettingのインスタンス。</value>
    ''' <returns>OneTouchSettingFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property OneTouchSettingFormSetting As OneTouchSettingFormSetting
        Get
            ' A new OneTouchSettingFormSetting starts with all widths and positions at 0,
            ' WindowState Normal and SortOrder None, which are the zero values of those enums.
            If Me("OneTouchSettingFormSetting") Is Nothing Then
                Me("OneTouchSettingFormSetting") = New OneTouchSettingFormSetting
            End If
            Return CType(Me("OneTouchSettingFormSetting"), OneTouchSettingFormSetting)
        End Get
        Set(ByVal value As OneTouchSettingFormSetting)
            Me("OneTouchSettingFormSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' OneTouchKeyEditFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchKeyEditFormSettingのインスタンス。</value>
    ''' <returns>OneTouchKeyEditFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property OneTouchKeyEditFormSetting As OneTouchKeyEditFormSetting
        Get
            ' Created and stored on first read; its position, size and WindowState stay at zero
            ' values until assigned.
            If Me("OneTouchKeyEditFormSetting") Is Nothing Then
                Me("OneTouchKeyEditFormSetting") = New OneTouchKeyEditFormSetting
            End If
            Return CType(Me("OneTouchKeyEditFormSetting"), OneTouchKeyEditFormSetting)
        End Get
        Set(ByVal value As OneTouchKeyEditFormSetting)
            Me("OneTouchKeyEditFormSetting") = value
        End Set
    End Property


    ''' <summary>
    ''' CommandParameterFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>CommandParameterFormSettingのインスタンス。</value>
    ''' <returns>CommandParameterFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property CommandParameterFormSetting As CommandParameterFormSetting
        Get
            ' Same lazy creation; the stored object must stay serializable for binary saving to
            ' succeed.
            If Me("CommandParameterFormSetting") Is Nothing Then
                Me("CommandParameterFormSetting") = New CommandParameterFormSetting
            End If
            Return CType(Me("CommandParameterFormSetting"), CommandParameterFormSetting)
        End Get
        Set(ByVal value As CommandParameterFormSetting)
            Me("CommandParameterFormSetting") = value
        End Set
    End Property


    ''' <summary>
    ''' PluginManagerFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>PluginManagerFormSettingのインスタンス。</value>
    ''' <returns>PluginManagerFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property PluginManagerFormSetting As PluginManagerFormSetting
        Get
            ' A new PluginManagerFormSetting has every column width at 0 until assigned.
            If Me("PluginManagerFormSetting") Is Nothing Then
                Me("PluginManagerFormSetting") = New PluginManagerFormSetting
            End If
            Return CType(Me("PluginManagerFormSetting"), PluginManagerFormSetting)
        End Get
        Set(ByVal value As PluginManagerFormSetting)
            Me("PluginManagerFormSetting") = value
        End Set
    End Property


    ''' <summary>
    ''' ResidentSettingFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>ResidentSettingFormSettingのインスタンス。</value>
    ''' <returns>ResidentSettingFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property ResidentSettingFormSetting As Dictionary(Of String, ResidentSettingFormSetting)
        Get
            ' Unlike the other form entries, this one is a dictionary keyed by string with one
            ' ResidentSettingFormSetting per key, and it starts empty.
            If Me("ResidentSettingFormSetting") Is Nothing Then
                Me("ResidentSettingFormSetting") = New Dictionary(Of String, ResidentSettingFormSetting)
            End If
            Return CType(Me("ResidentSettingFormSetting"), Dictionary(Of String, ResidentSettingFormSetting))
        End Get
        Set(ByVal value As Dictionary(Of String, ResidentSettingFormSetting))
            Me("ResidentSettingFormSetting") = value
        End Set
    End Property


    ''' <summary>
    ''' ShortcutCreateFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>ShortcutCreateFormSettingのインスタンス。</value>
    ''' <returns>ShortcutCreateFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property ShortcutCreateFormSetting As ShortcutCreateFormSetting
        Get
            ' Created on first read and stored like the other form settings.
            If Me("ShortcutCreateFormSetting") Is Nothing Then
                Me("ShortcutCreateFormSetting") = New ShortcutCreateFormSetting
            End If
            Return CType(Me("ShortcutCreateFormSetting"), ShortcutCreateFormSetting)
        End Get
        Set(ByVal value As ShortcutCreateFormSetting)
            Me("ShortcutCreateFormSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' ExportFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>ExportFormSettingのインスタンス。</value>
    ''' <returns>ExportFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property ExportFormSetting As ExportFormSetting
        Get
            ' A new ExportFormSetting has Path Nothing.
            If Me("ExportFormSetting") Is Nothing Then
                Me("ExportFormSetting") = New ExportFormSetting
            End If
            Return CType(Me("ExportFormSetting"), ExportFormSetting)
        End Get
        Set(ByVal value As ExportFormSetting)
            Me("ExportFormSetting") = value
        End Set
    End Property


    ''' <summary>
    ''' ImportFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>ImportFormSettingのインスタンス。</value>
    ''' <returns>ImportFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property ImportFormSetting As ImportFormSetting
        Get
            ' A new ImportFormSetting has Path Nothing.
            If Me("ImportFormSetting") Is Nothing Then
                Me("ImportFormSetting") = New ImportFormSetting
            End If
            Return CType(Me("ImportFormSetting"), ImportFormSetting)
        End Get
        Set(ByVal value As ImportFormSetting)
            Me("ImportFormSetting") = value
        End Set
    End Property


    ''' <summary>
    ''' EasyAddCommandFormSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>EasyAddCommandFormSettingのインスタンス。</value>
    ''' <returns>EasyAddCommandFormSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property EasyAddCommandFormSetting As EasyAddCommandFormSetting
        Get
            ' Created on first read; its SplitterDistance, like its other fields, starts at 0.
            If Me("EasyAddCommandFormSetting") Is Nothing Then
                Me("EasyAddCommandFormSetting") = New EasyAddCommandFormSetting
            End If
            Return CType(Me("EasyAddCommandFormSetting"), EasyAddCommandFormSetting)
        End Get
        Set(ByVal value As EasyAddCommandFormSetting)
            Me("EasyAddCommandFormSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' KeyboardSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>KeyboardSettingのインスタンス。</value>
    ''' <returns>KeyboardSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property KeyboardSetting As KeyboardSetting
        Get
            ' A new KeyboardSetting starts with KeyboardType Romaji, and its OneTouchSettings list
            ' is created when first read.
            If Me("KeyboardSetting") Is Nothing Then
                Me("KeyboardSetting") = New KeyboardSetting
            End If
            Return CType(Me("KeyboardSetting"), KeyboardSetting)
        End Get
        Set(ByVal value As KeyboardSetting)
            Me("KeyboardSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' PluginSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>PluginSettingのインスタンス。</value>
    ''' <returns>PluginSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property PluginSetting As PluginSetting
        Get
            ' Stored on first read so the returned instance is the one that Save writes.
            If Me("PluginSetting") Is Nothing Then
                Me("PluginSetting") = New PluginSetting
            End If
            Return CType(Me("PluginSetting"), PluginSetting)
        End Get
        Set(ByVal value As PluginSetting)
            Me("PluginSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' ResidentSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>ResidentSettingのインスタンス。</value>
    ''' <returns>ResidentSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property ResidentSettings As List(Of ResidentSetting)
        Get
            ' An empty list is stored on first read; items added to the returned list are written
            ' by the next Save.
            If Me("ResidentSettings") Is Nothing Then
                Me("ResidentSettings") = New List(Of ResidentSetting)
            End If
            Return CType(Me("ResidentSettings"), List(Of ResidentSetting))
        End Get
        Set(ByVal value As List(Of ResidentSetting))
            Me("ResidentSettings") = value
        End Set
    End Property

    ''' <summary>
    ''' OneTouchBarSettingのインスタンスを取得または設定します。
    ''' </summary>
    ''' <value>OneTouchBarSettingのインスタンス</value>
    ''' <returns>OneTouchBarSettingのインスタンス。</returns>
    <UserScopedSetting(), _
    SettingsSerializeAs(SettingsSerializeAs.Binary)> _
    Public Property OneTouchBarSettings As List(Of OneTouchBarSetting)
        Get
            ' This is the property Save reads before calling the base Save.
            If Me("OneTouchBarSettings") Is Nothing Then
                Me("OneTouchBarSettings") = New List(Of OneTouchBarSetting)
            End If
            Return CType(Me("OneTouchBarSettings"), List(Of OneTouchBarSetting))
        End Get
        Set(ByVal value As List(Of OneTouchBarSetting))
            Me("OneTouchBarSettings") = value
        End Set
    End Property

#End Region

End Class

#End Region

#End Region
