' Defines six launcher commands, each a CommandBase subclass that supplies display text, a
' category, a bitmap, an icon-pack index and an Execute override. Five of the Execute methods
' build a ProcessStartInfo and may fill its Arguments from a typed argument, from dropped files,
' or from both. Dropped files are turned into an argument string by ProgramHelper.CreateArgument.
' Those methods then start the process inside an ActivateBlock guard and raise OnExecuted. The
' screen-saver command instead passes the desktop window handle to a native helper. Where the OS
' matters, the bitmap is chosen once at type initialization and the icon index on every call, both
' from the same CommandHelper checks in the same order.
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class WindowsMediaPlayer
    Inherits CommandBase
    ''' <summary>
    ''' Shared and ReadOnly, so the resource bitmap is loaded once for the class and the same
    ''' instance backs every Image call.
    ''' </summary>
    Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.WindowsMediaPlayer

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Windows Media Player"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "音楽、ビデオ、CD、および DVD などのデジタル メディアを再生します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "プログラム"
        End Get
    End Property

    ''' <summary>
    ''' The param dictionary is ignored and every call returns the one shared bitmap, so disposing
    ''' or altering it would affect every other user of this command's image.
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    ''' <summary>
    ''' All six commands return the same ProgramHelper.IconPackName, so their IconIndex values share
    ''' one pack: 4 to 6 for the registry editor, 7 for the screen saver, 8 and 9 for system info,
    ''' 10 to 12 for restore, 13 here, and 14 and 15 for update.
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ProgramHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 13
        End Get
    End Property

    ''' <summary>
    ''' Expects a non-null dictionary; both keys are optional, and with neither present wmplayer is
    ''' started with empty Arguments.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim startInfo As New ProcessStartInfo
        startInfo.FileName = "wmplayer"

        If (param.ContainsKey(ArgumentParameterKey.Argument)) Then
            startInfo.Arguments = param(ArgumentParameterKey.Argument)
        End If

        ' Checked after the typed argument so the dropped-file string is appended with &=; no
        ' separator is inserted here, so the two strings are joined exactly as they are.
        If (param.ContainsKey(ParameterKeys.FileDrop)) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            startInfo.Arguments &= ProgramHelper.CreateArgument(files)
        End If

        ' The guard is disposed whether Start returns or throws; if Start throws, the exception
        ' leaves Execute and OnExecuted is not raised.
        Using activateGuard As New Ralletor.Windows.Forms.ActivateBlock(True)
            Process.Start(startInfo)
        End Using
        ' Reached only after Process.Start returned without an exception; the event carries no
        ' data.
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' This override and CreateParameterControl appear only on the two commands whose Execute reads
    ''' ArgumentParameterKey.Argument.
    ''' </summary>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ArgumentParameterControl()
    End Function
End Class

Public Class WindowsUpdate
    Inherits CommandBase
    ''' <summary>
    ''' Evaluated once at type initialization, while IconIndex repeats the IsWindowsXP check on each
    ''' call; the XP bitmap pairs with index 14 and the other bitmap with 15.
    ''' </summary>
    Private Shared ReadOnly commandImage As Drawing.Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.WindowsUpdateXP, My.Resources.WindowsUpdateVista)

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Windows Update"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "ソフトウェア更新プログラムとドライバーを配信し、自動更新オプションを提供します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "プログラム"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ProgramHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            ' Select Case True runs the first Case whose expression evaluates to True, so the Case
            ' order works as an if/else chain.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 14
                Case Else
                    Return 15
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim startInfo As New ProcessStartInfo
        ' Only the executable name depends on the OS check; dropped files are passed the same way
        ' to either program.
        Select Case True
            Case CommandHelper.IsWindowsXP()
                startInfo.FileName = "wupdmgr"

            Case Else
                startInfo.FileName = "wuapp"
        End Select

        ' Dropped files are assigned with = rather than appended, because this command reads no
        ' typed argument; without the FileDrop key the program starts with no arguments.
        If (param.ContainsKey(ParameterKeys.FileDrop)) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            startInfo.Arguments = ProgramHelper.CreateArgument(files)

        End If

        Using activateGuard As New Ralletor.Windows.Forms.ActivateBlock(True)
            Process.Start(startInfo)
        End Using
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class

Public Class ShowScreenServer
    Inherits CommandBase
    Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.ShowScreenServer

    Public Overrides ReadOnly Property Name As String
        Get
            Return "スクリーン セーバー"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "スクリーン セーバーを表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "プログラム"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ProgramHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 7
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' No process is started and param is ignored; OnExecuted follows only if the native call
        ' returns without throwing.
        Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowScreenServer(NativeMethod.GetDesktopWindow())
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class

Public Class SystemInfo
    Inherits CommandBase
    ''' <summary>
    ''' Picked once for the class; IconIndex repeats the IsWindowsXP check per call, so the XP
    ''' bitmap pairs with index 8 and the other with 9.
    ''' </summary>
    Private Shared ReadOnly commandImage As Drawing.Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.SystemInfoXP, My.Resources.SystemInfoVista)

    Public Overrides ReadOnly Property Name As String
        Get
            Return "システム情報"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "コンピューターについての詳細な情報を表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "プログラム"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ProgramHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 8
                Case Else
                    Return 9
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim startInfo As New ProcessStartInfo
        startInfo.FileName = "msinfo32"

        ' The dropped-file string is the whole argument line for msinfo32; with no FileDrop key
        ' the program starts with no arguments.
        If (param.ContainsKey(ParameterKeys.FileDrop)) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            startInfo.Arguments = ProgramHelper.CreateArgument(files)

        End If

        ' As in the other launchers, OnExecuted below runs only if Start does not throw inside the
        ' guard.
        Using activateGuard As New Ralletor.Windows.Forms.ActivateBlock(True)
            Process.Start(startInfo)
        End Using
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class

Public Class SystemRestore
    Inherits CommandBase
    ''' <summary>
    ''' The XP check is tested before the Vista check, matching IconIndex: XP gives the XP bitmap
    ''' and index 10, Vista the Vista bitmap and 11, and anything else the third bitmap and 12.
    ''' </summary>
    Private Shared ReadOnly commandImage As Drawing.Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.SystemRestoreXP, If(CommandHelper.IsWindowsVista(), My.Resources.SystemRestoreVista, My.Resources.SystemRestore7))

    Public Overrides ReadOnly Property Name As String
        Get
            Return "システムの復元"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "選ばれた復元ポイントにシステムを復元します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "プログラム"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ProgramHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 10
                ' Reached only when IsWindowsXP is false, so if both checks returned True the XP
                ' index 10 would still win.
                Case CommandHelper.IsWindowsVista()
                    Return 11
                Case Else
                    Return 12
            End Select
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim startInfo As New ProcessStartInfo
        Select Case True
            Case CommandHelper.IsWindowsXP()
                ' On the XP branch the full path is built by expanding %SystemRoot%; for example,
                ' a SystemRoot of C:\Windows yields C:\Windows\system32\restore\rstrui.exe. Other
                ' systems pass the bare name rstrui and leave the lookup to Process.Start.
                startInfo.FileName = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\restore\rstrui.exe")
            Case Else
                startInfo.FileName = "rstrui"
        End Select

        ' Dropped files become the whole Arguments string; this command reads no typed argument.
        If (param.ContainsKey(ParameterKeys.FileDrop)) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            startInfo.Arguments = ProgramHelper.CreateArgument(files)

        End If

        Using activateGuard As New Ralletor.Windows.Forms.ActivateBlock(True)
            Process.Start(startInfo)
        End Using
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class

Public Class Regedit
    Inherits CommandBase
    ''' <summary>
    ''' Evaluated once with the same XP-then-Vista order as IconIndex, so the bitmaps pair with
    ''' indexes 4, 5 and 6 in that order.
    ''' </summary>
    Private Shared ReadOnly commandImage As Drawing.Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.RegeditXP, If(CommandHelper.IsWindowsVista(), My.Resources.RegeditVista, My.Resources.Regedit7))

    Public Overrides ReadOnly Property Name As String
        Get
            Return "レジストリ エディター"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "レジストリを編集します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "プログラム"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ProgramHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 4
                Case CommandHelper.IsWindowsVista()
                    Return 5
                Case Else
                    Return 6
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Follows the same order as the media player command: the typed argument is set first, then
    ''' any dropped files are appended.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim startInfo As New ProcessStartInfo
        startInfo.FileName = "regedit"

        If (param.ContainsKey(ArgumentParameterKey.Argument)) Then
            startInfo.Arguments = param(ArgumentParameterKey.Argument)
        End If

        If (param.ContainsKey(ParameterKeys.FileDrop)) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            ' Appended with &= after the typed argument without an inserted separator, so any
            ' spacing between the two parts comes only from the strings themselves.
            startInfo.Arguments &= ProgramHelper.CreateArgument(files)
        End If

        ' If regedit fails to start, the exception propagates after the guard is disposed, and
        ' OnExecuted is skipped.
        Using activateGuard As New Ralletor.Windows.Forms.ActivateBlock(True)
            Process.Start(startInfo)
        End Using
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A new ArgumentParameterControl is returned on each call; the text it provides reaches
    ''' Execute under ArgumentParameterKey.Argument.
    ''' </summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ArgumentParameterControl()
    End Function
End Class
