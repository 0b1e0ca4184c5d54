Imports System.Windows.Forms

Namespace Plugin
Partial Public Class TaskIconMenuCommand

    ''' <summary>
    ''' タスク アイコンのメニューと同じ項目を生成します。各項目は MainForm の同名のメニュー処理を呼び出します。
    ''' </summary>
    Private Function CreateTaskIconMenu() As ToolStripItem()
        ' AddressOf binds each handler to the MainForm instance that App.MainForm returns at this
        ' moment, so a click runs that form's handler for the same menu even if App.MainForm later
        ' changes. The "&" in each caption marks the next letter as the item's access key.
        Me.ワンタッチキーボードを表示ToolStripMenuItem = New ToolStripMenuItem("ワンタッチ キーボードを表示(&O)", My.Resources.KeyboardIcon, AddressOf App.MainForm.ワンタッチキーボードを表示ToolStripMenuItem_Click)
        Me.ワンタッチ設定ToolStripMenuItem = New ToolStripMenuItem("ワンタッチ入力設定(&S)", Nothing, AddressOf App.MainForm.ワンタッチ設定ToolStripMenuItem_Click)
        Me.コマンド簡単登録CToolStripMenuItem = New ToolStripMenuItem("コマンド簡単登録(&C)", My.Resources.AddCommand, AddressOf App.MainForm.コマンド一括登録画面CToolStripMenuItem_Click)
        ' The separators split the items into groups: keyboard, settings and command registration;
        ' adding a bar; plug-in management; about; exit.
        Me.SeparatorToolStripMenuItem1 = New ToolStripSeparator()
        Me.ワンタッチバーを追加ToolStripMenuItem = New ToolStripMenuItem("ワンタッチ バーを追加(&B)", Nothing, AddressOf App.MainForm.ワンタッチバーを追加ToolStripMenuItem_Click)
        Me.SeparatorToolStripMenuItem2 = New ToolStripSeparator()
        Me.プラグインの管理ToolStripMenuItem = New ToolStripMenuItem("プラグインの管理(&P)", My.Resources.Plugin, AddressOf App.MainForm.プラグインの管理ToolStripMenuItem_Click)
        Me.SeparatorToolStripMenuItem3 = New ToolStripSeparator()
        Me.ワンタッチキーボードについてToolStripMenuItem = New ToolStripMenuItem("ワンタッチ キーボードについて(&A)", Nothing, AddressOf App.MainForm.ワンタッチキーボードについてToolStripMenuItem_Click)
        Me.SeparatorToolStripMenuItem4 = New ToolStripSeparator()
        Me.終了ToolStripMenuItem = New ToolStripMenuItem("終了(&X)", Nothing, AddressOf App.MainForm.終了ToolStripMenuItem_Click)

        ' The array order is the order the menu shows, so moving an entry here moves it in the
        ' menu, and each separator must stay between the groups it divides.
        Return New ToolStripItem() {Me.ワンタッチキーボードを表示ToolStripMenuItem, Me.ワンタッチ設定ToolStripMenuItem, Me.コマンド簡単登録CToolStripMenuItem, _
                                    Me.SeparatorToolStripMenuItem1, Me.ワンタッチバーを追加ToolStripMenuItem, Me.SeparatorToolStripMenuItem2, _
                                    Me.プラグインの管理ToolStripMenuItem, Me.SeparatorToolStripMenuItem3, Me.ワンタッチキーボードについてToolStripMenuItem, _
                                    Me.SeparatorToolStripMenuItem4, Me.終了ToolStripMenuItem}
    End Function

End Class
End Namespace
