Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Plugin
''' <summary>
''' タスク アイコンの メニューを開くor設定するコマンド
''' </summary>
''' <remarks></remarks>
Partial Public Class TaskIconMenuCommand
    Inherits CommandBase

    ''' <summary>
    ''' コマンドのイメージ
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.TaskIconMenu

    ''' <summary>
    ''' 全てのメニューアイテム。
    ''' </summary>
    ''' <remarks></remarks>
    Private allMenuItems As ToolStripItem()

    ''' <summary>
    ''' ワンタッチ キーボードの表示
    ''' </summary>
    ''' <remarks></remarks>
    Private ワンタッチキーボードを表示ToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' ワンタッチ キーボードの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private ワンタッチ設定ToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' お気に入りの簡単登録コマンド
    ''' </summary>
    ''' <remarks></remarks>
    Private コマンド簡単登録CToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' セパレーター
    ''' </summary>
    ''' <remarks></remarks>
    Private SeparatorToolStripMenuItem1 As ToolStripSeparator
    ''' <summary>
    ''' ワンタッチ バーの追加
    ''' </summary>
    ''' <remarks></remarks>
    Private ワンタッチバーを追加ToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' セパレーター
    ''' </summary>
    ''' <remarks></remarks>
    Private SeparatorToolStripMenuItem2 As ToolStripSeparator
    ''' <summary>
    ''' ワンタッチ プラグインの管理
    ''' </summary>
    ''' <remarks></remarks>
    Private プラグインの管理ToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' セパレーター
    ''' </summary>
    ''' <remarks></remarks>
    Private SeparatorToolStripMenuItem3 As ToolStripSeparator
    ''' <summary>
    ''' ワンタッチ キーボードについて
    ''' </summary>
    ''' <remarks></remarks>
    Private ワンタッチキーボードについてToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' セパレーター
    ''' </summary>
    ''' <remarks></remarks>
    Private SeparatorToolStripMenuItem4 As ToolStripSeparator
    ''' <summary>
    ''' ワンタッチ キーボードの終了
    ''' </summary>
    ''' <remarks></remarks>
    Private 終了ToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' コマンド名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "タスク アイコン メニュー"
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
            Return "タスク アイコンのメニュー表示します。"
        End Get
    End Property

    ''' <summary>
    ''' コマンドのカテゴリ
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
            Return TaskIconMenuCommand.commandImage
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
            ' A fixed file name, the same one WaitCommand uses. The param is ignored.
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
            ' An index into the icon pack named by IconPackName. It is the same for every param.
            Return 33
        End Get
    End Property

    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    ''' <param name="param"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Only raises Executed. The menu itself comes through UseMenu and CreateMenu.
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' メニューを表示するか
    ''' </summary>
    ''' <param name="param"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            ' Always True, so callers take the items from CreateMenu for every param.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' メニューを生成します。
    ''' </summary>
    ''' <param name="param"></param>
    ''' <returns>コマンドのメニュー</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
        ' Each call builds a new array and replaces allMenuItems. Only the latest array is kept
        ' here.
        Me.allMenuItems = Me.CreateTaskIconMenu()
        ' The same array is both kept and returned, so changes made by the caller show in
        ' allMenuItems.
        Return Me.allMenuItems
    End Function

End Class
End Namespace
