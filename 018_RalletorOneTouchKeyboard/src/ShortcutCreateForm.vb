' Builds a Windows shortcut (.lnk) for the first command of a one-touch key setting. On load it
' restores the saved window bounds and destination from App.Settings, pre-fills the name from the
' key name and command name, and resolves an icon. OK validates the name, grows the error panel to
' fit any messages, builds the path from the chosen destination, asks before overwriting, and
' hands the work to ShortcutCreater. Closing writes the bounds, icon and destination back to the
' settings and saves them. KeyItems, KeyboardType and OneTouchSetting must be set before the form
' loads, and CommandSettings needs at least one entry.
Imports System.Linq
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Ralletor.OneTouchKeyboard.Plugin
Imports System.Text
Imports System.IO
Imports Ralletor.IO

Public Class ShortcutCreateForm
#Region " フィールド "

    'エラーパネル通常時の高さ
    Private ErrorDefaultHeight As Integer = 26

    'クライアント幅の差分
    Private nonClientWidthDiff As Integer
    'クライアント高さの差分
    Private nonClientHeightDiff As Integer

    ' アイコン
    Private iconPath As String
    ''' <summary>
    ''' An empty iconPath means no icon was resolved or picked, so FormClosing keeps the previously
    ''' saved icon and btnIconChange seeds its dialog from the saved one.
    ''' </summary>
    Private iconIndex As Integer

#End Region
#Region " プロパティ "

    ''' <summary>
    ''' キー配列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KeyItems() As List(Of KeyItem)

    ''' <summary>
    ''' キーボードの種類
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KeyboardType() As KeyboardType

    ''' <summary>
    ''' ショートカット作成するワンタッチ キー設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OneTouchSetting() As OneTouchSetting

#End Region
#Region " バリデート "

    ' 入力全体のチェック
    Private Function ValidateAll() As String
        ' An empty result means the input is valid, which btnOK_Click relies on.
        Dim errMessages As New StringBuilder()
        errMessages.Append(ValidateName())
        Return errMessages.ToString()
    End Function

    ''' <summary>
    ''' 名前をチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateName() As String
        Dim errMessages As New StringBuilder()

        ''名前 : 必須
        If txtName.Text = String.Empty Then
            ' AppendLine ends each message with a newline, so both messages can stack in lblError.
            errMessages.AppendLine("・名前を入力します。")
        End If

        ''名前 : 無効なファイル名文字がないか
        Dim errorWords As String = GetInvalidFileName()
        ' For a name like "a<b<c" this reports "<" once.
        If errorWords <> String.Empty Then
            errMessages.AppendLine(String.Format("・名前に {0} は使用できません。", errorWords))
        End If

        ' Returns an empty string when neither check fails.
        Return errMessages.ToString()
    End Function

    ''' <summary>
    ''' 名前に含まれる無効なファイル名文字を取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetInvalidFileName() As String
        ' Characters are stored as strings, so Contains and Add convert each Char, and each
        ' invalid character is kept once in first-seen order.
        Dim duplicated As New List(Of String)

        ''無効なファイル名文字 の一覧を取得
        Dim invalidChars() As Char = System.IO.Path.GetInvalidFileNameChars
        '' 名前の各文字について...
        For Each c As Char In txtName.Text
            '' ...無効なファイル名文字で、まだ追加されていないとき
            If invalidChars.Contains(c) AndAlso Not duplicated.Contains(c) Then
                ' 追加
                duplicated.Add(c)
            End If
        Next

        ' Example: "a:b:c?" collects ":" then "?" and returns ": ?".
        Return String.Join(" ", duplicated.ToArray)
    End Function

#End Region
#Region " エラーメッセージ処理 "

    ''' <summary>
    ''' エラーメッセージが入るエリアの高さの調整
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EnsureVisibleErrorMessage()
        ''フォームの高さは pnlError を基準としているため、
        ''pnlError の "表示位置" や "高さ" を基準に画面が構成されていなければ、正常に動作しない。

        ' pnlError 内にテキストが表示されないことを前提とし、
        ' lblError 自体の領域がオーバーしている量を計算
        ' ( pnlError → lblError への差分 は無視 )
        Dim overflow As Integer = pnlError.Top + lblError.Bounds.Bottom - lblFormLine.Top

        'pnlError の余白エリアを計算
        Dim emptyArea As Integer = pnlError.Height - ErrorDefaultHeight

        ' テキストがエラーパネルよりはみ出ているか?
        If overflow > 0 Then
            ' はみ出ている

            ' テキストがはみでている分、パネルをフォームと共に拡張
            ' (ユーザーが意図しない事は承知した上で処理)

            Me.Height = Me.Height + overflow + 2

            ' The form and the panel grow by the same amount, so controls below the panel keep
            ' their position. Example: pnlError.Top 300, label bottom 60 and lblFormLine.Top 340
            ' give an overflow of 20, so both grow by 22. Nothing here shrinks the form, and the
            ' panel only returns to ErrorDefaultHeight through the ElseIf branch.
            pnlError.Height = pnlError.Height + overflow + 2

        ElseIf lblError.Height < ErrorDefaultHeight Then
            ' 収まっていてかつ、lebel の高さがパネルの高さより小さい

            ' テキストが1行の時などに発生するが、
            ' ラベルの高さは変わらないので、パネルをラベルに合わせるとずれる
            pnlError.Height = ErrorDefaultHeight

        End If
    End Sub

#End Region
#Region " private "

    ''' <summary>
    ''' ショートカット保存パスの作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateSaveFilePath() As String
        ' When neither the desktop nor the quick launch button is checked, the SendTo folder is
        ' used.
        Dim saveFolder As String = String.Empty
        If rdbDesktop.Checked Then

            '' デスクトップ
            saveFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

        ElseIf rdbQuick.Checked Then

            '' クイック起動
            saveFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
            Const quickLaunchFolder As String = "Microsoft\Internet Explorer\Quick Launch"
            ' The Quick Launch folder sits under the roaming application data folder.
            saveFolder = System.IO.Path.Combine(saveFolder, quickLaunchFolder)

        Else

            '' 送るフォルダー
            saveFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo)

        End If

        ''パス作成
        Return System.IO.Path.Combine(saveFolder, txtName.Text & ".lnk")
    End Function

#End Region
#Region " イベント "

    ''' <summary>
    ''' The size is fixed at the design value before anything is restored, so MinimumSize and the
    ''' non-client differences come from that size. FormClosing later uses those differences to turn
    ''' RestoreBounds into a client size. A ClientWidth of 0 means no settings have been saved yet,
    ''' so the default start position stays.
    ''' </summary>
    Private Sub ShortcutCreateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '' デザイン時のサイズを指定
        Me.ClientSize = New Size(386, 404)
        '' 最小サイズをデザイン時のサイズに指定
        Me.MinimumSize = Me.Size

        '非クライアント領域の幅を計算
        Me.nonClientWidthDiff = Me.Width - Me.ClientSize.Width
        '非クライアント領域の高さを計算
        Me.nonClientHeightDiff = Me.Height - Me.ClientSize.Height

        ''保存済み設定の反映
        If App.Settings.ShortcutCreateFormSetting.ClientWidth > 0 Then
            '実行中は、StartPositionを手動にして自動的なウィンドウ位置の調整をふせぐ
            Me.StartPosition = FormStartPosition.Manual

            ' The location and size are applied first, so OutOfScreenToScreen sees the final
            ' bounds before the window state changes.
            With App.Settings.ShortcutCreateFormSetting
                ' 画面位置
                Me.Location = New Point(.Left, .Top)
                ' サイズ
                Me.ClientSize = New Size(.ClientWidth, .ClientHeight)

                '画面外にはみ出している場合は画面内へ移動
                FormExtention.OutOfScreenToScreen(Me)

                ' ウィンドウ状態
                Me.WindowState = .WindowState

                ' Destination codes are 2 for the desktop and 3 for quick launch, and anything
                ' else means SendTo. FormClosing writes 0 for SendTo.
                Select Case .LastPath
                    Case 2
                        rdbDesktop.Checked = True

                    Case 3
                        rdbQuick.Checked = True

                    Case Else
                        rdbSend.Checked = True

                End Select
            End With

        End If

        '' ショートカット名候補に自動入力
        Dim keyItem As KeyItem = KeyItems.FirstOrDefault(Function(p) p.Key = OneTouchSetting.Key)
        ' keyItem is Nothing when no KeyItem has the setting's Key, and it is passed on as is. The
        ' name becomes "<key name> <command name>".
        txtName.Text = String.Format("{0} {1}", KeyHelper.GetKeyName(keyItem, Me.KeyboardType), Me.OneTouchSetting.CommandSettings(0).CommandName)

        '' アイコン
        Dim commandSetting As CommandSetting = Me.OneTouchSetting.CommandSettings(0)
        If commandSetting.Enabled Then
            ' The icon pack and index depend on the command parameter, and they are looked up only
            ' for an enabled command.
            picIcon.Image = AutoShortcutIcon.GetShortcutIcon(commandSetting.Command.IconPackName(commandSetting.Parameter), commandSetting.Command.IconIndex(commandSetting.Parameter))
        End If

        If picIcon.Image IsNot Nothing Then
            ' The location is read from AutoShortcutIcon right after GetShortcutIcon has produced
            ' the image.
            iconPath = AutoShortcutIcon.IconLocation.File
            iconIndex = AutoShortcutIcon.IconLocation.Index
        Else
            iconPath = String.Empty
            iconIndex = 0
            ' The application icon is only shown here. iconPath stays empty, so the shortcut gets
            ' an IconLocation with an empty path.
            picIcon.Image = My.Resources.OneTouchKeyboard.ToBitmap
        End If

        ' Clears any error text the label carries when the form opens.
        lblError.Text = String.Empty

    End Sub

    Private Sub ShortcutCreateForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved only for these close reasons. For example, a Windows shutdown skips
        ' the save.
        Select Case e.CloseReason
            Case CloseReason.None, CloseReason.UserClosing, CloseReason.ApplicationExitCall
                '' 現在の状態を設定に反映
                With App.Settings.ShortcutCreateFormSetting
                    ' ウィンドウの現在の位置・サイズ・ウィンドウ状態を反映
                    If Me.WindowState = FormWindowState.Normal Then
                        .Left = Me.Left
                        .Top = Me.Top
                        .ClientWidth = Me.ClientSize.Width
                        .ClientHeight = Me.ClientSize.Height
                        ' In this branch the state written is always Normal.
                        .WindowState = Me.WindowState
                    Else
                        '復元後

                        'ディスプレイの左上端を原点とする座標
                        .Left = Me.RestoreBounds.Left
                        .Top = Me.RestoreBounds.Top
                        ' RestoreBounds holds the outer size, so the non-client difference is
                        ' removed. Example: a restored width of 402 with a difference of 16 stores
                        ' 386.
                        .ClientWidth = Me.RestoreBounds.Width - Me.nonClientWidthDiff
                        .ClientHeight = Me.RestoreBounds.Height - Me.nonClientHeightDiff

                        '最小化している場合は、通常の状態に戻す
                        .WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
                    End If

                    ' アイコン
                    If iconPath <> String.Empty Then
                        ' The saved icon is replaced only when one was resolved or chosen.
                        .IconPath = iconPath
                        .IconIndex = iconIndex
                    End If

                    ' 送り先
                    If rdbDesktop.Checked Then
                        ' These codes match the Select Case in ShortcutCreateForm_Load.
                        .LastPath = 2
                    ElseIf rdbQuick.Checked Then
                        .LastPath = 3
                    Else
                        .LastPath = 0
                    End If
                End With
                ' 設定をファイルへ保存
                App.Settings.Save()
        End Select
    End Sub

#End Region
#Region " Control "

    Private Sub btnIconChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIconChange.Click
        ' The dialog opens on the current icon, or on the last saved icon when none is set yet.
        Using f As New ShortcutIconSelectForm
            If iconPath = String.Empty Then
                f.IconPath = App.Settings.ShortcutCreateFormSetting.IconPath
                f.IconIndex = App.Settings.ShortcutCreateFormSetting.IconIndex
            Else
                f.IconPath = iconPath
                f.IconIndex = iconIndex
            End If
            ' The icon changes only when the dialog returns OK. Cancel keeps the current icon.
            If f.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                iconPath = f.IconPath
                iconIndex = f.IconIndex
                picIcon.Image = f.IconImage
            End If
        End Using
    End Sub

    'OKボタン
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ''値チェック
        Dim errorMessage As String = ValidateAll()
        ' On any error the message is shown, the panel is resized and nothing is created.
        If errorMessage <> String.Empty Then
            ' エラーメッセージ表示
            lblError.Text = errorMessage

            ''高さの調整
            EnsureVisibleErrorMessage()

            Exit Sub
        Else
            ' エラーメッセージ非表示
            lblError.Text = String.Empty
        End If

        Dim savePath As String = Me.CreateSaveFilePath()
        Try
            ' Overwriting needs an explicit Yes. An exception while checking is swallowed and
            ' creation goes ahead.
            If File.Exists(savePath) Then
                Dim msg As String = String.Format("{0} は既に存在します。{1}上書きしますか?", Path.GetFileName(savePath), vbCrLf)
                If MessageBox.Show(msg, Me.Text & "の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> System.Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' 存在確認に失敗しても、作成を続行
        End Try

        Try
            Using sf As New ShortcutFile()
                ' This is the same key lookup as in Load, so keyItem can again be Nothing.
                Dim keyItem As KeyItem = KeyItems.FirstOrDefault(Function(p) p.Key = OneTouchSetting.Key)

                Dim sc As New ShortcutCreater()

                sc.KeyboardType = Me.KeyboardType
                ' Passes the path, the key and command set, the edit-display option and the chosen
                ' icon location.
                sc.CreateShortcut(savePath, _
                                  New KeySet(keyItem, Me.OneTouchSetting), _
                                  Me.chkShowEdit.Checked, _
                                   New IconLocation(iconPath, iconIndex))
            End Using
        Catch ex As Exception
            ' The exception text follows a blank line, and the form stays open so the user can
            ' retry.
            Dim msg As String = String.Format("ショートカットを作成できませんでした。{0}{0}{1}", vbCrLf, ex.Message)
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        ' On a modal form, setting DialogResult closes it. This is reached only after the shortcut
        ' was created.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

#End Region
End Class
