' Defines Control Panel launcher commands. Each is a CommandBase subclass that gives its host a
' name, description, category, image and icon-pack index, and starts a system applet when
' executed. Display values come from CommandHelper's OS checks: XP is tested first, then Vista,
' and any other system falls to the last branch. Images are chosen once per class when the type
' initializes, while names, descriptions and icon indexes are evaluated again on every read.
' Execute expands %SystemRoot%, starts the applet inside an ActivateBlock, and calls OnExecuted
' only after the process start returns.
Imports System.Diagnostics
Imports Ralletor.OneTouchKeyboard.Plugin.My.Resources
Imports Ralletor.Windows.Forms

#Region "Accessories"
#End Region

#Region "System Tools"
#End Region

#Region "Control Panel"
''' <summary>
''' Opens the printers folder through control.exe. Its text, image and icon each have three
''' variants, matching the XP, Vista and other-OS branches.
''' </summary>
Public Class Printer
    Inherits CommandBase

    ''' <summary>
    ''' Evaluated once when the class is first used, so all instances share the chosen bitmap and it
    ''' does not change for the life of the process. The nested If keeps the same XP, then Vista,
    ''' then else order as the properties below.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), Resources.PrinterXP, If(CommandHelper.IsWindowsVista(), Resources.PrinterVista, Resources.Printer7))

    Public Overrides ReadOnly Property Name As String
        Get
            ' Select Case True runs the first Case whose check is True, so XP is tested before
            ' Vista and any other OS takes Case Else.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "プリンターと FAX"
                Case CommandHelper.IsWindowsVista()
                    Return "プリンター"
                Case Else
                    Return "デバイスとプリンター"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    ' vbCrLf is inserted through {0} to split the description into two lines; the
                    ' other-OS text stays on one line.
                    Return String.Format("インストールしているプリンターや FAX を表示します。{0}また新しいプリンターや FAX のインストールの手助けもします。", vbCrLf)
                Case CommandHelper.IsWindowsVista()
                    Return String.Format("プリンターの追加や削除、印刷キューの表示と管理、プリンター設定の変更、{0}印刷オプションの選択などを行います。", vbCrLf)
                Case Else
                    Return "デバイス、プリンター、印刷ジョブを表示および管理します。"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    ''' <summary>
    ''' The param dictionary is ignored here and in IconPackName and IconIndex, so every call
    ''' returns the same value whatever the caller passes.
    ''' </summary>
    Public Overrides ReadOnly Property Image(param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' Indexes into the ControlPanelHelper icon pack. Across this file each class and OS
            ' variant has its own index, running from 15 to 23 with no repeats.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 15
                Case CommandHelper.IsWindowsVista()
                    Return 16
                Case Else
                    Return 17
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(param As System.Collections.Generic.Dictionary(Of String, String))
        ' Expanding the variable gives a full path under the Windows directory; for example,
        ' %SystemRoot% set to C:\Windows yields C:\Windows\system32\control.exe.
        Dim FilePath As String = System.Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\control.exe")

        '自分にフォーカスを戻すのを抑制する
        Using d As New ActivateBlock(True)
            ' If Process.Start throws, the Using block still disposes the ActivateBlock and the
            ' exception leaves Execute before OnExecuted. The executed event is therefore raised
            ' only after a start call that returned.
            Process.Start(FilePath, "printers")
        End Using
        ' Raised after the Using block ends, so handlers run once the ActivateBlock has been
        ' disposed.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class

''' <summary>
''' Opens the program list applet. There are only two variants, XP and everything else, so Vista and
''' later systems share one name, one image and icon index 19.
''' </summary>
Public Class ProgramUninstall
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), Resources.ProgramUninstallXP, Resources.ProgramUninstallVista)

    Public Overrides ReadOnly Property Name As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "プログラムの追加と削除"
                Case Else
                    Return "プログラムのアンインストール"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "プログラムや Windows コンポーネントをインストールおよび削除します。"
                Case Else
                    Return "コンピューター上のプログラムをアンインストールまたは変更します。"
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 18
                Case Else
                    Return 19
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(param As System.Collections.Generic.Dictionary(Of String, String))
        Dim FilePath As String = System.Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\appwiz.cpl")

        '自分にフォーカスを戻すのを抑制する
        Using d As New ActivateBlock(True)
            ' The .cpl path goes straight to Process.Start with no arguments, leaving the shell to
            ' open the file by its association.
            Process.Start(FilePath)
        End Using
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class

''' <summary>
''' Uses one fixed name, description, image and icon index on every OS; only Execute touches the
''' system.
''' </summary>
Public Class ScreenServerSetting
    Inherits CommandBase

    ''' <summary>
    ''' Always the Vista bitmap, whatever CommandHelper reports.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = Resources.ScreenServerSettingVista

    Public Overrides ReadOnly Property Name As String
        Get
            Return "スクリーン セーバーの変更"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "スクリーン セーバーの設定をします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 20
        End Get
    End Property

    Public Overrides Sub Execute(param As System.Collections.Generic.Dictionary(Of String, String))
        Dim FilePath As String = System.Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\desk.cpl")

        '自分にフォーカスを戻すのを抑制する
        Using d As New ActivateBlock(True)
            ' ",1" is passed as the argument string to desk.cpl; without it the applet starts with
            ' no argument.
            Process.Start(FilePath, ",1")
        End Using
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class

''' <summary>
''' Opens the user accounts page through control.exe. Only the image and icon index vary, between XP
''' and other systems.
''' </summary>
Public Class UserAccount
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), Resources.UserAccountXP, Resources.UserAccountVista)

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ユーザー アカウント"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "このコンピューターを共有する人のユーザー アカウント設定やパスワードを変更します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 21
                Case Else
                    Return 22
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(param As System.Collections.Generic.Dictionary(Of String, String))
        Dim FilePath As String = System.Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\control.exe")

        '自分にフォーカスを戻すのを抑制する
        Using d As New ActivateBlock(True)
            ' "userpasswords" is passed as control.exe's argument, the same launch pattern Printer
            ' uses with "printers".
            Process.Start(FilePath, "userpasswords")
        End Using
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class

''' <summary>
''' Like ScreenServerSetting, returns the same values on every OS. Execute starts Firewall.cpl
''' directly with no arguments.
''' </summary>
Public Class WindowsFirewall
    Inherits CommandBase

    ''' <summary>
    ''' The XP bitmap is used on every OS, since no OS check is made here.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = Resources.WindowsFirewallXP

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Windows ファイアウォール"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return String.Format("ファイアウォール セキュリティのオプションを設定すると、ハッカーや{0}悪意のあるソフトウェアからコンピューターを保護するのに役立ちます。", vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "コントロール パネル"
        End Get
    End Property

    Public Overrides ReadOnly Property Image(param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ControlPanelHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 23
        End Get
    End Property

    Public Overrides Sub Execute(param As System.Collections.Generic.Dictionary(Of String, String))
        Dim FilePath As String = System.Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\Firewall.cpl")

        '自分にフォーカスを戻すのを抑制する
        Using d As New ActivateBlock(True)
            Process.Start(FilePath)
        End Using
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class

#End Region
