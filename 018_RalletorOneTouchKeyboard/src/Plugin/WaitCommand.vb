Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Plugin
''' <summary>
''' コマンド実行を遅延させるコマンド
''' </summary>
''' <remarks></remarks>
Public Class WaitCommand
    Inherits CommandBase

    ''' <summary>
    ''' コマンドイメージ
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Wait

    ''' <summary>
    ''' コマンド名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "遅延"
        End Get
    End Property

    ''' <summary>
    ''' コマンドの説明
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "コマンドの実行を遅延させます。"
        End Get
    End Property

    ''' <summary>
    ''' コマンドカテゴリ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    ''' <summary>
    ''' コマンドの画像
    ''' </summary>
    ''' <param name="param"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return WaitCommand.commandImage
        End Get
    End Property

    ''' <summary>
    ''' コマンドのアイコンパック名
    ''' </summary>
    ''' <param name="param"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return "OneTouchKeyboardIconPack.dll"
        End Get
    End Property

    ''' <summary>
    ''' コマンドのアイコンindex
    ''' </summary>
    ''' <param name="param"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' コマンドを実行する。
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Each run gets its own Windows Forms timer, so overlapping waits do not share state.
        ' Ticks arrive on the UI thread's message loop.
        Dim waitTimer As Timer = New Timer()
        AddHandler waitTimer.Tick, AddressOf Me.Timer_Tick
        ' Throws if the Timeout key is missing or not an integer. The Interval setter rejects
        ' values below 1. Example: "500" waits 500 ms.
        waitTimer.Interval = Integer.Parse(param.Item(WaitCommandParameterKey.Timeout))
        ' Execute returns at once. Executed is raised later from Timer_Tick.
        waitTimer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timerSender As Timer = CType(sender, Timer)
        ' Stopping first makes the timer fire only once.
        timerSender.Stop()
        RemoveHandler timerSender.Tick, AddressOf Me.Timer_Tick
        timerSender.Dispose()

        ' Raised last, after the timer is released, so the next command starts with nothing left
        ' running.
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' パラメータ無しで実行できるか。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            ' Execute needs the Timeout key, so a parameter is required.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' パラメータ コントロールを使用するか。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' パラメータコントロールを生成する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WaitCommandParameterControl()
    End Function

End Class
End Namespace
