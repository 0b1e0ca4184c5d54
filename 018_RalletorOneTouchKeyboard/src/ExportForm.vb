''' <summary>
''' Runs a four-step wizard where the user picks which one-touch key settings, resident settings and
''' one-touch bar settings to export, and where to save them. The caller fills the input properties
''' before the form loads. The Load handler turns each input list into rows of an owner-drawn,
''' checkable ListView and stores each row's setting object in its Tag. The currentPage field
''' decides which panel is visible, and Next validates the current step before moving on. On OK the
''' checked rows' Tags go into the read-only Export* properties, so a caller reads those only after
''' a DialogResult of OK.
''' </summary>
Public Class ExportForm

#Region "Param"

    ''' <summary>
    ''' Nine-point font used by the header painters and by every custom text painter of the three
    ''' lists. Load builds it from the key list's font name, so it is Nothing until Load has run.
    ''' </summary>
    Private listViewFont As Font

    ''' <summary>
    ''' Zero-based index of the visible wizard step, 0 to 3: keys, residents, bars, file. Only the
    ''' Show*Control methods assign it, and btnPrev_Click and btnNext_Click branch on it, so adding
    ''' a step needs a new case in both handlers.
    ''' </summary>
    Private currentPage As Integer

    ''' <summary>
    ''' Key definitions searched by Key value whenever a row is built. That search calls
    ''' FirstOrDefault on this list, so the list must be set before Load.
    ''' </summary>
    Private _KeyItems As List(Of KeyItem)
    Public Property KeyItems() As List(Of KeyItem)
        Get
            Return _KeyItems
        End Get
        Set(ByVal value As List(Of KeyItem))
            _KeyItems = value
        End Set
    End Property

    ''' <summary>
    ''' Picks the Romaji or Kana ordering in Load and is passed to the key-name and hotkey text
    ''' helpers for every row.
    ''' </summary>
    Private _KeyboardType As KeyboardType
    Public Property KeyboardType() As KeyboardType
        Get
            Return _KeyboardType
        End Get
        Set(ByVal value As KeyboardType)
            _KeyboardType = value
        End Set
    End Property

    ''' <summary>
    ''' Input list of one-touch settings. Load orders it through KeyHelper and adds one row for each
    ''' setting returned.
    ''' </summary>
    Private _OneTouchSettings As List(Of OneTouchSetting)
    Public Property OneTouchSettings() As List(Of OneTouchSetting)
        Get
            Return _OneTouchSettings
        End Get
        Set(ByVal value As List(Of OneTouchSetting))
            _OneTouchSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Set in btnOK_Click from the key category check box. True means ExportOneTouchSettings was
    ''' rebuilt from the checked rows.
    ''' </summary>
    Private _ExportKey As Boolean
    Public ReadOnly Property ExportKey() As Boolean
        Get
            Return _ExportKey
        End Get
    End Property

    ''' <summary>
    ''' Assigned only when ExportKey is true. Otherwise it keeps its previous value, which is
    ''' Nothing on a fresh form, so callers test ExportKey first.
    ''' </summary>
    Private _ExportOneTouchSettings As List(Of OneTouchSetting)
    Public ReadOnly Property ExportOneTouchSettings() As List(Of OneTouchSetting)
        Get
            Return _ExportOneTouchSettings
        End Get
    End Property

    ''' <summary>
    ''' Input list of resident settings. Load builds a LINQ query over it, so it must not be Nothing
    ''' when the form loads.
    ''' </summary>
    Private _ResidentSettings As List(Of ResidentSetting)
    Public Property ResidentSettings() As List(Of ResidentSetting)
        Get
            Return _ResidentSettings
        End Get
        Set(ByVal value As List(Of ResidentSetting))
            _ResidentSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Set in btnOK_Click from the resident category check box. It tells the caller whether
    ''' ExportResidentSettings was rebuilt.
    ''' </summary>
    Private _ExportResident As Boolean
    Public ReadOnly Property ExportResident() As Boolean
        Get
            Return _ExportResident
        End Get
    End Property

    ''' <summary>
    ''' Assigned only when ExportResident is true, with the checked rows in their displayed,
    ''' name-sorted order.
    ''' </summary>
    Private _ExportResidentSettings As List(Of ResidentSetting)
    Public ReadOnly Property ExportResidentSettings() As List(Of ResidentSetting)
        Get
            Return _ExportResidentSettings
        End Get
    End Property

    ''' <summary>
    ''' Input list of bars. Load reads its Count and numbers the rows from 1 in list order, so it
    ''' must not be Nothing.
    ''' </summary>
    Private _OneTouchBarSettings As List(Of OneTouchBarSetting)
    Public Property OneTouchBarSettings() As List(Of OneTouchBarSetting)
        Get
            Return _OneTouchBarSettings
        End Get
        Set(ByVal value As List(Of OneTouchBarSetting))
            _OneTouchBarSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Set in btnOK_Click from the bar category check box. It guards the use of
    ''' ExportOneTouchBarSettings.
    ''' </summary>
    Private _ExportOneTouchBar As Boolean
    Public ReadOnly Property ExportOneTouchBar() As Boolean
        Get
            Return _ExportOneTouchBar
        End Get
    End Property

    ''' <summary>
    ''' Assigned only when ExportOneTouchBar is true. Each setting added here also gets a freshly
    ''' built Thumbnail, written onto the same object that OneTouchBarSettings holds.
    ''' </summary>
    Private _ExportOneTouchBarSettings As List(Of OneTouchBarSetting)
    Public ReadOnly Property ExportOneTouchBarSettings() As List(Of OneTouchBarSetting)
        Get
            Return _ExportOneTouchBarSettings
        End Get
    End Property

    ''' <summary>
    ''' Output path, copied from the text box in btnOK_Click. Load does not read this property; it
    ''' prefills the text box from App.Settings.ExportFormSetting.Path instead.
    ''' </summary>
    Private _Path As String
    Public Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal value As String)
            _Path = value
        End Set
    End Property

#End Region

#Region "Validate"

    ''' <summary>
    ''' Called from btnOK_Click on the file step: the path check first, then the any-category check.
    ''' Each message ends with a line break, so several problems show together in lblError and an
    ''' empty result means valid. The per-list checks run earlier, in btnNext_Click.
    ''' </summary>
    Private Function ValidateFinal() As String

        Dim sbMge As New System.Text.StringBuilder

        sbMge.Append(Me.ValidatePath)
        sbMge.Append(Me.ValidateExportItem)

        Return sbMge.ToString

    End Function

    ''' <summary>
    ''' Fails only when all three category check boxes are cleared. Load clears a category itself
    ''' when its list is empty, so with all three inputs empty this message appears whatever the
    ''' user does.
    ''' </summary>
    Private Function ValidateExportItem() As String

        Dim sbMge As New System.Text.StringBuilder

        If Not Me.chkExportKey.Checked AndAlso _
            Not Me.chkExportResident.Checked AndAlso _
            Not Me.chkExportBar.Checked Then
            sbMge.AppendLine("・エクスポートする項目を一つ以上選択します。")
        End If

        Return sbMge.ToString

    End Function

    ''' <summary>
    ''' Returns empty when the key category is off, so an unchecked category never blocks the step.
    ''' Otherwise it stops at the first checked row; an empty list counts as nothing checked.
    ''' </summary>
    Private Function ValidateExportKey() As String

        If Not Me.chkExportKey.Checked Then Return String.Empty

        Dim sbMge As New System.Text.StringBuilder

        Dim anyKeyChecked As Boolean = False
        For Each item As ListViewItem In Me.lvwOneTouch.Items
            If item.Checked Then
                anyKeyChecked = True
                Exit For
            End If
        Next
        If Not anyKeyChecked Then
            sbMge.AppendLine("・エクスポートするワンタッチ キーを一つ以上選択します。")
        End If

        Return sbMge.ToString

    End Function

    ''' <summary>
    ''' Same rule as ValidateExportKey, applied to the resident list and its category box.
    ''' </summary>
    Private Function ValidateExportResident() As String

        If Not Me.chkExportResident.Checked Then Return String.Empty

        Dim sbMge As New System.Text.StringBuilder

        Dim anyResidentChecked As Boolean = False
        For Each item As ListViewItem In Me.lvwResident.Items
            If item.Checked Then
                anyResidentChecked = True
                Exit For
            End If
        Next
        If Not anyResidentChecked Then
            sbMge.AppendLine("・エクスポートする常駐プラグイン設定を一つ以上選択します。")
        End If

        Return sbMge.ToString

    End Function

    ''' <summary>
    ''' Same rule again, for the bar list and its category box.
    ''' </summary>
    Private Function ValidateExportBar() As String

        If Not Me.chkExportBar.Checked Then Return String.Empty

        Dim sbMge As New System.Text.StringBuilder

        Dim anyBarChecked As Boolean = False
        For Each item As ListViewItem In Me.lvwBar.Items
            If item.Checked Then
                anyBarChecked = True
                Exit For
            End If
        Next
        If Not anyBarChecked Then
            sbMge.AppendLine("・エクスポートするワンタッチ バー設定を一つ以上選択します。")
        End If

        Return sbMge.ToString

    End Function

    ''' <summary>
    ''' Requires non-empty text whose directory part exists; the file itself need not exist.
    ''' GetDirectoryName gives Nothing for a root such as C:\ and an empty string for a bare name
    ''' such as a.otk. Directory.Exists is false for both, so both fail. Text that the path APIs
    ''' reject by throwing gets the same message through the Catch.
    ''' </summary>
    Private Function ValidatePath() As String

        Dim sbMge As New System.Text.StringBuilder

        If Me.txtPath.Text = String.Empty Then
            sbMge.AppendLine("・パスを入力します。")

        Else
            Try
                Dim directoryName As String = System.IO.Path.GetDirectoryName(Me.txtPath.Text)
                If Not System.IO.Directory.Exists(directoryName) Then
                    sbMge.AppendLine("・パスのディレクトリが存在していません。")
                End If
            Catch ex As Exception
                sbMge.AppendLine("・パスのディレクトリが存在していません。")
            End Try
        End If

        Return sbMge.ToString

    End Function

#End Region

#Region "ShowControl"

    ''' <summary>
    ''' Shows the one-based step number, so currentPage 2 displays 3 / 4. Callers must assign
    ''' currentPage before calling it.
    ''' </summary>
    Private Sub SetMainMassege()

        Me.lblMainMessage.Text = String.Format("ワンタッチ キーボードの設定をエクスポートします。 ({0} / 4)", (Me.currentPage + 1))

    End Sub

    ''' <summary>
    ''' Each Show method makes exactly one of the four panels visible, sets the buttons for its
    ''' step, then sets currentPage and the label. The first step has no Prev. OK stays disabled
    ''' until the file step, so btnOK_Click can only be reached from step 3.
    ''' </summary>
    Private Sub ShowExportKeyControl()

        Me.pnlExportKey.Show()
        Me.pnlExportResident.Hide()
        Me.pnlExportBar.Hide()
        Me.pnlExportFile.Hide()

        Me.btnPrev.Enabled = False
        Me.btnNext.Enabled = True
        Me.btnOK.Enabled = False

        Me.currentPage = 0
        Me.SetMainMassege()

    End Sub

    ''' <summary>
    ''' Middle step: Prev and Next are both available, OK is not.
    ''' </summary>
    Private Sub ShowExportResidentControl()

        Me.pnlExportKey.Hide()
        Me.pnlExportResident.Show()
        Me.pnlExportBar.Hide()
        Me.pnlExportFile.Hide()

        Me.btnPrev.Enabled = True
        Me.btnNext.Enabled = True
        Me.btnOK.Enabled = False

        Me.currentPage = 1
        Me.SetMainMassege()

    End Sub

    ''' <summary>
    ''' Same button states as the resident step; Next leads to the file step.
    ''' </summary>
    Private Sub ShowExportBarControl()

        Me.pnlExportKey.Hide()
        Me.pnlExportResident.Hide()
        Me.pnlExportBar.Show()
        Me.pnlExportFile.Hide()

        Me.btnPrev.Enabled = True
        Me.btnNext.Enabled = True
        Me.btnOK.Enabled = False

        Me.currentPage = 2
        Me.SetMainMassege()

    End Sub

    ''' <summary>
    ''' Last step: Next is disabled, which is why btnNext_Click has no case for page 3. OK becomes
    ''' the only way forward.
    ''' </summary>
    Private Sub ShowExportFileControl()

        Me.pnlExportKey.Hide()
        Me.pnlExportResident.Hide()
        Me.pnlExportBar.Hide()
        Me.pnlExportFile.Show()

        Me.btnPrev.Enabled = True
        Me.btnNext.Enabled = False
        Me.btnOK.Enabled = True

        Me.currentPage = 3
        Me.SetMainMassege()

    End Sub

#End Region

#Region "AllChack"

    ''' <summary>
    ''' Only flips the Checked flags that ValidateExportKey and btnOK_Click later read. Load also
    ''' calls it, so every key starts selected.
    ''' </summary>
    Private Sub AllChackExportKey()
        For Each lvi As ListViewItem In Me.lvwOneTouch.Items
            lvi.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Clearing every row leaves the category box checked. Next on this step then fails until a row
    ''' is checked again or the category is turned off.
    ''' </summary>
    Private Sub AllChackoutExportKey()
        For Each lvi As ListViewItem In Me.lvwOneTouch.Items
            lvi.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Resident counterpart of AllChackExportKey; Load calls it so every resident starts selected.
    ''' </summary>
    Private Sub AllChackExportResident()
        For Each lvi As ListViewItem In Me.lvwResident.Items
            lvi.Checked = True
        Next
    End Sub

    Private Sub AllChackoutExportResident()
        For Each lvi As ListViewItem In Me.lvwResident.Items
            lvi.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Bar counterpart of AllChackExportKey; Load calls it so every bar starts selected.
    ''' </summary>
    Private Sub AllChackExportBar()
        For Each lvi As ListViewItem In Me.lvwBar.Items
            lvi.Checked = True
        Next
    End Sub

    Private Sub AllChackoutExportBar()
        For Each lvi As ListViewItem In Me.lvwBar.Items
            lvi.Checked = False
        Next
    End Sub

#End Region

#Region "UpdateState"

    ''' <summary>
    ''' Ties the key list and its buttons to the category check box, so a cleared category cannot be
    ''' edited. Because the draw handlers test Enabled, the disabled list is also painted without
    ''' any selection highlight.
    ''' </summary>
    Private Sub UpdateOneTouchKeyState()
        Me.lblExportKey.Enabled = Me.chkExportKey.Checked
        Me.btnAllCheck.Enabled = Me.chkExportKey.Checked
        Me.btnAllCheckout.Enabled = Me.chkExportKey.Checked
        Me.lvwOneTouch.Enabled = Me.chkExportKey.Checked
    End Sub

    Private Sub UpdateResidentState()
        Me.lblExportResident.Enabled = Me.chkExportResident.Checked
        Me.btnAllCheckResident.Enabled = Me.chkExportResident.Checked
        Me.btnAllCheckoutResident.Enabled = Me.chkExportResident.Checked
        Me.lvwResident.Enabled = Me.chkExportResident.Checked
    End Sub

    ''' <summary>
    ''' Also disables the preview box, whose Paint handler then draws nothing.
    ''' </summary>
    Private Sub UpdateBarState()
        Me.lblExportBar.Enabled = Me.chkExportBar.Checked
        Me.btnAllCheckBar.Enabled = Me.chkExportBar.Checked
        Me.btnAllCheckoutBar.Enabled = Me.chkExportBar.Checked
        Me.lvwBar.Enabled = Me.chkExportBar.Checked
        Me.picBarPreview.Enabled = Me.chkExportBar.Checked
    End Sub

#End Region

#Region "Manupilate ListViewItem"

    ''' <summary>
    ''' Builds a row with four blank cells. Column 0 carries only the check box; cells 1 to 3 hold
    ''' the key name, command text and hotkey text. UseItemStyleForSubItems is turned off so each
    ''' cell's own ForeColor is used instead of the item's.
    ''' </summary>
    Private Sub AddOneTouchKey(ByVal oneTouch As OneTouchSetting)

        Dim lvi As New ListViewItem(New String() {"", "", "", ""})
        lvi.UseItemStyleForSubItems = False

        For Each lsi As ListViewItem.ListViewSubItem In lvi.SubItems
            lsi.ForeColor = SystemColors.ControlText
        Next

        Me.SetOneTouchToListViewItem(oneTouch, lvi)

        Me.lvwOneTouch.Items.Add(lvi)

    End Sub

    Private Sub SetOneTouchToListViewItem(ByVal oneTouch As OneTouchSetting, ByVal item As ListViewItem)

        ' FirstOrDefault yields Nothing when no KeyItem has this setting's Key, and that Nothing
        ' is passed to KeyHelper.GetKeyName unchanged.
        Dim key As KeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = oneTouch.Key)

        Dim commandList As New List(Of String)
        ' Command descriptions are joined with a comma and a space, so two commands give "A, B".
        ' The icons for the same commands are drawn separately by DrawSubItemCommand.
        For Each cs As CommandSetting In oneTouch.CommandSettings
            commandList.Add(App.PluginManager.GetCommandText(cs))
        Next

        item.SubItems(1).Text = KeyHelper.GetKeyName(key, Me.KeyboardType)
        item.SubItems(2).Text = String.Join(", ", commandList.ToArray)
        item.SubItems(3).ForeColor = SystemColors.ControlText

        ' Special hotkeys are described from their many Hot* fields; ordinary ones from HotKey and
        ' HotKeyWin.
        If oneTouch.IsSpecialHotKey Then
            item.SubItems(3).Text = HotKeyHelper.GetSpecialHotKeyText(Me.KeyboardType, _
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
            ' Only the low 16 bits of HotKey are matched against KeyItem keys, so a HotKey of
            ' &H20041 is looked up as &H41.
            Dim keyItem As KeyItem = KeyHelper.KeyAllItems.FirstOrDefault(Function(p) p.Key = (oneTouch.HotKey And &HFFFF))
            item.SubItems(3).Text = HotKeyHelper.GetHotKeyText(oneTouch.HotKey, oneTouch.HotKeyWin, keyItem, KeyboardType)
        End If

        ' The draw handlers and btnOK_Click use this Tag to get back to the setting, so every row
        ' must carry one.
        item.Tag = oneTouch

    End Sub

    ''' <summary>
    ''' Two cells: the check box column and the resident name, filled by SetResidentToListViewItem.
    ''' </summary>
    Private Sub AddResident(ByVal rs As ResidentSetting)

        Dim lvi As New ListViewItem(New String() {"", ""})
        lvi.UseItemStyleForSubItems = False

        For Each lsi As ListViewItem.ListViewSubItem In lvi.SubItems
            lsi.ForeColor = SystemColors.ControlText
        Next

        Me.SetResidentToListViewItem(rs, lvi)

        Me.lvwResident.Items.Add(lvi)

    End Sub

    Private Sub SetResidentToListViewItem(ByVal rs As ResidentSetting, ByVal item As ListViewItem)

        item.SubItems(1).Text = Plugin.PluginHelper.GetResidentName(rs)

        item.Tag = rs

    End Sub

    ''' <summary>
    ''' number is the one-based position in OneTouchBarSettings and is used only for the displayed
    ''' name.
    ''' </summary>
    Private Sub AddBar(ByVal otbs As OneTouchBarSetting, ByVal number As Integer)

        Dim lvi As New ListViewItem(New String() {"", ""})
        lvi.UseItemStyleForSubItems = False

        For Each lsi As ListViewItem.ListViewSubItem In lvi.SubItems
            lsi.ForeColor = SystemColors.ControlText
        Next

        Me.SetBarToListViewItem(otbs, number, lvi)

        Me.lvwBar.Items.Add(lvi)

    End Sub

    Private Sub SetBarToListViewItem(ByVal otbs As OneTouchBarSetting, ByVal number As Integer, ByVal item As ListViewItem)

        item.SubItems(1).Text = "ワンタッチ バー " & number.ToString

        item.Tag = otbs

    End Sub

#End Region

#Region "Event"

    ''' <summary>
    ''' Order matters for each category. Its check box is set true before its list is filled, then
    ''' every row is checked, then the box is cleared if the list came out empty, so an empty
    ''' category never demands a selection. The wizard opens on the key step at the end.
    ''' </summary>
    Private Sub ExportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

#Region "Init"

        ' On Windows XP the key and resident lists get a 13-point font; the bar list keeps its
        ' designer font.
        If App.RunningWindowsXP Then
            Me.lvwOneTouch.Font = New Font(Me.lvwOneTouch.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
            Me.lvwResident.Font = New Font(Me.lvwResident.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
        End If

        ' Built after the XP change, so it reuses the key list's font name at 9 points.
        Me.listViewFont = New Font(Me.lvwOneTouch.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)

        Me.lvwOneTouch.Items.Clear()

        Me.lblError.Text = String.Empty

        '基本設定
        Me.ClientSize = New Size(417, 309)
        ' MinimumSize takes the outer Size that matches a 417 x 309 client area, and only then is
        ' the client area enlarged to 673 x 418. The user can therefore shrink the form back only
        ' to the smaller layout.
        Me.MinimumSize = Me.Size
        Me.ClientSize = New Size(673, 418)

        Me.chkExportKey.Checked = True

        Dim work As Object = Nothing

#End Region

#Region "OneTouchKey"

        Dim lvwOneTouchType As Type = Me.lvwOneTouch.GetType()
        ' DoubleBuffered is a protected Control property, so it is set through reflection to
        ' reduce flicker on this owner-drawn list. The resident and bar lists below get the same
        ' treatment.
        Dim lvwOneTouchPropertyDoubleBuffered As Reflection.PropertyInfo = lvwOneTouchType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        lvwOneTouchPropertyDoubleBuffered.SetValue(Me.lvwOneTouch, True, Nothing)

        Using UpdateBlock As New UpdateBlock(Me.lvwOneTouch)
            Me.lvwOneTouch.Items.Clear()

            Dim orderKey As IEnumerable(Of OneTouchSetting) = Nothing
            ' Any KeyboardType other than Romaji uses the Kana ordering.
            If Me.KeyboardType = KeyboardType.Romaji Then
                orderKey = KeyHelper.OrderRomajiKey(Me.OneTouchSettings, Me.KeyItems)
            Else
                orderKey = KeyHelper.OrderKanaKey(Me.OneTouchSettings, Me.KeyItems)
            End If

            For Each oneTouch As OneTouchSetting In orderKey
                Me.AddOneTouchKey(oneTouch)
            Next

        End Using

        work = Nothing

        ' All rows start checked, so exporting everything is the default.
        Me.AllChackExportKey()

        If Me.lvwOneTouch.Items.Count = 0 Then
            Me.chkExportKey.Checked = False
        End If
        Me.UpdateOneTouchKeyState()

#End Region

#Region "Resident"

        Me.chkExportResident.Checked = True

        work = Nothing

        Dim lvwResidentType As Type = Me.lvwResident.GetType()
        Dim lvwResidentPropertyDoubleBuffered As Reflection.PropertyInfo = lvwResidentType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        lvwResidentPropertyDoubleBuffered.SetValue(Me.lvwResident, True, Nothing)

        Using UpdateBlock As New UpdateBlock(Me.lvwResident)
            Me.lvwResident.Items.Clear()

            ' Rows are sorted by ResidentName; the input list itself is not reordered.
            Dim targetResidents = From p In Me.ResidentSettings Select p Order By p.ResidentName
            For Each rs As ResidentSetting In targetResidents
                Me.AddResident(rs)
            Next

        End Using

        work = Nothing

        Me.AllChackExportResident()

        If Me.lvwResident.Items.Count = 0 Then
            Me.chkExportResident.Checked = False
        End If
        Me.UpdateResidentState()

#End Region

#Region "Bar"

        Me.chkExportBar.Checked = True

        work = Nothing

        Dim lvwBarType As Type = Me.lvwBar.GetType()
        Dim lvwBarPropertyDoubleBuffered As Reflection.PropertyInfo = lvwBarType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        lvwBarPropertyDoubleBuffered.SetValue(Me.lvwBar, True, Nothing)

        Using UpdateBlock As New UpdateBlock(Me.lvwBar)
            Me.lvwBar.Items.Clear()

            ' With an empty input list the loop runs zero times, and the category box is cleared
            ' further down.
            For i As Integer = 0 To Me.OneTouchBarSettings.Count - 1
                Dim otbs As OneTouchBarSetting = Me.OneTouchBarSettings(i)
                Me.AddBar(otbs, i + 1)
            Next

            ' Selecting the first bar gives the preview box something to draw as soon as the form
            ' is shown.
            If Me.lvwBar.Items.Count > 0 Then
                Me.lvwBar.Items(0).Selected = True
            End If

        End Using

        work = Nothing

        Me.AllChackExportBar()

        If Me.lvwBar.Items.Count = 0 Then
            Me.chkExportBar.Checked = False
        End If
        Me.UpdateBarState()

#End Region

#Region "File"

        ' The last used path comes back from the application settings; any failure leaves the box
        ' empty.
        If App.Settings.ExportFormSetting.Path <> String.Empty Then
            Try
                Me.txtPath.Text = App.Settings.ExportFormSetting.Path
            Catch ex As Exception
                '何もしない
            End Try
        End If

        ' Starts the wizard on step 0 and sets the step label.
        Me.ShowExportKeyControl()

#End Region

    End Sub

#Region "OneTouchKey"

    ''' <summary>
    ''' Fires both on user clicks and on the assignments made in Load.
    ''' </summary>
    Private Sub chkExportKey_CheckedChanged(sender As Object, e As EventArgs) Handles chkExportKey.CheckedChanged

        Me.UpdateOneTouchKeyState()

    End Sub

    ''' <summary>
    ''' Headers are drawn in listViewFont, inset 5 pixels from the left and 6 from the top, with an
    ''' ellipsis when the text does not fit. The resident and bar lists use identical header
    ''' handlers.
    ''' </summary>
    Private Sub lvwOneTouch_DrawColumnHeader(sender As System.Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwOneTouch.DrawColumnHeader

        e.DrawBackground()

        TextRenderer.DrawText(e.Graphics, e.Header.Text, Me.listViewFont, New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), SystemColors.ControlText, TextFormatFlags.EndEllipsis)

    End Sub

    ''' <summary>
    ''' The whole row is painted while handling column 0: the background, the check box cell, and
    ''' the texts and icons of columns 1 to 3. Those are placed at offsets summed from the column
    ''' widths starting at x = 0, so reordering or adding columns means changing those sums. Events
    ''' for the other columns do nothing.
    ''' </summary>
    Private Sub lvwOneTouch_DrawSubItem(sender As Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwOneTouch.DrawSubItem

        'EndEditしたときにDrawItemイベントが複数発生する
        'そのときにItemsの要素が-1になってしまう
        If e.ItemIndex = -1 Then
            Return
        End If

        Dim lvw As ListView = CType(sender, ListView)

        If e.ColumnIndex = 0 Then

            ' A row whose Tag holds no setting is left unpainted.
            Dim oneTouch As OneTouchSetting = CType(Me.lvwOneTouch.Items(e.ItemIndex).Tag, OneTouchSetting)
            If oneTouch Is Nothing Then Return

            ' Disabled lists skip the highlight and the focus frame, so they never look selected.
            If lvw.Enabled Then
                Me.DrawBackgroundKey(lvw, e)
            End If

            Me.DrawSubItemExportKey(lvw, e)
            Me.DrawSubItemKey(lvw, e, oneTouch)
            Me.DrawSubItemCommand(lvw, e, oneTouch)
            Me.DrawSubItemHotKey(lvw, e, oneTouch)

        End If

    End Sub

    ''' <summary>
    ''' The highlight starts 20 pixels in and runs to the right edge of the hotkey column, so its
    ''' width is the sum of the four column widths minus 20.
    ''' </summary>
    Private Sub DrawBackgroundKey(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)

        Dim drawBounds As New Rectangle(20, e.Bounds.Y, Me.ExportColumn.Width + Me.KeyColumn.Width + Me.CommandColumn.Width + Me.HotKeyColumn.Width - 20, e.Bounds.Height)

        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using sb As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(sb, drawBounds)
            End Using
        End If

        ' The dotted focus frame appears only when the list has focus and this row is the focused
        ' one.
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dot
                ' Width and height shrink by one because DrawRectangle outlines one pixel past the
                ' rectangle's right and bottom edges.
                drawBounds = New Rectangle(drawBounds.X, drawBounds.Y, drawBounds.Width - 1, drawBounds.Height - 1)
                e.Graphics.DrawRectangle(p, drawBounds)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Hands the check box cell back to default drawing.
    ''' </summary>
    Private Sub DrawSubItemExportKey(sender As ListView, e As DrawListViewSubItemEventArgs)
        e.DrawDefault = True
    End Sub

    Private Sub DrawSubItemKey(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal oneTouch As OneTouchSetting)

        ' The text box sits 4 pixels into the key column and 3 pixels down. Selected text uses
        ' HighlightText only while the list is enabled, which matches the background rule.
        Dim drawBounds As New Rectangle(Me.ExportColumn.Width + 4, e.Bounds.Y + 3, Me.KeyColumn.Width - 4, e.Bounds.Height - 3)
        If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, drawBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, drawBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    Private Sub DrawSubItemCommand(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal oneTouch As OneTouchSetting)

        Dim iconWidth As Integer = 0
        ' Leaves room for one 16-pixel icon per command on an 18-pixel pitch: three commands give
        ' 16 + 2 * 18 = 52 pixels, then the result is clipped to the command column width. With no
        ' commands the width is -2, so the method returns and the command text is not drawn
        ' either.
        Dim width As Integer = (16 + ((oneTouch.CommandSettings.Count - 1) * 18))
        width = Math.Min(width, Me.CommandColumn.Width)
        If width <= 0 Then Exit Sub

        ' Icons are composed into a transparent 32-bit bitmap first, then drawn as one image at
        ' the start of the command column.
        Using screenShot As New Bitmap(width, 16, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(screenShot)

                For i As Integer = 0 To oneTouch.CommandSettings.Count - 1
                    Dim c As CommandSetting = oneTouch.CommandSettings(i)
                    If Not c.Enabled Then Continue For
                    If c.Command.Image(c.Parameter) Is Nothing Then Continue For
                    g.DrawImage(c.Command.Image(c.Parameter), i * 18, 0, 16, 16)
                    ' Holds the number of slots up to and including the last icon actually drawn.
                    ' Disabled commands and commands without an image are skipped, but later icons
                    ' still keep their slot at i * 18.
                    iconWidth = i + 1
                Next

            End Using
            e.Graphics.DrawImage(screenShot, Me.ExportColumn.Width + Me.KeyColumn.Width, e.Bounds.Y + 1, width, 16)
        End Using

        ' Text starts one pixel past the end of the last drawn icon's slot. If that icon is at
        ' index 2, the offset is 3 * 18 + 1 = 55 pixels into the command column.
        Dim iconDrawWidth As Integer = (iconWidth * 18) + 1
        Dim drawBounds As New Rectangle(Me.ExportColumn.Width + Me.KeyColumn.Width + iconDrawWidth, e.Bounds.Y + 3, Me.CommandColumn.Width - iconDrawWidth, e.Bounds.Height - 3)
        If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(2).Text, Me.listViewFont, drawBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(2).Text, Me.listViewFont, drawBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    Private Sub DrawSubItemHotKey(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal oneTouch As OneTouchSetting)

        ' Hotkey text starts 4 pixels into the fourth column, whose left edge is the sum of the
        ' first three widths.
        Dim drawBounds As New Rectangle(Me.ExportColumn.Width + Me.KeyColumn.Width + Me.CommandColumn.Width + 4, e.Bounds.Y + 3, Me.HotKeyColumn.Width - 4, e.Bounds.Height - 3)
        If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(3).Text, Me.listViewFont, drawBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(3).Text, Me.listViewFont, drawBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    Private Sub btnAllCheck_Click(sender As Object, e As EventArgs) Handles btnAllCheck.Click

        Me.AllChackExportKey()

    End Sub

    Private Sub btnAllCheckout_Click(sender As Object, e As EventArgs) Handles btnAllCheckout.Click

        Me.AllChackoutExportKey()

    End Sub

#End Region

#Region "Resident"

    Private Sub chkExportResident_CheckedChanged(sender As Object, e As EventArgs) Handles chkExportResident.CheckedChanged

        Me.UpdateResidentState()

    End Sub

    Private Sub lvwResident_DrawColumnHeader(sender As System.Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwResident.DrawColumnHeader

        e.DrawBackground()

        TextRenderer.DrawText(e.Graphics, e.Header.Text, Me.listViewFont, New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), SystemColors.ControlText, TextFormatFlags.EndEllipsis)

    End Sub

    ''' <summary>
    ''' Same pattern as lvwOneTouch_DrawSubItem, for the two-column resident list.
    ''' </summary>
    Private Sub lvwResident_DrawSubItem(sender As Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwResident.DrawSubItem

        'EndEditしたときにDrawItemイベントが複数発生する
        'そのときにItemsの要素が-1になってしまう
        If e.ItemIndex = -1 Then
            Return
        End If

        Dim lvw As ListView = CType(sender, ListView)

        If e.ColumnIndex = 0 Then

            Dim rs As ResidentSetting = CType(Me.lvwResident.Items(e.ItemIndex).Tag, ResidentSetting)
            If rs Is Nothing Then Return

            If lvw.Enabled Then
                Me.DrawBackgroundResident(lvw, e)
            End If

            Me.DrawSubItemExportResident(lvw, e)
            Me.DrawSubItemName(lvw, e, rs)

        End If

    End Sub

    Private Sub DrawBackgroundResident(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)

        ' The highlight spans both columns except the 20-pixel strip at the left, mirroring the
        ' key list.
        Dim drawBounds As New Rectangle(20, e.Bounds.Y, Me.ResidentExportColumn.Width + Me.ResidentNameColumn.Width - 20, e.Bounds.Height)

        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using sb As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(sb, drawBounds)
            End Using
        End If

        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dot
                drawBounds = New Rectangle(drawBounds.X, drawBounds.Y, drawBounds.Width - 1, drawBounds.Height - 1)
                e.Graphics.DrawRectangle(p, drawBounds)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Selected text uses HighlightText only while the list is enabled, as in the key list.
    ''' </summary>
    Private Sub DrawSubItemName(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal rs As ResidentSetting)

        Dim drawBounds As New Rectangle(Me.ResidentExportColumn.Width + 4, e.Bounds.Y + 3, Me.ResidentNameColumn.Width - 4, e.Bounds.Height - 3)
        If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, drawBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, drawBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    Private Sub DrawSubItemExportResident(sender As ListView, e As DrawListViewSubItemEventArgs)
        e.DrawDefault = True
    End Sub

    Private Sub btnAllCheckResident_Click(sender As Object, e As EventArgs) Handles btnAllCheckResident.Click

        Me.AllChackExportResident()

    End Sub

    Private Sub btnAllCheckoutResident_Click(sender As Object, e As EventArgs) Handles btnAllCheckoutResident.Click

        Me.AllChackoutExportResident()

    End Sub

#End Region

#Region "Bar"

    Private Sub chkExportBar_CheckedChanged(sender As Object, e As EventArgs) Handles chkExportBar.CheckedChanged

        Me.UpdateBarState()

    End Sub

    ''' <summary>
    ''' Draws nothing when the bar category is off or no bar is selected. The bitmap is scaled to
    ''' the size returned by KeyHelper.GetLayoutSize and then placed according to its dock style.
    ''' </summary>
    Private Sub picBarPreview_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picBarPreview.Paint

        If Not Me.picBarPreview.Enabled Then Return
        If Me.lvwBar.SelectedItems.Count = 0 Then Return

        Dim otbs As OneTouchBarSetting = CType(Me.lvwBar.SelectedItems(0).Tag, OneTouchBarSetting)
        Dim preferredSize As Size
        preferredSize = otbs.OneTouchBar.LayeredBitmap.Size

        Dim layoutSize As Size = KeyHelper.GetLayoutSize(preferredSize, Me.picBarPreview.ClientSize.Width, Me.picBarPreview.ClientSize.Height)

        ' TopFill and LeftFill pin the image to the top-left corner. BottomFill pins it to the
        ' bottom-left corner, and any other dock style pins it to the top-right corner.
        Select Case otbs.ScreenDock
            Case Windows.Forms.ScreenDockStyle.TopFill
                e.Graphics.DrawImage(otbs.OneTouchBar.LayeredBitmap, 0, 0, layoutSize.Width, layoutSize.Height)

            Case Windows.Forms.ScreenDockStyle.BottomFill
                e.Graphics.DrawImage(otbs.OneTouchBar.LayeredBitmap, 0, Me.picBarPreview.ClientSize.Height - layoutSize.Height, _
                                     layoutSize.Width, layoutSize.Height)

            Case Windows.Forms.ScreenDockStyle.LeftFill
                e.Graphics.DrawImage(otbs.OneTouchBar.LayeredBitmap, 0, 0, layoutSize.Width, layoutSize.Height)

            Case Else 'Windows.Forms.ScreenDockStyle.RightFill
                e.Graphics.DrawImage(otbs.OneTouchBar.LayeredBitmap, Me.picBarPreview.ClientSize.Width - layoutSize.Width, _
                                     0, layoutSize.Width, layoutSize.Height)

        End Select

    End Sub

    ''' <summary>
    ''' Repaints on resize because the layout size and the corner positions both depend on the
    ''' client size.
    ''' </summary>
    Private Sub picBarPreview_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles picBarPreview.Resize

        Me.picBarPreview.Invalidate()

    End Sub

    ''' <summary>
    ''' A new selection changes which bar the preview shows, so the box is repainted.
    ''' </summary>
    Private Sub lvwBar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwBar.SelectedIndexChanged

        Me.picBarPreview.Invalidate()

    End Sub

    Private Sub lvwBar_DrawColumnHeader(sender As System.Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwBar.DrawColumnHeader

        e.DrawBackground()

        TextRenderer.DrawText(e.Graphics, e.Header.Text, Me.listViewFont, New Rectangle(e.Bounds.X + 5, e.Bounds.Y + 6, e.Bounds.Width - 5, e.Bounds.Height - 6), SystemColors.ControlText, TextFormatFlags.EndEllipsis)

    End Sub

    ''' <summary>
    ''' Same pattern of painting the whole row at column 0, for the two-column bar list.
    ''' </summary>
    Private Sub lvwBar_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwBar.DrawSubItem

        'EndEditしたときにDrawItemイベントが複数発生する
        'そのときにItemsの要素が-1になってしまう
        If e.ItemIndex = -1 Then
            Return
        End If

        Dim lvw As ListView = DirectCast(sender, ListView)

        If e.ColumnIndex = 0 Then

            Dim otbs As OneTouchBarSetting = DirectCast(Me.lvwBar.Items(e.ItemIndex).Tag, OneTouchBarSetting)
            If otbs Is Nothing Then Return

            If lvw.Enabled Then
                Me.DrawBackgroundBar(lvw, e)
            End If

            Me.DrawSubItemExportBar(lvw, e)
            Me.DrawSubItemName(lvw, e, otbs)

        End If

    End Sub

    Private Sub DrawBackgroundBar(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)

        ' The highlight spans both bar columns except the 20-pixel strip at the left.
        Dim drawBounds As New Rectangle(20, e.Bounds.Y, Me.BarExportColumn.Width + Me.BarNameColumn.Width - 20, e.Bounds.Height)

        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using sb As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(sb, drawBounds)
            End Using
        End If

        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dot
                drawBounds = New Rectangle(drawBounds.X, drawBounds.Y, drawBounds.Width - 1, drawBounds.Height - 1)
                e.Graphics.DrawRectangle(p, drawBounds)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' This DrawSubItemName overload is chosen by the setting type and draws the numbered label set
    ''' by SetBarToListViewItem.
    ''' </summary>
    Private Sub DrawSubItemName(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal otbs As OneTouchBarSetting)

        Dim drawBounds As New Rectangle(Me.BarExportColumn.Width + 4, e.Bounds.Y + 3, Me.BarNameColumn.Width - 4, e.Bounds.Height - 3)
        If sender.SelectedIndices.Contains(e.ItemIndex) AndAlso sender.Enabled Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, drawBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(1).Text, Me.listViewFont, drawBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If

    End Sub

    Private Sub DrawSubItemExportBar(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        e.DrawDefault = True
    End Sub

    Private Sub btnAllCheckBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAllCheckBar.Click

        Me.AllChackExportBar()

    End Sub

    Private Sub btnAllCheckoutBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAllCheckoutBar.Click

        Me.AllChackoutExportBar()

    End Sub

#End Region

#Region "File"

    ''' <summary>
    ''' Accepts only file drops and offers Link as the drop effect.
    ''' </summary>
    Private Sub txtPath_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' When several files are dropped only the first path is used. The path is not checked here;
    ''' ValidatePath checks it when OK is pressed.
    ''' </summary>
    Private Sub txtPath_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim filePath() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

            If filePath.Length >= 1 Then
                Me.txtPath.Text = filePath(0)
            End If

        End If

    End Sub

    ''' <summary>
    ''' ofd is a SaveFileDialog. Its file name and folder are taken from the current text, and each
    ''' step is wrapped because the path APIs can throw on malformed text. If the text gives no
    ''' name, a default .otk name is supplied.
    ''' </summary>
    Private Sub btnReference_Click(sender As Object, e As EventArgs) Handles btnReference.Click

        Using ofd As New SaveFileDialog()

            'フィルタ
            ofd.Filter = "設定ファイル (*.otk)|*.otk|すべてのファイル (*.*)|*.*"
            'ファイル名
            Try
                If Me.txtPath.Text <> String.Empty Then
                    ofd.FileName = System.IO.Path.GetFileName(Me.txtPath.Text)
                End If
            Catch ex As Exception
                '何もしない
            End Try
            'ディレクトリ
            Try
                If Me.txtPath.Text <> String.Empty Then
                    ofd.InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtPath.Text)
                End If
            Catch ex As Exception
                '何もしない
            End Try
            '下記が決定でない場合
            If ofd.FileName = String.Empty Then
                ofd.FileName = "ワンタッチキーボード設定.otk"
            End If
            '自動アップグレード
            ofd.AutoUpgradeEnabled = True
            '前回指定したパスを復元
            ofd.RestoreDirectory = True
            'ダイアログが閉じられる
            If ofd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Me.txtPath.Text = ofd.FileName
            End If

        End Using

    End Sub

#End Region

    ''' <summary>
    ''' Moves back one step without validating and clears any error. There is no case for page 0
    ''' because Prev is disabled there.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click

        Me.lblError.Text = String.Empty

        Select Case Me.currentPage
            Case 1
                Me.ShowExportKeyControl()
            Case 2
                Me.ShowExportResidentControl()
            Case 3
                Me.ShowExportBarControl()
        End Select

    End Sub

    ''' <summary>
    ''' Validates only the step being left. On failure it shows the messages in lblError and stays
    ''' on that step. There is no case for page 3 because Next is disabled there.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Select Case Me.currentPage
            Case 0
                Dim ms As String = Me.ValidateExportKey
                If ms <> String.Empty Then
                    Me.lblError.Text = ms
                    Return
                End If
                Me.lblError.Text = String.Empty
                Me.ShowExportResidentControl()
            Case 1
                Dim ms As String = Me.ValidateExportResident
                If ms <> String.Empty Then
                    Me.lblError.Text = ms
                    Return
                End If
                Me.lblError.Text = String.Empty
                Me.ShowExportBarControl()
            Case 2
                Dim ms As String = Me.ValidateExportBar
                If ms <> String.Empty Then
                    Me.lblError.Text = ms
                    Return
                End If
                Me.lblError.Text = String.Empty
                Me.ShowExportFileControl()
        End Select

    End Sub

    ''' <summary>
    ''' ValidateFinal must pass before anything is written. Each category flag is copied first, and
    ''' its export list is rebuilt only when the flag is true. Rows are added in displayed order,
    ''' which is the sorted order built in Load.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim ms As String = Me.ValidateFinal
        If ms <> String.Empty Then
            Me.lblError.Text = ms
            Return
        End If

        Me.lblError.Text = String.Empty

        Me._ExportKey = Me.chkExportKey.Checked
        If Me.chkExportKey.Checked Then
            Me._ExportOneTouchSettings = New List(Of OneTouchSetting)
            For Each item As ListViewItem In Me.lvwOneTouch.Items
                If item.Checked Then
                    Me._ExportOneTouchSettings.Add(CType(item.Tag, OneTouchSetting))
                End If
            Next
        End If

        Me._ExportResident = Me.chkExportResident.Checked
        If Me.chkExportResident.Checked Then
            Me._ExportResidentSettings = New List(Of ResidentSetting)
            For Each item As ListViewItem In Me.lvwResident.Items
                If item.Checked Then
                    Me._ExportResidentSettings.Add(CType(item.Tag, ResidentSetting))
                End If
            Next
        End If

        Me._ExportOneTouchBar = Me.chkExportBar.Checked
        If Me.chkExportBar.Checked Then
            Me._ExportOneTouchBarSettings = New List(Of OneTouchBarSetting)
            For Each item As ListViewItem In Me.lvwBar.Items
                If item.Checked Then
                    Dim otbs As OneTouchBarSetting = CType(item.Tag, OneTouchBarSetting)
                    ' Builds the thumbnail from the bar's layered bitmap on the shared setting
                    ' object before the setting is added to the export list.
                    otbs.Thumbnail = ImportAndExportReWriter.CreateThumbnail(otbs.OneTouchBar.LayeredBitmap)
                    Me._ExportOneTouchBarSettings.Add(otbs)
                End If
            Next
        End If

        Me._Path = Me.txtPath.Text
        ' Saves the path so the next Load prefills it.
        App.Settings.ExportFormSetting.Path = Me.txtPath.Text

        ' Setting DialogResult closes a modally shown form and returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

#End Region

End Class
