Imports Ralletor.Windows.Forms

' ReSharper disable ConvertToConstant.Global
' ReSharper disable FieldCanBeMadeReadOnly.Global
' ReSharper disable UnusedMember.Global

Public NotInheritable Class App

    ' ====================================
    '  OneTouchKeyboard アプリケーション
    ' ====================================

#Region "プロパティ"

    ''' <summary>
    ''' The constructor is private and every member is Shared, so App is never instantiated and acts
    ''' as process-wide state reached through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>OneTouchKeyboard の設定を取得します。</summary>
    Public Shared ReadOnly Property Settings() As AppSettings
        Get
            ' The settings object is created on first access only, and later calls return that
            ' same instance. When its SettingUpgreaded flag is still false, Upgrade runs, the flag
            ' is set and Save persists it, so the upgrade happens once per saved settings and not
            ' once per run.
            If _Settings Is Nothing Then
                _Settings = New AppSettings()

                ' 設定引き継ぎ
                If Not _Settings.SettingUpgreaded Then
                    _Settings.Upgrade()
                    ' Upgreaded reads this field, so it stays False until Settings has been read
                    ' at least once in this process.
                    _Upgreaded = True
                    _Settings.SettingUpgreaded = True

                    _Settings.Save()
                End If
            End If
            Return _Settings
        End Get
    End Property
    Private Shared _Settings As AppSettings

    ''' <summary>設定をアップグレードしたかどうかを取得します。</summary>
    ''' <returns>設定をアップグレードしたかどうか</returns>
    Public Shared ReadOnly Property Upgreaded() As Boolean
        Get
            ' True only in the run that performed the upgrade inside Settings. A later run that
            ' finds SettingUpgreaded already saved leaves it False.
            Return _Upgreaded
        End Get
    End Property
    Private Shared _Upgreaded As Boolean

    ''' <summary>OneTouchKeyboard が使用する設定ファイル等があるフォルダのパスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard が使用する設定ファイル等があるフォルダのパス</value>
    ''' <returns>OneTouchKeyboard が使用する設定ファイル等があるフォルダのパス</returns>
    Public Shared ReadOnly Property AppDatePath() As String
        Get
            ' In Visual Basic a field that is still Nothing compares equal to String.Empty, so
            ' this test also catches the first call before any assignment. The same pattern
            ' repeats in the path and address properties below.
            If _AppDatePath = String.Empty Then
                ' OpenExeConfiguration with PerUserRoamingAndLocal gives the per-user local
                ' configuration. FilePath is the full path of its user.config file, which need not
                ' exist yet.
                _AppDatePath = System.Configuration.ConfigurationManager.OpenExeConfiguration( _
                System.Configuration.ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath
                _AppDatePath = System.IO.Path.GetDirectoryName(_AppDatePath)
                _AppDatePath = System.IO.Path.GetDirectoryName(_AppDatePath)
            End If
            ' The value is cached only once it is non-empty; an empty result would be recomputed
            ' on the next read.
            Return _AppDatePath
        End Get
    End Property
    Private Shared _AppDatePath As String

    ''' <summary>OneTouchKeyboard のキーボードフックプロセス OneTouchKeyboardLLH.exe へのフルパスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard のキーボードフックプロセス OneTouchKeyboardLLH.exe へのフルパス</value>
    ''' <returns>OneTouchKeyboard の キーボードフックプロセス OneTouchKeyboardLLH.exe へのフルパス</returns>
    Public Shared ReadOnly Property LowLevelHookPath() As String
        Get
            If _LowLevelHookPath = String.Empty Then
                ' StartupPath is the folder of the running executable, so the hook executable is
                ' looked for beside it. This property does not check that the file exists.
                _LowLevelHookPath = System.IO.Path.Combine( _
                System.Windows.Forms.Application.StartupPath, _
                "OneTouchKeyboardLLH.exe")
            End If
            Return _LowLevelHookPath
        End Get
    End Property
    Private Shared _LowLevelHookPath As String

    ''' <summary>OneTouchKeyboard のキーボードフックプロセス OneTouchKeyboardLLH.exe のメインフォームのウィンドウハンドルを取得または設定します。</summary>
    ''' <value>OneTouchKeyboardLLH.exe のメインフォームのウィンドウハンドル</value>
    ''' <returns>OneTouchKeyboardLLH.exe のメインフォームのウィンドウハンドル</returns>
    Public Shared Property LowLevelHookMainHandle() As IntPtr
        Get
            ' Plain storage with no validation. It is IntPtr.Zero until some caller assigns the
            ' handle.
            Return _LowLevelHookMainHandle
        End Get
        Set(ByVal value As IntPtr)
            _LowLevelHookMainHandle = value
        End Set
    End Property
    Private Shared _LowLevelHookMainHandle As IntPtr

    ''' <summary> OneTouchKeyboard のキーボードフックプロセス OneTouchKeyboardLLH.exe のメインフォームへのメッセージ</summary>
    ''' <value>OneTouchKeyboardLLH.exe のメインフォームへのメッセージ</value>
    ''' <returns>OneTouchKeyboardLLH.exe のメインフォームへのメッセージ</returns>
    Public Shared Property LowLevelHookMainFormMessage() As UInteger
        Get
            ' Defaults to 0 until assigned. App only stores the value and never registers or sends
            ' the message itself.
            Return _LowLevelHookMainFormMessage
        End Get
        Set(ByVal value As UInteger)
            _LowLevelHookMainFormMessage = value
        End Set
    End Property
    Private Shared _LowLevelHookMainFormMessage As UInteger

    ''' <summary>OneTouchKeyboard のプロセス OneTouchKeyboard32.exe へのフルパスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard のプロセス OneTouchKeyboard32.exe へのフルパス</value>
    ''' <returns>OneTouchKeyboard の プロセス OneTouchKeyboard32.exe へのフルパス</returns>
    Public Shared ReadOnly Property OneTouchKeyboard32Path() As String
        Get
            If _OneTouchKeyboard32Path = String.Empty Then
                ' Same rule as LowLevelHookPath: a fixed file name is joined to the startup
                ' folder, computed once and cached.
                _OneTouchKeyboard32Path = System.IO.Path.Combine( _
                System.Windows.Forms.Application.StartupPath, _
                "OneTouchKeyboard32.exe")
            End If
            Return _OneTouchKeyboard32Path
        End Get
    End Property
    Private Shared _OneTouchKeyboard32Path As String

    ''' <summary>OneTouchKeyboard32 のメインフォームのウィンドウハンドルを取得または設定します。</summary>
    ''' <value>OneTouchKeyboard32.exe のメインフォームのウィンドウハンドル</value>
    ''' <returns>OneTouchKeyboard32.exe のメインフォームのウィンドウハンドル</returns>
    Public Shared Property OneTouchKeyboard32MainHandle() As IntPtr
        Get
            ' IntPtr.Zero until assigned; App only stores it.
            Return _OneTouchKeyboard32MainHandle
        End Get
        Set(ByVal value As IntPtr)
            _OneTouchKeyboard32MainHandle = value
        End Set
    End Property
    Private Shared _OneTouchKeyboard32MainHandle As IntPtr

    ''' <summary> OneTouchKeyboard32 のメインフォームへのメッセージ</summary>
    ''' <value>OneTouchKeyboard32 のメインフォームへのメッセージ</value>
    ''' <returns>OneTouchKeyboard32 のメインフォームへのメッセージ</returns>
    Public Shared Property OneTouchKeyboard32MainFormMessage() As UInteger
        Get
            Return _OneTouchKeyboard32MainFormMessage
        End Get
        Set(ByVal value As UInteger)
            _OneTouchKeyboard32MainFormMessage = value
        End Set
    End Property
    Private Shared _OneTouchKeyboard32MainFormMessage As UInteger

    ''' <summary> OneTouchKeyboard を再起動するプロセス AppRestarter.exe へのフルパスを取得します。</summary>
    ''' <value>OneTouchKeyboard を再起動するプロセス AppRestarter.exe へのフルパス</value>
    ''' <returns>OneTouchKeyboard を再起動するプロセス AppRestarter.exe へのフルパス</returns>
    Public Shared ReadOnly Property AppRestarterPath() As String
        Get
            If _AppRestarterPath = String.Empty Then
                ' Resolved beside the running executable, like the other helper programs.
                _AppRestarterPath = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "AppRestarter.exe")
            End If
            Return _AppRestarterPath
        End Get
    End Property
    Private Shared _AppRestarterPath As String

    ''' <summary>OneTouchKeyboard のデフォルトのプラグインフォルダのパスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard のデフォルトのプラグインフォルダのパス</value>
    ''' <returns>OneTouchKeyboard のデフォルトのプラグインフォルダのパス</returns>
    Public Shared ReadOnly Property DefaultPluginFolderPath() As String
        Get
            If _DefaultPluginFolderPath = String.Empty Then
                ' Reading AppDatePath here first triggers its own lazy computation, so this folder
                ' always lies under that per-user data folder. The folder itself is not created by
                ' this property.
                _DefaultPluginFolderPath = System.IO.Path.Combine(AppDatePath, "Plugin")
            End If
            Return _DefaultPluginFolderPath
        End Get
    End Property
    Private Shared _DefaultPluginFolderPath As String

    ''' <summary>OneTouchKeyboard のアイコンパックフォルダのパスを取得します。</summary>
    ''' <value>読み取り専用のOneTouchKeyboard のアイコンパックフォルダのパス</value>
    ''' <returns>OneTouchKeyboard のアイコンパックフォルダのパス</returns>
    Public Shared ReadOnly Property DefaultIconPackFolderPath() As String
        Get
            If _DefaultIconPackFolderPath = String.Empty Then
                ' Built the same way as the plugin folder: a fixed subfolder name under
                ' AppDatePath, with no check that it exists.
                _DefaultIconPackFolderPath = System.IO.Path.Combine(AppDatePath, "IconPack")
            End If
            Return _DefaultIconPackFolderPath
        End Get
    End Property
    Private Shared _DefaultIconPackFolderPath As String

    ''' <summary>OneTouchKeyboard の設定のバックアップファイルのパスを取得します。</summary>
    ''' <value>読み取り専用のOneTouchKeyboard の設定のバックアップファイルの最終パス</value>
    ''' <returns>OneTouchKeyboard の設定のバックアップファイルの最終パス</returns>
    Public Shared ReadOnly Property DefaultBackupFilePath() As String
        Get
            If _DefaultBackupFilePath = String.Empty Then
                ' The value combines AppDatePath with Backup, in the same way as the folder
                ' properties above.
                _DefaultBackupFilePath = System.IO.Path.Combine(AppDatePath, "Backup")
            End If
            Return _DefaultBackupFilePath
        End Get
    End Property
    Private Shared _DefaultBackupFilePath As String

    ''' <summary>OneTouchKeyboard のショートカットの一時保存フォルダ（Shortcut）へのパスを取得します。</summary>
    ''' <value>読み取り専用のOneTouchKeyboard のショートカットの一時保存フォルダへのパス</value>
    ''' <returns>OneTouchKeyboard のショートカットの一時保存フォルダへのパス</returns>
    Public Shared ReadOnly Property ShortcutTempFolderPath() As String
        Get
            If _ShortcutTempFolderPath = String.Empty Then
                ' Another fixed subfolder of AppDatePath, cached after the first read.
                _ShortcutTempFolderPath = System.IO.Path.Combine(AppDatePath, "Shortcut")
            End If
            Return _ShortcutTempFolderPath
        End Get
    End Property
    Private Shared _ShortcutTempFolderPath As String


    ''' <summary>OneTouchKeyboard のホームページアドレスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard のホームページアドレス</value>
    ''' <returns>OneTouchKeyboard のホームページアドレス</returns>
    Public Shared ReadOnly Property HomePageAddress() As String
        Get
            ' Fixed text cached on first read. Because the literal is never empty, the
            ' empty-string test only matters for the first call.
            If _HomePageAddress = String.Empty Then
                _HomePageAddress = "http://software.example/Software/OneTouchKeyboard/"
            End If
            Return _HomePageAddress
        End Get
    End Property
    Private Shared _HomePageAddress As String

    ''' <summary>OneTouchKeyboard のコマンドリストのホームページアドレスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard のコマンドリストのホームページアドレス</value>
    ''' <returns>OneTouchKeyboard のコマンドリストのホームページアドレス</returns>
    Public Shared ReadOnly Property CommandHomePageAddress() As String
        Get
            If _CommandHomePageAddress = String.Empty Then
                _CommandHomePageAddress = _
                "http://software.example/Software/OneTouchKeyboard/CommandList.aspx"
            End If
            Return _CommandHomePageAddress
        End Get
    End Property
    Private Shared _CommandHomePageAddress As String

    ''' <summary>OneTouchKeyboard の機能のページのアドレスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard の機能のページのアドレス</value>
    ''' <returns>OneTouchKeyboard の機能のページのアドレス</returns>
    Public Shared ReadOnly Property FunctionAddress() As String
        Get
            If _FunctionAddress = String.Empty Then
                _FunctionAddress = "http://software.example/Software/OneTouchKeyboard/Function/Default.aspx"
            End If
            Return _FunctionAddress
        End Get
    End Property
    Private Shared _FunctionAddress As String

    ''' <summary>OneTouchKeyboard のヘルプのページのアドレスを取得します。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard のヘルプのページのアドレス</value>
    ''' <returns>OneTouchKeyboard のヘルプのページのアドレス</returns>
    Public Shared ReadOnly Property HelpAddress() As String
        Get
            If _HelpAddress = String.Empty Then
                _HelpAddress = "http://software.example/Software/OneTouchKeyboard/Help/Default.aspx"
            End If
            Return _HelpAddress
        End Get
    End Property
    Private Shared _HelpAddress As String

    ''' <summary>phpBB（掲示板）のアドレスを取得します。</summary>
    Public Shared ReadOnly Property BbsAddress() As String
        Get
            If _BbsAddress = String.Empty Then
                _BbsAddress = "http://bbs.example/board/"
            End If
            Return _BbsAddress
        End Get
    End Property
    Private Shared _BbsAddress As String

    ''' <summary>バージョン確認の XML のアドレスを取得します。</summary>
    ''' <value>読み取り専用のバージョン確認の XML のアドレス</value>
    ''' <returns>バージョン確認の XML のアドレス</returns>
    Public Shared ReadOnly Property VersionXmlUri() As Uri
        Get
            ' Uri fields use a Nothing test instead of the String.Empty test. The Uri is built
            ' once, and the same instance is returned afterwards.
            If _VersionXmlUri Is Nothing Then
                _VersionXmlUri = New Uri("http://software.example/Software/OneTouchKeyboard/version.xml")
            End If
            Return _VersionXmlUri
        End Get
    End Property
    Private Shared _VersionXmlUri As Uri

    ''' <summary>プラグインのバージョン確認のXMLのアドレスを取得します。</summary>
    ''' <value>読み取り専用のプラグインのバージョン確認のXMLのアドレス</value>
    ''' <returns>プラグインのバージョン確認のXMLのアドレス</returns>
    Public Shared ReadOnly Property PluginVersionXmlUri() As Uri
        Get
            ' Built like VersionXmlUri. The Uri constructor parses the literal the first time this
            ' getter runs.
            If _PluginVersionXmlUri Is Nothing Then
                _PluginVersionXmlUri = New Uri( _
                "http://software.example/Software/OneTouchKeyboard/PluginVersion.xml")
            End If
            Return _PluginVersionXmlUri
        End Get
    End Property
    Private Shared _PluginVersionXmlUri As Uri

    ''' <summary>OneTouchKeyboard の起動ファイルのパスを取得する。</summary>
    ''' <value>読み取り専用の OneTouchKeyboard の起動ファイルのパス</value>
    ''' <returns>OneTouchKeyboard の起動ファイルのパス</returns>
    Public Shared ReadOnly Property StartupFilePath() As String
        Get
            ' Environment.SpecialFolder.Startup is the current user's Startup folder, where a
            ' shortcut makes a program start at logon. This property only builds the path; it
            ' neither creates nor checks the shortcut.
            If _StartupFilePath = String.Empty Then
                _StartupFilePath = System.IO.Path.Combine( _
                Environment.GetFolderPath(Environment.SpecialFolder.Startup), "OneTouchKeyboard.lnk")
            End If
            Return _StartupFilePath
        End Get
    End Property
    Private Shared _StartupFilePath As String

    ''' <summary>
    ''' Plain shared slot with no lazy creation. It stays Nothing until assigned, and the same holds
    ''' for the other manager properties below.
    ''' </summary>
    Public Shared Property PluginManager() As PluginManager
        Get
            Return _PluginManager
        End Get
        Set(ByVal value As PluginManager)
            _PluginManager = value
        End Set
    End Property
    Private Shared _PluginManager As PluginManager

    Public Shared Property PluginResidentManager() As PluginResidentManager
        Get
            Return _PluginResidentManager
        End Get
        Set(ByVal value As PluginResidentManager)
            _PluginResidentManager = value
        End Set
    End Property
    Private Shared _PluginResidentManager As PluginResidentManager

    Public Shared Property PluginGadgetManager() As PluginGadgetManager
        Get
            Return _PluginGadgetManager
        End Get
        Set(ByVal value As PluginGadgetManager)
            _PluginGadgetManager = value
        End Set
    End Property
    Private Shared _PluginGadgetManager As PluginGadgetManager

    ''' <summary>
    ''' OneTouchBarの管理クラスを取得または設定します。
    ''' </summary>
    Public Shared Property OneTouchBarManager() As OneTouchBarManager
        Get
            Return _OneTouchBarManager
        End Get
        Set(ByVal value As OneTouchBarManager)
            _OneTouchBarManager = value
        End Set
    End Property
    Private Shared _OneTouchBarManager As OneTouchBarManager


    ''' <summary>
    ''' ホットキーの管理クラスを取得または設定します。
    ''' </summary>
    Public Shared Property HotkeyManager() As HotkeyManager
        Get
            Return _HotkeyManager
        End Get
        Set(ByVal value As HotkeyManager)
            _HotkeyManager = value
        End Set
    End Property
    Private Shared _HotkeyManager As HotkeyManager

    ''' <summary>
    ''' Needs MainForm to be assigned first. Once that form is disposed the getter returns
    ''' IntPtr.Zero instead of touching Handle. On a live form, reading Handle creates the window
    ''' handle if it does not exist yet.
    ''' </summary>
    Public Shared ReadOnly Property HotkeyHandle() As IntPtr
        Get
            If MainForm.IsDisposed Then
                Return IntPtr.Zero
            End If
            Return MainForm.Handle
        End Get
    End Property

#End Region

#Region "フィールド"

    ''' <summary>初回実行かどうかを表す値を取得、または設定します。</summary>
    Public Shared Property FirstRun() As Boolean
        Get
            ' Stored only; App does not decide on its own whether this is a first run.
            Return _FirstRun
        End Get
        Set(ByVal value As Boolean)
            _FirstRun = value
        End Set
    End Property
    Private Shared _FirstRun As Boolean

    ''' <summary>
    ''' ApplicationClosing and ApplicationUpgrading are plain shared flags with no logic of their
    ''' own, and both start False.
    ''' </summary>
    Public Shared Property ApplicationClosing() As Boolean
        Get
            Return _ApplicationClosing
        End Get
        Set(ByVal value As Boolean)
            _ApplicationClosing = value
        End Set
    End Property
    Private Shared _ApplicationClosing As Boolean

    Public Shared Property ApplicationUpgrading() As Boolean
        Get
            Return _ApplicationUpgrading
        End Get
        Set(ByVal value As Boolean)
            _ApplicationUpgrading = value
        End Set
    End Property
    Private Shared _ApplicationUpgrading As Boolean

    ''' <summary>
    ''' Must be set before HotkeyHandle is read, because that getter calls IsDisposed on it. It must
    ''' also be set before a top-level command fails in CommandExecuter, which reports the error
    ''' through it.
    ''' </summary>
    Public Shared Property MainForm() As MainForm
        Get
            Return _MainForm
        End Get
        Set(ByVal value As MainForm)
            _MainForm = value
        End Set
    End Property
    Private Shared _MainForm As MainForm

    ''' <summary>
    ''' デザインを取得または設定します。
    ''' </summary>
    Public Shared Property Design() As OneTouchKeyboardDesign
        Get
            Return _Design
        End Get
        Set(ByVal value As OneTouchKeyboardDesign)
            _Design = value
        End Set
    End Property
    Private Shared _Design As OneTouchKeyboardDesign

    ''' <summary>
    ''' OneTouchの編集補助クラスを取得または設定します。
    ''' </summary>
    Public Shared Property OneTouchEditHelper() As OneTouchEditHelper
        Get
            Return _OneTouchEditHelper
        End Get
        Set(ByVal value As OneTouchEditHelper)
            _OneTouchEditHelper = value
        End Set
    End Property
    Private Shared _OneTouchEditHelper As OneTouchEditHelper

    ''' <summary>
    ''' A single dictionary, created with the type and never replaced. TempParam hands out this same
    ''' instance, so every caller reads and writes one shared set of string pairs.
    ''' </summary>
    Private Shared _TempParam As New Dictionary(Of String, String)()

    Public Shared ReadOnly Property TempParam() As Dictionary(Of String, String)
        Get
            Return _TempParam
        End Get
    End Property

    ''' <summary>
    ''' Only Major and Minor of this Version are compared below; its build and revision are ignored.
    ''' </summary>
    Private Shared ReadOnly versionWindowsXP As New Version(5, 1, 0, 0)
    Public Shared ReadOnly Property RunningWindowsXP() As Boolean
        Get
            Return _RunningWindowsXP
        End Get
    End Property
    ''' <summary>
    ''' Computed once, when the class is initialized, from the reported OS version. Version 5.1 with
    ''' any build gives True, while 5.2 or 6.1 gives False because the minor or major number
    ''' differs.
    ''' </summary>
    Private Shared ReadOnly _RunningWindowsXP As Boolean = _
    versionWindowsXP.Major = Environment.OSVersion.Version.Major AndAlso _
    versionWindowsXP.Minor = Environment.OSVersion.Version.Minor


    ''' <summary>
    ''' HotJoyEditing and HotJoyEnabled are plain shared flags, False until some caller sets them.
    ''' </summary>
    Public Shared Property HotJoyEditing() As Boolean
        Get
            Return _HotJoyEditing
        End Get
        Set(ByVal value As Boolean)
            _HotJoyEditing = value
        End Set
    End Property
    Private Shared _HotJoyEditing As Boolean

    Public Shared Property HotJoyEnabled() As Boolean
        Get
            Return _HotJoyEnabled
        End Get
        Set(ByVal value As Boolean)
            _HotJoyEnabled = value
        End Set
    End Property
    Private Shared _HotJoyEnabled As Boolean
#End Region

End Class

' ReSharper restore ConvertToConstant.Global
' ReSharper restore FieldCanBeMadeReadOnly.Global
' ReSharper restore UnusedMember.Global
