' Implements the single settings window of the one-touch keyboard. It shows the one-touch keys in
' an owner-drawn list view, with buttons for adding, editing, deleting and creating shortcuts, a
' combo for the window-level hot key, and menus for import, export, input type, startup and help.
' Edits made in the dialogs go into the shared OneTouchSettings list, then into the list rows,
' whose Tag holds the setting. From there they reach App.HotkeyManager, a visible KeyboardForm and
' finally App.Settings.Save. The caller must set the public properties before the form is shown,
' because Load builds the list, window state and hot key combo from them.
Imports System.IO
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports Ralletor.OneTouchKeyboard.FormExtention
Imports Ralletor.Windows.Forms

Public Partial Class OneTouchSettingForm
#Region "Instance"
    ''' <summary>
    ''' The one shared instance. GetInstance replaces it after it has been disposed, so callers
    ''' should fetch it through GetInstance each time rather than keep a reference across a close.
    ''' </summary>
    Private Shared instance As New OneTouchSettingForm()

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Hooked here with AddHandler rather than Handles. Each instance that GetInstance creates
        ' gets its own handler, which disposes the font created in Load.
        AddHandler Me.FormClosed, AddressOf OneTouchSettingForm_FormClosed

    End Sub

    ''' <summary>
    ''' OneTouchSettingForm Instance を取得します。
    ''' </summary>
    ''' <returns>OneTouchSettingForm Instance</returns>
    ''' <remarks>OneTouchSettingForm は１つだけ生成されます。</remarks>
    Public Shared Function GetInstance() As OneTouchSettingForm

        ' Closing a modeless form disposes it, so the first call after the window is closed builds
        ' a new one. That new instance starts with empty properties, so KeyItems,
        ' OneTouchSettings, KeyboardType and the hot key values must be assigned again before it
        ' is shown, because Load reads them.
        If OneTouchSettingForm.IsNothingOrDisposed Then
            instance = New OneTouchSettingForm()
        End If
        Return instance

    End Function
#End Region

#Region "Property"
    ''' <summary>
    ''' Key catalogue used to look up display names. The list rows, the delete prompt, the shortcut
    ''' title and the validation messages all search it by Key with FirstOrDefault, so a key missing
    ''' here passes Nothing on to KeyHelper.GetKeyName.
    ''' </summary>
    Private _KeyItems As List(Of KeyItem)

    ''' <summary>
    ''' キー情報を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>キー</returns>
    ''' <remarks></remarks>
    Public Property KeyItems() As List(Of KeyItem)
        Get
            Return Me._KeyItems
        End Get
        Set(ByVal value As List(Of KeyItem))
            Me._KeyItems = value
        End Set
    End Property

    ''' <summary>
    ''' Romaji or Kana. It chooses the key names shown, the order of the list rows and which input
    ''' menu item is checked. The menu handlers change it and then call ChangeKeyboardType to
    ''' rebuild everything.
    ''' </summary>
    Private _KeyboardType As KeyboardType

    ''' <summary>
    ''' キーボードの入力タイプを取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>キーボードの入力タイプ</returns>
    ''' <remarks></remarks>
    Public Property KeyboardType() As KeyboardType
        Get
            Return Me._KeyboardType
        End Get
        Set(ByVal value As KeyboardType)
            Me._KeyboardType = value
        End Set
    End Property

    ''' <summary>
    ''' The live list of one-touch settings. This same list object is written back to
    ''' App.Settings.KeyboardSetting.OneTouchSettings and handed to the edit dialogs and the
    ''' keyboard, so adding, removing or replacing entries here is seen by all of them.
    ''' </summary>
    Private _OneTouchSettings As List(Of OneTouchSetting)

    ''' <summary>
    ''' ワンタッチ設定を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ワンタッチ設定</returns>
    ''' <remarks></remarks>
    Public Property OneTouchSettings() As List(Of OneTouchSetting)
        Get
            Return Me._OneTouchSettings
        End Get
        Set(ByVal value As List(Of OneTouchSetting))
            Me._OneTouchSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Key combination of the window-level hot key, including modifier bits; Keys.None means none
    ''' is set. Together with HotKeyWin it is the pair used to find the registration in
    ''' App.HotkeyManager.
    ''' </summary>
    Private _HotKey As System.Windows.Forms.Keys

    ''' <summary>
    ''' ホットキーを取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー情報</returns>
    ''' <remarks></remarks>
    Public Property HotKey() As System.Windows.Forms.Keys
        Get
            Return Me._HotKey
        End Get
        Set(ByVal value As System.Windows.Forms.Keys)
            Me._HotKey = value
        End Set
    End Property

    ''' <summary>
    ''' Whether the Win key belongs to the window-level combination; it is part of every lookup and
    ''' registration of HotKey.
    ''' </summary>
    Private _HotKeyWin As Boolean

    ''' <summary>
    ''' Win キーを使用するかを取得、設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns>Win キーを使用するか</returns>
    ''' <remarks></remarks>
    Public Property HotKeyWin() As Boolean
        Get
            Return Me._HotKeyWin
        End Get
        Set(ByVal value As Boolean)
            Me._HotKeyWin = value
        End Set
    End Property

    ''' <summary>
    ''' This and the Hot* properties below hold the alternative triggers of the window-level hot
    ''' key: double tap, mouse corner, mouse click, wheel, screen line click, screen edge and
    ''' joystick. Load copies them into cmbHotKey, btnHotKeyRegist_Click copies them back, and both
    ''' register and unregister write them to App.Settings.KeyboardSetting.
    ''' </summary>
    Private _HotDoubleKey As System.Windows.Forms.Keys

    ''' <summary>
    ''' ホットキー(キー ダブル タップ用)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー(キー) 情報</returns>
    ''' <remarks></remarks>
    Public Property HotDoubleKey() As System.Windows.Forms.Keys
        Get
            Return Me._HotDoubleKey
        End Get
        Set(ByVal value As System.Windows.Forms.Keys)
            Me._HotDoubleKey = value
        End Set
    End Property

    Private _HotSpot As MouseCorner

    ''' <summary>
    ''' ホットキー(マウス スポット用)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー スポット情報</returns>
    ''' <remarks></remarks>
    Public Property HotSpot() As MouseCorner
        Get
            Return Me._HotSpot
        End Get
        Set(ByVal value As MouseCorner)
            Me._HotSpot = value
        End Set
    End Property

    Private _HotMouseButton As System.Windows.Forms.MouseButtons

    ''' <summary>
    ''' ホットキー(マウス クリック用)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー マウス情報</returns>
    ''' <remarks></remarks>
    Public Property HotMouseButton() As System.Windows.Forms.MouseButtons
        Get
            Return Me._HotMouseButton
        End Get
        Set(ByVal value As System.Windows.Forms.MouseButtons)
            Me._HotMouseButton = value
        End Set
    End Property

    Private _HotScreenLineMouseWheel As MouseWheelDirection

    ''' <summary>
    ''' ホットキー(マウス ホイール用)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー マウス情報</returns>
    ''' <remarks></remarks>
    Public Property HotScreenLineMouseWheel() As MouseWheelDirection
        Get
            Return Me._HotScreenLineMouseWheel
        End Get
        Set(ByVal value As MouseWheelDirection)
            Me._HotScreenLineMouseWheel = value
        End Set
    End Property

    Private _HotScreenLineMouseButton As System.Windows.Forms.MouseButtons

    ''' <summary>
    ''' ホットキー(マウス線クリック用)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー マウス情報</returns>
    ''' <remarks></remarks>
    Public Property HotScreenLineMouseButton() As System.Windows.Forms.MouseButtons
        Get
            Return Me._HotScreenLineMouseButton
        End Get
        Set(ByVal value As System.Windows.Forms.MouseButtons)
            Me._HotScreenLineMouseButton = value
        End Set
    End Property

    Private _HotScreenLine As ScreenLine

    ''' <summary>
    ''' ホットキー(画面の端にマウスを合わせる用)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー(画面の端にマウスを合わせる用) 情報</returns>
    ''' <remarks></remarks>
    Public Property HotScreenLine() As ScreenLine
        Get
            Return Me._HotScreenLine
        End Get
        Set(ByVal value As ScreenLine)
            Me._HotScreenLine = value
        End Set
    End Property

    ''' <summary>
    ''' For HotJoyNum, HotJoyPos and HotJoyState, 0 means unset. Load uses this to enable the
    ''' unregister button, and cmbHotKey_TextChanged uses it to decide whether anything was entered.
    ''' </summary>
    Private _HotJoyNum As Integer

    ''' <summary>
    ''' ホットキー(ジョイスティックの番号)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー(ジョイスティックの番号) 情報</returns>
    ''' <remarks></remarks>
    Public Property HotJoyNum() As Integer
        Get
            Return Me._HotJoyNum
        End Get
        Set(ByVal value As Integer)
            Me._HotJoyNum = value
        End Set
    End Property

    Private _HotJoyPos As Integer

    ''' <summary>
    ''' ホットキー(ジョイスティックのポジション)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー(ジョイスティックのポジション) 情報</returns>
    ''' <remarks></remarks>
    Public Property HotJoyPos() As Integer
        Get
            Return Me._HotJoyPos
        End Get
        Set(ByVal value As Integer)
            Me._HotJoyPos = value
        End Set
    End Property

    Private _HotJoyState As JoyButtonState

    ''' <summary>
    ''' ホットキー(ジョイスティックのボタンの状態)を取得、設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>ホットキー(ジョイスティックのボタンの状態) 情報</returns>
    ''' <remarks></remarks>
    Public Property HotJoyState() As JoyButtonState
        Get
            Return Me._HotJoyState
        End Get
        Set(ByVal value As JoyButtonState)
            Me._HotJoyState = value
        End Set
    End Property

#End Region

#Region "Defined Private Property"
    ''' <summary>
    ''' Width and height of the border and title bar, measured in Load. FormClosing subtracts them
    ''' from RestoreBounds to turn outer bounds back into a client size.
    ''' </summary>
    Private nonClientWidthDiff As Integer
    Private nonClientHeightDiff As Integer
    ''' <summary>
    ''' 9-point font in the list view's typeface, used for all owner-drawn header and cell text. It
    ''' is created in Load and disposed in the FormClosed handler.
    ''' </summary>
    Private listViewFont As Font
#End Region

#Region "Method"

    ''' <summary>
    ''' OneTouchSettingForm が生成されているか、破棄されているかを返します。
    ''' </summary>
    ''' <returns>True : 生成されていないか破棄されている / False : それ以外</returns>
    ''' <remarks></remarks>
    Public Shared Function IsNothingOrDisposed() As Boolean
        ' Covers both an unset field and a form that was closed and disposed; GetInstance uses the
        ' result to decide whether to build a new form.
        If instance Is Nothing Then Return True
        If instance.IsDisposed Then Return True
        Return False
    End Function

    ''' <summary>
    ''' ワンタッチ キーボードを表示します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowKeyboard(ByVal foreHandle As IntPtr)

        ' A keyboard that is already visible is only brought to the top, and its settings are not
        ' reassigned on this path. Changes reach a visible keyboard through the UpdateKeySet,
        ' DeleteKeySets, EditAllKeySet and ChangeKeyboardType calls elsewhere in this form.
        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        If keyboard.Visible Then
            keyboard.ActiveTopForm()
        Else
            ' ワンタッチ キーボードの設定を行う
            keyboard.OneTouchSettings = Me.OneTouchSettings
            keyboard.KeyItems = KeyHelper.KeyOneTouchItems
            keyboard.KeyboardType = Me.KeyboardType

            ' キーボードにレイアウトを設定して表示
            keyboard.SetLayeredWindow(foreHandle)
            keyboard.Show()
            keyboard.Activate()
        End If

    End Sub

    ''' <summary>
    ''' ワンタッチ設定を編集します。
    ''' </summary>
    ''' <param name="oneTouch"></param>
    ''' <remarks></remarks>
    Public Sub PublicEditOneTouchSetting(ByVal oneTouch As OneTouchSetting)
        ' Overload that adds or updates without deleting.
        PublicEditOneTouchSetting(oneTouch, False)
    End Sub

    ''' <summary>
    ''' ワンタッチ設定を編集します。
    ''' </summary>
    ''' <param name="oneTouch"></param>
    ''' <param name="isDelete">削除するか</param>
    ''' <remarks></remarks>
    Public Sub PublicEditOneTouchSetting(ByVal oneTouch As OneTouchSetting, ByVal isDelete As Boolean)

        ' With isDelete the work goes to the delete path, which unregisters the hot key and
        ' removes the list row. Otherwise the setting is added or replaced depending on whether
        ' its Key is already stored.
        If isDelete Then
            Me.PublicDeleteOneTouchSetting(oneTouch.Key)
        Else
            ' ワンタッチ設定の既存チェック
            Dim findSetting As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                                        Function(p As OneTouchSetting)p.Key = oneTouch.Key)

            ' ワンタッチ設定の更新 or 更新用ワンタッチ設定ダイアログ表示
            If findSetting Is Nothing Then
                ' ワンタッチ キーの追加
                Me.AddOneTouchKey(oneTouch)
            Else
                ' キーのレイアウト変更
                Dim keyIndex As Integer = Me.IndexOfListViewTag(oneTouch.Key)
                ' The key is stored in OneTouchSettings but may have no row in the list;
                ' IndexOfListViewTag then returns -1 and only a row is added. On the branch above,
                ' where no stored setting has the key, AddOneTouchKey likewise adds only a row and
                ' OneTouchSettings is left as it is.
                If keyIndex = -1 Then
                    Me.AddOneTouchKey(oneTouch)
                Else
                    ' ワンタッチ設定を更新する
                    Dim settingIndex As Integer = Me.OneTouchSettings.IndexOf(findSetting)
                    ' The incoming object takes the old one's position, so the list order is kept.
                    ' EditOneTouchKey then writes the new object into the row, including its Tag.
                    ' Other references to the old object no longer point into the list.
                    Me.OneTouchSettings(settingIndex) = oneTouch

                    ' 画面上のレイアウトを変更する
                    Me.EditOneTouchKey(keyIndex, oneTouch)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' ワンタッチ設定を削除します。
    ''' </summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub PublicDeleteOneTouchSetting(ByVal key As System.Windows.Forms.Keys)
        ' Public entry point; forwards to the private delete routine, which releases the hot key
        ' and removes the row.
        Me.DeleteOneTouchSetting(key)
    End Sub

    ''' <summary>
    ''' ワンタッチ キーを編集するフォームを閉じます。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseOneTouchEditForm()
        ' Closes an open edit dialog with Ignore as its result.
        Call Me.CloseOneTouchEditForm(DialogResult.Ignore)
    End Sub

    ''' <summary>
    ''' ワンタッチ キーを編集するフォームを指定された結果で閉じます。
    ''' </summary>
    ''' <param name="result">結果</param>
    ''' <remarks></remarks>
    Private Sub CloseOneTouchEditForm(ByVal result As DialogResult)

        ' Only the first open OneTouchKeyEditForm is taken. The loop exits before Close, so
        ' Application.OpenForms is not changed while it is being enumerated.
        ' ShowAddOneTouchKeyForm and ShowEditOneTouchKeyForm bring an existing editor forward
        ' instead of opening a second one.
        Dim editForm As OneTouchKeyEditForm = Nothing
        For Each openForm As OneTouchKeyEditForm In Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
            editForm = openForm
            Exit For
        Next

        If editForm IsNot Nothing Then
            ' DialogResult is set before Close so the code waiting on ShowDialog gets this value.
            ' Any value other than OK discards the edit there. In ShowEditOneTouchKeyForm such a
            ' value takes the branch that registers the original hot key again.
            editForm.DialogResult = result
            editForm.Close()
        End If

    End Sub

    ''' <summary>
    ''' 指定されたワンタッチ設定を編集するワンタッチ キー編集画面を閉じます。
    ''' </summary>
    ''' <param name="editOneTouchs">閉じるワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub CloseOneTouchEditForm(ByVal editOneTouchs() As OneTouchSetting)
        ' Overload for a set of settings; closes with Ignore.
        Call Me.CloseOneTouchEditForm(editOneTouchs, DialogResult.Ignore)
    End Sub

    ''' <summary>
    ''' 指定されたワンタッチ設定を編集するワンタッチ キー編集画面を指定された結果で閉じます。
    ''' </summary>
    ''' <param name="editOneTouchs">閉じるワンタッチ設定</param>
    ''' <param name="result">結果</param>
    ''' <remarks></remarks>
    Private Sub CloseOneTouchEditForm(ByVal editOneTouchs() As OneTouchSetting, ByVal result As DialogResult)

        Dim oneTouchEditForm As OneTouchKeyEditForm = Nothing
        ' An editor matches when the setting it holds has the same Key as any of the given
        ' settings. As above, only the first match is closed, and it is closed after the loop has
        ' ended.
        For Each openForm As OneTouchKeyEditForm In Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
            If editOneTouchs.Any( _
                    Function(p As OneTouchSetting)p.Key = openForm.OneTouchSetting.Key) Then

                oneTouchEditForm = openForm
                Exit For
            End If
        Next

        If oneTouchEditForm IsNot Nothing Then
            oneTouchEditForm.DialogResult = result
            oneTouchEditForm.Close()
        End If

    End Sub

    ''' <summary>
    ''' ワンタッチ設定とホットキーの登録を行い、画面上にワンタッチ キーを追加します。
    ''' </summary>
    ''' <param name="oneTouch">ワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub AddOneTouchSetting(ByVal oneTouch As OneTouchSetting)

        ' ワンタッチ設定にワンタッチ キーを追加する
        Me.OneTouchSettings.Add(oneTouch)

        ' ホットキー登録
        If oneTouch.HotKey <> Keys.None Then
            ' ホットキーの登録
            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
        End If

        ' ワンタッチ キーを追加する
        Me.AddOneTouchKey(oneTouch)

    End Sub

    ''' <summary>
    ''' ワンタッチ設定とホットキーの更新を行い、画面上のワンタッチ キーを更新します。
    ''' </summary>
    ''' <param name="key">キー</param>
    ''' <param name="index">キーがあるインデックス</param>
    ''' <param name="editOneTouch">更新するワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub EditOneTouchSetting(ByVal key As System.Windows.Forms.Keys, ByVal index As Integer, ByVal editOneTouch As OneTouchSetting)
        ' Finds the stored setting by key and hands it to the overload below, which updates it in
        ' place.
        Dim oneTouch As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                                Function(p As OneTouchSetting) p.Key = key)

        EditOneTouchSetting(oneTouch, index, editOneTouch)
    End Sub

    ''' <summary>
    ''' ワンタッチ設定とホットキーの更新を行い、画面上のワンタッチ キーを更新します。
    ''' </summary>
    ''' <param name="oneTouch">ワンタッチ設定</param>
    ''' <param name="index">キーがあるインデックス</param>
    ''' <param name="editOneTouch">更新するワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub EditOneTouchSetting(ByVal oneTouch As OneTouchSetting, ByVal index As Integer, ByVal editOneTouch As OneTouchSetting)

        '' ワンタッチ設定を更新する
        oneTouch.Key = editOneTouch.Key
        ' Fields are copied into the existing object instead of replacing it, so the row Tag, the
        ' keyboard and OneTouchSettings keep pointing at the same instance. Any earlier hot key of
        ' this object must already be unregistered; ShowEditOneTouchKeyForm does that before it
        ' opens the dialog.
        oneTouch.HotKey = editOneTouch.HotKey
        oneTouch.HotKeyWin = editOneTouch.HotKeyWin
        oneTouch.HotDoubleKey = editOneTouch.HotDoubleKey
        oneTouch.HotSpot = editOneTouch.HotSpot
        oneTouch.HotMouseButton = editOneTouch.HotMouseButton
        oneTouch.HotScreenLineMouseWheel = editOneTouch.HotScreenLineMouseWheel
        oneTouch.HotScreenLineMouseButton = editOneTouch.HotScreenLineMouseButton
        oneTouch.HotScreenLine = editOneTouch.HotScreenLine
        oneTouch.HotJoyNum = editOneTouch.HotJoyNum
        oneTouch.HotJoyPos = editOneTouch.HotJoyPos
        oneTouch.HotJoyState = editOneTouch.HotJoyState

        ' Registration happens only after HotKey and HotKeyWin hold the new values.
        If oneTouch.HotKey <> Keys.None Then
            ' ホットキーの登録
            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
        End If

        ' The command list is shared with editOneTouch by reference, not copied.
        oneTouch.CommandSettings = editOneTouch.CommandSettings

        ' 画面上のレイアウトを変更する
        Me.EditOneTouchKey(index, oneTouch)

    End Sub

    ''' <summary>
    ''' ワンタッチ設定の削除を行い、画面上にあるワンタッチ キーを削除します。
    ''' </summary>
    ''' <param name="key">キー</param>
    ''' <remarks></remarks>
    Private Sub DeleteOneTouchSetting(ByVal key As System.Windows.Forms.Keys)

        ' 既存のキーを取得する
        Dim oneTouch As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                                Function(p As OneTouchSetting) p.Key = key)

        '' ワンタッチ設定にあるワンタッチ キーを削除する
        If oneTouch IsNot Nothing Then
            ' When no setting has the key, no hot key is released and only the list row is handled
            ' below.
            Me.OneTouchSettings.Remove(oneTouch)

            ' ホットキーを解除する
            If oneTouch.HotKey <> Keys.None Then
                ' The registration is found by the key combination and is unregistered only when
                ' the manager returns one.
                Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
                If hotKeySetting IsNot Nothing Then
                    ' ホットキーの登録解除
                    App.HotkeyManager.Unregister(hotKeySetting)
                End If
            End If
        End If

        ' 画面上にあるキーを削除する
        Dim index As Integer = Me.IndexOfListViewTag(key)
        ' The row is located by its tagged Key, separately from the settings lookup above.
        Me.lvwOneTouch.Items.RemoveAt(index)

    End Sub

    ''' <summary>
    ''' ワンタッチ キーの上書きを行います。
    ''' </summary>
    ''' <param name="oneTouch">追加されるワンタッチ設定</param>
    ''' <param name="overwriteOneTouch">上書きするワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub OverwriteOneTouchKey(ByVal oneTouch As OneTouchSetting, ByVal overwriteOneTouch As OneTouchSetting)

        ' ワンタッチ設定を更新する
        oneTouch.Key = overwriteOneTouch.Key

        ' ホットキーを解除する
        ' ホットキーの登録解除
        ' 先にホットキーの登録解除を行う(Dictionaryのキー更新のため)
        If oneTouch.HotKey <> Keys.None Then
            ' This runs while HotKey and HotKeyWin still hold the old combination, because
            ' GetHotKeyByKeys finds the registration by those values. After the copy below, the
            ' old registration could no longer be found by this setting.
            Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
            App.HotkeyManager.Unregister(hotKeySetting)
        End If

        ' ホットキーの更新を行う
        oneTouch.HotKey = overwriteOneTouch.HotKey
        ' Every trigger field is copied, so the overwritten setting fully takes over the incoming
        ' one's hot key, including resetting triggers the incoming one does not have.
        oneTouch.HotKeyWin = overwriteOneTouch.HotKeyWin
        oneTouch.HotDoubleKey = overwriteOneTouch.HotDoubleKey
        oneTouch.HotSpot = overwriteOneTouch.HotSpot
        oneTouch.HotMouseButton = overwriteOneTouch.HotMouseButton
        oneTouch.HotScreenLineMouseWheel = overwriteOneTouch.HotScreenLineMouseWheel
        oneTouch.HotScreenLineMouseButton = overwriteOneTouch.HotScreenLineMouseButton
        oneTouch.HotScreenLine = overwriteOneTouch.HotScreenLine
        oneTouch.HotJoyNum = overwriteOneTouch.HotJoyNum
        oneTouch.HotJoyPos = overwriteOneTouch.HotJoyPos
        oneTouch.HotJoyState = overwriteOneTouch.HotJoyState

        If oneTouch.HotKey <> Keys.None Then
            ' ホットキーの登録
            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
        End If

        ' The command list is taken by reference from the dialog's setting.
        oneTouch.CommandSettings = overwriteOneTouch.CommandSettings

        ' 画面上のレイアウトを変更する
        Dim index As Integer = Me.IndexOfListViewTag(oneTouch.Key)
        ' The row is looked up by the Key assigned at the start of this method.
        Me.EditOneTouchKey(index, oneTouch)

    End Sub

    ''' <summary>
    ''' ワンタッチ設定の既存チェックを行います。
    ''' </summary>
    ''' <param name="key">キー</param>
    ''' <returns>存在するインデックス (存在しない場合は -1 を返す)</returns>
    ''' <remarks></remarks>
    Private Function IndexOfListViewTag(ByVal key As System.Windows.Forms.Keys) As Integer

        Dim oneTouch As OneTouchSetting = Nothing

        ' Linear scan from row 0 that returns the first row whose tagged setting has this Key, or
        ' -1 when none does. Every row's Tag is expected to be a OneTouchSetting, as
        ' AddOneTouchKey and SetOneTouchToListViewItem set it; a row without a Tag would fail at
        ' .Key.
        For index As Integer = 0 To Me.lvwOneTouch.Items.Count - 1
            oneTouch = DirectCast(Me.lvwOneTouch.Items(index).Tag, OneTouchSetting)
            If oneTouch.Key = key Then
                Return index
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' ワンタッチ キーを追加します。
    ''' </summary>
    ''' <param name="oneTouch">追加されるワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub AddOneTouchKey(ByVal oneTouch As OneTouchSetting)

        ' Group の作成
        Dim item = New ListViewItem(New String() {"", "", ""})
        ' Turned off so each cell keeps its own ForeColor. SetOneTouchToListViewItem paints the
        ' hot key cell red when its registration failed.
        item.UseItemStyleForSubItems = False

        Dim subItem As ListViewItem.ListViewSubItem
        ' The three empty cells (key, commands, hot key) exist before SetOneTouchToListViewItem
        ' writes SubItems 0 to 2.
        For Each subItem In item.SubItems
            subItem.ForeColor = SystemColors.ControlText
        Next

        ' ワンタッチ設定を ListViewItem に設定する
        Me.SetOneTouchToListViewItem(oneTouch, item)

        ' 画面上にキーを設定する
        Me.lvwOneTouch.Items.Add(item)

    End Sub

    ''' <summary>
    ''' ワンタッチ キーを編集します。
    ''' </summary>
    ''' <param name="index">キーがあるインデックス</param>
    ''' <param name="oneTouch">更新するワンタッチ設定</param>
    ''' <remarks></remarks>
    Private Sub EditOneTouchKey(ByVal index As Integer, ByVal oneTouch As OneTouchSetting)

        ' index must be a valid row. Callers take it from IndexOfListViewTag or from the current
        ' selection.
        Dim item As ListViewItem = Me.lvwOneTouch.Items.Item(index)

        ' ワンタッチ設定を ListViewItem に設定する
        Me.SetOneTouchToListViewItem(oneTouch, item)

    End Sub
    ''' <summary>
    ''' ワンタッチ設定を ListViewItem に設定します。
    ''' </summary>
    ''' <param name="oneTouch">ワンタッチ設定</param>
    ''' <param name="item">ワンタッチ キーのアイテム</param>
    ''' <remarks></remarks>
    Private Sub SetOneTouchToListViewItem(ByVal oneTouch As OneTouchSetting, ByVal item As ListViewItem)

        ' キーの取得
        Dim oneTouchKeyItem As KeyItem = Me.KeyItems.FirstOrDefault( _
                                    Function(p As KeyItem)p.Key = oneTouch.Key)

        ' コマンドを設定
        Dim cmdNames As List(Of String) = New List(Of String)()
        Dim commandName As String
        ' Each command is turned into display text by the plugin manager. The texts are joined
        ' with a comma and a space, so two commands named A and B give "A, B".
        For Each cmd As CommandSetting In oneTouch.CommandSettings
            commandName = App.PluginManager.GetCommandText(cmd)
            cmdNames.Add(commandName)
        Next

        ' ListView に設定用の ListViewItem を取得する
        item.SubItems(0).Text = KeyHelper.GetKeyName(oneTouchKeyItem, Me.KeyboardType)
        item.SubItems(1).Text = String.Join(", ", cmdNames.ToArray())

        ' ホットキー設定
        If oneTouch.IsSpecialHotKey Then
            ' When IsSpecialHotKey is set, the text is built from all the alternative trigger
            ' fields. This branch leaves the cell's ForeColor as it was.
            item.SubItems(2).Text = HotKeyHelper.GetSpecialHotKeyText(Me.KeyboardType, _
                                                                      oneTouch.HotDoubleKey, _
                                                                      oneTouch.HotSpot, _
                                                                      oneTouch.HotMouseButton, _
                                                                      oneTouch.HotScreenLineMouseWheel, _
                                                                      oneTouch.HotScreenLineMouseButton, _
                                                                      oneTouch.HotScreenLine, _
                                                                      oneTouch.HotJoyNum, _
                                                                      oneTouch.HotJoyPos, _
                                                                      oneTouch.HotJoyState)
        Else

            ' ホットキーに設定されているキー
            Dim hotKeyItem As KeyItem = KeyHelper.KeyAllItems.FirstOrDefault( _
                                                Function(p As KeyItem)p.Key = (oneTouch.HotKey And Not Keys.Modifiers))

            ' HotKeyの有効性
            Dim isEnabled As Boolean = True
            ' The key item was looked up with the modifier bits masked off: Control+F1, stored as
            ' Keys.F1 Or Keys.Control, is matched as Keys.F1. Comparing with Nothing is the same
            ' as comparing with Keys.None, because Nothing is the enum's default value 0.
            If oneTouch.HotKey <> Nothing Then
                ' A combination that is set counts as enabled only when its manager entry reports
                ' IsRegist. With no hot key the cell is shown as enabled.
                isEnabled = (App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin).IsRegist)
            End If

            If isEnabled Then
                item.SubItems(2).ForeColor = SystemColors.ControlText
                item.SubItems(2).Text = HotKeyHelper.GetHotKeyText(oneTouch.HotKey, oneTouch.HotKeyWin, hotKeyItem, Me.KeyboardType)
            Else
                ' A failed registration is shown in red, followed by a note that the combination
                ' is used elsewhere. DrawSubItemHotKey draws unselected rows in this ForeColor.
                item.SubItems(2).ForeColor = Color.Red
                item.SubItems(2).Text = String.Format("{0} は他で使用されています。", HotKeyHelper.GetHotKeyText(oneTouch.HotKey, oneTouch.HotKeyWin, hotKeyItem, Me.KeyboardType))
            End If

        End If

        ' ListView に設定用のタグを設定する
        item.Tag = oneTouch

    End Sub
    ''' <summary>
    ''' ワンタッチ設定の状態を設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateOneTouchState()

        ' The shortcut, edit and delete buttons act on the selection, so they are enabled only
        ' while at least one row is selected. Shortcut and edit use the first selected index.
        If Me.lvwOneTouch.SelectedItems.Count = 0 Then
            Me.btnShortcut.Enabled = False
            Me.btnKeyEdit.Enabled = False
            Me.btnKeyDelete.Enabled = False
        Else
            Me.btnShortcut.Enabled = True
            Me.btnKeyEdit.Enabled = True
            Me.btnKeyDelete.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' ショートカット作成フォームを表示します。
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Private Sub ShowShortcutCreateForm(ByVal index As Integer)

        ' Using disposes the modal dialog after it closes. The dialog receives the live setting
        ' itself rather than a copy, and an OK result triggers no further work here.
        Using shortcutForm As ShortcutCreateForm = New ShortcutCreateForm()

            ' ショートカット作成フォームの初期化
            Dim oneTouch As OneTouchSetting = DirectCast(Me.lvwOneTouch.Items(index).Tag, OneTouchSetting)

            ' キー
            Dim oneTouchKeyItem As KeyItem = Me.KeyItems.FirstOrDefault( _
                                        Function(p As KeyItem)p.Key = oneTouch.Key)

            ' The title includes the key's display name for the current input type.
            shortcutForm.Text = String.Format("{0} キーのショートカット作成", KeyHelper.GetKeyName(oneTouchKeyItem, Me.KeyboardType))
            shortcutForm.KeyItems = Me.KeyItems
            shortcutForm.KeyboardType = Me.KeyboardType
            shortcutForm.OneTouchSetting = oneTouch
            If shortcutForm.ShowDialog(Me) = DialogResult.OK Then
            End If

        End Using

    End Sub
    ''' <summary>
    ''' ワンタッチ キー追加時に表示されるダイアログを表示します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowAddOneTouchKeyForm()

        ' 既に同じワンタッチキーの編集を開始している場合、そのフォームを最前面に表示する
        For Each openForm As OneTouchKeyEditForm In Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
            ' Only one edit dialog is kept open. If one already exists it is brought forward, and
            ' the method returns without creating another.
            Call openForm.BringToFrontTopForm()
            Exit Sub
        Next

        ' ワンタッチ キーボードが表示されている場合、ワンタッチキー設定時に非表示にする
        If KeyboardForm.GetInstance.Visible Then
            ' The keyboard is hidden while a key is being defined, and this method does not show
            ' it again.
            KeyboardForm.GetInstance.Hide()
        End If

        ' 新規ワンタッチ設定を作成する
        Dim oneTouch As New OneTouchSetting()
        ' A new setting starts with an empty command list, so the dialog and the row drawing can
        ' iterate it.
        oneTouch.CommandSettings = New List(Of CommandSetting)()

        Using editForm As OneTouchKeyEditForm = New OneTouchKeyEditForm()
            editForm.Text = "ワンタッチキーの追加"
            editForm.KeyItems = Me.KeyItems
            editForm.KeyboardType = Me.KeyboardType
            editForm.OneTouchSetting = oneTouch
            editForm.OneTouchSettings = Me.OneTouchSettings

            ' The result is read from editForm.OneTouchSetting after OK. Any other result leaves
            ' the settings, the list and the file unchanged.
            If editForm.ShowDialog(Me) = DialogResult.OK Then

                ' 既存のキー設定を検索
                Dim findSetting As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                    Function(p As OneTouchSetting)p.Key = editForm.OneTouchSetting.Key)
                ' A key that has no setting yet is added, with its hot key registered. A key that
                ' already has one is overwritten in place, so this path never leaves two entries
                ' with the same Key.
                If findSetting Is Nothing Then
                    oneTouch = editForm.OneTouchSetting
                    ' ワンタッチ キーの追加
                    Me.AddOneTouchSetting(oneTouch)
                Else
                    oneTouch = findSetting
                    ' 設定を上書きする
                    Me.OverwriteOneTouchKey(oneTouch, editForm.OneTouchSetting)
                End If

                ' キーボードを更新する
                Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
                If keyboard.Visible Then
                    ' Keys.None is passed as the previous key. The edit path instead passes the
                    ' key the setting had before editing.
                    keyboard.UpdateKeySet(Keys.None, oneTouch)
                End If

                ' 設定ファイルに書き込む
                App.Settings.KeyboardSetting.OneTouchSettings = Me.OneTouchSettings
                ' The same list object is stored back into the settings before the file is
                ' written.
                App.Settings.Save()

            End If

        End Using

    End Sub
    ''' <summary>
    ''' ワンタッチ キー編集時に表示されるダイアログを表示します。
    ''' </summary>
    ''' <param name="index">編集するインデックス</param>
    ''' <remarks></remarks>
    Private Sub ShowEditOneTouchKeyForm(ByVal index As Integer)

        ' 既に同じワンタッチキーの編集を開始している場合、そのフォームを最前面に表示する
        For Each openForm As OneTouchKeyEditForm In Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
            ' As in the add path, an open editor is brought forward instead of opening a second
            ' one.
            Call openForm.BringToFrontTopForm()
            Exit Sub
        Next

        ' ワンタッチ キーボードが表示されている場合、ワンタッチキー設定時に非表示にする
        If KeyboardForm.GetInstance.Visible Then
            ' The keyboard stays hidden after the dialog closes, whatever its result.
            KeyboardForm.GetInstance.Hide()
        End If

        ' ワンタッチ設定を取得する
        Dim oneTouch As OneTouchSetting = DirectCast(Me.lvwOneTouch.Items(index).Tag, OneTouchSetting)

        Using editForm As OneTouchKeyEditForm = New OneTouchKeyEditForm()
            editForm.Text = "ワンタッチキーの編集"
            editForm.KeyItems = Me.KeyItems
            editForm.KeyboardType = Me.KeyboardType
            ' The dialog edits a copy, so the live setting, its row and the keyboard stay
            ' untouched until OK. On OK the values are copied back by EditOneTouchSetting or
            ' OverwriteOneTouchKey.
            editForm.OneTouchSetting = oneTouch.Copy()
            editForm.OneTouchSettings = Me.OneTouchSettings

            ' 先にホットキーを解除する
            If oneTouch.HotKey <> Keys.None Then
                ' The key's own hot key is released for as long as the dialog is open. Each
                ' outcome must restore a registration: OK registers the edited one through the
                ' edit or overwrite path, and any other result registers the original again in the
                ' Else branch below.
                Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
                If hotKeySetting IsNot Nothing Then
                    ' ホットキーの登録解除
                    App.HotkeyManager.Unregister(hotKeySetting)
                End If
            End If

            ' The original key is kept because the dialog may change Key on the copy. It is used
            ' to find the stored setting and to tell UpdateKeySet which key the setting was on.
            Dim oneTouchKey As Keys = oneTouch.Key

            If editForm.ShowDialog(Me) = DialogResult.OK Then

                ' 現在のキー設定を検索
                Dim findSetting As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                        Function(p As OneTouchSetting)p.Key = oneTouchKey)

                ' キーの変更があったか
                If oneTouchKey = editForm.OneTouchSetting.Key Then

                    ' キーの変更はない
                    ' ワンタッチキーの変更
                    Me.EditOneTouchSetting(findSetting, index, editForm.OneTouchSetting)

                Else

                    ' キーの変更があった
                    ' 異なるキーのワンタッチ設定があるか
                    Dim findOtherSetting As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                        Function(p As OneTouchSetting)p.Key = editForm.OneTouchSetting.Key)

                    ' The key was changed. If no other setting has the new key, the stored setting
                    ' is updated in place, row included. Otherwise the old entry is deleted, row
                    ' and hot key, and the setting that already has the new key is overwritten
                    ' with the dialog's values, so no two entries share a key. findSetting then
                    ' points at that survivor.
                    If findOtherSetting Is Nothing Then

                        ' 既存のキーがない場合
                        ' ワンタッチキーの変更
                        Me.EditOneTouchSetting(findSetting, index, editForm.OneTouchSetting)

                    Else

                        ' 既存のキーがある場合
                        ' 変更前のキーを削除
                        Me.DeleteOneTouchSetting(oneTouchKey)

                        ' キーボードから削除する
                        If KeyboardForm.GetInstance.Visible Then
                            ' The deleted entry is removed from a visible keyboard before the
                            ' surviving setting is refreshed there.
                            KeyboardForm.GetInstance.DeleteKeySets(New OneTouchSetting() {findSetting})
                        End If

                        ' キーの上書き
                        findSetting = findOtherSetting
                        Me.OverwriteOneTouchKey(findOtherSetting, editForm.OneTouchSetting)
                    End If

                End If

                ' キーボードを更新する
                Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
                If keyboard.Visible Then
                    ' Example: editing key A and changing it to B passes A together with the
                    ' updated setting, which is now keyed B.
                    Call keyboard.UpdateKeySet(oneTouchKey, findSetting)
                End If

                ' 設定ファイルに書き込む
                App.Settings.KeyboardSetting.OneTouchSettings = Me.OneTouchSettings
                App.Settings.Save()

            Else

                ' ホットキーの登録を元に戻す
                If oneTouch.HotKey <> Keys.None Then
                    ' Cancel, or Ignore when code closes the dialog, registers the original
                    ' combination again. The stored setting still holds its old HotKey and
                    ' HotKeyWin.
                    App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
                End If

            End If

        End Using

    End Sub

    ''' <summary>
    ''' 選択しているワンタッチ キーを削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteOneTouchKey()

        Dim message As String = String.Empty
        ' With exactly one row selected the prompt names the key; with several it gives the count.
        If Me.lvwOneTouch.SelectedItems.Count = 1 Then
            Dim oneTouch As OneTouchSetting = DirectCast(Me.lvwOneTouch.SelectedItems(0).Tag, OneTouchSetting)

            ' キー
            Dim oneTouchKeyItem As KeyItem = Me.KeyItems.FirstOrDefault( _
                                        Function(p As KeyItem)p.Key = oneTouch.Key)

            message = String.Format("{0} キーの設定を削除しますか？", KeyHelper.GetKeyName(oneTouchKeyItem, Me.KeyboardType))
        Else
            message = String.Format("{0} 個のワンタッチキー設定を削除しますか？", Me.lvwOneTouch.SelectedItems.Count)
        End If

        ' Only Cancel aborts. Closing an OKCancel message box with the window's close button also
        ' returns Cancel.
        If MessageBox.Show(message, Me.Text, MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
            Exit Sub
        End If

        ' ずらす行
        Dim selectIndex As Integer = Me.lvwOneTouch.SelectedIndices.Item(0)
        ' The lowest selected index is kept so that a nearby row can be selected again after the
        ' removal.
        For Each index As Integer In Me.lvwOneTouch.SelectedIndices
            selectIndex = Math.Min(index, selectIndex)
        Next

        ' 削除対象を抜き出す
        Dim deleteItems As List(Of ListViewItem) = New List(Of ListViewItem)()
        Dim deleteOneTouchs As List(Of OneTouchSetting) = New List(Of OneTouchSetting)()
        ' Rows and their settings are copied into separate lists before anything is removed,
        ' because removing items changes SelectedItems, which would otherwise be enumerated while
        ' it changes.
        For Each item As ListViewItem In Me.lvwOneTouch.SelectedItems
            deleteItems.Add(item)
            deleteOneTouchs.Add(DirectCast(item.Tag, OneTouchSetting))
        Next

        ' 画面上のワンタッチキーの削除
        Using New UpdateBlock(Me.lvwOneTouch)
            For Each item As ListViewItem In deleteItems
                Me.lvwOneTouch.Items.Remove(item)
            Next
        End Using

        ' 設定からキーの削除
        For Each oneTouch As OneTouchSetting In deleteOneTouchs
            ' ホットキーの登録解除
            If oneTouch.HotKey <> Keys.None Then
                ' Each removed setting's registration is released, and the setting is then removed
                ' from the list.
                Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
                If hotKeySetting IsNot Nothing Then
                    ' ホットキーの登録解除
                    App.HotkeyManager.Unregister(hotKeySetting)
                End If
            End If

            ' 設定からワンタッチ設定を削除
            Me.OneTouchSettings.Remove(oneTouch)
        Next

        ' ワンタッチ キーを編集しているフォームが開かれている場合、閉じる
        Me.CloseOneTouchEditForm(deleteOneTouchs.ToArray())

        ' キーボード内全てのワンタッチキーの更新
        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        ' Any editor holding one of the deleted keys has been closed with Ignore by this point. A
        ' visible keyboard then drops all the deleted keys in one call.
        If keyboard.Visible Then
            keyboard.DeleteKeySets(deleteOneTouchs.ToArray())
        End If

        ' 設定ファイルに書き込む
        App.Settings.KeyboardSetting.OneTouchSettings = Me.OneTouchSettings
        App.Settings.Save()

        ' 削除行の選択
        If (Me.lvwOneTouch.Items.Count >= selectIndex + 1) Then
            ' Example: with five rows and rows 3 and 4 deleted, selectIndex is 3 and three rows
            ' remain. The test 3 >= 4 fails, so row 2, the new last row, is selected. With rows 1
            ' and 2 deleted from five, row 1 is selected again, now showing what was row 3.
            Me.lvwOneTouch.SelectedIndices.Add(selectIndex)
        ElseIf (Me.lvwOneTouch.Items.Count > 0) Then
            ' Reached only when the remaining count equals selectIndex, because every removed row
            ' was at or after it. So selectIndex - 1 is the last row, and a count above 0 keeps it
            ' at 0 or more.
            Me.lvwOneTouch.SelectedIndices.Add(selectIndex - 1)
        End If

    End Sub

    ''' <summary>
    ''' キーボードの入力タイプを変更します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeKeyboardType()

        ' メニュー設定
        Me.ローマ字入力ToolStripMenuItem.Checked = Me.KeyboardType = KeyboardType.Romaji
        ' Each input menu item is checked only when KeyboardType matches it.
        Me.かな入力ToolStripMenuItem.Checked = Me.KeyboardType = KeyboardType.Kana

        ' ワンタッチ キーボードのキー設定変更に対応するため
        ' ワンタッチキーの編集をキャンセルする
        App.OneTouchEditHelper.KeyboardType = Me.KeyboardType
        ' The helper receives the new type before an open editor is closed with Cancel. Closing it
        ' this way discards its edit, and in the edit path it restores the original hot key.
        CloseOneTouchEditForm(DialogResult.Cancel)

        ' 項目を再設定
        Using New UpdateBlock(Me.lvwOneTouch)
            ' The list is rebuilt from OneTouchSettings in the order KeyHelper gives for the new
            ' type, which also refreshes every key name.
            Me.lvwOneTouch.Items.Clear()
            Dim orderedSettings As IEnumerable(Of OneTouchSetting) = Nothing
            If Me.KeyboardType = KeyboardType.Romaji Then
                orderedSettings = KeyHelper.OrderRomajiKey(Me.OneTouchSettings, Me.KeyItems)
            Else
                orderedSettings = KeyHelper.OrderKanaKey(Me.OneTouchSettings, Me.KeyItems)
            End If

            For Each oneTouch As OneTouchSetting In orderedSettings
                ' 画面上にキーを設定する
                Me.AddOneTouchKey(oneTouch)
            Next
        End Using

        Me.cmbHotKey.KeyboardType = Me.KeyboardType
        If Me.cmbHotKey.HotKey <> Keys.None Then
            ' HotKeyWin and HotKey are written back to themselves so the control's setters run
            ' again after its KeyboardType changed. HotKeyWin is assigned before HotKey, as in
            ' Load.
            Me.cmbHotKey.HotKeyWin = Me.cmbHotKey.HotKeyWin
            Me.cmbHotKey.HotKey = Me.cmbHotKey.HotKey
        End If

        ' ワンタッチ設定の状態を設定する
        Me.lvwOneTouch.SelectedIndices.Clear()
        ' The selection is cleared, so the buttons that depend on it end up disabled.
        Me.UpdateOneTouchState()

        ' ワンタッチ キーボードのキー設定変更に対応するため
        ' ワンタッチキー部分の形式変換を行う
        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        If keyboard.Visible Then
            ' A visible keyboard receives the type and converts its keys here. A hidden one
            ' receives it when ShowKeyboard next assigns KeyboardType.
            keyboard.KeyboardType = Me.KeyboardType
            keyboard.ChangeKeyboardType()
        End If

    End Sub

    ''' <summary>
    ''' ホットキーのエラーメッセージを返します。
    ''' </summary>
    ''' <returns>エラーがある場合は内容を返し、エラーがない場合は String.Empty を返します。</returns>
    ''' <remarks></remarks>
    Private Function ValidateHotKeyMessage() As String

        ' An empty combo is not an error, and the empty string is the success value the caller
        ' checks for.
        If cmbHotKey.IsHotKeyEmpty Then
            Return String.Empty
        End If

        If cmbHotKey.HotKey <> Keys.None Then

            ' Temporary HotKey bound to this form's handle, used only for the trial registration
            ' below.
            Dim checkHotKey As HotKey = New HotKey(Me.Handle, cmbHotKey.HotKey, cmbHotKey.HotKeyWin)

            ' 重複エラー
            Dim otherOneTouch As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                        Function(p As OneTouchSetting)p.HotKey = cmbHotKey.HotKey AndAlso _
                                                                        p.HotKeyWin = cmbHotKey.HotKeyWin)

            ' The duplicate check compares against every one-touch key's HotKey and HotKeyWin, so
            ' the window-level hot key cannot reuse a combination already given to a key. The
            ' message names that key.
            If otherOneTouch IsNot Nothing Then
                ' キー
                Dim oneTouchKeyItem As KeyItem = Me.KeyItems.FirstOrDefault( _
                                            Function(p As KeyItem)p.Key = otherOneTouch.Key)

                Return String.Format("{0} キーで同じホットキーが使用されています。", KeyHelper.GetKeyName(oneTouchKeyItem, Me.KeyboardType))
            End If

            ' Trial registration: when Register returns False, the combination is reported as used
            ' by another application. It is unregistered right away in either case, so the test
            ' leaves no registration behind.
            Dim result As Boolean = checkHotKey.Register()
            Call checkHotKey.Unregister()
            If result = False Then
                Return "ホットキーが他のアプリケーションで既に使用されています。"
            End If

        Else

            ' 重複エラー
            Dim otherOneTouch As OneTouchSetting = Me.OneTouchSettings.FindSpecialHotKey( _
                                    cmbHotKey.HotDoubleKey, _
                                    cmbHotKey.HotSpot, _
                                    cmbHotKey.HotMouseButton, _
                                    cmbHotKey.HotScreenLineMouseWheel, _
                                    cmbHotKey.HotScreenLineMouseButton, _
                                    cmbHotKey.HotScreenLine,
                                    cmbHotKey.HotJoyNum,
                                    cmbHotKey.HotJoyPos,
                                    cmbHotKey.HotJoyState)

            ' For alternative triggers the search uses FindSpecialHotKey over all trigger fields,
            ' and no trial registration is made.
            If otherOneTouch IsNot Nothing Then
                ' キー
                Dim oneTouchKeyItem As KeyItem = Me.KeyItems.FirstOrDefault( _
                                            Function(p As KeyItem)p.Key = otherOneTouch.Key)

                Return String.Format("{0} キーで同じホットキーが使用されています。", KeyHelper.GetKeyName(oneTouchKeyItem, Me.KeyboardType))

            End If

        End If

        Return String.Empty

    End Function

#End Region

#Region " フォームイベント "
    ''' <summary>
    ''' Builds the window from the properties set before Show and from App.Settings, in this order:
    ''' fonts, size and position, menu checks, sorted list, hot key combo and error state.
    ''' </summary>
    Private Sub OneTouchSettingForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' MS UI Gothic 13 で表示できるのは Windows XP だけ
        If App.RunningWindowsXP Then
            ' WindowsXPでは、フォントの大きさが異なる為、大きくする
            Me.lvwOneTouch.Font = New Font(Me.lvwOneTouch.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
        End If

        ' Header and cell text is drawn in this 9-point font even when the control's own font was
        ' enlarged to 13 on Windows XP.
        Me.listViewFont = New Font(Me.lvwOneTouch.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)

        ' ViewList の初期化
        Me.lvwOneTouch.Items.Clear()

        ' フォームの初期設定 ========================================================
        Me.Icon = My.Resources.OneTouchKeyboard
        Me.Text = "ワンタッチ入力設定"

        ' ワンタッチキー設定画面の最小サイズを設定
        Me.ClientSize = New Size(468, 429)
        ' ClientSize is set first and then Size is copied, which fixes the smallest window at a
        ' client area of 468 by 429.
        Me.MinimumSize = Me.Size
        Me.nonClientWidthDiff = Me.Width - Me.ClientSize.Width
        ' Example: a 484 by 468 window around a 468 by 429 client area stores 16 and 39.
        Me.nonClientHeightDiff = Me.Height - Me.ClientSize.Height

        ' 前サイズに戻す
        Me.ClientSize = New Size(651, 544)

        ' 設定ファイルから位置とサイズの設定を行う
        If App.Settings.OneTouchSettingFormSetting.ClientWidth > 0 Then

            ' 起動時の位置設定
            Me.StartPosition = FormStartPosition.Manual
            ' A positive saved ClientWidth means FormClosing has stored a size before. Zero keeps
            ' the default 651 by 544 client area and the default start position.
            With App.Settings.OneTouchSettingFormSetting
                Me.Location = New Point(.Left, .Top)
                Me.ClientSize = New Size(.ClientWidth, .ClientHeight)
                ' OutOfScreenToScreen runs after the stored location and size are applied and
                ' before the stored WindowState.
                Me.OutOfScreenToScreen()
                Me.WindowState = .WindowState
                Me.KeyColumn.Width = .KeyColumnWidth
                Me.CommandColumn.Width = .CommandColumnWidth
                Me.HotKeyColumn.Width = .HotKeyColumnWidth
            End With

        End If

        '設定情報
        Me.ローマ字入力ToolStripMenuItem.Checked = Me.KeyboardType = KeyboardType.Romaji
        Me.かな入力ToolStripMenuItem.Checked = Me.KeyboardType = KeyboardType.Kana

        Dim listViewType As Type = Me.lvwOneTouch.GetType()
        Dim doublebufferProp As System.Reflection.PropertyInfo = _
            listViewType.GetProperty("DoubleBuffered", _
                System.Reflection.BindingFlags.Instance Or _
                System.Reflection.BindingFlags.NonPublic)
        ' DoubleBuffered is a protected property of Control, so it is set through reflection with
        ' the NonPublic instance flags. Double buffering cuts flicker in the hand-painted rows.
        doublebufferProp.SetValue(Me.lvwOneTouch, True, Nothing)

        Using New UpdateBlock(Me.lvwOneTouch)

            Me.lvwOneTouch.Items.Clear()
            Dim orderedSettings As IEnumerable(Of OneTouchSetting) = Nothing
            If Me.KeyboardType = KeyboardType.Romaji Then
                orderedSettings = KeyHelper.OrderRomajiKey(Me.OneTouchSettings, Me.KeyItems)
            Else
                orderedSettings = KeyHelper.OrderKanaKey(Me.OneTouchSettings, Me.KeyItems)
            End If

            ' Rows are added in KeyHelper order for the current type. After the loop, assigning
            ' ListViewItemSorter sorts them by the saved column and direction.
            For Each oneTouch As OneTouchSetting In orderedSettings
                ' 画面上にキーを設定する
                Me.AddOneTouchKey(oneTouch)
            Next

            ' ソートの設定
            Me.lvwOneTouch.ListViewItemSorter = _
                New ListViewOneTouchKeyComparer(App.Settings.OneTouchSettingFormSetting.SortColumnIndex, _
                                         App.Settings.OneTouchSettingFormSetting.SortOrder)

        End Using

        ' The combo receives its key list and type before the hot key values, and HotKeyWin before
        ' HotKey, the same order ChangeKeyboardType uses.
        Me.cmbHotKey.KeyItems = KeyHelper.KeyHotItems
        Me.cmbHotKey.KeyboardType = Me.KeyboardType
        Me.cmbHotKey.HotKeyWin = Me.HotKeyWin
        Me.cmbHotKey.HotKey = Me.HotKey
        Me.cmbHotKey.HotDoubleKey = Me.HotDoubleKey
        Me.cmbHotKey.HotSpot = Me.HotSpot
        Me.cmbHotKey.HotMouseButton = Me.HotMouseButton
        Me.cmbHotKey.HotScreenLineMouseWheel = Me.HotScreenLineMouseWheel
        Me.cmbHotKey.HotScreenLineMouseButton = Me.HotScreenLineMouseButton
        Me.cmbHotKey.HotScreenLine = Me.HotScreenLine
        Me.cmbHotKey.HotJoyNum = Me.HotJoyNum
        Me.cmbHotKey.HotJoyPos = Me.HotJoyPos
        Me.cmbHotKey.HotJoyState = Me.HotJoyState

        ' コンテキスト メニューが表示されないようにする
        Me.cmbHotKey.ContextMenuStrip = New ContextMenuStrip()

        ' ホットキーのセット
        Me.cmbHotKey.UpdateHotkeyText()
        ' Register stays disabled until the combo differs from the stored values (see
        ' cmbHotKey_TextChanged). Unregister is enabled when any trigger is set.
        Me.btnHotKeyRegist.Enabled = False
        Me.btnHotKeyUnregist.Enabled = (Me.HotKey <> Keys.None OrElse _
                                        Me.HotDoubleKey <> Keys.None OrElse _
                                        Me.HotSpot <> MouseCorner.None OrElse _
                                        Me.HotMouseButton <> MouseButtons.None OrElse _
                                        Me.HotScreenLineMouseWheel <> MouseWheelDirection.None OrElse _
                                        Me.HotScreenLineMouseButton <> MouseButtons.None OrElse _
                                        Me.HotScreenLine <> ScreenLine.None OrElse _
                                        Me.HotJoyNum <> 0 OrElse _
                                        Me.HotJoyPos <> 0 OrElse _
                                        Me.HotJoyState <> 0)
        Me.lblHotKeyError.Text = String.Empty

        ' If the stored combination did not register (IsRegist is False), the error is shown and
        ' the buttons are swapped so the user can try registering again.
        If Me.HotKey <> Keys.None Then
            Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(Me.HotKey, Me.HotKeyWin)
            If hotKeySetting.IsRegist = False Then
                Me.lblHotKeyError.Text = "ホットキーが他のアプリケーションで既に使用されています。"
                Me.btnHotKeyRegist.Enabled = True
                Me.btnHotKeyUnregist.Enabled = False
            End If
        End If

    End Sub

    Private Sub OneTouchSettingForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Window settings are saved only for these three close reasons. Other reasons, such as
        ' Windows shutting down, close without writing them here.
        Select Case e.CloseReason
            Case CloseReason.None, CloseReason.UserClosing, CloseReason.ApplicationExitCall
                ' メイン画面の表示
                If e.CloseReason = CloseReason.UserClosing Then
                    ' Only a close by the user brings the main window back, and only if that
                    ' window has not been disposed.
                    If Not App.MainForm.IsDisposed Then
                        App.MainForm.Show()
                    End If
                End If

                ' フォームの設定情報を保存
                With App.Settings.OneTouchSettingFormSetting

                    ' In Normal state the live bounds are stored. A maximized or minimized window
                    ' stores RestoreBounds instead, converted to a client size with the
                    ' differences measured in Load. Example: a restore width of 667 with a
                    ' difference of 16 stores ClientWidth 651.
                    If Me.WindowState = FormWindowState.Normal Then
                        .Left = Me.Left
                        .Top = Me.Top
                        .ClientWidth = Me.ClientSize.Width
                        .ClientHeight = Me.ClientSize.Height
                        .WindowState = Me.WindowState
                    Else
                        .Left = Me.RestoreBounds.Left
                        .Top = Me.RestoreBounds.Top
                        .ClientWidth = Me.RestoreBounds.Width - Me.nonClientWidthDiff
                        .ClientHeight = Me.RestoreBounds.Height - Me.nonClientHeightDiff
                        ' Minimized is stored as Normal so the next start does not open minimized;
                        ' Maximized is kept.
                        .WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
                    End If

                    ' Column widths are stored in every state so Load can restore them.
                    .KeyColumnWidth = Me.KeyColumn.Width
                    .CommandColumnWidth = Me.CommandColumn.Width
                    .HotKeyColumnWidth = Me.HotKeyColumn.Width
                End With

                ' 追加した分を反映する
                Call App.Settings.Save()
        End Select

    End Sub

    ''' <summary>
    ''' フォームが表示された場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>ユーザへメッセージを表示します。</remarks>
    Private Sub OneTouchSettingForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown

        ' 初回起動時でない場合、メッセージを表示しない
        If App.FirstRun = False Then
            ' The flag is cleared before the message box, so the introduction appears only while
            ' App.FirstRun is True.
            Exit Sub
        End If

        ' 初回起動フラグを更新する
        App.FirstRun = False

        ' ユーザへ通知するメッセージ情報を作成する
        Dim messageText As String = String.Format("ワンタッチ キーボードでは、キーにコマンドを設定し{0}そのキーを入力してコマンドを実行します。{0}{0}" & _
                                                  "操作の開始はタスク アイコンを右クリックします。{0}{0}" & _
                                                  "操作方法についてわからないことがあれば、{0}[ヘルプ] メニューの [オンライン ヘルプ] を参照してください。", vbCrLf)

        ' ユーザへ通知するメッセージ窓を表示する
        MessageBox.Show(Me, messageText, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

#End Region

#Region " メニュー "
    ''' <summary>
    ''' ワンタッチ設定をインポートします。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub 設定のインポートToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 設定のインポートToolStripMenuItem.Click

        ' Each part of the file is passed on only when the dialog's ImportKey, ImportResident or
        ' ImportOneTouchBar flag is set. A part left as Nothing is skipped by
        ' ImportOneTouchKeyboardSetting.
        Using importDialog As ImportForm = New ImportForm()
            importDialog.KeyItems = Me.KeyItems
            importDialog.KeyboardType = Me.KeyboardType
            If importDialog.ShowDialog(Me) = DialogResult.OK Then
                Dim importOneTouchs As List(Of OneTouchSetting) = Nothing
                If importDialog.ImportKey Then
                    importOneTouchs = importDialog.ImportOneTouchSettings
                End If
                Dim importResidentSettings As List(Of ResidentSetting) = Nothing
                If importDialog.ImportResident Then
                    importResidentSettings = importDialog.ImportResidentSettings
                End If
                Dim importOneTouchBarSettings As List(Of OneTouchBarSetting) = Nothing
                If importDialog.ImportOneTouchBar Then
                    importOneTouchBarSettings = importDialog.ImportOneTouchBarSettings
                End If
                Call Me.ImportOneTouchKeyboardSetting(importDialog.ImportKeyMode, importOneTouchs, importResidentSettings, importOneTouchBarSettings)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Applies the optional parts in order: keys, then resident settings, then one-touch bars. It
    ''' then saves once and clears the selection.
    ''' </summary>
    Private Sub ImportOneTouchKeyboardSetting(ByVal mode As ImportKeyMode, _
                                              ByVal importOneTouchs As List(Of OneTouchSetting), _
                                              ByVal residentSettings As List(Of ResidentSetting), _
                                              ByVal oneTouchBarSettings As List(Of OneTouchBarSetting))

        If importOneTouchs IsNot Nothing Then
            ' An open key editor is cancelled before the key list changes under it.
            CloseOneTouchEditForm(DialogResult.Cancel)
            ImportOneTouchSetting(mode, importOneTouchs)
        End If

        If residentSettings IsNot Nothing Then
            Dim targetTypeName As Type = GetType(ResidentSettingForm)

            Dim formList As List(Of Form) = New List(Of Form)()
            ' Open ResidentSettingForm windows are collected first and closed afterwards, because
            ' closing a form removes it from Application.OpenForms while that collection would be
            ' enumerated.
            For Each openForm As Form In Application.OpenForms
                ' The exact type is compared, so forms of derived types are not matched.
                If openForm.GetType IsNot targetTypeName Then
                    Continue For
                End If

                formList.Add(openForm)
            Next

            For Each closeForm As Form In formList
                closeForm.DialogResult = DialogResult.Cancel
                closeForm.Close()
            Next

            ' Runs after every resident settings window has been closed with Cancel.
            Call ImportResidentSetting(residentSettings)
        End If

        If oneTouchBarSettings IsNot Nothing Then
            ImportOneTouchBarSetting(oneTouchBarSettings)
        End If

        ' 変更をファイルに書き込む
        App.Settings.Save()

        ' 状態を変更する
        Me.lvwOneTouch.SelectedIndices.Clear()
        Me.UpdateOneTouchState()

    End Sub

    ''' <summary>
    ''' Merges imported settings into OneTouchSettings according to mode. The entries to replace are
    ''' collected, their hot keys are released and they are removed. Then fresh copies of the
    ''' imported entries are added, with conflicting hot keys cleared. Last, the list view and a
    ''' visible keyboard are rebuilt.
    ''' </summary>
    Private Sub ImportOneTouchSetting(ByVal mode As ImportKeyMode, ByVal importOneTouchs As List(Of OneTouchSetting))

        ' ワンタッチ設定からプラグインを取得する
        App.PluginManager.SetToOneTouchSettings(importOneTouchs)

        Dim delOneTouchs As List(Of OneTouchSetting) = New List(Of OneTouchSetting)()

        Select Case mode
            ' OneKey looks only at the first imported entry; an existing setting with the same key
            ' is replaced.
            Case ImportKeyMode.OneKey
                ' ワンタッチ キーボードの設定
                Dim findSetting As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                                         Function(p As OneTouchSetting) p.Key = importOneTouchs(0).Key)
                If findSetting IsNot Nothing Then
                    delOneTouchs.Add(findSetting)
                End If

            ' Override replaces existing settings whose keys appear in the import and keeps all
            ' the others.
            Case ImportKeyMode.Override
                ' ワンタッチ キーボードの上書き
                For Each oneTouch As OneTouchSetting In importOneTouchs

                    Dim findSetting As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault( _
                                                             Function(p As OneTouchSetting) p.Key = oneTouch.Key)
                    If findSetting IsNot Nothing Then
                        delOneTouchs.Add(findSetting)
                    End If

                Next

            ' AllChange replaces everything. The settings are first copied into delOneTouchs, so
            ' OneTouchSettings is not modified while it is being enumerated.
            Case ImportKeyMode.AllChange
                ' ワンタッチ キーボードの全てのキー設定を削除対象にする
                For Each oneTouch As OneTouchSetting In Me.OneTouchSettings
                    delOneTouchs.Add(oneTouch)
                Next

        End Select

        ' ホットキー設定の解除
        For Each oneTouch As OneTouchSetting In delOneTouchs
            ' ホットキーの登録解除
            If oneTouch.HotKey <> Keys.None Then
                ' Replaced settings with a key combination release their registration. Those with
                ' alternative triggers have every trigger field reset instead.
                Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
                If hotKeySetting IsNot Nothing Then
                    ' ホットキーの登録解除
                    App.HotkeyManager.Unregister(hotKeySetting)
                End If

            ElseIf oneTouch.IsSpecialHotKey Then
                ' スペシャルホットキーの削除
                oneTouch.HotDoubleKey = Keys.None
                ' Resetting the fields of the replaced object does not touch the imported entries,
                ' which are copied separately below.
                oneTouch.HotSpot = MouseCorner.None
                oneTouch.HotMouseButton = MouseButtons.None
                oneTouch.HotScreenLineMouseWheel = MouseWheelDirection.None
                oneTouch.HotScreenLineMouseButton = MouseButtons.None
                oneTouch.HotScreenLine = ScreenLine.None
                oneTouch.HotJoyNum = 0
                oneTouch.HotJoyPos = 0
                oneTouch.HotJoyState = 0

            End If
        Next

        '' 削除
        For Each oneTouch As OneTouchSetting In delOneTouchs
            ' ワンタッチ設定からワンタッチ キーを削除する
            Me.OneTouchSettings.Remove(oneTouch)
        Next

        '' 設定ファイルの読み込み
        For Each inOneTouch As OneTouchSetting In importOneTouchs
            ' ワンタッチ設定にワンタッチ キーを追加する
            Dim addOneTouch As OneTouchSetting = New OneTouchSetting()
            ' Each import is copied field by field into a new OneTouchSetting, so the imported
            ' objects are not put into the list themselves; CommandSettings is still shared by
            ' reference.
            addOneTouch.Key = inOneTouch.Key
            addOneTouch.HotKey = inOneTouch.HotKey
            addOneTouch.HotKeyWin = inOneTouch.HotKeyWin
            addOneTouch.HotDoubleKey = inOneTouch.HotDoubleKey
            addOneTouch.HotSpot = inOneTouch.HotSpot
            addOneTouch.HotMouseButton = inOneTouch.HotMouseButton
            addOneTouch.HotScreenLineMouseWheel = inOneTouch.HotScreenLineMouseWheel
            addOneTouch.HotScreenLineMouseButton = inOneTouch.HotScreenLineMouseButton
            addOneTouch.HotScreenLine = inOneTouch.HotScreenLine
            addOneTouch.HotJoyNum = inOneTouch.HotJoyNum
            addOneTouch.HotJoyPos = inOneTouch.HotJoyPos
            addOneTouch.HotJoyState = inOneTouch.HotJoyState
            addOneTouch.CommandSettings = inOneTouch.CommandSettings

            If addOneTouch.IsSpecialHotKey Then
                ' An imported alternative trigger is cleared when it equals this form's
                ' window-level trigger or matches one already in OneTouchSettings. That list grows
                ' inside this loop, so when two imported entries share a trigger, the later one
                ' loses it.
                If (Me.HotDoubleKey = addOneTouch.HotDoubleKey AndAlso _
                        Me.HotSpot = addOneTouch.HotSpot AndAlso _
                        Me.HotMouseButton = addOneTouch.HotMouseButton AndAlso _
                        Me.HotScreenLineMouseWheel = addOneTouch.HotScreenLineMouseWheel AndAlso _
                        Me.HotScreenLineMouseButton = addOneTouch.HotScreenLineMouseButton AndAlso _
                        Me.HotScreenLine = addOneTouch.HotScreenLine AndAlso _
                        Me.HotJoyNum = addOneTouch.HotJoyNum AndAlso _
                        Me.HotJoyPos = addOneTouch.HotJoyPos AndAlso _
                        Me.HotJoyState = addOneTouch.HotJoyState) OrElse _
                    Me.OneTouchSettings.FindSpecialHotKey( _
                        addOneTouch.HotDoubleKey, _
                        addOneTouch.HotSpot, _
                        addOneTouch.HotMouseButton, _
                        addOneTouch.HotScreenLineMouseWheel, _
                        addOneTouch.HotScreenLineMouseButton, _
                        addOneTouch.HotScreenLine,
                        addOneTouch.HotJoyNum,
                        addOneTouch.HotJoyPos,
                        addOneTouch.HotJoyState) IsNot Nothing Then

                    addOneTouch.ClearHotKey()

                End If
            ElseIf Nothing <> addOneTouch.HotKey Then
                ' ホットキーが指定されている場合、ホットキーの登録

                ' 既に登録されていないかをチェックする
                Dim hotKeySetting As HotKey = App.HotkeyManager.GetHotKeyByKeys(addOneTouch.HotKey, addOneTouch.HotKeyWin)
                ' Comparing Nothing with a Keys value compares with Keys.None. A combination the
                ' manager already holds is cleared from the import. Otherwise it is cleared if it
                ' equals the window-level HotKey and HotKeyWin, and registered if it does not.
                If hotKeySetting Is Nothing Then

                    ' カスタマイズで追加されたホットキーが
                    If Me.HotKey <> Nothing AndAlso _
                            addOneTouch.HotKey = Me.HotKey AndAlso _
                            addOneTouch.HotKeyWin = Me.HotKeyWin Then
                        addOneTouch.ClearHotKey()
                    Else
                        ' ホットキーの登録
                        App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, addOneTouch.HotKey, addOneTouch.HotKeyWin))
                    End If

                Else
                    ' 登録されていた場合、ホットキー情報を取り除く
                    addOneTouch.ClearHotKey()
                End If
            End If
            '' ワンタッチ キー更新
            Me.OneTouchSettings.Add(addOneTouch)
        Next

        ' 項目を再設定
        Using New UpdateBlock(Me.lvwOneTouch)
            ' The list is rebuilt from the merged settings in the order for the current input
            ' type.
            Me.lvwOneTouch.Items.Clear()
            Dim orderedSettings As IEnumerable(Of OneTouchSetting) = Nothing
            If Me.KeyboardType = KeyboardType.Romaji Then
                orderedSettings = KeyHelper.OrderRomajiKey(Me.OneTouchSettings, Me.KeyItems)
            Else
                orderedSettings = KeyHelper.OrderKanaKey(Me.OneTouchSettings, Me.KeyItems)
            End If

            For Each oneTouch As OneTouchSetting In orderedSettings
                ' 画面上にキーを設定する
                Me.AddOneTouchKey(oneTouch)
            Next
        End Using

        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        If keyboard.Visible Then
            ' A visible keyboard reloads every key from the merged list; a hidden one receives the
            ' list in ShowKeyboard.
            keyboard.EditAllKeySet(Me.OneTouchSettings)
        End If

        ' 読み込んだ分を反映する
        App.Settings.KeyboardSetting.OneTouchSettings = Me.OneTouchSettings

    End Sub

    ''' <summary>
    ''' Replaces the resident settings through the resident plugin manager. A visible keyboard then
    ''' gets the same ChangeKeyboardType refresh used when the input type changes.
    ''' </summary>
    Private Sub ImportResidentSetting(ByVal residentSettings As List(Of ResidentSetting))

        ' 既存の内容を消去する
        App.PluginResidentManager.UpdateAllSettings(residentSettings)

        ' 常駐設定の変更をワンタッチ キーボードに設定する
        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        If keyboard.Visible Then
            keyboard.ChangeKeyboardType()
        End If

    End Sub

    ''' <summary>
    ''' Gives every imported bar its plugins, stores it in App.Settings, creates and shows its
    ''' window, and registers all new bars with OneTouchBarManager.
    ''' </summary>
    Private Sub ImportOneTouchBarSetting(ByVal oneTouchBarSettings As List(Of OneTouchBarSetting))

        ' ガジェット設定からプラグインを取得する
        App.PluginGadgetManager.SetToGadgetSettings(oneTouchBarSettings)

        For Each barSetting As OneTouchBarSetting In oneTouchBarSettings
            Dim settingWindow As OneTouchBar = Nothing

            ' ワンタッチ・バーのサムネイル情報を開放する
            barSetting.Thumbnail.Dispose()
            ' The imported thumbnail image is disposed and the reference cleared before the
            ' setting is stored.
            barSetting.Thumbnail = Nothing

            ' ワンタッチ・バーの状態を設定
            App.Settings.OneTouchBarSettings.Add(barSetting)

            ' ワンタッチ・バーウインドウの作成
            settingWindow = New OneTouchBar()

            ' OneTouchBarSetting <-> OneTouchBar
            barSetting.OneTouchBar = settingWindow

            ' プロパティに設定
            barSetting.Design.ForeColor = barSetting.Design.ForeColor
            ' Each Design colour is assigned to itself, which runs the Design property setters
            ' once more before the setting is attached to the new window.
            barSetting.Design.GadgetForeColor = barSetting.Design.GadgetForeColor
            barSetting.Design.KeyForeColor = barSetting.Design.KeyForeColor
            barSetting.Design.KeyHoverForeColor = barSetting.Design.KeyHoverForeColor
            barSetting.Design.KeyUnsettingForeColor = barSetting.Design.KeyUnsettingForeColor

            ' The setting and its window now refer to each other, and the setting is attached
            ' before Show.
            settingWindow.Setting = barSetting
            settingWindow.Show()

        Next

        ' Bars are registered with OneTouchBarManager only after all of them have been created and
        ' shown.
        For Each barSetting As OneTouchBarSetting In oneTouchBarSettings
            ' ガジェットのアニメーション関連の初期化
            App.OneTouchBarManager.AddOneTouchBar(barSetting.OneTouchBar)
        Next

    End Sub

    Private Sub 設定のエクスポートToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 設定のエクスポートToolStripMenuItem.Click

        ' The dialog receives the live key list and the stored resident and bar settings. Only the
        ' parts whose Export flag is set are passed on; the others stay Nothing.
        Using exportDialog As ExportForm = New ExportForm()
            exportDialog.KeyItems = Me.KeyItems
            exportDialog.KeyboardType = Me.KeyboardType
            exportDialog.OneTouchSettings = Me.OneTouchSettings
            exportDialog.ResidentSettings = App.Settings.ResidentSettings
            exportDialog.OneTouchBarSettings = App.Settings.OneTouchBarSettings

            If exportDialog.ShowDialog(Me) = DialogResult.OK Then
                Dim outputOneTouchSettings As List(Of OneTouchSetting) = Nothing
                Dim outputResidentSettings As List(Of ResidentSetting) = Nothing
                Dim outputOnetouchBarSettings As List(Of OneTouchBarSetting) = Nothing

                If exportDialog.ExportKey Then
                    outputOneTouchSettings = exportDialog.ExportOneTouchSettings
                End If
                If exportDialog.ExportResident Then
                    outputResidentSettings = exportDialog.ExportResidentSettings
                End If
                If exportDialog.ExportOneTouchBar Then
                    outputOnetouchBarSettings = exportDialog.ExportOneTouchBarSettings
                End If

                Call Me.ExportOneTouchKeyboardSettings(exportDialog.Path, _
                                                       outputOneTouchSettings, _
                                                       outputResidentSettings, _
                                                       outputOnetouchBarSettings)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Any exception raised while writing the file is reported in a message box instead of
    ''' propagating to the menu handler.
    ''' </summary>
    Private Sub ExportOneTouchKeyboardSettings(ByVal filePath As String, _
                                               ByVal oneTouchs As List(Of OneTouchSetting), _
                                               ByVal residentSettings As List(Of ResidentSetting), _
                                               ByVal oneTouchBarSettings As List(Of OneTouchBarSetting))

        Try
            ImportAndExportReWriter.ExportSettings(filePath, oneTouchs, residentSettings, oneTouchBarSettings)

        Catch ex As Exception
            Dim message As String = String.Format("設定をエクスポートできませんでした。{0}{0}{1}", vbCrLf, ex.Message)
            MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The Finally block disposes the thumbnails of the exported bar settings (the dialog's
            ' ExportOneTouchBarSettings) after both success and failure.
            If oneTouchBarSettings IsNot Nothing Then
                For Each barSetting As OneTouchBarSetting In oneTouchBarSettings
                    ' 複製したワンタッチ・バーのサムネイルを開放する
                    barSetting.Thumbnail.Dispose()
                    barSetting.Thumbnail = Nothing
                Next
            End If
        End Try

    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ワンタッチキーボードToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ワンタッチキーボードToolStripMenuItem.Click
        ' The foreground window is read at click time and handed to ShowKeyboard.
        ShowKeyboard(GetForegroundWindow())
    End Sub

    ''' <summary>
    ''' The type is set, the UI is rebuilt, and only then is the type written to the settings file.
    ''' </summary>
    Private Sub ローマ字入力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ローマ字入力ToolStripMenuItem.Click

        ' キー種別の変更
        Me.KeyboardType = KeyboardType.Romaji

        ' キーボードの入力タイプを変更する
        Me.ChangeKeyboardType()

        ' 設定ファイルに書き込む
        App.Settings.KeyboardSetting.KeyboardType = Me.KeyboardType
        App.Settings.Save()

    End Sub

    ''' <summary>
    ''' Same order as the Romaji handler: set the type, rebuild, then save.
    ''' </summary>
    Private Sub かな入力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles かな入力ToolStripMenuItem.Click

        ' キー種別の変更
        Me.KeyboardType = KeyboardType.Kana

        ' キーボードの入力タイプを変更する
        Me.ChangeKeyboardType()

        ' 設定ファイルに書き込む
        App.Settings.KeyboardSetting.KeyboardType = Me.KeyboardType
        App.Settings.Save()

    End Sub

    Private Sub プラグインの管理ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles プラグインの管理ToolStripMenuItem.Click
        ' The plugin manager window is shown modeless and brought forward; reuse is left to its
        ' GetInstance.
        Dim managerForm As PluginManagerForm = PluginManagerForm.GetInstance()

        managerForm.Show()
        managerForm.BringToFront()
    End Sub

#Region " ツール "
    ''' <summary>
    ''' The check mark is refreshed each time the Tools menu opens, from whether the startup
    ''' shortcut file exists.
    ''' </summary>
    Private Sub ツールTToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles ツールTToolStripMenuItem.DropDownOpening
        ' メニューのチェック状態を設定する
        Me.スタートアップに登録ToolStripMenuItem.Checked = File.Exists(App.StartupFilePath)
    End Sub

    Private Sub スタートアップに登録ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles スタートアップに登録ToolStripMenuItem.Click
        ' The Checked state set when the menu opened decides the action: checked removes the
        ' shortcut file, unchecked creates it.
        If Me.スタートアップに登録ToolStripMenuItem.Checked Then
            ' ショートカットの削除
            Try
                ' Delete runs only when the file exists, and any exception becomes a message box.
                If File.Exists(App.StartupFilePath) Then File.Delete(App.StartupFilePath)
            Catch ex As Exception
                Dim message As String = String.Format("スタートアップへの登録を解除できませんでした。{0}{0}{1}", vbCrLf, ex.Message)
                MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Else
            ' ショートカットの作成
            Using shortcut As Ralletor.IO.ShortcutFile = New Ralletor.IO.ShortcutFile()
                With shortcut
                    .Description = "ワンタッチでコマンドを実行します。"
                    ' The shortcut points at the running executable and starts it in its own
                    ' folder with a normal window.
                    .TargetPath = Application.ExecutablePath
                    .ShowCommand = Ralletor.IO.SW.NORMAL
                    .WorkingDirectory = Application.StartupPath
                    .Save(App.StartupFilePath)
                End With
            End Using
        End If
    End Sub
#End Region

#Region " ヘルプ "
    Private Sub WebサイトToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WebサイトToolStripMenuItem.Click
        Try
            ' Process.Start opens the address with the shell's default handler, and any exception
            ' results in a short message.
            Process.Start(App.HomePageAddress)
        Catch ex As Exception
            MessageBox.Show("Web サイトを開けませんでした。", Me.Text, MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub コマンドの機能紹介FToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles コマンドの機能紹介FToolStripMenuItem.Click
        Try
            Process.Start(App.FunctionAddress)
        Catch ex As Exception
            MessageBox.Show("コマンドの機能紹介を開けませんでした。", Me.Text, MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub オンラインヘルプToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles オンラインヘルプToolStripMenuItem.Click
        ' ヘルプファイルを開く
        Try
            Process.Start(App.HelpAddress)
        Catch ex As Exception
            MessageBox.Show("オンライン ヘルプを開けませんでした。", Me.Text, MessageBoxButtons.OK)
        End Try
    End Sub
#End Region

#End Region

#Region " キー情報 "
    ''' <summary>
    ''' キーのリストの項目がクリックされたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">マウス イベント</param>
    ''' <remarks></remarks>
    Private Sub lvwOneTouch_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvwOneTouch.ColumnClick

        ' The sort column and direction live in App.Settings, so they survive restarts and Load
        ' uses them again.
        With App.Settings.OneTouchSettingFormSetting

            ' ソートのためのイベントを発生する
            ' 昇順ソート
            If .SortColumnIndex = e.Column Then
                ' Clicking the current sort column toggles it: Descending becomes Ascending, and
                ' any other order becomes Descending. Clicking another column sorts it Ascending,
                ' so a new column goes ascending, then descending, then ascending again.
                If .SortOrder = SortOrder.Descending Then
                    .SortOrder = SortOrder.Ascending
                Else
                    .SortOrder = SortOrder.Descending
                End If
            Else
                ' 別へのソート
                .SortColumnIndex = CType(e.Column, OneTouchColumn)
                .SortOrder = SortOrder.Ascending
            End If

            '' ソートの設定
            Me.lvwOneTouch.ListViewItemSorter = New ListViewOneTouchKeyComparer(.SortColumnIndex, _
                                                                            .SortOrder)
            ' Assigning a new comparer to ListViewItemSorter sorts the items; Refresh then
            ' repaints the header so the sort triangle moves.
            Me.lvwOneTouch.Refresh()

            ' 設定を保存する
            App.Settings.Save()

        End With

    End Sub

    Private Sub lvwOneTouch_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwOneTouch.DrawColumnHeader

        ' 背景　塗りつぶし
        e.DrawBackground()

        ' Header text is inset 5 pixels from the left and 6 from the top, and is cut with an
        ' ellipsis when too wide.
        TextRenderer.DrawText(e.Graphics, _
                              e.Header.Text, _
                              Me.listViewFont, _
                              New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), _
                              SystemColors.ControlText, _
                              TextFormatFlags.EndEllipsis)

        ' ソート用の三角画像を表示する
        If e.ColumnIndex = App.Settings.OneTouchSettingFormSetting.SortColumnIndex Then

            If App.Settings.OneTouchSettingFormSetting.SortOrder = SortOrder.Descending Then
                ' My.Resources builds a new Bitmap on each access, so the mark is disposed after
                ' drawing.
                Using descendingMark As Bitmap = My.Resources.DescendingMark
                    ' The mark is centred horizontally, 1 pixel below the header top. Example: a
                    ' 100 pixel header and an 8 pixel mark give 50 - 4 = 46. Convert.ToInt32
                    ' rounds halves to even, so a value of 46.5 becomes 46.
                    e.Graphics.DrawImage(descendingMark, e.Bounds.Left + System.Convert.ToInt32(e.Bounds.Width / 2 - descendingMark.Width / 2), e.Bounds.Top + 1, descendingMark.Width, descendingMark.Height)
                End Using
            Else
                Using ascendingMark As Bitmap = My.Resources.AscendingMark
                    e.Graphics.DrawImage(ascendingMark, e.Bounds.Left + System.Convert.ToInt32(e.Bounds.Width / 2 - ascendingMark.Width / 2), e.Bounds.Top + 1, ascendingMark.Width, ascendingMark.Height)
                End Using
            End If

        End If

    End Sub

    Private Sub lvwOneTouch_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwOneTouch.DrawSubItem

        ' Events with no row index are ignored.
        If e.ItemIndex = -1 Then
            Exit Sub
        End If

        Dim targetListView As ListView = DirectCast(sender, ListView)

        ' The whole row (background, key, commands and hot key) is painted when the key column's
        ' event arrives. Events for the other columns draw nothing here.
        If e.ColumnIndex = OneTouchColumn.Key Then
            Dim oneTouch As OneTouchSetting = DirectCast(Me.lvwOneTouch.Items(e.ItemIndex).Tag, OneTouchSetting)
            ' A row without a tagged setting is left unpainted.
            If oneTouch Is Nothing Then
                Exit Sub
            End If

            ' 背景の描画
            Me.DrawBackground(targetListView, e)

            ' キーの描画
            Me.DrawSubItemKey(targetListView, e, oneTouch)

            ' コマンドの描画
            Me.DrawSubItemCommand(targetListView, e, oneTouch)

            ' ホットキーの描画
            Me.DrawSubItemHotKey(targetListView, e, oneTouch)

        End If

    End Sub

    ''' <summary>
    ''' 背景を描画します
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DrawBackground(ByVal sender As ListView, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs)

        ' The band starts at x = 4 and spans the three column widths minus 4, covering the whole
        ' row height.
        Dim rect As Rectangle = New Rectangle(4, e.Bounds.Y, _
                                              Me.KeyColumn.Width + Me.CommandColumn.Width + Me.HotKeyColumn.Width - 4, _
                                              e.Bounds.Height)

        ' Selected rows are filled with the highlight colour; unselected rows are left unfilled.
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using bru As SolidBrush = New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(bru, rect)
            End Using
        End If

        ' The dotted focus frame is drawn only while the list has focus and this row is the
        ' focused item.
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using dotPen As Pen = New Pen(Color.Black)
                dotPen.DashStyle = Drawing2D.DashStyle.Dot
                ' Shrunk by one pixel because DrawRectangle outlines width + 1 by height + 1
                ' pixels; without it the right and bottom edges would land outside the band.
                rect = New Rectangle(rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
                e.Graphics.DrawRectangle(dotPen, rect)
            End Using

        End If

    End Sub

    ''' <summary>
    ''' ワンタッチ キーを描画します
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="oneTouch"></param>
    ''' <remarks></remarks>
    Private Sub DrawSubItemKey(ByVal sender As ListView, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs, ByVal oneTouch As OneTouchSetting)

        ' The key text runs from x = 4 to the key column's right edge, 3 pixels below the top of
        ' the row.
        Dim rect As New Rectangle(4, e.Bounds.Y + 3, KeyColumn.Width - 4, e.Bounds.Height - 3)

        ' キーの表示
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, Me.listViewFont, rect, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, Me.listViewFont, rect, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    ''' <summary>
    ''' コマンドを描画します
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="oneTouch"></param>
    ''' <remarks></remarks>
    Private Sub DrawSubItemCommand(ByVal sender As ListView, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs, ByVal oneTouch As OneTouchSetting)

        ' 追加するアイコンの個数をカウントする
        Dim i As Integer = 0
        ' Width of the icon strip: the first icon is 16 pixels wide, and each further one adds 18
        ' (16 plus a 2 pixel gap). Example: 3 commands give 16 + 2 * 18 = 52, which is then capped
        ' at the command column width.
        Dim drawIconsWidth As Integer = 16 + (oneTouch.CommandSettings.Count - 1) * 18

        drawIconsWidth = Math.Min(drawIconsWidth, Me.CommandColumn.Width)
        ' For one or more commands the width is at least 16, so 0 here means the command column
        ' has been dragged to zero width, and a key without commands gives -2. Nothing is drawn
        ' then, not even the text.
        If drawIconsWidth <= 0 Then Return

        ' Icons are drawn into an off-screen 32-bit ARGB bitmap of the capped width, which clips
        ' anything beyond it. The bitmap is then drawn once at the left edge of the command
        ' column.
        Using bmp As Bitmap = New Bitmap(drawIconsWidth, 16, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = System.Drawing.Graphics.FromImage(bmp)

                For i = 0 To oneTouch.CommandSettings.Count - 1
                    Dim cmdSetting As CommandSetting = oneTouch.CommandSettings(i)
                    ' Empty or disabled commands, and commands without an image, leave an empty 18
                    ' pixel slot, because positions come from i rather than from a count of drawn
                    ' icons.
                    If cmdSetting Is Nothing OrElse cmdSetting.Enabled = False Then
                        Continue For
                    End If

                    ' コマンドに設定されているアイコンの取得（コマンドから直接アイコンをもらうように変更）
                    If cmdSetting.Command.Image(cmdSetting.Parameter) Is Nothing Then
                        Continue For
                    End If

                    ' コマンドのアイコンを描画
                    g.DrawImage(cmdSetting.Command.Image(cmdSetting.Parameter), New Rectangle(i * 18, 0, 16, 16))
                Next

            End Using
            e.Graphics.DrawImage(bmp, New Rectangle(Me.KeyColumn.Width, e.Bounds.Y + 1, drawIconsWidth, 16))
        End Using

        ' After the loop, i equals CommandSettings.Count, because a VB For variable ends one past
        ' its last value. The text therefore starts after the last slot; for example, 3 commands
        ' put it at KeyColumn.Width + 55.
        Dim drawX As Integer = Me.KeyColumn.Width + (i * 18 + 1)
        ' The text area shrinks by the same amount, 18 pixels per command plus 1.
        Dim rect As Rectangle = New Rectangle(drawX, e.Bounds.Y + 3, Me.CommandColumn.Width - (i * 18 + 1), e.Bounds.Height - 3)

        ' コマンドの表示
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, rect, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, rect, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    ''' <summary>
    ''' ホットキーを描画します
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="oneTouch"></param>
    ''' <remarks></remarks>
    Private Sub DrawSubItemHotKey(ByVal sender As ListView, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs, ByVal oneTouch As OneTouchSetting)

        ' The hot key text starts 4 pixels after the key and command columns.
        Dim rect As New Rectangle(Me.KeyColumn.Width + Me.CommandColumn.Width + 4, e.Bounds.Y + 3, Me.HotKeyColumn.Width - 4, e.Bounds.Height - 3)

        ' ホットキーの表示
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(2).Text, Me.listViewFont, rect, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            ' Unselected rows use the cell's ForeColor, which SetOneTouchToListViewItem sets to
            ' red when the hot key failed to register.
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(2).Text, Me.listViewFont, rect, e.Item.SubItems(2).ForeColor, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    ''' <summary>
    ''' リストの項目を選択中キーが押されたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">キー イベント</param>
    ''' <remarks></remarks>
    Private Sub lvwOneTouch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvwOneTouch.KeyDown

        ' キーデータが存在するか
        If e.KeyCode = Keys.Delete AndAlso Me.lvwOneTouch.SelectedIndices.Count > 0 Then
            ' ワンタッチ キーの削除
            Call Me.DeleteOneTouchKey()
        End If

    End Sub

    Private Sub lvwOneTouch_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvwOneTouch.MouseDoubleClick

        ' Only a left double-click with a selection opens the editor, and it edits the first
        ' selected index.
        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If

        ' リスト選択時であるとき以外は処理を行わない
        If lvwOneTouch.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        Call ShowEditOneTouchKeyForm(lvwOneTouch.SelectedIndices(0))

    End Sub

    Private Sub lvwOneTouch_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwOneTouch.SelectedIndexChanged
        ' ワンタッチ設定の状態を設定する
        UpdateOneTouchState()
    End Sub
#End Region

#Region " ボタン "
    Private Sub btnShortcut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShortcut.Click
        ' Uses the first selected index; UpdateOneTouchState enables the button only while
        ' something is selected.
        ShowShortcutCreateForm(lvwOneTouch.SelectedIndices(0))
    End Sub

    Private Sub btnKeyAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKeyAdd.Click
        ShowAddOneTouchKeyForm()
    End Sub

    Private Sub btnKeyEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKeyEdit.Click
        ShowEditOneTouchKeyForm(lvwOneTouch.SelectedIndices(0))
    End Sub

    Private Sub btnKeyDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKeyDelete.Click
        DeleteOneTouchKey()
        ' After deletion a neighbouring row is normally selected again, which keeps the button
        ' enabled, so focus returns to it for repeated deletes.
        If Me.btnKeyDelete.Enabled Then
            Me.btnKeyDelete.Focus()
        End If
    End Sub

#End Region

#Region " ホットキー "
    Private Sub cmbHotKey_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbHotKey.TextChanged
        ' When every trigger is empty there is nothing to register, so the button is disabled.
        If Me.cmbHotKey.HotKey = Keys.None AndAlso Me.cmbHotKey.HotKeyWin = False AndAlso _
                Me.cmbHotKey.HotDoubleKey = Keys.None AndAlso _
                Me.cmbHotKey.HotSpot = MouseCorner.None AndAlso _
                Me.cmbHotKey.HotMouseButton = MouseButtons.None AndAlso _
                Me.cmbHotKey.HotScreenLineMouseWheel = MouseWheelDirection.None AndAlso _
                Me.cmbHotKey.HotScreenLineMouseButton = MouseButtons.None AndAlso
                Me.cmbHotKey.HotScreenLine = ScreenLine.None AndAlso _
                Me.cmbHotKey.HotJoyNum = 0 AndAlso _
                Me.cmbHotKey.HotJoyPos = 0 AndAlso _
                Me.cmbHotKey.HotJoyState = 0 Then

            Me.btnHotKeyRegist.Enabled = False
            Return
        End If
        ' Otherwise Register is enabled when any value differs from the stored properties;
        ' entering the combination that is already saved leaves it disabled.
        Me.btnHotKeyRegist.Enabled = (cmbHotKey.HotKey <> HotKey OrElse _
                                      cmbHotKey.HotKeyWin <> HotKeyWin OrElse _
                                      cmbHotKey.HotDoubleKey <> HotDoubleKey OrElse _
                                      cmbHotKey.HotSpot <> HotSpot OrElse _
                                      cmbHotKey.HotMouseButton <> HotMouseButton OrElse _
                                      cmbHotKey.HotScreenLineMouseWheel <> HotScreenLineMouseWheel OrElse _
                                      cmbHotKey.HotScreenLineMouseButton <> HotScreenLineMouseButton OrElse _
                                      cmbHotKey.HotScreenLine <> HotScreenLine OrElse _
                                      cmbHotKey.HotJoyNum <> HotJoyNum OrElse _
                                      cmbHotKey.HotJoyPos <> HotJoyPos OrElse _
                                      cmbHotKey.HotJoyState <> HotJoyState)
    End Sub

    Private Sub btnHotKeyRegist_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHotKeyRegist.Click

        ' ホットキーのエラーチェックを行う
        Dim message As String = Me.ValidateHotKeyMessage()
        ' Validation runs first. A non-empty message is shown and the method stops, so the old hot
        ' key stays registered.
        Me.lblHotKeyError.Text = message
        If message <> String.Empty Then
            Exit Sub
        End If

        ' 現在セットされているHotKeyを解除する
        If Me.HotKey <> Keys.None Then
            ' The old registration is released before the new one is registered.
            App.HotkeyManager.Unregister(App.HotkeyManager.GetHotKeyByKeys(Me.HotKey, Me.HotKeyWin))
        End If

        ' Only a key combination is registered here; alternative triggers are just stored below.
        If cmbHotKey.HotKey <> Keys.None Then
            ' 全く新しいHotKeyを登録する
            Dim newHotKey As HotKey = New HotKey(App.HotkeyHandle, cmbHotKey.HotKey, cmbHotKey.HotKeyWin)
            App.HotkeyManager.Register(newHotKey)
        End If

        ' ボタンの状態設定
        Me.btnHotKeyRegist.Enabled = False
        Me.btnHotKeyUnregist.Enabled = True

        ' HotKeyを入力した値に変更
        Me.HotKey = cmbHotKey.HotKey
        Me.HotKeyWin = cmbHotKey.HotKeyWin
        Me.HotDoubleKey = cmbHotKey.HotDoubleKey
        Me.HotSpot = cmbHotKey.HotSpot
        Me.HotMouseButton = cmbHotKey.HotMouseButton
        Me.HotScreenLineMouseWheel = cmbHotKey.HotScreenLineMouseWheel
        Me.HotScreenLineMouseButton = cmbHotKey.HotScreenLineMouseButton
        Me.HotScreenLine = cmbHotKey.HotScreenLine
        Me.HotJoyNum = cmbHotKey.HotJoyNum
        Me.HotJoyPos = cmbHotKey.HotJoyPos
        Me.HotJoyState = cmbHotKey.HotJoyState

        ' 設定ファイルに書き込む
        App.Settings.KeyboardSetting.HotKey = Me.HotKey
        ' All values are written to App.Settings.KeyboardSetting and saved in one call.
        App.Settings.KeyboardSetting.HotKeyWin = Me.HotKeyWin
        App.Settings.KeyboardSetting.HotDoubleKey = Me.HotDoubleKey
        App.Settings.KeyboardSetting.HotSpot = Me.HotSpot
        App.Settings.KeyboardSetting.HotMouseButton = Me.HotMouseButton
        App.Settings.KeyboardSetting.HotScreenLineMouseWheel = Me.HotScreenLineMouseWheel
        App.Settings.KeyboardSetting.HotScreenLineMouseButton = Me.HotScreenLineMouseButton
        App.Settings.KeyboardSetting.HotScreenLine = Me.HotScreenLine
        App.Settings.KeyboardSetting.HotJoyNum = Me.HotJoyNum
        App.Settings.KeyboardSetting.HotJoyPos = Me.HotJoyPos
        App.Settings.KeyboardSetting.HotJoyState = Me.HotJoyState
        App.Settings.Save()

    End Sub

    Private Sub btnHotKeyUnregist_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHotKeyUnregist.Click

        ' ホットキーのエラー表示を消す
        Me.lblHotKeyError.Text = String.Empty
        ' The combo is cleared and its text emptied. The TextChanged handler then finds no trigger
        ' and keeps Register disabled.
        Me.cmbHotKey.ClearHotKey()
        Me.cmbHotKey.Text = String.Empty

        ' HOTKEYを解除
        Dim hotKeyIndex As HotKey = App.HotkeyManager.GetHotKeyByKeys(Me.HotKey, Me.HotKeyWin)
        ' The registration is found with the stored values before they are reset below, and it is
        ' unregistered only if it exists.
        If hotKeyIndex IsNot Nothing Then
            App.HotkeyManager.Unregister(hotKeyIndex)
        End If

        ' ボタン状態の設定
        Me.btnHotKeyRegist.Enabled = False
        Me.btnHotKeyUnregist.Enabled = False

        ' HotKeyを変更
        Me.HotKey = Nothing
        ' Nothing assigned to a Keys property is Keys.None, the value the rest of the form treats
        ' as unset.
        Me.HotKeyWin = False
        Me.HotDoubleKey = Nothing
        Me.HotSpot = MouseCorner.None
        Me.HotMouseButton = MouseButtons.None
        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
        Me.HotScreenLineMouseButton = MouseButtons.None
        Me.HotScreenLine = ScreenLine.None
        Me.HotJoyNum = 0
        Me.HotJoyPos = 0
        Me.HotJoyState = 0

        ' 設定ファイルに書き込む
        App.Settings.KeyboardSetting.HotKey = Me.HotKey
        App.Settings.KeyboardSetting.HotKeyWin = Me.HotKeyWin
        App.Settings.KeyboardSetting.HotDoubleKey = Me.HotDoubleKey
        App.Settings.KeyboardSetting.HotSpot = Me.HotSpot
        App.Settings.KeyboardSetting.HotMouseButton = Me.HotMouseButton
        App.Settings.KeyboardSetting.HotScreenLineMouseWheel = Me.HotScreenLineMouseWheel
        App.Settings.KeyboardSetting.HotScreenLineMouseButton = Me.HotScreenLineMouseButton
        App.Settings.KeyboardSetting.HotScreenLine = Me.HotScreenLine
        App.Settings.KeyboardSetting.HotJoyNum = Me.HotJoyNum
        App.Settings.KeyboardSetting.HotJoyPos = Me.HotJoyPos
        App.Settings.KeyboardSetting.HotJoyState = Me.HotJoyState
        App.Settings.Save()

    End Sub
#End Region

#Region " フッター "
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Releases the font created in Load; this handler is attached in the constructor.
    ''' </summary>
    Private Sub OneTouchSettingForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' 描画用フォントを開放する
        If Me.listViewFont IsNot Nothing Then Me.listViewFont.Dispose()
    End Sub

End Class
