' A four-page import wizard dialog that reads a saved keyboard settings file and lets the user
' choose which one-touch keys, resident plugin settings and one-touch bars to take from it. The
' Prev and Next handlers move currentPage through 0 to 3 and show one panel at a time, checking
' the current page before moving on. Leaving page 0 runs LoadImportSetting, which reads the file
' and fills three check-box lists whose item Tags hold the setting objects. The three lists are
' owner drawn with one shared 9-point font. OK copies the checked Tags into the read-only Import*
' properties and sets DialogResult, so callers read those properties after the dialog closes;
' KeyItems and KeyboardType are read during Load and must be set before the form is shown.
Imports System.Runtime.InteropServices
Imports Ralletor.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Public Partial Class ImportForm
  ''' <summary>
  ''' Assigned in ImportForm_Load as a 9-point font of the one-touch list's font family; every
  ''' header and cell text in the three owner-drawn lists is drawn with it.
  ''' </summary>
  Private listViewFont As Font
  ''' <summary>
  ''' Path last passed to LoadImportSetting. It is compared with the text box so that going back to
  ''' page 0 and pressing Next again with the same path keeps the loaded lists and the user's check
  ''' marks instead of rebuilding them.
  ''' </summary>
  Private importPath As String
  ''' <summary>
  ''' Result of reading the import file; Nothing after a failed read, and btnNext_Click then stays
  ''' on page 0.
  ''' </summary>
  Private importSetting As ImportAndExportValue
  ''' <summary>
  ''' Zero-based wizard page, 0 to 3; set only by the Show*Control methods and read by the Prev/Next
  ''' handlers and the page counter in the heading.
  ''' </summary>
  Private currentPage As Integer

  ''' <summary>
  ''' Key list from the caller, used to order the imported keys, to look up key names and to fill
  ''' the destination key combo box.
  ''' </summary>
  Public Property KeyItems As List(Of KeyItem)
  ''' <summary>
  ''' Chooses romaji or kana ordering of keys and the way key and hot key names are rendered.
  ''' </summary>
  Public Property KeyboardType As KeyboardType

  ''' <summary>
  ''' ワンタッチ キーをインポートする場合には true
  ''' </summary>
  Public ReadOnly Property ImportKey As Boolean

  ''' <summary>
  ''' キーのインポート モード
  ''' </summary>
  Public ReadOnly Property ImportKeyMode As ImportKeyMode

  ''' <summary>
  ''' インポートするワンタッチ キー情報
  ''' </summary>
  Public ReadOnly Property ImportOneTouchSettings As List(Of OneTouchSetting)

  ''' <summary>
  ''' 常駐プラグインをインポートする場合には true
  ''' </summary>
  Public ReadOnly Property ImportResident As Boolean

  ''' <summary>
  ''' インポートする常駐プラグイン設定
  ''' </summary>
  Public ReadOnly Property ImportResidentSettings As List(Of ResidentSetting)

  ''' <summary>
  ''' ワンタッチ バーをインポートする場合には true
  ''' </summary>
  Public ReadOnly Property ImportOneTouchBar As Boolean

  ''' <summary>
  ''' インポートするワンタッチ バー
  ''' </summary>
  Public ReadOnly Property ImportOneTouchBarSettings As List(Of OneTouchBarSetting)

  Public Property Path As String

  ''' <summary>
  ''' インポートする設定の最終確認を行う
  ''' </summary>
  Private Function ValidateFinal() As String
    ' Joins the bar check and the item-count check; each returns an empty string when fine, so an
    ' empty result means OK. With all three section boxes unchecked the bar check returns nothing
    ' and only the item-count line appears.
    Dim sb As New System.Text.StringBuilder
    sb.Append(ValidateImportBar)
    sb.Append(ValidateImportItem)
    Return sb.ToString
  End Function

  ''' <summary>
  ''' パスの入力を確認する
  ''' </summary>
  Private Function ValidatePath() As String
    ' Returns an empty string when the text is non-empty and names an existing file, otherwise a
    ' single bullet line; AppendLine ends each message with a newline, and callers only compare
    ' the result with String.Empty.
    Dim errorMessage As New System.Text.StringBuilder

    If txtPath.Text = String.Empty Then
      errorMessage.AppendLine("・パスを入力します。")
    Else
      If Not System.IO.File.Exists(txtPath.Text) Then
        errorMessage.AppendLine("・パスに存在するファイルを入力します。")
      End If
    End If

    Return errorMessage.ToString
  End Function

  ''' <summary>
  ''' ワンタッチ キーの情報を確認する
  ''' </summary>
  Private Function ValidateImportKey() As String
    ' When keys are not being imported there is nothing to check on this page.
    If Not chkImportKey.Checked Then
      Return String.Empty
    End If

    Dim errorMessage As New System.Text.StringBuilder

    ' Select Case True runs the branch of the first radio button that is checked; only the one-key
    ' mode has a rule.
    Select Case True
      Case rbtOneKey.Checked
        ' The count stops at 2 because only none, one or more than one matters. With five keys
        ' checked the loop ends after the second, cnt is 2 and the "select only one" line is
        ' added.
        Dim cnt As Integer = 0
        For Each lvi As ListViewItem In lvwOneTouch.Items
          If lvi.Checked Then
            cnt += 1
            If cnt >= 2 Then
              Exit For
            End If
          End If
        Next
        If cnt = 0 Then
          errorMessage.AppendLine("・インポートするワンタッチ キーを一つ選択します。")
        End If
        If cnt >= 2 Then
          errorMessage.AppendLine("・インポートするワンタッチ キーを一つだけ選択します。")
        End If

      ' Override and change-all modes accept any number of checked keys, including none.
      Case rbtOverride.Checked

      Case rbtAllChange.Checked

    End Select

    Return errorMessage.ToString
  End Function

  ''' <summary>
  ''' インポートするキーを確認する
  ''' </summary>
  Private Function ValidateImportItem() As String
    Dim errorMessage As New System.Text.StringBuilder
    Dim cnt As Integer

    ' The resident and bar boxes count only while enabled, because LoadImportSetting disables them
    ' when the file lacks that section; the key box is counted by Checked alone, and
    ' LoadImportSetting also unchecks it when keys are absent. cnt only serves as a 0 or 1 flag.
    If chkImportKey.Checked OrElse (chkImportResident.Enabled AndAlso chkImportResident.Checked) _
        OrElse (chkImportBar.Enabled AndAlso chkImportBar.Checked) Then
      cnt = 1
    Else
      cnt = 0
    End If

    If cnt = 0 Then
      errorMessage.AppendLine("・インポートする項目を一つ以上選択します。")
    End If

    Return errorMessage.ToString
  End Function

  ''' <summary>
  ''' インポートする常駐プラグイン設定を確認する
  ''' </summary>
  Private Function ValidateImportResident() As String
    If Not chkImportResident.Checked Then
      Return String.Empty
    End If

    Dim errorMessage As New System.Text.StringBuilder
    ' Stops at the first checked item, since one is enough; an empty list therefore yields the
    ' error line.
    Dim flg As Boolean = False
    For Each lvi As ListViewItem In lvwResident.Items
      If lvi.Checked Then
        flg = True
        Exit For
      End If
    Next
    If Not flg Then
      errorMessage.AppendLine("・インポートする常駐プラグイン設定を一つ以上選択します。")
    End If

    Return errorMessage.ToString
  End Function

  ''' <summary>
  ''' インポートするワンタッチ バーを確認する
  ''' </summary>
  Private Function ValidateImportBar() As String
    If Not chkImportBar.Checked Then
      Return String.Empty
    End If

    Dim errorMessage As New System.Text.StringBuilder
    ' Same one-is-enough scan as the resident check, over the bar list.
    Dim flg As Boolean = False
    For Each lvi As ListViewItem In lvwBar.Items
      If lvi.Checked Then
        flg = True
        Exit For
      End If
    Next
    If Not flg Then
      errorMessage.AppendLine("・インポートするワンタッチバーを一つ以上選択します。")
    End If

    Return errorMessage.ToString
  End Function

  ''' <summary>
  ''' メイン メッセージの設定
  ''' </summary>
  Private Sub SetMainMassege()
    ' Shows currentPage plus one out of four, so page 2 displays "(3 / 4)".
    Me.lblMainMessage.Text = String.Format _
        ("ワンタッチ キーボードの設定をインポートします。 ({0} / 4)", currentPage + 1)
  End Sub

  ''' <summary>
  ''' インポート ファイルの設定画面を表示する
  ''' </summary>
  Private Sub ShowImportFileControl()
    ' Each Show*Control method shows its own panel, hides the other three, sets the buttons for
    ' its position and records currentPage. Page 0 has no previous page, and OK stays disabled
    ' until the last page.
    pnlImportFile.Show()
    pnlImportKey.Hide()
    pnlImportResident.Hide()
    pnlImportBar.Hide()

    btnPrev.Enabled = False
    btnNext.Enabled = True
    btnOK.Enabled = False

    Me.currentPage = 0

    SetMainMassege()
  End Sub
  ''' <summary>
  ''' インポートするワンタッチ キーの設定画面を表示する
  ''' </summary>
  Private Sub ShowImportKeyControl()
    ' Middle page: both Prev and Next are available, and OK is disabled so the final step is
    ' reached only through Next.
    pnlImportFile.Hide()
    pnlImportKey.Show()
    pnlImportResident.Hide()
    pnlImportBar.Hide()

    btnOK.Enabled = False
    btnPrev.Enabled = True
    btnNext.Enabled = True

    Me.currentPage = 1

    SetMainMassege()
  End Sub
  ''' <summary>
  ''' インポートする常駐プラグイン設定の設定画面を表示する
  ''' </summary>
  Private Sub ShowImportResidentControl()
    pnlImportFile.Hide()
    pnlImportKey.Hide()
    pnlImportResident.Show()
    pnlImportBar.Hide()

    btnOK.Enabled = False
    btnPrev.Enabled = True
    btnNext.Enabled = True

    Me.currentPage = 2

    SetMainMassege()
  End Sub

  ''' <summary>
  ''' インポートするワンタッチ バーの設定画面を表示する
  ''' </summary>
  Private Sub ShowImportBarControl()
    pnlImportFile.Hide()
    pnlImportKey.Hide()
    pnlImportResident.Hide()
    pnlImportBar.Show()

    ' The only page that enables OK, so btnOK_Click runs only after the key and resident pages
    ' were passed with Next; Next is disabled because btnNext_Click has no case for page 3.
    btnOK.Enabled = True
    btnPrev.Enabled = True
    btnNext.Enabled = False

    Me.currentPage = 3

    SetMainMassege()
  End Sub

  ''' <summary>
  ''' ワンタッチ キーをすべて選択した状態にする
  ''' </summary>
  Private Sub AllChackImportKey()
    ' Checks every key item; used after the list is filled, so all keys start selected, and by the
    ' select-all button.
    For Each lvi As ListViewItem In lvwOneTouch.Items
      lvi.Checked = True
    Next
  End Sub

  ''' <summary>
  ''' ワンタッチ キーをすべて選択を解除した状態にする
  ''' </summary>
  Private Sub AllChackoutImportKey()
    ' Clears every key check mark; used by the clear-all button.
    For Each lvi As ListViewItem In lvwOneTouch.Items
      lvi.Checked = False
    Next
  End Sub

  ''' <summary>
  ''' 常駐プラグイン設定をすべて選択した状態にする
  ''' </summary>
  Private Sub AllChackImportResident()
    ' Checks every resident item; called after loading and by the resident select-all button.
    For Each lvi As ListViewItem In lvwResident.Items
      lvi.Checked = True
    Next
  End Sub

  ''' <summary>
  ''' 常駐プラグイン設定をすべて選択を解除した状態にする
  ''' </summary>
  Private Sub AllChackoutImportResident()
    ' Clears every resident check mark.
    For Each lvi As ListViewItem In lvwResident.Items
      lvi.Checked = False
    Next
  End Sub

  ''' <summary>
  ''' ワンタッチ バーをすべて選択した状態にする
  ''' </summary>
  Private Sub AllChackImportBar()
    ' Checks every bar item; called after loading and by the bar select-all button.
    For Each lvi As ListViewItem In lvwBar.Items
      lvi.Checked = True
    Next
  End Sub

  ''' <summary>
  ''' ワンタッチ バーをすべて選択を解除した状態にする
  ''' </summary>
  Private Sub AllChackoutImportBar()
    ' Clears every bar check mark.
    For Each lvi As ListViewItem In lvwBar.Items
      lvi.Checked = False
    Next
  End Sub

  ''' <summary>
  ''' ワンタッチキーの状態を更新する
  ''' </summary>
  Private Sub UpdateOneTouchKeyState()
    ' Copies the key-import box state into each dependent control, so unchecking it greys out the
    ' whole key page below the box.
    lblImportKey.Enabled = chkImportKey.Checked
    btnAllCheck.Enabled = chkImportKey.Checked
    btnAllCheckout.Enabled = chkImportKey.Checked
    lvwOneTouch.Enabled = chkImportKey.Checked
    lblDestImport.Enabled = chkImportKey.Checked
    rbtOneKey.Enabled = chkImportKey.Checked
    cmbImportKey.Enabled = chkImportKey.Checked
    ' The combo box was just enabled together with the others; UpdateOneKeyState then narrows that
    ' so it is enabled only when one-key mode is also chosen. Calling it before the line above
    ' would have its result overwritten.
    If cmbImportKey.Enabled Then
      UpdateOneKeyState()
    End If
    rbtOverride.Enabled = chkImportKey.Checked
    rbtAllChange.Enabled = chkImportKey.Checked
  End Sub

  ''' <summary>
  ''' 指定のキーの状態を更新する
  ''' </summary>
  Private Sub UpdateOneKeyState()
    ' The destination combo box matters only in one-key mode. It is also called when that radio
    ' button changes, which can only happen while key import is on, since the radio buttons are
    ' disabled otherwise.
    cmbImportKey.Enabled = rbtOneKey.Checked
  End Sub

  ''' <summary>
  ''' 常駐プラグインの状態を更新する
  ''' </summary>
  Private Sub UpdateResidentState()
    ' Enables or greys out the resident list and its buttons to follow the resident-import box.
    lblImportResident.Enabled = chkImportResident.Checked
    lvwResident.Enabled = chkImportResident.Checked
    btnAllCheckResident.Enabled = chkImportResident.Checked
    btnAllCheckoutResident.Enabled = chkImportResident.Checked
  End Sub

  ''' <summary>
  ''' ワンタッチ バーの状態を更新する
  ''' </summary>
  Private Sub UpdateBarState()
    ' Also disables the preview picture, and picBarPreview_Paint draws nothing while it is
    ' disabled.
    lblImportBar.Enabled = chkImportBar.Checked
    lvwBar.Enabled = chkImportBar.Checked
    btnAllCheckBar.Enabled = chkImportBar.Checked
    btnAllCheckoutBar.Enabled = chkImportBar.Checked
    picBarPreview.Enabled = chkImportBar.Checked
  End Sub

  ''' <summary>
  ''' インポート ファイルから設定を読み込み、インポート可能な状態にする
  ''' </summary>
  Private Sub LoadImportSetting()
    ' Rebuild only when the path changed since the last load; the path is recorded before reading,
    ' so the comparison uses the last attempted path whether or not that read succeeded.
    If importPath = txtPath.Text Then
      Exit Sub
    End If

    importPath = txtPath.Text

    ' A file that cannot be read as a settings file gives Nothing; the message is shown and
    ' btnNext_Click stays on page 0.
    importSetting = ImportAndExportReWriter.ImportSetting(txtPath.Text)
    If importSetting Is Nothing Then
      Me.lblError.Text = "パスにはワンタッチ キーボードの設定ファイルを指定します。"
      Exit Sub
    End If

    ' Runs before the lists are filled; building the key rows afterwards asks
    ' App.PluginManager.GetCommandText for each command's caption.
    App.PluginManager.SetToOneTouchSettings(importSetting.OneTouchSettings)

    ' Each of the three sections follows the same pattern: when the file lacks it, the box is
    ' unchecked and disabled, its controls are hidden and a "nothing to import" label is shown
    ' instead.
    If importSetting.OneTouchSettings Is Nothing Then
      chkImportKey.Checked = False
      chkImportKey.Enabled = False
      lvwOneTouch.Items.Clear()
      lblImportNothingKey.Show()
      lblImportKey.Hide()
      btnAllCheck.Hide()
      btnAllCheckout.Hide()
      lvwOneTouch.Hide()
      lblDestImport.Hide()
      cmbImportKey.Hide()
      rbtOneKey.Hide()
      rbtOverride.Hide()
      rbtAllChange.Hide()
    Else
      ' Setting Checked raises CheckedChanged only if the value actually changes, which then
      ' refreshes the enabled state of the dependent controls.
      chkImportKey.Checked = True
      chkImportKey.Enabled = True
      lblImportNothingKey.Hide()
      lblImportKey.Show()
      btnAllCheck.Show()
      btnAllCheckout.Show()
      lvwOneTouch.Show()
      lblDestImport.Show()
      cmbImportKey.Show()
      rbtOneKey.Show()
      rbtOverride.Show()
      rbtAllChange.Show()

      ' The clear-and-refill is wrapped in an UpdateBlock on the list, released at End Using even
      ' if filling throws.
      Using update = New UpdateBlock(Me.lvwOneTouch)
        lvwOneTouch.Items.Clear()

        Dim otss As IEnumerable(Of OneTouchSetting) = Nothing
        ' The imported keys are ordered by the keyboard layout in use, relative to KeyItems.
        If KeyboardType = KeyboardType.Romaji Then
          otss = KeyHelper.OrderRomajiKey(importSetting.OneTouchSettings, KeyItems)
        Else
          otss = KeyHelper.OrderKanaKey(importSetting.OneTouchSettings, KeyItems)
        End If

        For Each ots In otss
          AddOneTouchKey(ots)
        Next
      End Using

      ' Every imported key starts checked; the user clears the ones not wanted.
      AllChackImportKey()

      ' The empty Then branch keeps a mode the user already picked, for example when loading a
      ' second file; only when no radio button is checked is change-all made the default.
      If rbtOneKey.Checked OrElse rbtOverride.Checked OrElse rbtAllChange.Checked Then
      Else
        rbtAllChange.Checked = True
      End If
    End If

    If importSetting.ResidentSettings Is Nothing Then
      chkImportResident.Checked = False
      chkImportResident.Enabled = False
      lblImportNothingResident.Show()
      lblImportResident.Hide()
      lvwResident.Hide()
      btnAllCheckResident.Hide()
      btnAllCheckoutResident.Hide()
    Else
      chkImportResident.Checked = True
      chkImportResident.Enabled = True
      lblImportNothingResident.Hide()
      lblImportResident.Show()
      lvwResident.Show()
      btnAllCheckResident.Show()
      btnAllCheckoutResident.Show()

      Using update = New UpdateBlock(Me.lvwResident)
        lvwResident.Items.Clear()

        ' Sorted by the same display name that SetResidentToListViewItem puts in the name column,
        ' so the list reads alphabetically.
        Dim rss = From rs In importSetting.ResidentSettings Order By PluginHelper.GetResidentName(rs)
        For Each rs In rss
          AddResident(rs)
        Next
      End Using

      AllChackImportResident()
    End If

    If importSetting.OneTouchBarSettings Is Nothing Then
      chkImportBar.Checked = False
      chkImportBar.Enabled = False
      lblImportNothingBar.Show()
      lblImportBar.Hide()
      lvwBar.Hide()
      btnAllCheckBar.Hide()
      btnAllCheckoutBar.Hide()
    Else
      chkImportBar.Checked = True
      chkImportBar.Enabled = True
      lblImportNothingBar.Hide()
      lblImportBar.Show()
      lvwBar.Show()
      btnAllCheckBar.Show()
      btnAllCheckoutBar.Show()

      Using update = New UpdateBlock(Me.lvwBar)
        lvwBar.Items.Clear()

        ' Bars keep their order from the file and are numbered from 1, so the third bar in the
        ' file is labelled with number 3.
        For i As Integer = 0 To importSetting.OneTouchBarSettings.Count - 1
          Dim otbs As OneTouchBarSetting = importSetting.OneTouchBarSettings(i)
          AddBar(otbs, i + 1)
        Next
        ' Selecting the first bar gives the preview something to show; the selection change
        ' invalidates the preview picture.
        If lvwBar.Items.Count > 0 Then
          lvwBar.Items(0).Selected = True
        End If
      End Using

      AllChackImportBar()
    End If

  End Sub

  ''' <summary>
  ''' ワンタッチ キーをリストに追加する
  ''' </summary>
  Private Sub AddOneTouchKey(ByVal oneTouch As OneTouchSetting)
    ' Four cells: 0 is the check-box column, 1 the key, 2 the commands and 3 the hot key;
    ' UseItemStyleForSubItems is False so each cell's own ForeColor is used.
    Dim lvi As New ListViewItem(New String() {String.Empty, String.Empty, String.Empty, String.Empty})
    lvi.UseItemStyleForSubItems = False
    For Each lvsi As ListViewItem.ListViewSubItem In lvi.SubItems
      lvsi.ForeColor = SystemColors.ControlText
    Next
    SetOneTouchToListViewItem(oneTouch, lvi)
    Me.lvwOneTouch.Items.Add(lvi)
  End Sub
  ''' <summary>
  ''' ワンタッチ キーをアイテムに設定する
  ''' </summary>
  Private Sub SetOneTouchToListViewItem(ByVal oneTouch As OneTouchSetting, ByVal item As ListViewItem)
    ' FirstOrDefault gives Nothing when the imported key is not in KeyItems, and that Nothing is
    ' passed as-is to GetKeyName.
    Dim ki As KeyItem = Me.KeyItems.FirstOrDefault(Function(p As KeyItem) p.Key = oneTouch.Key)
    Dim ctl As New List(Of String)()
    ' One caption per command, joined with ", ", so commands captioned A and B become "A, B".
    For Each cs As CommandSetting In oneTouch.CommandSettings
      ctl.Add(App.PluginManager.GetCommandText(cs))
    Next

    item.SubItems(1).Text = KeyHelper.GetKeyName(ki, KeyboardType)
    item.SubItems(2).Text = String.Join(", ", ctl.ToArray())
    item.SubItems(3).ForeColor = SystemColors.ControlText
    ' Special hot keys (double key, hot spot, mouse, screen line, joystick) are rendered from
    ' their own fields; otherwise the ordinary keyboard hot key is rendered.
    If oneTouch.IsSpecialHotKey Then
      item.SubItems(3).Text = HotKeyHelper.GetSpecialHotKeyText(KeyboardType, oneTouch.HotDoubleKey, _
          oneTouch.HotSpot, oneTouch.HotMouseButton, oneTouch.HotScreenLineMouseWheel, oneTouch.HotScreenLineMouseButton, _
          oneTouch.HotScreenLine, oneTouch.HotJoyNum, oneTouch.HotJoyPos, oneTouch.HotJoyState)
    Else
      ' HotKey And Keys.KeyCode strips the modifier bits, so Ctrl+A looks up the item for Keys.A
      ' alone; the modifiers are still passed to GetHotKeyText through HotKey.
      Dim hki As KeyItem = KeyHelper.KeyAllItems.FirstOrDefault(Function(p As KeyItem) p.Key = (oneTouch.HotKey And Keys.KeyCode))
      item.SubItems(3).Text = HotKeyHelper.GetHotKeyText(oneTouch.HotKey, oneTouch.HotKeyWin, hki, KeyboardType)
    End If
    ' The setting object is kept in Tag; the draw handlers and btnOK_Click read it back from
    ' there.
    item.Tag = oneTouch
  End Sub

  ''' <summary>
  ''' 常駐プラグイン設定をリストに追加する
  ''' </summary>
  Private Sub AddResident(ByVal rs As ResidentSetting)
    ' Two cells: the check-box column and the plugin name.
    Dim lvi As New ListViewItem(New String() {String.Empty, String.Empty})
    lvi.UseItemStyleForSubItems = False
    For Each lvsi As ListViewItem.ListViewSubItem In lvi.SubItems
      lvsi.ForeColor = SystemColors.ControlText
    Next
    SetResidentToListViewItem(rs, lvi)
    Me.lvwResident.Items.Add(lvi)
  End Sub
  ''' <summary>
  ''' 常駐プラグイン設定をアイテムに設定する
  ''' </summary>
  Private Sub SetResidentToListViewItem(ByVal rs As ResidentSetting, ByVal item As ListViewItem)
    item.SubItems(1).Text = PluginHelper.GetResidentName(rs)
    item.Tag = rs
  End Sub

  ''' <summary>
  ''' ワンタッチ バーをリストに追加する
  ''' </summary>
  Private Sub AddBar(ByVal otbs As OneTouchBarSetting, ByVal number As Integer)
    ' Two cells: the check-box column and the bar label.
    Dim lvi As New ListViewItem(New String() {String.Empty, String.Empty})
    lvi.UseItemStyleForSubItems = False
    For Each lvsi As ListViewItem.ListViewSubItem In lvi.SubItems
      lvsi.ForeColor = SystemColors.ControlText
    Next
    SetBarToListViewItem(otbs, number, lvi)
    Me.lvwBar.Items.Add(lvi)
  End Sub
  ''' <summary>
  ''' ワンタッチ バーをアイテムに設定する
  ''' </summary>
  Private Sub SetBarToListViewItem(ByVal otbs As OneTouchBarSetting, ByVal number As Integer, ByVal item As ListViewItem)
    ' The label is fixed text plus the one-based number given by LoadImportSetting.
    item.SubItems(1).Text = "ワンタッチ バー " & number.ToString
    item.Tag = otbs
  End Sub

  ''' <summary>
  ''' フォームのロード
  ''' </summary>
  Private Sub ImportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' On Windows XP the key and resident lists get 13-point fonts; the bar list keeps its designer
    ' font.
    If App.RunningWindowsXP Then
      Me.lvwOneTouch.Font = New Font(lvwOneTouch.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
      Me.lvwResident.Font = New Font(lvwResident.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
    End If
    ' Built after the XP change, so it takes the family of the possibly replaced font but is
    ' always 9 points.
    Me.listViewFont = New Font(lvwOneTouch.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)

    lvwOneTouch.Items.Clear()
    lblError.Text = String.Empty

    With Me
      ' The small client size is set first so its outer Size becomes MinimumSize; the form then
      ' grows to its working size, and the user can shrink it only back to that smaller size.
      Me.ClientSize = New Size(426, 415)
      Me.MinimumSize = Me.Size
      Me.ClientSize = New Size(673, 469)
    End With

    ' The path is seeded from the last import path, otherwise from the last export path, otherwise
    ' left blank; each assignment sits in its own Try.
    If App.Settings.ImportFormSetting.Path <> String.Empty Then
      Try
        Me.txtPath.Text = App.Settings.ImportFormSetting.Path
      Catch ex As Exception
      End Try
    Else
      If App.Settings.ExportFormSetting.Path <> String.Empty Then
        Try
          Me.txtPath.Text = App.Settings.ExportFormSetting.Path
        Catch ex As Exception
        End Try
      End If
    End If

    ' The box is checked before UpdateOneTouchKeyState so the key page starts with its controls
    ' enabled.
    chkImportKey.Checked = True
    With Nothing
      ' DoubleBuffered is a protected property of Control, so it is set through reflection with
      ' NonPublic binding; the same is done for the resident and bar lists below.
      Dim listViewType As System.Type = Me.lvwOneTouch.GetType()
      Dim pi As System.Reflection.PropertyInfo = listViewType.GetProperty _
          ("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
      pi.SetValue(lvwOneTouch, True, Nothing)

      ' The combo box gets the same key list and keyboard type and lists the keys in layout order.
      cmbImportKey.KeyItems = KeyItems
      cmbImportKey.KeyboardType = KeyboardType
      Using update = New UpdateBlock(Me.cmbImportKey)
        Dim kis As IEnumerable(Of KeyItem) = Nothing
        If cmbImportKey.KeyboardType = KeyboardType.Romaji Then
          kis = KeyHelper.OrderRomajiKey(KeyItems)
        Else
          kis = KeyHelper.OrderKanaKey(KeyItems)
        End If
        For Each ki In kis
          Me.cmbImportKey.Items.Add(New ComboBoxKeyItem(Me.cmbImportKey, ki))
        Next
      End Using
      ' Selects the first key by default; this assumes KeyItems is not empty, since index 0 of an
      ' empty combo box throws.
      cmbImportKey.SelectedIndex = 0
    End With
    UpdateOneTouchKeyState()

    chkImportResident.Checked = True
    With Nothing
      Dim listViewType As System.Type = Me.lvwResident.GetType()
      Dim pi As System.Reflection.PropertyInfo = listViewType.GetProperty _
          ("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
      pi.SetValue(lvwResident, True, Nothing)
    End With
    UpdateResidentState()

    chkImportBar.Checked = True
    With Nothing
      Dim listViewType As System.Type = Me.lvwBar.GetType()
      Dim pi As System.Reflection.PropertyInfo = listViewType.GetProperty _
          ("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
      pi.SetValue(lvwBar, True, Nothing)
    End With
    UpdateBarState()

    ' The wizard always opens on the file page.
    ShowImportFileControl()
  End Sub

  ''' <summary>
  ''' インポート ファイルのパスのドラッグ
  ''' </summary>
  Private Sub txtPath_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragEnter
    ' Only file drops are accepted, shown with the link cursor; other data gets no effect, so
    ' DragDrop is raised only for files.
    If e.Data.GetDataPresent(DataFormats.FileDrop) Then
      e.Effect = DragDropEffects.Link
    Else
      e.Effect = DragDropEffects.None
    End If
  End Sub

  ''' <summary>
  ''' インポート ファイルのパスのドロップ
  ''' </summary>
  Private Sub txtPath_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragDrop
    If e.Data.GetDataPresent(DataFormats.FileDrop) Then
      ' Only the first of several dropped files is used.
      Dim paths = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
      If paths.Length >= 1 Then
        txtPath.Text = paths(0)
      End If
    End If
  End Sub

  ''' <summary>
  ''' インポート ファイルの選択
  ''' </summary>
  Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
    Using ofd As New OpenFileDialog()
      ' Offers settings files by the .otk extension, plus all files.
      ofd.Filter = "設定ファイル (*.otk)|*.otk|すべてのファイル (*.*)|*.*"
      ofd.AutoUpgradeEnabled = True
      ' RestoreDirectory keeps the process's current directory unchanged after the dialog closes.
      ofd.RestoreDirectory = True
      ofd.Multiselect = False

      ' The dialog is pre-filled with the file name and folder of the current text; each part has
      ' its own Try because path parsing can throw on a malformed path, and the dialog then opens
      ' without that part.
      If txtPath.Text <> String.Empty Then
        Try
          ofd.FileName = System.IO.Path.GetFileName(txtPath.Text)
        Catch ex As Exception
        End Try
        Try
          ofd.InitialDirectory = System.IO.Path.GetDirectoryName(txtPath.Text)
        Catch ex As Exception
        End Try
      End If

      If ofd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
        Me.txtPath.Text = ofd.FileName
      End If
    End Using
  End Sub

  ''' <summary>
  ''' インポートするワンタッチ キーの選択
  ''' </summary>
  Private Sub chkImportKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportKey.CheckedChanged
    UpdateOneTouchKeyState()
  End Sub


  ''' <summary>
  ''' ワンタッチキーのリストの描画
  ''' </summary>
  Private Sub lvwOneTouch_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwOneTouch.DrawColumnHeader
    ' The default header background is drawn, then the caption in listViewFont inset 5 pixels
    ' right and 6 down, shortened with an ellipsis when it does not fit; the other two lists draw
    ' their headers the same way.
    e.DrawBackground()
    TextRenderer.DrawText(e.Graphics, e.Header.Text, listViewFont, _
        New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), _
        SystemColors.ControlText, TextFormatFlags.EndEllipsis)
  End Sub

  ''' <summary>
  ''' ワンタッチキーのリストの描画
  ''' </summary>
  Private Sub lvwOneTouch_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwOneTouch.DrawSubItem
    ' Guards the item index before it is used to read Items below.
    If e.ItemIndex = -1 Then
      Exit Sub
    End If

    Dim lvw As ListView = DirectCast(sender, ListView)
    ' All the work happens in the column-0 event, which draws the whole row: background, check box
    ' and the other three cells placed by column widths. Events for the other columns leave
    ' DrawDefault False and draw nothing.
    If e.ColumnIndex = 0 Then
      Dim oneTouch As OneTouchSetting = DirectCast(lvwOneTouch.Items(e.ItemIndex).Tag, OneTouchSetting)
      If oneTouch Is Nothing Then
        Exit Sub
      End If

      ' A disabled list gets no selection highlight or focus rectangle.
      If lvw.Enabled Then
        DrawBackground(lvw, e)
      End If

      ' DrawDefault makes the control draw column 0 itself, including the check box, after this
      ' handler returns.
      DrawSubItemExport(lvw, e)
      DrawSubItemKey(lvw, e, oneTouch)
      DrawSubItemCommand(lvw, e, oneTouch)
      DrawSubItemHotKey(lvw, e, oneTouch)
    End If
  End Sub

  ''' <summary>
  ''' 選択された範囲の背景色を描画する
  ''' </summary>
  Private Sub DrawBackground(ByVal sender As ListView, _
      ByVal e As DrawListViewSubItemEventArgs)
    ' The rectangle starts at x 20 so the check-box area is not painted over and spans the four
    ' columns minus that; with column widths 40, 100, 200 and 120 it runs from x 20 with width
    ' 440.
    Dim rect As Rectangle = New Rectangle(20, e.Bounds.Y, _
        Me.ExportColumn.Width + Me.KeyColumn.Width + Me.CommandColumn.Width + Me.HotKeyColumn.Width - 20, e.Bounds.Height)

    '選択されていれば背景色を塗る
    If sender.SelectedIndices.Contains(e.ItemIndex) Then
      Using b As SolidBrush = New SolidBrush(SystemColors.Highlight)
        e.Graphics.FillRectangle(b, rect)
      End Using
    End If

    'フォーカスを持っている行の場合、フォーカス矩形を表示する
    If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
      'DrawFocusRectangle()は罫線の色を指定してくれないため、
      'フォーカス矩形は自分で描画する
      Using p As Pen = New Pen(Color.Black)
        ' The focus rectangle is made one pixel narrower and shorter so its right and bottom edges
        ' fall inside the row.
        p.DashStyle = Drawing2D.DashStyle.Dot
        e.Graphics.DrawRectangle(p, New Rectangle( _
            rect.X, rect.Y, rect.Width - 1, rect.Height - 1))
      End Using
    End If
  End Sub

  ''' <summary>
  ''' エクスポートの描画
  ''' </summary>
  Private Sub DrawSubItemExport(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
    e.DrawDefault = True
  End Sub

  ''' <summary>
  ''' キーの描画
  ''' </summary>
  Private Sub DrawSubItemKey(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, _
      ByVal oneTouch As OneTouchSetting)
    ' Text starts 4 pixels into the key column and 3 down; highlight text colour is used only when
    ' the row is selected and the list is enabled, matching the background rule.
    Dim rectKey As New Rectangle(ExportColumn.Width + 4, e.Bounds.Y + 3, KeyColumn.Width - 4, e.Bounds.Height - 3)
    If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, listViewFont, _
          rectKey, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
    Else
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, listViewFont, _
          rectKey, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
    End If
  End Sub

  ''' <summary>
  ''' コマンドの描画
  ''' </summary>
  Private Sub DrawSubItemCommand(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, _
      ByVal oneTouch As OneTouchSetting)
    Dim i As Integer = 0
    ' Width is 16 pixels for the first icon plus 18 for each further command, capped at the column
    ' width: three commands give 16 + 36 = 52. With no commands w is -2, and the method returns
    ' before drawing the caption as well.
    Dim w = 16 + (oneTouch.CommandSettings.Count - 1) * 18
    w = Math.Min(w, CommandColumn.Width)
    If w <= 0 Then
      Exit Sub
    End If
    Using bmp = New Bitmap(w, 16, Imaging.PixelFormat.Format32bppArgb)
      Using g = Graphics.FromImage(bmp)
        ' Icon i is placed at i * 18 whether or not earlier commands were skipped, so disabled or
        ' image-less commands leave a gap in their slot.
        For i = 0 To oneTouch.CommandSettings.Count - 1
          Dim cs = oneTouch.CommandSettings(i)
          If Not cs.Enabled Then
            Continue For
          End If
          If cs.Command.Image(cs.Parameter) Is Nothing Then
            Continue For
          End If
          g.DrawImage(cs.Command.Image(cs.Parameter), i * 18, 0, 16, 16)
        Next
      End Using
      ' The icon strip is drawn where the key column ends, one pixel below the row top.
      e.Graphics.DrawImage(bmp, ExportColumn.Width + KeyColumn.Width, e.Bounds.Y + 1, w, 16)
    End Using

    ' After the For loop i equals the command count, so the caption starts after all icon slots:
    ' three commands give l = 55.
    Dim l = i * 18 + 1
    Dim rectPlugin As New Rectangle(ExportColumn.Width + KeyColumn.Width + l, e.Bounds.Y + 3, _
        CommandColumn.Width - l, e.Bounds.Height - 3)
    If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(2).Text, listViewFont, _
          rectPlugin, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
    Else
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(2).Text, listViewFont, _
          rectPlugin, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
    End If
  End Sub

  ''' <summary>
  ''' ホットキーの描画
  ''' </summary>
  Private Sub DrawSubItemHotKey(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, _
      ByVal oneTouch As OneTouchSetting)
    ' Text begins 4 pixels into the hot key column, after the first three columns.
    Dim rectHot As New Rectangle(ExportColumn.Width + KeyColumn.Width + CommandColumn.Width + 4, _
        e.Bounds.Y + 3, HotKeyColumn.Width - 4, e.Bounds.Height - 3)
    If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(3).Text, listViewFont, _
          rectHot, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
    Else
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(3).Text, listViewFont, _
          rectHot, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
    End If
  End Sub

  ''' <summary>
  ''' インポートするキーを全選択状態にする
  ''' </summary>
  Private Sub btnAllCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheck.Click
    AllChackImportKey()
  End Sub

  ''' <summary>
  ''' インポートするキーを全選択解除状態にする
  ''' </summary>
  Private Sub btnAllCheckout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckout.Click
    AllChackoutImportKey()
  End Sub

  ''' <summary>
  ''' インポートする OneTouch キーの選択
  ''' </summary>
  Private Sub rbtOneKey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtOneKey.CheckedChanged
    UpdateOneKeyState()
  End Sub


  ''' <summary>
  ''' インポートする常駐プラグイン設定の選択
  ''' </summary>
  Private Sub chkImportResident_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportResident.CheckedChanged
    UpdateResidentState()
  End Sub

  ''' <summary>
  ''' 常駐プラグインのリストの描画
  ''' </summary>
  Private Sub lvwResident_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwResident.DrawColumnHeader
    e.DrawBackground()
    TextRenderer.DrawText(e.Graphics, e.Header.Text, listViewFont, _
        New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), _
        SystemColors.ControlText, TextFormatFlags.EndEllipsis)
  End Sub

  ''' <summary>
  ''' 常駐プラグインのリストの描画
  ''' </summary>
  Private Sub lvwResident_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwResident.DrawSubItem
    ' Same row-drawing scheme as the key list, over two columns.
    If e.ItemIndex = -1 Then
      Exit Sub
    End If

    Dim lvw As ListView = DirectCast(sender, ListView)
    If e.ColumnIndex = 0 Then
      Dim rs As ResidentSetting = DirectCast(lvwResident.Items(e.ItemIndex).Tag, ResidentSetting)
      If rs Is Nothing Then
        Exit Sub
      End If

      If lvw.Enabled Then
        DrawBackgroundResident(lvw, e)
      End If

      DrawSubItemImportResident(lvw, e)
      DrawSubItemName(lvw, e, rs)
    End If
  End Sub

  ''' <summary>
  ''' 選択された範囲の背景色を描画する
  ''' </summary>
  Private Sub DrawBackgroundResident(ByVal sender As ListView, _
      ByVal e As DrawListViewSubItemEventArgs)
    ' Covers the two resident columns minus the 20-pixel check-box area.
    Dim rect As Rectangle = New Rectangle(20, e.Bounds.Y, _
        Me.ResidentImportColumn.Width + Me.ResidentNameColumn.Width - 20, e.Bounds.Height)

    '選択されていれば背景色を塗る
    If sender.SelectedIndices.Contains(e.ItemIndex) Then
      Using b As SolidBrush = New SolidBrush(SystemColors.Highlight)
        e.Graphics.FillRectangle(b, rect)
      End Using
    End If

    'フォーカスを持っている行の場合、フォーカス矩形を表示する
    If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
      'DrawFocusRectangle()は罫線の色を指定してくれないため、
      'フォーカス矩形は自分で描画する
      Using p As Pen = New Pen(Color.Black)
        ' Drawn one pixel inside the row's right and bottom edges.
        p.DashStyle = Drawing2D.DashStyle.Dot
        e.Graphics.DrawRectangle(p, New Rectangle( _
            rect.X, rect.Y, rect.Width - 1, rect.Height - 1))
      End Using
    End If
  End Sub

  ''' <summary>
  ''' 常駐プラグインの名称の描画
  ''' </summary>
  Private Sub DrawSubItemName(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, _
      ByVal rs As ResidentSetting)
    ' Name text starts 4 pixels into the name column and 3 down.
    Dim rectPlugin As New Rectangle(ResidentImportColumn.Width + 4, _
        e.Bounds.Y + 3, ResidentNameColumn.Width - 4, e.Bounds.Height - 3)
    If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, listViewFont, rectPlugin, _
          SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
    Else
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, listViewFont, rectPlugin, _
          SystemColors.ControlText, TextFormatFlags.EndEllipsis)
    End If
  End Sub

  ''' <summary>
  ''' インポートの描画
  ''' </summary>
  Private Sub DrawSubItemImportResident(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
    ' Lets the control draw the check-box column itself after the handler returns.
    e.DrawDefault = True
  End Sub

  ''' <summary>
  ''' インポートする常駐プラグイン設定を全選択状態にする
  ''' </summary>
  Private Sub btnAllCheckResident_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckResident.Click
    AllChackImportResident()
  End Sub

  ''' <summary>
  ''' インポートする常駐プラグイン設定を全選択解除状態にする
  ''' </summary>
  Private Sub btnAllCheckoutResident_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckoutResident.Click
    AllChackoutImportResident()
  End Sub


  ''' <summary>
  ''' インポートするバーの選択
  ''' </summary>
  Private Sub chkImportBar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImportBar.CheckedChanged
    UpdateBarState()
  End Sub

  Private Sub picBarPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBarPreview.Paint
    ' A disabled preview, meaning bar import is off, or no selected bar leaves the picture empty.
    If Not picBarPreview.Enabled Then
      Exit Sub
    End If
    If lvwBar.SelectedItems.Count = 0 Then
      Exit Sub
    End If

    ' The thumbnail of the first selected bar is scaled by GetLayoutSize to fit the client area
    ' before placement.
    Dim otbs As OneTouchBarSetting = DirectCast(lvwBar.SelectedItems(0).Tag, OneTouchBarSetting)
    Dim originSize As Size = otbs.Thumbnail.Size
    Dim layoutSize As Size = KeyHelper.GetLayoutSize(originSize, picBarPreview.ClientSize.Width, picBarPreview.ClientSize.Height)

    ' Placement follows the bar's dock side: left and top go to the top-left corner, right goes to
    ' the bottom-left corner, and any other side goes to the top-right corner.
    Select Case otbs.ScreenDock
      Case ScreenDockStyle.Left
        e.Graphics.DrawImage(otbs.Thumbnail, 0, 0, layoutSize.Width, layoutSize.Height)
      Case ScreenDockStyle.Right
        e.Graphics.DrawImage(otbs.Thumbnail, 0, picBarPreview.ClientSize.Height - layoutSize.Height, _
            layoutSize.Width, layoutSize.Height)
      Case ScreenDockStyle.Top
        e.Graphics.DrawImage(otbs.Thumbnail, 0, 0, layoutSize.Width, layoutSize.Height)
      Case Else
        e.Graphics.DrawImage(otbs.Thumbnail, picBarPreview.ClientSize.Width - layoutSize.Width, 0, layoutSize.Width, layoutSize.Height)
    End Select
  End Sub

  ''' <summary>
  ''' Resizing changes the scaled layout, so the preview is repainted.
  ''' </summary>
  Private Sub picBarPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBarPreview.Resize
    picBarPreview.Invalidate()
  End Sub

  ''' <summary>
  ''' Repaints the preview for the newly selected bar, including the first-bar selection made while
  ''' loading.
  ''' </summary>
  Private Sub lvwBar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwBar.SelectedIndexChanged
    picBarPreview.Invalidate()
  End Sub

  ''' <summary>
  ''' ワンタッチ バーのリストの描画
  ''' </summary>
  Private Sub lvwBar_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwBar.DrawColumnHeader
    e.DrawBackground()
    TextRenderer.DrawText(e.Graphics, e.Header.Text, listViewFont, _
        New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), _
        SystemColors.ControlText, TextFormatFlags.EndEllipsis)
  End Sub

  ''' <summary>
  ''' ワンタッチ バーのリストの描画
  ''' </summary>
  Private Sub lvwBar_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwBar.DrawSubItem
    ' Same row-drawing scheme as the other lists; the bar setting in Tag is checked before
    ' anything is drawn.
    If e.ItemIndex = -1 Then
      Exit Sub
    End If

    Dim lvw As ListView = DirectCast(sender, ListView)
    If e.ColumnIndex = 0 Then
      Dim otbs As OneTouchBarSetting = DirectCast(lvwBar.Items(e.ItemIndex).Tag, OneTouchBarSetting)
      If otbs Is Nothing Then
        Exit Sub
      End If

      If lvw.Enabled Then
        DrawBackgroundBar(lvw, e)
      End If

      DrawSubItemImportBar(lvw, e)
      DrawSubItemName(lvw, e, otbs)
    End If
  End Sub

  ''' <summary>
  ''' 選択された範囲の背景色を描画する
  ''' </summary>
  Private Sub DrawBackgroundBar(ByVal sender As ListView, _
      ByVal e As DrawListViewSubItemEventArgs)
    ' Covers the two bar columns minus the 20-pixel check-box area.
    Dim rect As Rectangle = New Rectangle(20, e.Bounds.Y, _
        Me.BarImportColumn.Width + Me.BarNameColumn.Width - 20, e.Bounds.Height)

    '選択されていれば背景色を塗る
    If sender.SelectedIndices.Contains(e.ItemIndex) Then
      Using b As SolidBrush = New SolidBrush(SystemColors.Highlight)
        e.Graphics.FillRectangle(b, rect)
      End Using
    End If

    'フォーカスを持っている行の場合、フォーカス矩形を表示する
    If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
      'DrawFocusRectangle()は罫線の色を指定してくれないため、
      'フォーカス矩形は自分で描画する
      Using p As Pen = New Pen(Color.Black)
        ' Drawn one pixel inside the row's right and bottom edges.
        p.DashStyle = Drawing2D.DashStyle.Dot
        e.Graphics.DrawRectangle(p, New Rectangle( _
            rect.X, rect.Y, rect.Width - 1, rect.Height - 1))
      End Using
    End If
  End Sub

  ''' <summary>
  ''' 名称の描画
  ''' </summary>
  Private Sub DrawSubItemName(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, _
      ByVal otbs As OneTouchBarSetting)
    ' This overload is chosen over the resident one by the bar setting's parameter type; the text
    ' starts 4 pixels into the name column.
    Dim rectPlugin As New Rectangle(BarImportColumn.Width + 4, _
        e.Bounds.Y + 3, BarNameColumn.Width - 4, e.Bounds.Height - 3)
    If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, listViewFont, rectPlugin, _
          SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
    Else
      TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, listViewFont, rectPlugin, _
          SystemColors.ControlText, TextFormatFlags.EndEllipsis)
    End If
  End Sub

  ''' <summary>
  ''' インポートの描画
  ''' </summary>
  Private Sub DrawSubItemImportBar(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
    ' Lets the control draw the check-box column itself after the handler returns.
    e.DrawDefault = True
  End Sub

  ''' <summary>
  ''' インポートするワンタッチ バーを全選択状態にする
  ''' </summary>
  Private Sub btnAllCheckBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckBar.Click
    AllChackImportBar()
  End Sub

  ''' <summary>
  ''' インポートするワンタッチ バーを全選択解除状態にする
  ''' </summary>
  Private Sub btnAllCheckoutBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckoutBar.Click
    AllChackoutImportBar()
  End Sub


  ''' <summary>
  ''' 前へ
  ''' </summary>
  Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
    ' Leftover messages are cleared; page 0 has no case because Prev is disabled there.
    Me.lblError.Text = String.Empty

    Select Case currentPage
      Case 1
        ShowImportFileControl()
      Case 2
        ShowImportKeyControl()
      Case 3
        ShowImportResidentControl()
    End Select

  End Sub

  ''' <summary>
  ''' 次へ
  ''' </summary>
  Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
    ' Each case checks only the page being left, shows its messages and stays put while any
    ' remain.
    Select Case currentPage
      Case 0
        '1 → 2 への遷移の場合はインポートファイルチェック
        Dim errorMessage As String = Me.ValidatePath
        If errorMessage <> String.Empty Then
          Me.lblError.Text = errorMessage
          Exit Sub
        Else
          ' When the path is unchanged, LoadImportSetting returns at once and the earlier
          ' importSetting and check marks are kept.
          Me.LoadImportSetting()
          ' Nothing here means the read failed and LoadImportSetting has already put its message
          ' in lblError.
          If importSetting Is Nothing Then
            Exit Sub
          End If
        End If

        Me.lblError.Text = String.Empty
        ShowImportKeyControl()
        ' Focus goes to the key-import box so the key page can be used from the keyboard at once.
        Me.chkImportKey.Focus()

      Case 1
        '2 → 3 への遷移の場合はインポートするキーチェック
        Dim errorMessage As String = Me.ValidateImportKey
        If errorMessage <> String.Empty Then
          Me.lblError.Text = errorMessage
          Exit Sub
        End If

        Me.lblError.Text = String.Empty
        ShowImportResidentControl()

      Case 2
        '3 → 4 への遷移の場合はインポートする常駐プラグイン設定チェック
        Dim errorMessage As String = Me.ValidateImportResident
        If errorMessage <> String.Empty Then
          Me.lblError.Text = errorMessage
          Exit Sub
        End If

        Me.lblError.Text = String.Empty
        ShowImportBarControl()

    End Select
  End Sub

  ''' <summary>
  ''' 完了
  ''' </summary>
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' Only bar and item-count checks run here; the key and resident pages were checked when Next
    ' left them, and OK is reachable only through Next.
    Dim errorMessage As String = Me.ValidateFinal
    If errorMessage <> String.Empty Then
      Me.lblError.Text = errorMessage
      Exit Sub
    Else
      Me.lblError.Text = String.Empty
    End If

    '画面で入力されていた情報を保存
    Me._ImportKey = chkImportKey.Checked
    If chkImportKey.Checked Then
      Me._ImportOneTouchSettings = New List(Of OneTouchSetting)
      For Each lvi As ListViewItem In lvwOneTouch.Items
        If lvi.Checked Then
          Me._ImportOneTouchSettings.Add(DirectCast(lvi.Tag, OneTouchSetting))
        End If
      Next

      ' In one-key mode the key page allowed exactly one checked key, so index 0 is that key; its
      ' Key is replaced on the OneTouchSetting object itself, which is also the list item's Tag.
      If rbtOneKey.Checked Then
        Me._ImportKeyMode = Global.Ralletor.OneTouchKeyboard.ImportKeyMode.OneKey
        Dim cbki As ComboBoxKeyItem = DirectCast(Me.cmbImportKey.SelectedItem, ComboBoxKeyItem)
        Me._ImportOneTouchSettings(0).Key = cbki.Source.Key
      ElseIf rbtOverride.Checked Then
        Me._ImportKeyMode = Global.Ralletor.OneTouchKeyboard.ImportKeyMode.Override
      ElseIf rbtAllChange.Checked Then
        Me._ImportKeyMode = Global.Ralletor.OneTouchKeyboard.ImportKeyMode.AllChange
      End If

    End If

    ' True only when the file had resident settings, since the box is disabled otherwise; the list
    ' is built from Checked, which LoadImportSetting clears when the section is absent.
    Me._ImportResident = If(chkImportResident.Enabled, chkImportResident.Checked, False)
    If chkImportResident.Checked Then
      Me._ImportResidentSettings = New List(Of ResidentSetting)
      For Each lvi As ListViewItem In lvwResident.Items
        If lvi.Checked Then
          Me._ImportResidentSettings.Add(DirectCast(lvi.Tag, ResidentSetting))
        End If
      Next
    End If

    ' Same rule as the resident flag, for one-touch bars.
    Me._ImportOneTouchBar = If(chkImportBar.Enabled, chkImportBar.Checked, False)
    If chkImportBar.Checked Then
      Me._ImportOneTouchBarSettings = New List(Of OneTouchBarSetting)
      For Each lvi As ListViewItem In lvwBar.Items
        If lvi.Checked Then
          Me._ImportOneTouchBarSettings.Add(DirectCast(lvi.Tag, OneTouchBarSetting))
        End If
      Next
    End If

    'ImportFormの設定を保持する
    App.Settings.ImportFormSetting.Path = txtPath.Text

    ' Setting DialogResult on a modal form closes it, and the caller then reads the Import*
    ' properties.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
  End Sub

End Class
