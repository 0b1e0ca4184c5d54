' Builds the drop menu shown when one key's settings are dropped onto another key. The non-generic
' class only carries the KeyOverride tag string and an IsDrop check that always returns True. The
' generic class, whose menu data is a pair of OneTouchSetting values, adds an override item and a
' cancel section before it shows the menu.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Windows.Forms
Public MustInherit Class OneTouchKeyDropSelector
    Public Shared ReadOnly KeyOverride As String = "KeyOverride"

    Private Sub New()
    End Sub

    Public Shared Function IsDrop() As Boolean

        Return True
    End Function
End Class

Public Class OneTouchKeyDropSelector(Of TDropData)
    Inherits DropMenuSelector(Of KeyValuePair(Of OneTouchSetting, OneTouchSetting), TDropData)

    Shared tempParam As System.Collections.Generic.Dictionary(Of String, String) = _
        New Dictionary(Of String, String)()

    Public Sub New()
    End Sub

    ''' <summary>
    ''' 新しい D&amp;D 操作の終了時の処理を表す、
    ''' <see cref="Ralletor.Windows.Forms.DropMenuSelector(Of TMenuData, TDropData)"/> の新しいインスタンスを生成します。
    ''' </summary>
    ''' <param name="dragData">ドラッグ元が持つ最新のデータ。</param>
    ''' <param name="owner">操作を行ったコントロール。</param>
    ''' <param name="location">操作を行った位置。owner のクライアント座標で表されます。</param>
    Public Sub New(ByVal dragData As KeyValuePair(Of OneTouchSetting, OneTouchSetting), _
                   ByVal owner As System.Windows.Forms.Control, ByVal location As System.Drawing.Point)
        MyBase.New(dragData, owner, location)
    End Sub

    Public Overloads Sub ShowOnOtherKey()
        ' The override item is added first, so it sits above the separator and cancel entries that
        ' are appended next.
        Me.selectMenu.Items.Add(Me.CreateOverrideMenu())

        Me.AddSeparatorWithCancelMenu()

        MyBase.Show()
    End Sub

    Private Function CreateOverrideMenu() As ToolStripMenuItem
        Dim ret As ToolStripMenuItem
        ret = New ToolStripMenuItem("上書き", Nothing)
        ret.ToolTipText = "既存のキーを上書きします。"
        ' The name is qualified so that it reaches the shared tag string of the non-generic class,
        ' which is the string the menu handlers compare against.
        ret.Tag = OneTouchKeyboard.OneTouchKeyDropSelector.KeyOverride
        Return ret
    End Function

End Class
