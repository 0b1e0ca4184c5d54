' Starts the Windows magnifier, magnify.exe, from the system32 folder under SystemRoot, and passes
' dropped files as arguments when a file-drop entry is present. The process starts inside an
' ActivateBlock scope, and then OnExecuted is raised. Only Windows XP is told apart from later
' versions, so the image and icon index each have two choices.
Imports Ralletor.Windows.Forms

''' <summary>
''' 拡大鏡を表示する命令です。
''' </summary>
Public Class Zoom
    Inherits CommandBase

#Region "フィールド"

    ''' <summary>
    ''' This is fixed at first use of the class: XP gets the XP image, and every other version,
    ''' including ones newer than Vista, gets the Vista image.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = _
        If(CommandHelper.IsWindowsXP, _
            My.Resources.ZoomXP, _
            My.Resources.ZoomVista)

#End Region

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "拡大鏡"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択したテキストや画面の項目を拡大することができます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return If(CommandHelper.IsWindowsXP, "アクセサリ,ユーザー補助", "アクセサリ,コンピューターの簡単操作")
        End Get
    End Property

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
            ' XP gives 28 and any other version gives 29, matching the two-way image choice above.
            Return If(CommandHelper.IsWindowsXP, 28, 29)
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim info As New ProcessStartInfo()

        'magnify.exeの場所を取得します。
        Dim path As String = Environment.ExpandEnvironmentVariables("%SystemRoot%\system32\magnify.exe")
        info.FileName = path

        ' If the entry is absent, Arguments stays unset and magnify.exe starts without arguments.
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            Dim files As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            info.Arguments = AccssoryHelper.CreateArgument(files)
        End If

        ' The block is disposed right after the start call, whether it succeeds or throws.
        Using New ActivateBlock(True)
            Process.Start(info)
        End Using

        ' This is skipped when Process.Start throws, so listeners are told only of a successful
        ' start.
        OnExecuted(ExecutedEventArgs.Empty)

    End Sub

End Class
