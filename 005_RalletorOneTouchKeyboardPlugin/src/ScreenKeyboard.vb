' Starts the Windows on-screen keyboard program, osk.exe, from the system32 folder under the
' SystemRoot environment variable. If the parameter dictionary holds a file-drop entry, the
' dropped files are turned into command-line arguments. Image, category and icon index are chosen
' by checking Windows XP first, then Vista, and otherwise taking a third choice. Execute builds
' the start info, starts the process inside an ActivateBlock scope, and then raises the executed
' notification.
Imports Ralletor.Windows.Forms

''' <summary>
''' スクリーン キーボードを表示する命令です。
''' </summary>
Public Class ScreenKeyboard
    Inherits CommandBase

#Region "フィールド"

    ''' <summary>
    ''' This is chosen once, when the class is first used: XP gets its own image, Vista its own, and
    ''' every other version gets the third resource.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = _
        If(CommandHelper.IsWindowsXP, _
            My.Resources.ScreenKeyboardXP, _
            If(CommandHelper.IsWindowsVista, My.Resources.ScreenKeyboardVista, My.Resources.ScreenKeyboard7))

#End Region

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "スクリーン キーボード"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("マウスまたはスイッチ入力デバイスで入力できるキーボードを{0}表示することができます。", vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return If(CommandHelper.IsWindowsXP, "アクセサリ,ユーザー補助", "アクセサリ,コンピューターの簡単操作")
        End Get
    End Property

    ''' <summary>
    ''' The param argument is ignored, so every call returns the same shared bitmap.
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return AccssoryHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' The checks run in the same order as for the image: XP gives 21, Vista gives 22, and
            ' anything else gives 23.
            Return If(CommandHelper.IsWindowsXP, 21, If(CommandHelper.IsWindowsVista, 22, 23))
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim info As New ProcessStartInfo()

        'osk.exeの場所を取得します。
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\osk.exe")
        info.FileName = path

        ' Without a file-drop entry, Arguments is never set and osk.exe starts with no arguments.
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            info.Arguments = AccssoryHelper.CreateArgument(files)
        End If

        ' The Using scope disposes the block as soon as Process.Start returns or throws.
        Using New ActivateBlock(True)
            Process.Start(info)
        End Using

        ' This line is reached only if Process.Start did not throw.
        OnExecuted(ExecutedEventArgs.Empty)

    End Sub

End Class
