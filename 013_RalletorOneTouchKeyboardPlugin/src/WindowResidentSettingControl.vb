' A designer-generated partial settings control derived from ResidentSettingControl. It builds its
' UI through InitializeComponent and releases the designer's component container when disposed. It
' holds copy buttons, a tooltip and the display texts of the window actions. Parallel string
' arrays keep position, size, window state, screen and restore values for each custom action slot.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WindowResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on explicit disposal, not on the finalizer path. The
        ' container can be Nothing when the designer created no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base cleanup runs on every call, after this control's own cleanup.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DbtnCopyToBottom As Button
    Friend WithEvents SbtnCopyToTop As Button
    Friend WithEvents SbtnCopyToBottom As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TbtnCopyToTop As Button
    Friend WithEvents TbtnCopyToBottom As Button

    ''' <summary>
    ''' The last six texts are custom actions 1 to 6, one for each CustomCount slot.
    ''' </summary>
    Private comboItemObject() As String = _
            {"そのまま", "左側", "右側", "上側", "下側", "左上側", _
            "右上側", "左下側", "右下側", "幅を画面に合わせる", _
            "高さを画面に合わせる", "全体に広げる", "サイズを全画面に合わせる", "左端まで広げる", "右端まで広げる", "上端まで広げる", _
            "下端まで広げる", "左上端まで広げる", "右上端まで広げる", "左下端まで広げる", "右下端まで広げる", "最大化", _
            "最小化", "元に戻す、または最小化", "閉じる", "透明", "不透明", "常に手前に表示または解除", _
            "ウィンドウを切り替える", "次のウィンドウをアクティブ", "一番後ろへ移動", "一番後ろをアクティブ", "アクティブ以外を最小化", "全てのウィンドウを元に戻す", _
            "全てのウィンドウを最小化", "全てのウィンドウを閉じる", "前のモニターと入れ替え", "次のモニターと入れ替え", "前のモニターに表示", "次のモニターに表示", _
            "モニター No.1 に表示", "モニター No.2 に表示", "モニター No.3 に表示", "モニター No.4 に表示", "モニター No.5 に表示", "モニター No.6 に表示", _
            "ウィンドウをマーク", "マーク 1 をアクティブ", "マーク 2 をアクティブ", "マーク 3 をアクティブ", "マーク 4 をアクティブ", "マーク 5 をアクティブ", _
            "マーク 6 をアクティブ", "マーク 7 をアクティブ", "マーク 8 をアクティブ", "マーク 9 をアクティブ", "カスタム動作 1", "カスタム動作 2", _
            "カスタム動作 3", "カスタム動作 4", "カスタム動作 5", "カスタム動作 6"}
    Private comboItems() As Object
    ''' <summary>
    ''' Starts at -1, outside every valid index of the per-slot arrays.
    ''' </summary>
    Private CLastCustomNo As Integer = -1
    Private CLastWindowRect As Drawing.Rectangle
    Private Const CustomCount As Integer = 6
    ''' <summary>
    ''' VB takes CustomCount as the upper bound, so this array and the ones below each have 7
    ''' elements, indexed 0 through 6.
    ''' </summary>
    Private CPosition(CustomCount) As String
    Private CTop(CustomCount) As String
    Private CLeft(CustomCount) As String
    Private CWidth(CustomCount) As String
    Private CHeight(CustomCount) As String
    Private CWindowState(CustomCount) As String
    Private CScreen(CustomCount) As String
    Private CRestore(CustomCount) As String

End Class
