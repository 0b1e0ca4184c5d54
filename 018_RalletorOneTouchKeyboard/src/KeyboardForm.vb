' Shows a frameless keyboard window as a single shared instance, keeps every key in one of two
' lists (keys bound to a one-touch setting and keys without one), and paints all of it into one
' bitmap that is pushed to the window after each change. Mouse and keyboard input either run a
' key's commands, open the editor for a key, resize or move the form, or start dragging a key out
' as a temporary shortcut file. Drops of key settings, command lists, files, text or shell items
' onto a key either change its setting directly or open a selector menu whose CommandSelected
' handler finishes the job. The pin state decides whether the form hides itself after running a
' command or when it loses activation.
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Text

Imports Ralletor.Windows.Forms
Imports System.Drawing
Imports System.Text
Imports System.Linq

Imports System.Collections.Generic

Public Class KeyboardForm

    ''' <summary>
    ''' The one shared instance; GetInstance replaces it once it is disposed, so callers should
    ''' fetch it through GetInstance instead of holding an old reference.
    ''' </summary>
    Private Shared instance As KeyboardForm

    ''' <summary>
    ''' Builds a new form when there is none yet or the old one is disposed; a new form has no key
    ''' lists, so SetLayeredWindow must run before it can draw or handle keys.
    ''' </summary>
    Public Shared Function GetInstance() As KeyboardForm
        If IsNothingOrDisposed() Then
            instance = New KeyboardForm()
        End If
        Return instance
    End Function

    ''' <summary>
    ''' Private so GetInstance is the only way to create the form. It restores the saved bounds when
    ''' a positive ClientWidth was stored, otherwise uses the default size, reports the size to
    ''' KeyHelper, and creates the pin button and the size changer that later handlers dereference.
    ''' </summary>
    Private Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If App.Settings.KeyboardFormSetting.ClientWidth > 0 Then

            'マルチモニタ環境
            Me.StartPosition = FormStartPosition.Manual

            '起動時にオフスクリーンの場合、画面内に移動する
            Dim formSetting As KeyboardFormSetting = App.Settings.KeyboardFormSetting
            Me.Location = New Point(formSetting.Left, formSetting.Top)
            ' The form has no frame, so its size is its client size. Setting Size keeps that true under Mono,
            ' which adds a frame to a ClientSize set before the window exists (the keyboard grew each start).
            Me.Size = New Size(formSetting.ClientWidth, formSetting.ClientHeight)

            Dim screenBounds As New Rectangle(0, 0, 0, 0)
            For Each scr As Screen In Screen.AllScreens
                screenBounds = Rectangle.Union(screenBounds, scr.Bounds)
            Next

            ' Runs after both Location and Size are set, so the off-screen check works on the
            ' final bounds.
            Call FormExtention.OutOfScreenToScreen(Me)

        Else
            ' The same default size the normal-size button restores in KeyboardForm_MouseUp; the
            ' two places must agree.
            Me.Size = New Size(885, 340)
        End If

        'サイズ更新時にキーサイズを変更する
        Call KeyHelper.UpdateFormSize(Me.Size)

        ' Created here so PinPush, which reads pinButton.Push, works before SetLayeredWindow runs;
        ' SetLayeredWindow replaces this object with a new OneTouchPinButton each time it is
        ' called.
        Me.pinButton = New OneTouchPinButton()

        ' Border hit rectangles for FormSizeChanger; they are set once here and no later resize
        ' changes them.
        Me.sizeChanger = New FormSizeChanger(Me) '8 48 左
        Me.sizeChanger.BorderLeftRectangle = New Rectangle(15, 22, 8, 48)
        Me.sizeChanger.BorderRightRectangle = New Rectangle(27, 22, 8, 48)

        Me.sizeChanger.BorderTopRectangle = New Rectangle(21, 15, 48, 8)
        Me.sizeChanger.BorderBottomRectangle = New Rectangle(21, 27, 48, 8)

        Me.sizeChanger.BorderTopLeftRectangle = New Rectangle(15, 15, 16, 8)
        Me.sizeChanger.BorderTopRightRectangle = New Rectangle(36, 15, 16, 8)
        Me.sizeChanger.BorderBottomLeftRectangle = New Rectangle(15, 28, 16, 8)
        Me.sizeChanger.BorderBottomRightRectangle = New Rectangle(33, 25, 16, 8)

        ' MouseDown is attached by AddHandler, and only after sizeChanger exists, because
        ' KeyboardForm_MouseDown calls into sizeChanger.
        AddHandler Me.MouseDown, AddressOf Me.KeyboardForm_MouseDown
    End Sub

    ''' <summary>
    ''' Stays Nothing until the constructor assigns it; KeyboardForm_SizeChanged checks for Nothing
    ''' because size changes made during construction arrive before that.
    ''' </summary>
    Private sizeChanger As FormSizeChanger

    ''' <summary>
    ''' The setter disposes the bitmap it replaces, so no code may keep using an old bitmap after a
    ''' new one is assigned, and the current bitmap must never be assigned back to itself.
    ''' </summary>
    Private Property LayeredBitmap() As Bitmap
        Get
            Return Me._LayeredBitmap
        End Get
        Set(ByVal value As Bitmap)
            If Me._LayeredBitmap IsNot Nothing Then
                Me._LayeredBitmap.Dispose()
            End If
            Me._LayeredBitmap = value
        End Set
    End Property
    Private _LayeredBitmap As Bitmap
    ''' <summary>
    ''' Window that had the foreground before the keyboard was shown, set by SetLayeredWindow;
    ''' HideWithActive returns the foreground to it when it is still a usable window.
    ''' </summary>
    Private foreHandle As IntPtr

    Private closeButton As OneTouchCloseButton
    Private nomalSizeButton As OneTouchNomalSizeButton
    Private pinButton As OneTouchPinButton

    ''' <summary>
    ''' Client point of a left press on a key; Point.Empty means no drag is pending. It is cleared
    ''' on left release and after a drag ends, so a press exactly at (0,0) cannot start a drag.
    ''' </summary>
    Private dragPosition As Point

    ''' <summary>
    ''' Each selector field holds the drop menu that is currently open; its Closed handler sets the
    ''' field back to Nothing, and its CommandSelected handler reads DropData and DragData through
    ''' the field.
    ''' </summary>
    Private WithEvents fileSelector As FileDropSelector(Of KeySet)
    Private WithEvents textSelector As TextDropSelector(Of KeySet)
    Private WithEvents shellSelector As ShellDropSelector(Of KeySet)
    Private WithEvents commandSelector As CommandDropSelector(Of KeySet)
    Private WithEvents oneTouchKeySelector As OneTouchKeyDropSelector(Of KeySet)

    ''' <summary>
    ''' Drag image shown while a key is dragged out by DragKey; KeyboardForm_QueryContinueDrag
    ''' closes it and sets it to Nothing on drop or cancel.
    ''' </summary>
    Private dragForm As DragImageForm
    ''' <summary>
    ''' True between DragEnter and DragLeave; while it is set, KeyboardForm_GiveFeedback leaves
    ''' dragForm alone and KeyboardForm_DragOver sets its mode instead.
    ''' </summary>
    Private containsDrag As Boolean
    ''' <summary>
    ''' Drop image shown by DragEnter for file and shell drops; it is closed on DragLeave, on drop
    ''' and when the drag ends.
    ''' </summary>
    Private dropForm As DropImageForm

    Private lastToolTipPosition As Point

    ''' <summary>
    ''' Key currently drawn highlighted, by hover or as a drop target. The old one is redrawn
    ''' plainly before another is highlighted, and it is reset whenever the key lists or the bitmap
    ''' are rebuilt so it never points at a discarded KeySet.
    ''' </summary>
    Private hoverKeySet As KeySet
    ''' <summary>
    ''' Key sets split by whether they carry a OneTouchSetting; UpdateKeySet and DeleteKeySet move
    ''' entries between the two lists, and both stay Nothing until the first SetLayeredWindow.
    ''' </summary>
    Private settingKeySets As List(Of KeySet)
    Private noSettingKeySets As List(Of KeySet)

#Region "Constant"
    ''' <summary>
    ''' Compared with the whole lParam of a key message in GetLeftRightKey to tell the left and
    ''' right (or keypad) variants apart, which keyData alone does not do.
    ''' </summary>
    Private Const LeftAltKey As Integer = &H20380001 'The ALT Key
    Private Const RightAltKey As Integer = &H21380001 'The ALT Key

    Private Const LeftControlKey As Integer = &H1D0001 'The CTRL Key
    Private Const RightControlKey As Integer = &H11D0001 'The CTRL Key

    Private Const LeftShiftKey As Integer = &H2A0001 'The Shift Key
    Private Const RightShiftKey As Integer = &H360001 'The Shift Key

    Private Const EnterKey As Integer = &H1C0001 'The enter key
    Private Const PadEnterKey As Integer = &H11C0001 'The enter key

#End Region

    ''' <summary>
    ''' Adds two extended style bits and removes the border, dialog-frame and sizing-frame styles,
    ''' so the window has no frame and its size equals its client size; resizing is left to
    ''' FormSizeChanger instead.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim baseParams As CreateParams = MyBase.CreateParams
            baseParams.ExStyle = (baseParams.ExStyle Or (&H80000))
            baseParams.ExStyle = (baseParams.ExStyle Or (&H80))

            baseParams.Style = (baseParams.Style And (Not &H800000)) 'Not (WS_BORDER)
            baseParams.Style = (baseParams.Style And (Not &H400000)) 'Not (WS_DLGFRAME)
            baseParams.Style = (baseParams.Style And (Not &H40000)) '(Not WS_SIZEFRAME)
            Return baseParams
        End Get
    End Property

    ''' <summary>
    ''' Lets callers check for a live instance without creating one; GetInstance uses it to decide
    ''' whether to build a new form.
    ''' </summary>
    Public Shared Function IsNothingOrDisposed() As Boolean
        If instance Is Nothing Then
            Return True
        End If
        If instance.IsDisposed Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only an exact match on the whole value hits a case; every other value returns Keys.None so
    ''' GetPressKey falls back to keyData. Keypad Enter maps to Keys.Separator so it can be bound
    ''' apart from the main Enter key.
    ''' </summary>
    Private Function GetLeftRightKey(ByVal lParam As Integer) As Keys
        Select Case lParam
            Case LeftAltKey
                Return Keys.LMenu
            Case RightAltKey
                Return Keys.RMenu
            Case LeftControlKey
                Return Keys.LControlKey
            Case RightControlKey
                Return Keys.RControlKey
            Case LeftShiftKey
                Return Keys.LShiftKey
            Case RightShiftKey
                Return Keys.RShiftKey
            Case EnterKey
                Return Keys.Enter
            Case PadEnterKey
                Return Keys.Separator
            Case Else
                Return Keys.None
        End Select
    End Function

    ''' <summary>
    ''' Replaces the key code with its side-specific form and keeps the modifier bits. Example:
    ''' pressing left Shift while Ctrl is held gives keyData ShiftKey|Shift|Control; lParam matches
    ''' LeftShiftKey, so the result is LShiftKey|Shift|Control, which ProcessCmdKey later reduces to
    ''' LShiftKey.
    ''' </summary>
    Private Function GetPressKey(ByVal lParam As IntPtr, ByVal keyData As Keys) As Keys
        Dim leftRightKey As Keys = Me.GetLeftRightKey(lParam.ToInt32)
        If leftRightKey <> Keys.None Then
            Return leftRightKey Or (keyData And Keys.Modifiers)
        Else
            Return keyData
        End If
    End Function

    ''' <summary>
    ''' Runs a setting with no file-drop data, by passing an empty string to the full overload.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal oneTouch As OneTouchSetting, ByVal position As Point)
        Call Me.ExecuteCommand(oneTouch, position, String.Empty)
    End Sub

    ''' <summary>
    ''' Unpinned, the keyboard hides and gives the foreground back before the command runs, so the
    ''' command acts on the previous window. Pinned, the keyboard stays, and a background window is
    ''' brought forward only when PluginHelper reports that one of the commands needs a window. The
    ''' screen point is passed on to CommandExecuter.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal oneTouch As OneTouchSetting, ByVal position As Point, ByVal fileDropBase64 As String)
        If Not Me.PinPush Then
            '非表示にしてからコマンドを実行する
            Me.HideWithActive()
        Else
            If PluginHelper.ContainsIsWindowExecutedCommand(oneTouch) Then
                Me.ActiveBackgroundWindow()
            End If
        End If

        Dim ce As New CommandExecuter()
        ce.Execute(oneTouch, position, fileDropBase64)
    End Sub

    ''' <summary>
    ''' Hiding stays True during the hide, which stops KeyboardForm_Deactivate from queuing a second
    ''' Hide. If foreHandle is zero, is not a window, or is the keyboard itself, ActivateForm brings
    ''' a background form forward and the method sleeps 135 ms after hiding; a usable foreHandle
    ''' gets the foreground back with no wait.
    ''' </summary>
    Public Sub HideWithActive()
        Me.Hiding = True


        Dim sleep As Boolean = False
        If Me.foreHandle = IntPtr.Zero OrElse _
            NativeMethod.IsWindow(Me.foreHandle) = 0 OrElse _
            Me.foreHandle = Me.Handle Then

            ActivateForm.GetInstance().ActiveBackgroundForm()
            sleep = True
        Else
            NativeMethodManaged.SetForegroundWindow(Me.foreHandle)
            sleep = False
        End If

        Me.Hide()
        Me.Hiding = False

        If sleep Then
            System.Threading.Thread.Sleep(135)
        End If
    End Sub

    ''' <summary>
    ''' Used when the keyboard is pinned. It keeps the current foreground window unless there is
    ''' none or it is the keyboard itself; in that case it takes the next top-level window after the
    ''' keyboard, and does nothing if that is zero too.
    ''' </summary>
    Private Sub ActiveBackgroundWindow()
        Dim h As IntPtr = NativeMethodManaged.GetForegroundWindow()
        If h = IntPtr.Zero OrElse _
            h = Me.Handle Then

            Dim nh As IntPtr = NativeMethodManaged.GetNextTopWindow(Me.Handle)
            If nh <> IntPtr.Zero Then
                NativeMethodManaged.SetForegroundWindow(nh)
            End If
        Else
            NativeMethodManaged.SetForegroundWindow(h)
        End If
    End Sub
    ''' <summary>
    ''' With no previous window recorded, a later HideWithActive always takes the ActivateForm path.
    ''' </summary>
    Public Sub SetLayeredWindow()
        Me.SetLayeredWindow(IntPtr.Zero)
    End Sub
    ''' <summary>
    ''' Full rebuild before showing: it records the previous window, clears the hover, rebuilds both
    ''' key lists from KeyItems and OneTouchSettings, and makes a new active-style bitmap of the
    ''' current size. It then creates new buttons owned by this form, clears any pending drag and
    ''' draws. KeyItems, OneTouchSettings and KeyboardType must be set first.
    ''' </summary>
    Public Sub SetLayeredWindow(ByVal foreHandle As IntPtr)
        Me.foreHandle = foreHandle
        Me.hoverKeySet = Nothing


        Me.settingKeySets = Me.CreateSettingKeySets()
        Me.noSettingKeySets = Me.CreateNoSettingKeySets()

        Me.LayeredBitmap = KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, Me.Width, Me.Height))
        Me.closeButton = New OneTouchCloseButton()
        Me.closeButton.Owner = Me
        Me.nomalSizeButton = New OneTouchNomalSizeButton()
        Me.nomalSizeButton.Owner = Me
        Me.pinButton = New OneTouchPinButton()
        Me.pinButton.Owner = Me
        Me.dragPosition = Point.Empty

        Me.InitLayeredBitmap(True)

        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Draws every key from both lists onto the current bitmap in active or inactive style. The pin
    ''' button is drawn on top, after the keys, and only while pinned.
    ''' </summary>
    Private Sub InitLayeredBitmap(ByVal activate As Boolean)
        Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            For Each drawKeySet As KeySet In Me.settingKeySets
                KeyHelper.DrawKey(g, drawKeySet, Me.KeyboardType, activate, False)
            Next
            For Each drawKeySet As KeySet In Me.noSettingKeySets
                KeyHelper.DrawKey(g, drawKeySet, Me.KeyboardType, activate, False)
            Next
        End Using

        If Me.PinPush Then
            Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
                If activate Then
                    Me.pinButton.Draw(g)
                Else
                    Me.pinButton.DrawDeactive(g)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Makes one KeySet per setting, in settings order, pairing it with the KeyItem of the same
    ''' Key; foundItem is Nothing when no KeyItem has that key, and the KeySet is added anyway.
    ''' </summary>
    Private Function CreateSettingKeySets() As List(Of KeySet)
        Dim result As New List(Of KeySet)
        For Each os As OneTouchSetting In Me.OneTouchSettings
            Dim currentSetting As OneTouchSetting = os
            Dim foundItem As KeyItem = (From p In Me.KeyItems Where p.Key = currentSetting.Key).FirstOrDefault()
            result.Add(New KeySet(foundItem, currentSetting))
        Next
        Return result
    End Function
    ''' <summary>
    ''' Keeps each KeyItem that no setting uses, so the two lists together cover every key in
    ''' KeyItems.
    ''' </summary>
    Private Function CreateNoSettingKeySets() As List(Of KeySet)
        Dim result As New List(Of KeySet)
        For Each key As KeyItem In Me.KeyItems
            Dim currentItem As KeyItem = key
            Dim foundSetting As OneTouchSetting = (From p In Me.OneTouchSettings Where p.Key = currentItem.Key).FirstOrDefault()
            If foundSetting Is Nothing Then
                result.Add(New KeySet(currentItem, Nothing))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Keys without a setting get the how-to-edit hint; keys with a setting list their commands.
    ''' </summary>
    Private Sub ShowToolTip(ByVal targetKeySet As KeySet)
        If targetKeySet.OneTouchSetting Is Nothing Then
            ShowToolTipNoKey(targetKeySet)
        Else
            ShowToolTipKey(targetKeySet)
        End If
    End Sub
    ''' <summary>
    ''' Returns early while the pointer is still at the spot of the last tooltip, so repeated calls
    ''' do not show it again. Each command adds a line and one extra CRLF is appended; the Replace
    ''' removes the resulting double CRLF, e.g. commands A and B give "A\r\nB\r\n\r\n", which
    ''' becomes "A\r\nB". The tooltip appears 5 px beyond the key's bottom-right corner for 10000
    ''' ms.
    ''' </summary>
    Private Sub ShowToolTipKey(ByVal targetKeySet As KeySet)
        If Me.lastToolTipPosition = Control.MousePosition Then
            Return
        End If
        Me.lastToolTipPosition = Control.MousePosition

        Dim sb As New StringBuilder()
        For Each setting As CommandSetting In targetKeySet.OneTouchSetting.CommandSettings
            sb.AppendLine(PluginHelper.GetTooltipText(App.PluginManager.GetCommandText(setting, True)))
        Next

        sb.AppendLine()
        Dim keyRect As Rectangle = KeyHelper.GetKeyRectangle(targetKeySet.KeyItem)
        Me.KeyboardToolTip.Show(sb.ToString.Replace(vbCrLf & vbCrLf, ""), Me, keyRect.Right + 5, keyRect.Bottom + 5, 10000)
    End Sub
    ''' <summary>
    ''' Suppressed while the left button is held, as during a press or a drag. Keys listed by
    ''' NoEditKey get the right-click-only text; all others also mention Ctrl plus the key's name as
    ''' KeyboardType gives it.
    ''' </summary>
    Private Sub ShowToolTipNoKey(ByVal targetKeySet As KeySet)
        If Control.MouseButtons = MouseButtons.Left Then
            Return
        End If

        Dim keyRect As Rectangle = KeyHelper.GetKeyRectangle(targetKeySet.KeyItem)
        Dim sb As String = String.Empty
        If NoEditKey(targetKeySet.KeyItem.Key) Then
            sb = "右クリックで編集画面を表示します。"
        Else
            sb = String.Format("右クリックまたは Ctrl + {0} キーで編集画面を表示します。", KeyHelper.GetKeyName(targetKeySet.KeyItem, Me.KeyboardType))
        End If

        Me.KeyboardToolTip.Show(sb, Me, keyRect.Right + 5, keyRect.Bottom + 5, 10000)
    End Sub
    ''' <summary>
    ''' True for Escape, Pause and the left and right Ctrl, Shift and Alt (Menu) keys; only these
    ''' keys get the shorter hint.
    ''' </summary>
    Private Function NoEditKey(ByVal key As Keys) As Boolean
        If key = Keys.Escape Then
            Return True
        ElseIf key = Keys.LControlKey Then
            Return True
        ElseIf key = Keys.RControlKey Then
            Return True
        ElseIf key = Keys.LShiftKey Then
            Return True
        ElseIf key = Keys.RShiftKey Then
            Return True
        ElseIf key = Keys.LMenu Then
            Return True
        ElseIf key = Keys.RMenu Then
            Return True
        ElseIf key = Keys.Pause Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Redraws only the pin button, in hover, active or inactive style, hides the tooltip and
    ''' pushes the bitmap; PinPush calls it when the pin changes while the form is visible.
    ''' </summary>
    Private Sub UpdatePin()
        Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            If KeyHelper.ContainsPinButton(Me.PointToClient(Control.MousePosition)) Then
                Me.pinButton.DrawHover(g)
            Else
                If Form.ActiveForm Is Me Then
                    Me.pinButton.Draw(g)
                Else
                    Me.pinButton.DrawDeactive(g)
                End If
            End If
        End Using

        Me.KeyboardToolTip.Hide(Me)

        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Updates without deleting; with prevKey Keys.None only oneTouch's key is touched.
    ''' </summary>
    Public Sub UpdateKeySet(ByVal prevKey As Keys, ByVal oneTouch As OneTouchSetting)
        Me.UpdateKeySet(prevKey, oneTouch, False)
    End Sub

    ''' <summary>
    ''' Non-delete path: finds or creates the KeySet for oneTouch.Key, removes that key from
    ''' noSettingKeySets and redraws only that key. If prevKey is a different real key, the setting
    ''' moved, so prevKey goes back to the no-setting list. Example: prevKey A and oneTouch.Key B
    ''' draws B as set and returns A to plain. OneTouchSettings itself is not changed here; callers
    ''' add to it.
    ''' </summary>
    Public Sub UpdateKeySet(ByVal prevKey As Keys, ByVal oneTouch As OneTouchSetting, ByVal isDelete As Boolean)

        If isDelete Then
            Me.DeleteKeySet(prevKey)
        Else
            ' An existing entry gets its setting replaced in place, so its position in the list
            ' does not change.
            Dim targetKeySet As KeySet = (From p In Me.settingKeySets Where p.KeyItem.Key = oneTouch.Key).FirstOrDefault()
            If targetKeySet Is Nothing Then
                Dim foundItem As KeyItem = (From p In Me.KeyItems Where p.Key = oneTouch.Key).FirstOrDefault()
                targetKeySet = New KeySet(foundItem, oneTouch)
                Me.settingKeySets.Add(targetKeySet)
            Else
                targetKeySet.OneTouchSetting = oneTouch
            End If
            Dim removeKeySet As KeySet = (From p In Me.noSettingKeySets Where p.KeyItem.Key = oneTouch.Key).FirstOrDefault()
            If Not removeKeySet Is Nothing Then
                Me.noSettingKeySets.Remove(removeKeySet)
            End If
            Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
                KeyHelper.DrawKey(g, targetKeySet, Me.KeyboardType, Form.ActiveForm Is Me, True)
            End Using

            If prevKey <> Keys.None AndAlso Not prevKey = oneTouch.Key Then
                Me.DeleteKeySet(prevKey)
            End If
        End If

        ' The lists may have changed under the highlight, so the hover is dropped before the full
        ' bitmap is pushed.
        Me.hoverKeySet = Nothing
        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Moves a key back to the no-setting list, creating its entry if absent, and redraws it; it
    ''' does not push the bitmap, so callers must do that.
    ''' </summary>
    Private Sub DeleteKeySet(ByVal deleteKey As Keys)
        Dim removeKeySet As KeySet = (From p In Me.settingKeySets Where p.KeyItem.Key = deleteKey).FirstOrDefault()
        If Not removeKeySet Is Nothing Then
            Me.settingKeySets.Remove(removeKeySet)
        End If

        Dim targetKeySet As KeySet = (From p In Me.noSettingKeySets Where p.KeyItem.Key = deleteKey).FirstOrDefault()
        If targetKeySet Is Nothing Then
            Dim foundItem As KeyItem = (From p In Me.KeyItems Where p.Key = deleteKey).FirstOrDefault()
            targetKeySet = New KeySet(foundItem, Nothing)
            Me.noSettingKeySets.Add(targetKeySet)
        End If
        Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            KeyHelper.DrawKey(g, targetKeySet, Me.KeyboardType, Form.ActiveForm Is Me, True)
        End Using
    End Sub

    ''' <summary>
    ''' Batch form of DeleteKeySet: one Graphics for every key and a single push at the end. It
    ''' leaves OneTouchSettings and hoverKeySet unchanged.
    ''' </summary>
    Public Sub DeleteKeySets(ByVal deleteSettings() As OneTouchSetting)
        Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            For Each deleteSetting As OneTouchSetting In deleteSettings
                Dim removeKeySet As KeySet = (From p In Me.settingKeySets Where p.KeyItem.Key = deleteSetting.Key).FirstOrDefault()
                If Not removeKeySet Is Nothing Then
                    Dim index As Integer = Me.settingKeySets.IndexOf(removeKeySet)
                    Me.settingKeySets.RemoveAt(index)
                End If

                Dim targetKeySet As KeySet = (From p In Me.noSettingKeySets Where p.KeyItem.Key = deleteSetting.Key).FirstOrDefault()
                If targetKeySet Is Nothing Then
                    Dim foundItem As KeyItem = (From p In Me.KeyItems Where p.Key = deleteSetting.Key).FirstOrDefault()
                    targetKeySet = New KeySet(foundItem, Nothing)
                    Me.noSettingKeySets.Add(targetKeySet)
                End If
                KeyHelper.DrawKey(g, targetKeySet, Me.KeyboardType, Form.ActiveForm Is Me, True)
            Next
        End Using

        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Replaces the settings list and rebuilds both key lists and the bitmap, choosing active or
    ''' inactive style by whether this form is active; unlike SetLayeredWindow it keeps the buttons
    ''' and foreHandle.
    ''' </summary>
    Public Sub EditAllKeySet(ByVal newSettings As List(Of OneTouchSetting))
        Me.OneTouchSettings = newSettings

        Me.hoverKeySet = Nothing

        Me.settingKeySets = Me.CreateSettingKeySets()
        Me.noSettingKeySets = Me.CreateNoSettingKeySets()

        Dim activeFlag As Boolean = (Form.ActiveForm Is Me)
        Me.LayeredBitmap = If(activeFlag, _
            KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, Me.Width, Me.Height)), _
            KeyHelper.CreateKeyboardDeactive(New Rectangle(0, 0, Me.Width, Me.Height)))
        Me.InitLayeredBitmap(activeFlag)

        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Redraws the whole bitmap for a KeyboardType the caller has already set; the key lists are
    ''' not rebuilt.
    ''' </summary>
    Public Sub ChangeKeyboardType()
        Dim activeFlag As Boolean = (Form.ActiveForm Is Me)
        Me.LayeredBitmap = If(activeFlag, _
            KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, Me.Width, Me.Height)), _
            KeyHelper.CreateKeyboardDeactive(New Rectangle(0, 0, Me.Width, Me.Height)))
        Me.InitLayeredBitmap(activeFlag)
        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Returns True with no action while the key lists do not exist, so keys are swallowed until
    ''' the first SetLayeredWindow. Ctrl with a non-modifier key opens the editor for that key;
    ''' otherwise the key code without modifiers runs the matching setting. Example: Ctrl+A gives
    ''' A|Control and opens A's editor; plain A runs the setting bound to A.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If Me.settingKeySets Is Nothing Then
            Return True
        End If

        Dim code As Keys = Me.GetPressKey(msg.LParam, keyData)

        If code <> Keys.None Then

            ' Ctrl with only a modifier key, e.g. left Ctrl giving LControlKey|Control, skips the
            ' editor branch so a setting bound to the modifier key itself can still run.
            If (code And Keys.Control) = Keys.Control Then
                Dim pressKey As Keys = code And Keys.KeyCode
                If Not (pressKey = Keys.LControlKey OrElse _
                    pressKey = Keys.RControlKey OrElse _
                    pressKey = Keys.LShiftKey OrElse _
                    pressKey = Keys.RShiftKey OrElse _
                    pressKey = Keys.LMenu OrElse _
                    pressKey = Keys.RMenu) Then

                    Dim foundKeySet As KeySet = (From p In Me.settingKeySets Where p.KeyItem.Key = pressKey).FirstOrDefault()
                    Dim noKeySet As KeySet = (From p In Me.noSettingKeySets Where p.KeyItem.Key = pressKey).FirstOrDefault()

                    ' When pinned, the keyboard is passed as the form argument to the editor;
                    ' otherwise Nothing is passed.
                    Dim active As Form = If(Me.PinPush, Me, Nothing)
                    If Not foundKeySet Is Nothing Then
                        App.OneTouchEditHelper.ShowOneTouchSettingForm(foundKeySet.KeyItem.Key, foundKeySet.OneTouchSetting, active)
                    ElseIf Not noKeySet Is Nothing Then
                        App.OneTouchEditHelper.ShowOneTouchSettingForm(noKeySet.KeyItem.Key, noKeySet.OneTouchSetting, active)
                    End If

                    ' Returns True even when the key is in neither list, so a Ctrl combination
                    ' never reaches the base handling.
                    Return True
                End If
            End If

            ' Modifiers are dropped, so Shift+A runs the same setting as A.
            code = code And Keys.KeyCode

            Dim keySetKey As KeySet = (From p In Me.settingKeySets Where p.OneTouchSetting.Key = code).FirstOrDefault()
            If Not keySetKey Is Nothing Then
                Try
                    ' Only the top-left corner of this 16x16 rectangle is used; it becomes the
                    ' command's screen position. Exceptions from running the command are swallowed
                    ' and the key still counts as handled.
                    Dim rc As New Rectangle(keySetKey.KeyItem.Left, keySetKey.KeyItem.Top, 16, 16)
                    Me.ExecuteCommand(keySetKey.OneTouchSetting, Me.PointToScreen(New Point(rc.X, rc.Y)))
                Catch ex As Exception

                End Try
                Return True
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Repaints in active style only while pinned; the pinButton check guards activations that
    ''' arrive before the button exists.
    ''' </summary>
    Private Sub KeyboardForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not Me.pinButton Is Nothing Then

            If Not Me.pinButton.Push Then
                Return
            End If

            Me.LayeredBitmap = KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.InitLayeredBitmap(True)
            NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
        End If
    End Sub
    ''' <summary>
    ''' Pinned: the form stays and is redrawn in inactive style with the hover cleared. Unpinned:
    ''' Hide is queued with BeginInvoke so it runs after the current message, and it is skipped when
    ''' HideWithActive is already hiding the form or the form is not visible.
    ''' </summary>
    Private Sub KeyboardForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Me.PinPush Then
            Me.hoverKeySet = Nothing
            Me.LayeredBitmap = KeyHelper.CreateKeyboardDeactive(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.InitLayeredBitmap(False)
            NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
        Else
            If Not Me.Hiding AndAlso Me.Visible Then
                '別のフォーム押下時に自身のフォームが非表示にならなかったのを修正
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
            End If

        End If
    End Sub

    ''' <summary>
    ''' A close by the user only hides the form, so the instance survives for GetInstance; other
    ''' close reasons go ahead.
    ''' </summary>
    Private Sub KeyboardForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' A left press on a border starts a resize, on a key it is remembered for a drag, and elsewhere
    ''' outside the buttons it moves the keyboard. The buttons act on MouseUp.
    ''' </summary>
    Private Sub KeyboardForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If
        If KeyHelper.ContainsCloseButton(e.Location) OrElse _
            KeyHelper.ContainsNomalSizeButton(e.Location) OrElse _
            KeyHelper.ContainsPinButton(e.Location) Then
            Return
        End If

        ' Any cursor other than Default means the press is on a border, so resizing is handed to
        ' sizeChanger.
        If Me.sizeChanger.GetBorderCursor(e.Location) IsNot Cursors.Default Then
            Me.KeyboardToolTip.Hide(Me)
            Me.sizeChanger.SizeChange(e.Location)
            Return
        End If

        ' A press on a key is only recorded here; KeyboardForm_MouseMove starts the drag once
        ' CanDragKey allows it.
        If KeyHelper.ContainsKeyItem(e.Location, Me.settingKeySets, Me.noSettingKeySets) IsNot Nothing Then
            Me.dragPosition = e.Location
            Return
        End If

        Me.KeyboardToolTip.Hide(Me)
        ' Moving the form is left to FormMover, which receives the form in its constructor; the
        ' object is not kept.
        Dim mover As New FormMover(Me)
    End Sub

    ''' <summary>
    ''' Order matters: a left release first clears any pending drag. A right release opens the
    ''' editor for the key under the pointer, set or not. After that, only left releases go on, in
    ''' this order: end of a resize, close button, normal-size button, pin button, and finally
    ''' running the released key's commands.
    ''' </summary>
    Private Sub KeyboardForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.dragPosition = Point.Empty
        End If

        ' Requiring no buttons still down keeps a right release from opening the editor while the
        ' left button is held.
        If e.Button = System.Windows.Forms.MouseButtons.Right AndAlso _
            Control.MouseButtons = System.Windows.Forms.MouseButtons.None Then
            Dim clickedKeySet As KeySet = KeyHelper.ContainsKeyItem(e.Location, Me.settingKeySets, Me.noSettingKeySets)
            If clickedKeySet Is Nothing Then
                Return
            End If
            Dim active As Form = If(Me.PinPush, Me, Nothing)
            App.OneTouchEditHelper.ShowOneTouchSettingForm(clickedKeySet.KeyItem.Key, clickedKeySet.OneTouchSetting, active)
            Return
        End If
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        ' While sizeChanger holds capture, the release ends a resize and must not act as a click.
        If Me.sizeChanger.Capture Then
            Return
        End If

        ' Unpinned, the close button uses HideWithActive to return the foreground; pinned, it
        ' hides only.
        If KeyHelper.ContainsCloseButton(e.Location) Then
            If Not Me.PinPush Then
                Me.HideWithActive()

                Return
            Else
                Me.Hide()
                Return
            End If
        End If

        ' Restores the default size and repeats the constructor's size steps, then rebuilds the
        ' bitmap. It has to rebuild here because KeyboardForm_SizeChanged only redraws during a
        ' sizeChanger drag.
        If KeyHelper.ContainsNomalSizeButton(e.Location) Then
            Me.Size = New Size(885, 340)

            'サイズ更新時にキーサイズを変更する
            Call KeyHelper.UpdateFormSize(Me.Size)

            Call FormExtention.OutOfScreenToScreen(Me)

            Dim flag As Boolean = Form.ActiveForm Is Me
            Me.LayeredBitmap = If(flag, _
                KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, Me.Width, Me.Height)), _
                KeyHelper.CreateKeyboardDeactive(New Rectangle(0, 0, Me.Width, Me.Height)))

            Me.InitLayeredBitmap(flag)

            NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
            Return
        End If

        If KeyHelper.ContainsPinButton(e.Location) Then
            ' The PinPush setter repaints the pin button when the form is visible.
            Me.PinPush = Not Me.PinPush
            Return
        End If

        ' Commands run only when MouseMove had a key highlighted and the release point is still on
        ' a key; a key without a setting does nothing on release.
        If hoverKeySet Is Nothing Then
            Return
        End If

        Dim mouseKeySet As KeySet = KeyHelper.ContainsKeyItem(e.Location, Me.settingKeySets, Me.noSettingKeySets)
        If mouseKeySet Is Nothing Then
            Return
        End If

        If mouseKeySet.OneTouchSetting Is Nothing Then
            Return
        Else

            If App.RunningWindowsXP Then
                '仮対応
                '起動時に実際の座標と取得した座標が異なった状態を直す
                '表示をしない事で無効にする
                Me.KeyboardToolTip.Show("", Me, e.X, e.Y, 1)
            End If

            ' The release point in screen coordinates becomes the command's position.
            Me.ExecuteCommand(mouseKeySet.OneTouchSetting, Me.PointToScreen(e.Location))
        End If
    End Sub

    ''' <summary>
    ''' True only when a key press was recorded, the left button is down, and the pointer has left
    ''' the system drag rectangle centred on the press. Example: DragSize 4x4 and a press at
    ''' (100,50) give a box starting at (98,48); Contains covers x 98 to 101, so moving to (102,50)
    ''' starts the drag. CInt rounds halves to even, so a width of 5 also gives an offset of 2.
    ''' </summary>
    Private Function CanDragKey(ByVal location As Point, ByVal mouseButton As System.Windows.Forms.MouseButtons) As Boolean
        If Me.dragPosition = Point.Empty Then
            Return False
        End If
        If mouseButton <> System.Windows.Forms.MouseButtons.Left Then
            Return False
        End If
        Dim dragSize As New Rectangle(Me.dragPosition.X - CInt(SystemInformation.DragSize.Width / 2), Me.dragPosition.Y - CInt(SystemInformation.DragSize.Height / 2), SystemInformation.DragSize.Width, SystemInformation.DragSize.Height)
        If dragSize.Contains(location.X, location.Y) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes a temporary .lnk named after the key (spaces removed) and the first command's name,
    ''' shows the drag image, and runs DoDragDrop. The data carries the .lnk as a file drop and the
    ''' OneTouchSetting for drops back onto this form. If anything in the Try throws before the path
    ''' is set, the file drop carries an empty path.
    ''' </summary>
    Private Sub DragKey(ByVal targetKeySet As KeySet, ByVal mouseLocation As Point)
        'ショートカットの作成
        Dim targetString As String = String.Empty
        Try
            Dim sc As New ShortcutCreater()
            sc.KeyboardType = Me.KeyboardType
            Dim fileName As String = sc.ConvertInvalidToFileName(KeyHelper.GetKeyName(targetKeySet.KeyItem, Me.KeyboardType).Replace(" ", "") & " " & targetKeySet.OneTouchSetting.CommandSettings(0).CommandName & ".lnk")
            targetString = System.IO.Path.Combine(App.ShortcutTempFolderPath, fileName)
            sc.CreateShortcut(targetString, targetKeySet)
        Catch ex As Exception

        End Try

        Me.dragForm = New DragImageForm()
        Me.dragForm.KeyboardType = Me.KeyboardType
        Me.dragForm.Tag = targetKeySet
        Dim keyRect As Rectangle = KeyHelper.GetKeyRectangle(targetKeySet.KeyItem)
        ' Offset from the pointer to the key's top-left corner, so the image keeps the grab point;
        ' a key at (40,10) grabbed at (55,20) gives (-15,-10).
        Dim cursorPosition As New Size(keyRect.X - mouseLocation.X, keyRect.Y - mouseLocation.Y)
        Me.dragForm.ShowLayeredWindow(KeyHelper.CreateDragKey(targetKeySet, Me.KeyboardType), Me.PointToScreen(mouseLocation), cursorPosition)

        'ドラッグ開始
        Dim data As New DataObject(DataFormats.FileDrop, New String() {targetString})
        ' Stored under the setting's own type, which is what DragOver and DragDrop look for with
        ' GetType(OneTouchSetting).
        data.SetData(targetKeySet.OneTouchSetting)
        ' Blocks until the drop or cancel; QueryContinueDrag, GiveFeedback and the drag events of
        ' this form run during the call, and the temporary shortcut is deleted after it returns.
        Me.DoDragDrop(data, DragDropEffects.Copy Or DragDropEffects.Move)

        'ショートカットファイルを削除する  
        '削除しない場合次回ドロップしてもドラッグし直さない限り更新されない模様
        Try
            System.IO.File.Delete(targetString)
        Catch ex As Exception

        End Try

        Me.dragPosition = Point.Empty
    End Sub

    ''' <summary>
    ''' When a drag may start, only keys in settingKeySets can be dragged, so a key without a
    ''' setting never starts one. Otherwise hover handling runs only with no capture and the left
    ''' button up; it updates the button states and their tooltips, the cursor and the key
    ''' highlight.
    ''' </summary>
    Private Sub KeyboardForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Me.CanDragKey(e.Location, e.Button) Then
            Me.KeyboardToolTip.Hide(Me)
            Dim dragKeySet As KeySet = KeyHelper.ContainsKeyItem(e.Location, Me.settingKeySets)
            If dragKeySet Is Nothing Then
                Return
            End If
            Me.DragKey(dragKeySet, e.Location)
        Else
            If Me.Capture Then
                Return
            End If
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                Return
            End If
            ' Each button gets the bitmap to update; its Boolean result decides whether its
            ' tooltip is refreshed and forces the repaint below even when the hovered key is
            ' unchanged.
            Dim flag As Boolean = Me.closeButton.MouseMove(e.Location, Me.LayeredBitmap)
            Dim flagNomalSizeButton As Boolean = Me.nomalSizeButton.MouseMove(e.Location, Me.LayeredBitmap)
            If flagNomalSizeButton Then
                If KeyHelper.ContainsNomalSizeButton(e.Location) Then
                    Me.KeyboardToolTip.Show("ワンタッチ キーボードを既定のサイズに戻します。", Me, KeyHelper.NomalSizeButtonDrawRectangle.Right + 2, KeyHelper.NomalSizeButtonDrawRectangle.Bottom + 2, 10000)
                Else
                    Me.KeyboardToolTip.Hide(Me)
                End If
            End If

            Dim flagPinButton As Boolean = Me.pinButton.MouseMove(e.Location, Me.LayeredBitmap)
            If flagPinButton Then
                If KeyHelper.ContainsPinButton(e.Location) Then

                    '---- 自動的に閉じる, 自動的に閉じない
                    Dim hotCloseKey As Keys = (App.Settings.KeyboardSetting.HotKey And Keys.KeyCode)

                    ' Any non-default double key, hot corner, mouse button, screen-line trigger or
                    ' joystick value makes the tooltip describe those triggers instead of the
                    ' plain hot key.
                    Dim isSpecialHotKey As Boolean = _
                        (App.Settings.KeyboardSetting.HotDoubleKey <> Keys.None OrElse _
                        App.Settings.KeyboardSetting.HotSpot <> MouseCorner.None OrElse _
                        App.Settings.KeyboardSetting.HotMouseButton <> MouseButtons.None OrElse _
                        App.Settings.KeyboardSetting.HotScreenLineMouseWheel <> MouseWheelDirection.None OrElse _
                        App.Settings.KeyboardSetting.HotScreenLine <> ScreenLine.None OrElse _
                        App.Settings.KeyboardSetting.HotJoyNum <> 0 OrElse _
                        App.Settings.KeyboardSetting.HotJoyPos <> 0 OrElse _
                        App.Settings.KeyboardSetting.HotJoyState <> 0)

                    Dim hotKeyItem As KeyItem = Nothing
                    Dim str As String = String.Empty
                    If isSpecialHotKey Then
                        str = HotKeyHelper.GetSpecialHotKeyText(Me.KeyboardType, _
                            App.Settings.KeyboardSetting.HotDoubleKey, _
                            App.Settings.KeyboardSetting.HotSpot, _
                            App.Settings.KeyboardSetting.HotMouseButton, _
                            App.Settings.KeyboardSetting.HotScreenLineMouseWheel, _
                            App.Settings.KeyboardSetting.HotScreenLineMouseButton, _
                            App.Settings.KeyboardSetting.HotScreenLine, _
                            App.Settings.KeyboardSetting.HotJoyNum, _
                            App.Settings.KeyboardSetting.HotJoyPos, _
                            App.Settings.KeyboardSetting.HotJoyState)
                    Else
                        If hotCloseKey <> Keys.None Then
                            hotKeyItem = (From p In KeyHelper.KeyAllItems Where p.Key = hotCloseKey).FirstOrDefault
                            str = HotKeyHelper.GetHotKeyText(App.Settings.KeyboardSetting.HotKey, App.Settings.KeyboardSetting.HotKeyWin, hotKeyItem, Me.KeyboardType)
                        End If
                    End If
                    '---- 自動的に閉じる, 自動的に閉じない

                    'フォーム表示が非表示かによって表示を変える
                    If Me.PinPush Then
                        ' When pinned, a click will unpin, so the text announces closing
                        ' automatically, with the trigger text in parentheses when there is one;
                        ' the unpinned branch announces the opposite.
                        Dim t1 As String = String.Empty
                        If str = String.Empty Then
                            t1 = "自動的に閉じる"
                        Else
                            t1 = String.Format("自動的に閉じる ({0})", str)
                        End If

                        Me.KeyboardToolTip.Show(t1, Me, KeyHelper.PinButtonDrawRectangle.Right + 2, KeyHelper.PinButtonDrawRectangle.Bottom + 2, 10000)

                    Else
                        Dim t2 As String = String.Empty
                        If str = String.Empty Then
                            t2 = "自動的に閉じない"
                        Else
                            t2 = String.Format("自動的に閉じない ({0})", str)
                        End If

                        Me.KeyboardToolTip.Show(t2, Me, KeyHelper.PinButtonDrawRectangle.Right + 2, KeyHelper.PinButtonDrawRectangle.Bottom + 2, 10000)
                    End If
                Else
                    Me.KeyboardToolTip.Hide(Me)
                End If
            End If

            ' Over the buttons the cursor is always Default; elsewhere sizeChanger chooses it, and
            ' it is also Default away from the borders.
            If KeyHelper.ContainsCloseButton(e.Location) OrElse _
                KeyHelper.ContainsNomalSizeButton(e.Location) OrElse _
                KeyHelper.ContainsPinButton(e.Location) Then

                Me.Cursor = Cursors.Default
            Else
                Me.Cursor = Me.sizeChanger.GetBorderCursor(e.Location)
            End If

            ' Skips the redraw when the hovered key is unchanged and no button reported a change,
            ' which avoids pushing the bitmap on every mouse move.
            Dim keySetHover As KeySet = KeyHelper.ContainsKeyItem(e.Location, Me.settingKeySets, Me.noSettingKeySets)
            If keySetHover Is Me.hoverKeySet AndAlso _
                Not flag AndAlso _
                Not flagNomalSizeButton AndAlso _
                Not flagPinButton Then
                Return
            End If

            Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)

                'ホバー処理
                Dim flagActive As Boolean = (Form.ActiveForm Is Me)
                ' Restores the old highlight before drawing the new one, then records the new key
                ' so the next move can compare against it.
                If Not Me.hoverKeySet Is Nothing Then
                    Me.KeyboardToolTip.Hide(Me)
                    KeyHelper.DrawKey(g, Me.hoverKeySet, Me.KeyboardType, flagActive, True)
                End If

                If Not keySetHover Is Nothing Then
                    KeyHelper.DrawKeyHover(g, keySetHover, Me.KeyboardType, flagActive)
                    Me.ShowToolTip(keySetHover)
                End If

                Me.hoverKeySet = keySetHover
            End Using

            NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
        End If
    End Sub

    ''' <summary>
    ''' Drops the highlight when the pointer leaves, but not while a button is held, as during a
    ''' drag or resize, and not when the form is hidden.
    ''' </summary>
    Private Sub KeyboardForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        If Control.MouseButtons <> System.Windows.Forms.MouseButtons.None Then
            Return
        End If
        If Me.hoverKeySet Is Nothing Then
            Return
        End If
        If Not Me.Visible Then
            Return
        End If
        Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            'ホバー処理
            Dim flagActive As Boolean = (Form.ActiveForm Is Me)
            If Not Me.hoverKeySet Is Nothing Then
                Me.KeyboardToolTip.Hide(Me)
                KeyHelper.DrawKey(g, Me.hoverKeySet, Me.KeyboardType, flagActive, True)
            End If
            Me.hoverKeySet = Nothing
        End Using

        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub

    ''' <summary>
    ''' Highlights the key under the drop point and chooses the effect by data kind. A key setting
    ''' gives Move, or None onto a key with the same key; a command list gives Copy; files and shell
    ''' items give Link and text gives Copy, each only when its selector allows it. Anything else,
    ''' or no key, gives None.
    ''' </summary>
    Private Sub KeyboardForm_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim keySetDragOver As KeySet = KeyHelper.ContainsKeyItem(Me.PointToClient(New Point(e.X, e.Y)), Me.settingKeySets, Me.noSettingKeySets)
        Dim movedCommand As OneTouchSetting = Nothing
        If e.Data.GetDataPresent(GetType(OneTouchSetting)) Then
            movedCommand = CType(e.Data.GetData(GetType(OneTouchSetting)), OneTouchSetting)
            ' A setting dragged over its own key counts as no target, so it is neither highlighted
            ' nor droppable there.
            If Not keySetDragOver Is Nothing AndAlso movedCommand.Key = keySetDragOver.KeyItem.Key Then
                keySetDragOver = Nothing
            End If
        End If

        If keySetDragOver Is Me.hoverKeySet Then
            '状態が変わっていなければそのまま
        Else

            Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)

                'ホバー処理
                Dim flagActive As Boolean = (Form.ActiveForm Is Me)
                If Not Me.hoverKeySet Is Nothing Then
                    KeyHelper.DrawKey(g, Me.hoverKeySet, Me.KeyboardType, flagActive, True)
                End If
                If Not keySetDragOver Is Nothing Then
                    KeyHelper.DrawKeyDrag(g, keySetDragOver, Me.KeyboardType, flagActive)
                End If

                Me.hoverKeySet = keySetDragOver
            End Using
            NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
        End If

        If keySetDragOver Is Nothing Then
            If Not Me.dragForm Is Nothing Then
                Me.dragForm.DragMode = DragImageMode.Nomal
            End If
            If Not Me.dropForm Is Nothing Then
                Me.dropForm.DropMode = DropImageMode.None
            End If
            e.Effect = DragDropEffects.None
            Return
        End If

        ' dragForm is used without a check here because setting data is expected only from this
        ' form's DragKey, which shows dragForm first.
        If e.Data.GetDataPresent(GetType(OneTouchSetting)) Then
            If Not keySetDragOver.OneTouchSetting Is Nothing AndAlso _
                movedCommand.Key = keySetDragOver.OneTouchSetting.Key Then
                e.Effect = DragDropEffects.None
                Me.dragForm.DragMode = DragImageMode.Nomal
            Else
                e.Effect = DragDropEffects.Move

                Me.dragForm.DragMode = DragImageMode.Move
            End If
        ElseIf e.Data.GetDataPresent(GetType(List(Of CommandSetting))) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = If(FileDropSelector.IsFileDrop(), DragDropEffects.Link, DragDropEffects.None)
        ElseIf e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            e.Effect = If(TextDropSelector.IsTextDrop(), DragDropEffects.Copy, DragDropEffects.None)
        ElseIf e.Data.GetDataPresent("Shell IDList Array") Then
            e.Effect = If(ShellDropSelector.IsDrop(), DragDropEffects.Link, DragDropEffects.None)
        Else
            e.Effect = DragDropEffects.None
        End If

        If Not Me.dropForm Is Nothing Then
            If Not keySetDragOver.OneTouchSetting Is Nothing Then
                If e.Effect = DragDropEffects.Link Then
                    ' KeyState bits 8, 4 and 32 are Ctrl, Shift and Alt, tested in that order, so
                    ' Ctrl wins when several are held. With Ctrl, a key whose first command is the
                    ' bookmark menu shows the bookmark mode, a key with a bookmark command
                    ' elsewhere shows none, and any other key shows plain Ctrl.
                    Select Case True
                        Case (e.KeyState And 8) <> 0
                            If Not keySetDragOver.OneTouchSetting Is Nothing AndAlso _
                                keySetDragOver.OneTouchSetting.CommandSettings(0).ClassFullName = _
                                    "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then

                                Me.dropForm.DropMode = DropImageMode.CtrlBookmark

                            ElseIf keySetDragOver.OneTouchSetting.CommandSettings.Exists(Function(p As CommandSetting) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") Then

                                Me.dropForm.DropMode = DropImageMode.None
                            Else
                                Me.dropForm.DropMode = DropImageMode.Ctrl

                            End If

                        Case (e.KeyState And 4) <> 0
                            Me.dropForm.DropMode = DropImageMode.Shift

                        Case (e.KeyState And 32) <> 0
                            Me.dropForm.DropMode = DropImageMode.Alt

                        Case Else
                            Me.dropForm.DropMode = DropImageMode.None
                    End Select
                    ' The drop image follows the pointer only for Link drops onto keys that have a
                    ' setting.
                    Me.dropForm.MoveMousePoint(Control.MousePosition)

                End If
            Else
                Me.dropForm.DropMode = DropImageMode.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' On drop, Ctrl-drag mode makes it write the shortcut again with the extra flag. Drop and
    ''' cancel both close and clear both image forms. A cancel or Esc also removes the highlight,
    ''' and every other step just moves the drag image to the pointer.
    ''' </summary>
    Private Sub KeyboardForm_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles Me.QueryContinueDrag
        If e.Action = DragAction.Drop Then
            If Me.dragForm.DragMode = DragImageMode.LinkWithShowEdit Then
                Dim sc As New ShortcutCreater()
                sc.KeyboardType = Me.KeyboardType
                Dim dragKeySet As KeySet = CType(Me.dragForm.Tag, KeySet)
                Dim fileName As String = sc.ConvertInvalidToFileName(KeyHelper.GetKeyName(dragKeySet.KeyItem, Me.KeyboardType).Replace(" ", "") & " " & dragKeySet.OneTouchSetting.CommandSettings(0).CommandName & ".lnk")
                Dim targetString As String = System.IO.Path.Combine(App.ShortcutTempFolderPath, fileName)

                sc.CreateShortcut(targetString, dragKeySet, True)

            End If

            Me.dragForm.Tag = Nothing
            Me.dragForm.Close()

            Me.dragForm = Nothing

            If Not Me.dropForm Is Nothing Then
                Me.dropForm.Close()
                Me.dropForm = Nothing
            End If
        ElseIf e.Action = DragAction.Cancel OrElse e.EscapePressed Then

            Me.dragForm.Tag = Nothing
            Me.dragForm.Close()

            Me.dragForm = Nothing

            If Not Me.dropForm Is Nothing Then
                Me.dropForm.Close()
                Me.dropForm = Nothing
            End If

            Using g As Graphics = Graphics.FromImage(Me.LayeredBitmap)
                'ホバー処理
                Dim activeFlag As Boolean = (Form.ActiveForm Is Me)
                If Not Me.hoverKeySet Is Nothing Then
                    Me.KeyboardToolTip.Hide(Me)
                    KeyHelper.DrawKey(g, Me.hoverKeySet, Me.KeyboardType, activeFlag, True)
                End If
                Me.hoverKeySet = Nothing
            End Using
            NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)

        Else
            Me.dragForm.MoveMousePoint(Control.MousePosition)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the drag source. While the drag is over this form, or no drag image exists, it
    ''' returns. Move or Copy, with or without Scroll, switches the image to Link, or to
    ''' LinkWithShowEdit when Ctrl alone is held. Ctrl+Shift therefore gives Link, None resets to
    ''' Nomal, and a Link effect leaves the mode as it was.
    ''' </summary>
    Private Sub KeyboardForm_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback
        If Me.containsDrag Then
            Return
        End If
        If Me.dragForm Is Nothing Then
            Return
        End If
        If e.Effect = DragDropEffects.Move OrElse _
            e.Effect = (DragDropEffects.Move Or DragDropEffects.Scroll) OrElse _
            e.Effect = DragDropEffects.Copy OrElse _
            e.Effect = (DragDropEffects.Copy Or DragDropEffects.Scroll) Then

            If Control.ModifierKeys = Keys.Control Then
                Me.dragForm.DragMode = DragImageMode.LinkWithShowEdit
            Else
                Me.dragForm.DragMode = DragImageMode.Link
            End If
        End If
        If e.Effect = DragDropEffects.None Then
            Me.dragForm.DragMode = DragImageMode.Nomal
        End If

    End Sub

    Private Sub KeyboardForm_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Me.containsDrag = True
        ' AndAlso binds tighter than OrElse, so this is an allowed file drop or an allowed shell
        ' drop; any old drop image is closed before a new one opens at the pointer.
        If e.Data.GetDataPresent(DataFormats.FileDrop) AndAlso FileDropSelector.IsFileDrop() OrElse _
                                                                e.Data.GetDataPresent("Shell IDList Array") AndAlso ShellDropSelector.IsDrop Then
            If Not Me.dropForm Is Nothing Then
                Me.dropForm.Close()
            End If

            Me.dropForm = New DropImageForm()
            Me.dropForm.DropMode = DropImageMode.None
            Me.dropForm.ShowLayeredWindow(Control.MousePosition, New Size(24, 16))
        End If
    End Sub

    Private Sub KeyboardForm_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
        Me.containsDrag = False
        If Not Me.dropForm Is Nothing Then
            Me.dropForm.Close()
            Me.dropForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Drops outside any key are ignored. Data kinds are tried in order: key setting, command list,
    ''' files, text, shell items. Some paths open a selector menu and return, leaving the rest to
    ''' its CommandSelected handler; the others fill shortcutCommandSettings and fall through to add
    ''' or replace at the end.
    ''' </summary>
    Private Sub KeyboardForm_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim keySetDragOver As KeySet = KeyHelper.ContainsKeyItem(Me.PointToClient(New Point(e.X, e.Y)), Me.settingKeySets, Me.noSettingKeySets)
        If keySetDragOver Is Nothing Then
            Return
        End If

        If Not Me.dropForm Is Nothing Then
            Me.dropForm.Close()
            Me.dropForm = Nothing
        End If

        ' Both the moved copy and the kept copy are made from the dropped setting, so the dragged
        ' object itself is never changed. sourceCommand keeps the source key and movedCommand takes
        ' the target key.
        If e.Data.GetDataPresent(GetType(OneTouchSetting)) Then
            Dim targetCommand As OneTouchSetting = (From p In Me.OneTouchSettings Where p.Key = keySetDragOver.KeyItem.Key).FirstOrDefault
            Dim movedCommand As OneTouchSetting = CType(e.Data.GetData(GetType(OneTouchSetting)), OneTouchSetting)
            movedCommand = movedCommand.Copy
            'Key を Target の Key に置き換える
            Dim sourceCommand As OneTouchSetting = movedCommand.Copy
            movedCommand.Key = keySetDragOver.KeyItem.Key
            ' An empty target takes the moved copy at once. The plugin manager receives its
            ' commands, the source's registered hot key is released, and UpdateOneTouchSetting
            ' receives the moved copy with the source key. An occupied target instead opens a menu
            ' carrying the pair (moved, source), handled in oneTouchKeySelector_CommandSelected.
            If targetCommand Is Nothing Then
                '移動先にCommand がない場合
                App.PluginManager.SetToCommandSettings(movedCommand.CommandSettings)

                If sourceCommand.HotKey <> Keys.None Then
                    '移動元のホットキー    
                    Dim sourceHotKey As HotKey = App.HotkeyManager.GetHotKeyByKeys(sourceCommand.HotKey, sourceCommand.HotKeyWin)
                    If Not sourceHotKey Is Nothing Then
                        'ホットキー登録解除
                        App.HotkeyManager.Unregister(sourceHotKey)
                    End If
                End If

                App.OneTouchEditHelper.UpdateOneTouchSetting(movedCommand, sourceCommand.Key, False, False)
            Else
                Dim keyValue As New KeyValuePair(Of OneTouchSetting, OneTouchSetting)(movedCommand, sourceCommand)

                Me.oneTouchKeySelector = New OneTouchKeyDropSelector(Of KeySet)(keyValue, Me, Me.PointToClient(New Point(e.X, e.Y)))
                Me.oneTouchKeySelector.DropData = keySetDragOver
                Me.oneTouchKeySelector.ShowOnOtherKey()
            End If
            Return
        End If

        Dim shortcutCommandSettings As New List(Of CommandSetting)
        ' A null or empty list does nothing. A target whose first command is the bookmark menu
        ' gets the bookmark menu, other set keys get a menu that depends on whether they hold a
        ' bookmark command anywhere, and an empty key falls through and receives the commands
        ' directly.
        If e.Data.GetDataPresent(GetType(List(Of CommandSetting))) Then
            Dim commandSettings As List(Of CommandSetting) = DirectCast(e.Data.GetData(GetType(List(Of CommandSetting))), List(Of CommandSetting))
            If commandSettings Is Nothing Then
                Return
            ElseIf commandSettings.Count = 0 Then
                Return
            Else
                shortcutCommandSettings = commandSettings

                If Not keySetDragOver.OneTouchSetting Is Nothing AndAlso _
                    keySetDragOver.OneTouchSetting.CommandSettings(0).ClassFullName = _
                        "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then

                    Me.commandSelector = New CommandDropSelector(Of KeySet)(shortcutCommandSettings, Me, Me.PointToClient(New Point(e.X, e.Y)))

                    Me.commandSelector.DropData = keySetDragOver
                    Me.commandSelector.ShowOnBookmarkMenuCommand()
                    Return
                Else
                    If Not keySetDragOver.OneTouchSetting Is Nothing Then
                        Me.commandSelector = New CommandDropSelector(Of KeySet)(shortcutCommandSettings, Me, Me.PointToClient(New Point(e.X, e.Y)))
                        Me.commandSelector.DropData = keySetDragOver

                        If keySetDragOver.OneTouchSetting.CommandSettings.Exists( _
                            Function(p As CommandSetting) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") Then

                            Me.commandSelector.ShowOnOtherCommandInBookmark()
                        Else

                            Me.commandSelector.ShowOnOtherCommand()
                        End If
                        Return
                    End If
                End If
            End If
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' For set keys, when file drops are allowed, Ctrl, Shift or Alt (KeyState 8, 4, 32)
            ' pick the action without showing a menu and no modifier shows one. For a key holding
            ' a bookmark command past the first, Ctrl has no shortcut. Empty keys, or file drops
            ' that are not allowed, turn each file into a start command below.
            Dim fileNames() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

            If FileDropSelector.IsFileDrop() Then
                If Not keySetDragOver.OneTouchSetting Is Nothing AndAlso _
                    keySetDragOver.OneTouchSetting.CommandSettings(0).ClassFullName = _
                        "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then

                    Me.fileSelector = New FileDropSelector(Of KeySet)(fileNames, Me, Me.PointToClient(New Point(e.X, e.Y)))

                    Me.fileSelector.DropData = keySetDragOver

                    Select Case True
                        Case (e.KeyState And 8) <> 0
                            ' The handler is called directly and reads the selector through
                            ' Me.fileSelector, so the field must be assigned, as on the lines
                            ' above, before the call.
                            Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyAddBookmarkMenu))
                            Return

                        Case (e.KeyState And 4) <> 0
                            Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyParameterExecute))
                            Return

                        Case (e.KeyState And 32) <> 0
                            Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyShowEdit))
                            Return

                        Case Else
                            Me.fileSelector.ShowOnBookmarkMenuCommand()
                            Return
                    End Select
                Else

                    If Not keySetDragOver.OneTouchSetting Is Nothing Then
                        Me.fileSelector = New FileDropSelector(Of KeySet)(fileNames, Me, Me.PointToClient(New Point(e.X, e.Y)))
                        Me.fileSelector.DropData = keySetDragOver

                        If keySetDragOver.OneTouchSetting.CommandSettings.Exists( _
                            Function(p As CommandSetting) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") Then

                            Select Case True
                                Case (e.KeyState And 4) <> 0
                                    Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyParameterExecute))
                                    Return
                                Case (e.KeyState And 32) <> 0
                                    Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyShowEdit))
                                    Return
                                Case Else
                                    Me.fileSelector.ShowOnOtherCommandInBookmark()
                                    Return
                            End Select
                        Else
                            Select Case True
                                Case (e.KeyState And 8) <> 0
                                    Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyToBookmarkMenuWithAdd))
                                    Return

                                Case (e.KeyState And 4) <> 0
                                    Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyParameterExecute))
                                    Return

                                Case (e.KeyState And 32) <> 0
                                    Me.fileSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(FileDropSelector.KeyShowEdit))
                                    Return

                                Case Else
                                    Me.fileSelector.ShowOnOtherCommand()
                                    Return
                            End Select
                        End If
                    End If
                End If
            End If

            For Each fileName As String In fileNames
                shortcutCommandSettings.Add(CommandSettingFactory.CreateFileNameStartCommand(fileName))
            Next
        ElseIf e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            Dim tb As String = CStr(e.Data.GetData(DataFormats.UnicodeText, False))
            ' Splits on CRLF only and drops empty entries, so "a\r\n\r\nb" gives two lines, while
            ' text that uses bare LF stays one entry.
            Dim texts() As String = tb.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            ' When text drops are allowed, a menu always opens and nothing is added here, so the
            ' empty list ends the method below; otherwise every line becomes a clipboard-paste
            ' command.
            If TextDropSelector.IsTextDrop() Then
                If keySetDragOver.OneTouchSetting Is Nothing Then
                    Me.textSelector = New TextDropSelector(Of KeySet)(texts, Me, Me.PointToClient(New Point(e.X, e.Y)))

                    Me.textSelector.DropData = keySetDragOver
                    Me.textSelector.ShowOnUnsetting()
                ElseIf Not keySetDragOver.OneTouchSetting Is Nothing Then
                    Me.textSelector = New TextDropSelector(Of KeySet)(texts, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    Me.textSelector.DropData = keySetDragOver
                    Me.textSelector.ShowOnOtherCommand()
                End If
            Else

                For Each line As String In texts
                    shortcutCommandSettings.Add(TextDropSelector.CreateTextDropCommandSetting(TextDropSelector.KeyClipboardPaste, line))
                Next
            End If
        ElseIf e.Data.GetDataPresent("Shell IDList Array") Then

            ' Nothing when the data is not a MemoryStream.
            Dim idListArray As System.IO.MemoryStream = TryCast(e.Data.GetData("Shell IDList Array", False), System.IO.MemoryStream)

            If ShellDropSelector.IsDrop Then
                If Not keySetDragOver.OneTouchSetting Is Nothing AndAlso _
                keySetDragOver.OneTouchSetting.CommandSettings(0).ClassFullName = _
                    "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then

                    Me.shellSelector = New ShellDropSelector(Of KeySet)(idListArray, Me, Me.PointToClient(New Point(e.X, e.Y)))

                    Me.shellSelector.DropData = keySetDragOver
                    Select Case True
                        Case (e.KeyState And 8) <> 0
                            ' The handler reads Me.shellSelector, not its sender, so the first
                            ' argument does not affect it.
                            Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyAddBookmarkMenu))
                            Return

                        Case (e.KeyState And 4) <> 0
                            Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyParameterExecute))
                            Return

                        Case (e.KeyState And 32) <> 0
                            Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyShowEdit))
                            Return

                        Case Else
                            Me.shellSelector.ShowOnBookmarkMenuCommand()
                            Return
                    End Select
                Else
                    If Not keySetDragOver.OneTouchSetting Is Nothing Then
                        Me.shellSelector = New ShellDropSelector(Of KeySet)(idListArray, Me, Me.PointToClient(New Point(e.X, e.Y)))
                        Me.shellSelector.DropData = keySetDragOver

                        If keySetDragOver.OneTouchSetting.CommandSettings.Exists( _
                            Function(p As CommandSetting) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") Then

                            Select Case True
                                Case (e.KeyState And 4) <> 0
                                    Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyParameterExecute))
                                    Return
                                Case (e.KeyState And 32) <> 0
                                    Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyShowEdit))
                                    Return
                                Case Else
                                    Me.shellSelector.ShowOnOtherCommandInBookmark()
                                    Return
                            End Select
                        Else
                            Select Case True
                                Case (e.KeyState And 8) <> 0
                                    Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyToBookmarkMenuWithAdd))
                                    Return

                                Case (e.KeyState And 4) <> 0
                                    Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyParameterExecute))
                                    Return

                                Case (e.KeyState And 32) <> 0
                                    Me.shellSelector_CommandSelected(Me.fileSelector, New CommandSelectedEventArgs(ShellDropSelector.KeyShowEdit))
                                    Return

                                Case Else
                                    Me.shellSelector.ShowOnOtherCommand()
                                    Return
                            End Select
                        End If
                    End If
                End If
            End If

            '-------------
            Dim itemList As List(Of ShellItem) = Nothing
            Try
                ' The stream is read twice, once for the items and once, after rewinding, for
                ' their descriptions, which are matched by index. Items whose path exists on disk
                ' become plain file start commands; others are built from the item and its
                ' description. Any failure empties the list and shows a balloon, and every item is
                ' disposed in Finally.
                itemList = ShellItem.CreateShellItems(idListArray)

                idListArray.Seek(0, System.IO.SeekOrigin.Begin)
                Dim itemDescriptions As List(Of String) = ShellItem.ToShellItemDrop(idListArray)

                For index As Integer = 0 To itemList.Count - 1
                    '-------
                    '1 Target選択
                    Dim item As ShellItem = itemList(index)

                    If System.IO.File.Exists(item.Path) OrElse System.IO.Directory.Exists(item.Path) Then
                        shortcutCommandSettings.Add(CommandSettingFactory.CreateFileNameStartCommand(item.Path))
                    Else
                        shortcutCommandSettings.Add(CommandSettingFactory.CreateFileNameStartCommand(item, itemDescriptions(index)))
                    End If
                Next
            Catch ex As Exception
                shortcutCommandSettings.Clear()
                BalloonTip.Show(5000, "コマンドを作成できませんでした", "指定されたファイルを登録することはできません。", ToolTipIcon.None)
            Finally
                If Not itemList Is Nothing Then
                    For Each item As ShellItem In itemList
                        item.Dispose()
                    Next
                End If
            End Try
            '-------------

        End If

        ' Nothing to apply, either because a menu took over or because building failed; otherwise
        ' an empty key gets a new setting and a set key has its commands replaced.
        If shortcutCommandSettings.Count = 0 Then
            Return
        End If
        If keySetDragOver.OneTouchSetting Is Nothing Then
            Me.AddDragDropCommand(keySetDragOver, shortcutCommandSettings)
        Else
            Me.EditDragDropCommand(keySetDragOver, shortcutCommandSettings)
        End If
    End Sub

    ''' <summary>
    ''' Cancel does nothing. Each dragged file becomes a start command. An empty key receives them
    ''' whatever the choice; for a set key the choice decides between appending to the root bookmark
    ''' entry, adding and wrapping everything as a bookmark, replacing, opening the editor with the
    ''' files, or running the setting with the files.
    ''' </summary>
    Private Sub fileSelector_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles fileSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then Return

        Dim shortcutCommandSettings As New List(Of CommandSetting)
        For Each fileName In Me.fileSelector.DragData
            shortcutCommandSettings.Add(CommandSettingFactory.CreateFileNameStartCommand(fileName))
        Next
        If fileSelector.DropData.OneTouchSetting Is Nothing Then
            Me.AddDragDropCommand(fileSelector.DropData, shortcutCommandSettings)

        ElseIf e.Key = FileDropSelector.KeyAddBookmarkMenu Then

            ' Appends to the "ルート" entry of the first command's bookmark parameters; if no such
            ' entry exists nothing is appended, though EditDragDropCommand still runs with the
            ' unchanged list.
            For Each item As KeyValuePair(Of String, List(Of CommandSetting)) In fileSelector.DropData.OneTouchSetting.CommandSettings(0).BookmarkParameter
                If item.Key = "ルート" Then
                    For Each addSetting In shortcutCommandSettings
                        item.Value.Add(addSetting)
                    Next
                    Exit For
                End If
            Next
            Me.EditDragDropCommand(fileSelector.DropData, fileSelector.DropData.OneTouchSetting.CommandSettings)
        ElseIf e.Key = FileDropSelector.KeyToBookmarkMenuWithAdd Then
            fileSelector.DropData.OneTouchSetting.CommandSettings.AddRange(shortcutCommandSettings)
            Me.EditDragDropCommand(fileSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(fileSelector.DropData.OneTouchSetting.CommandSettings))
        ElseIf e.Key = FileDropSelector.KeyOverride Then
            If shortcutCommandSettings.Count > 1 Then
                ' Replacing with more than one file wraps them in bookmark commands; a single file
                ' replaces the list as it is.
                Me.EditDragDropCommand(fileSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(shortcutCommandSettings))
            Else
                Me.EditDragDropCommand(fileSelector.DropData, shortcutCommandSettings)
            End If

        ElseIf e.Key = FileDropSelector.KeyShowEdit Then
            Dim fileDropBase64 As String = String.Empty
            If fileSelector.DragData.Count > 0 Then
                ' The dragged file names are packed by CommandHelper.ToFileDrop and handed to the
                ' editor as file-drop data.
                fileDropBase64 = CommandHelper.ToFileDrop(New List(Of String)(fileSelector.DragData))
            End If
            App.OneTouchEditHelper.ShowOneTouchSettingForm(fileSelector.DropData.KeyItem.Key, fileSelector.DropData.OneTouchSetting, Me, fileDropBase64)

        ElseIf e.Key = FileDropSelector.KeyParameterExecute Then
            Dim fileDropBase64 As String = String.Empty
            If fileSelector.DragData.Count > 0 Then
                fileDropBase64 = CommandHelper.ToFileDrop(New List(Of String)(fileSelector.DragData))
            End If

            ' Key set and position are read before Close, since the Closed handler sets the field
            ' to Nothing.
            Dim tempKeySet As KeySet = fileSelector.DropData
            Dim position As Point = fileSelector.Location
            fileSelector.Close()

            Me.ExecuteCommand(tempKeySet.OneTouchSetting, Me.PointToScreen(position), fileDropBase64)
        End If
    End Sub

    Private Sub fileSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileSelector.Closed
        Me.fileSelector = Nothing
    End Sub

    ''' <summary>
    ''' Each dropped line becomes a command of the chosen kind. An empty key receives them directly,
    ''' the edit and execute choices pass the lines as file-drop data, and every other choice goes
    ''' through DragDropCommand, which replaces the key's commands.
    ''' </summary>
    Private Sub textSelector_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles textSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then Return

        Dim shortcutCommandSettings As New List(Of CommandSetting)
        For Each fileName As String In Me.textSelector.DragData
            shortcutCommandSettings.Add(TextDropSelector.CreateTextDropCommandSetting(e.Key, fileName))
        Next
        If textSelector.DropData.OneTouchSetting Is Nothing Then
            Me.AddDragDropCommand(textSelector.DropData, shortcutCommandSettings)

        ElseIf e.Key = TextDropSelector.KeyShowEdit Then
            Dim fileDropBase64 As String = String.Empty
            If textSelector.DragData.Count > 0 Then
                fileDropBase64 = CommandHelper.ToFileDrop(New List(Of String)(textSelector.DragData))
            End If
            App.OneTouchEditHelper.ShowOneTouchSettingForm(textSelector.DropData.KeyItem.Key, textSelector.DropData.OneTouchSetting, Me, fileDropBase64)

        ElseIf e.Key = TextDropSelector.KeyParameterExecute Then
            Dim fileDropBase64 As String = String.Empty
            If textSelector.DragData.Count > 0 Then
                fileDropBase64 = CommandHelper.ToFileDrop(New List(Of String)(textSelector.DragData))
            End If

            Dim tempKeySet As KeySet = textSelector.DropData
            Dim position As Point = textSelector.Location
            textSelector.Close()

            Me.ExecuteCommand(tempKeySet.OneTouchSetting, Me.PointToScreen(position), fileDropBase64)
        Else
            ' DragDropCommand wraps more than one command in bookmark commands itself.
            Me.DragDropCommand(textSelector.DropData, shortcutCommandSettings)
        End If
    End Sub

    Private Sub textSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles textSelector.Closed
        Me.textSelector = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds commands from the stored stream as DragDrop does, rewinding between the two reads.
    ''' On failure it disposes the items, shows a balloon and returns. The choices match the file
    ''' menu, except that the edit and execute paths pass the items' paths as file-drop data, and
    ''' the items are disposed at the end.
    ''' </summary>
    Private Sub shellSelector_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles shellSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then Return

        Dim shortcutCommandSettings As New List(Of CommandSetting)

        Dim itemList As List(Of ShellItem) = Nothing
        Try
            itemList = ShellItem.CreateShellItems(Me.shellSelector.DragData)

            Me.shellSelector.DragData.Seek(0, System.IO.SeekOrigin.Begin)
            Dim itemDescriptions As List(Of String) = ShellItem.ToShellItemDrop(Me.shellSelector.DragData)

            For index As Integer = 0 To itemList.Count - 1
                '-------
                '1 Target選択
                Dim item As ShellItem = itemList(index)

                If System.IO.File.Exists(item.Path) OrElse System.IO.Directory.Exists(item.Path) Then
                    shortcutCommandSettings.Add(CommandSettingFactory.CreateFileNameStartCommand(item.Path))
                Else
                    shortcutCommandSettings.Add(CommandSettingFactory.CreateFileNameStartCommand(item, itemDescriptions(index)))
                End If
            Next
        Catch ex As Exception
            shortcutCommandSettings.Clear()
            If Not itemList Is Nothing Then
                For Each item As ShellItem In itemList
                    item.Dispose()
                Next
            End If
            BalloonTip.Show(5000, "コマンドを作成できませんでした", "指定されたファイルを登録することはできません。", ToolTipIcon.None)
            Return
        End Try

        If Me.shellSelector.DropData.OneTouchSetting Is Nothing Then
            Me.AddDragDropCommand(Me.shellSelector.DropData, shortcutCommandSettings)

        ElseIf e.Key = ShellDropSelector.KeyAddBookmarkMenu Then
            For Each item As KeyValuePair(Of String, List(Of CommandSetting)) In Me.shellSelector.DropData.OneTouchSetting.CommandSettings(0).BookmarkParameter
                If item.Key = "ルート" Then
                    For Each addSetting In shortcutCommandSettings
                        item.Value.Add(addSetting)
                    Next
                    Exit For
                End If
            Next
            Me.EditDragDropCommand(Me.shellSelector.DropData, Me.shellSelector.DropData.OneTouchSetting.CommandSettings)
        ElseIf e.Key = ShellDropSelector.KeyToBookmarkMenuWithAdd Then
            Me.shellSelector.DropData.OneTouchSetting.CommandSettings.AddRange(shortcutCommandSettings)
            Me.EditDragDropCommand(Me.shellSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(Me.shellSelector.DropData.OneTouchSetting.CommandSettings))
        ElseIf e.Key = ShellDropSelector.KeyOverride Then
            If shortcutCommandSettings.Count > 1 Then
                Me.EditDragDropCommand(Me.shellSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(shortcutCommandSettings))
            Else
                Me.EditDragDropCommand(Me.shellSelector.DropData, shortcutCommandSettings)
            End If
        ElseIf e.Key = ShellDropSelector.KeyShowEdit Then
            Dim fileDropBase64 As String = String.Empty
            If itemList.Count > 0 Then
                Dim paths As New List(Of String)
                For Each item As ShellItem In itemList
                    paths.Add(item.Path)
                Next
                fileDropBase64 = CommandHelper.ToFileDrop(paths)
            End If
            App.OneTouchEditHelper.ShowOneTouchSettingForm(Me.shellSelector.DropData.KeyItem.Key, Me.shellSelector.DropData.OneTouchSetting, Me, fileDropBase64)

        ElseIf e.Key = ShellDropSelector.KeyParameterExecute Then
            Dim fileDropBase64 As String = String.Empty
            If itemList.Count > 0 Then
                Dim paths As New List(Of String)
                For Each item As ShellItem In itemList
                    paths.Add(item.Path)
                Next
                fileDropBase64 = CommandHelper.ToFileDrop(paths)
            End If

            Dim tempKeySet As KeySet = Me.shellSelector.DropData
            Dim position As Point = Me.shellSelector.Location
            Me.shellSelector.Close()

            Me.ExecuteCommand(tempKeySet.OneTouchSetting, Me.PointToScreen(position), fileDropBase64)
        End If

        '後始末
        If Not itemList Is Nothing Then
            For Each item As ShellItem In itemList
                item.Dispose()
            Next
        End If
    End Sub

    Private Sub shellSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles shellSelector.Closed
        Me.shellSelector = Nothing
    End Sub

    ''' <summary>
    ''' Uses the dragged list itself as the new commands; the choices match the file menu, without
    ''' the edit and execute options.
    ''' </summary>
    Private Sub commandSelector_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles commandSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then Return

        Dim shortcutCommandSettings As List(Of CommandSetting) = commandSelector.DragData
        If commandSelector.DropData.OneTouchSetting Is Nothing Then
            Me.AddDragDropCommand(commandSelector.DropData, shortcutCommandSettings)

        ElseIf e.Key = CommandDropSelector.KeyAddBookmarkMenu Then
            For Each item As KeyValuePair(Of String, List(Of CommandSetting)) In commandSelector.DropData.OneTouchSetting.CommandSettings(0).BookmarkParameter
                If item.Key = "ルート" Then
                    For Each addSetting In shortcutCommandSettings
                        item.Value.Add(addSetting)
                    Next
                    Exit For
                End If
            Next
            Me.EditDragDropCommand(commandSelector.DropData, commandSelector.DropData.OneTouchSetting.CommandSettings)

        ElseIf e.Key = CommandDropSelector.KeyToBookmarkMenuWithAdd Then
            commandSelector.DropData.OneTouchSetting.CommandSettings.AddRange(shortcutCommandSettings)
            Me.EditDragDropCommand(commandSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(commandSelector.DropData.OneTouchSetting.CommandSettings))

        ElseIf e.Key = CommandDropSelector.KeyOverride Then
            If shortcutCommandSettings.Count > 1 Then
                Me.EditDragDropCommand(commandSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(shortcutCommandSettings))
            Else
                Me.EditDragDropCommand(commandSelector.DropData, shortcutCommandSettings)
            End If

        End If

    End Sub

    Private Sub commandSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles commandSelector.Closed
        Me.commandSelector = Nothing
    End Sub

    ''' <summary>
    ''' Only the override choice acts: it performs the same move as a drop onto an empty key, using
    ''' the pair stored when the menu opened.
    ''' </summary>
    Private Sub oneTouchKeySelector_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles oneTouchKeySelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then Return
        Dim keyValue As KeyValuePair(Of OneTouchSetting, OneTouchSetting) = oneTouchKeySelector.DragData

        Dim movedCommand As OneTouchSetting = keyValue.Key
        Dim sourceCommand As OneTouchSetting = keyValue.Value
        If e.Key = OneTouchKeyDropSelector.KeyOverride Then
            App.PluginManager.SetToCommandSettings(movedCommand.CommandSettings)

            If sourceCommand.HotKey <> Keys.None Then
                '移動元のホットキー
                Dim sourceHotKey As HotKey = App.HotkeyManager.GetHotKeyByKeys(sourceCommand.HotKey, sourceCommand.HotKeyWin)
                If Not sourceHotKey Is Nothing Then
                    'ホットキー登録解除
                    App.HotkeyManager.Unregister(sourceHotKey)
                End If
            End If

            App.OneTouchEditHelper.UpdateOneTouchSetting(movedCommand, sourceCommand.Key, False, False)
        End If
    End Sub

    Private Sub oneTouchKeySelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles oneTouchKeySelector.Closed
        Me.oneTouchKeySelector = Nothing
    End Sub

    ''' <summary>
    ''' Builds a new setting for an empty key with its hot key cleared; one command is stored as
    ''' given and several are wrapped in bookmark commands. It is added to OneTouchSettings, which
    ''' UpdateKeySet does not do, then drawn, and passed on to the settings form when that form is
    ''' visible.
    ''' </summary>
    Private Sub AddDragDropCommand(ByVal targetKeySet As KeySet, ByVal commandSettings As List(Of CommandSetting))
        Dim oneTouch As New OneTouchSetting()
        oneTouch.Key = targetKeySet.KeyItem.Key
        oneTouch.ClearHotKey()
        If commandSettings.Count = 1 Then
            oneTouch.CommandSettings = commandSettings
        Else
            oneTouch.CommandSettings = PluginHelper.CreateBookmarkCommandSettings(commandSettings)
        End If
        Call Me.OneTouchSettings.Add(oneTouch)

        Me.UpdateKeySet(Keys.None, oneTouch)

        Dim settingForm As OneTouchSettingForm = OneTouchSettingForm.GetInstance()
        If settingForm.Visible Then
            settingForm.PublicEditOneTouchSetting(oneTouch)
        End If
    End Sub

    ''' <summary>
    ''' Cancels any open edit dialog for the same key (closing it when in command mode, otherwise
    ''' only setting its result), then replaces the key's commands on the shared setting object and
    ''' redraws. The caller does any bookmark wrapping.
    ''' </summary>
    Private Sub EditDragDropCommand(ByVal targetKeySet As KeySet, ByVal commandSettings As List(Of CommandSetting))
        Dim targetOneTouch As OneTouchSetting = targetKeySet.OneTouchSetting

        'EditDialogがある場合キャンセルする
        Dim editForm As OneTouchKeyEditForm = Nothing
        ' If several dialogs match the key, the last one found is the one cancelled.
        For Each f As OneTouchKeyEditForm In My.Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
            If targetOneTouch.Key = f.OneTouchSetting.Key Then
                editForm = f
            End If
        Next
        If Not editForm Is Nothing Then
            If editForm.CommandMode Then
                editForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
                editForm.Close()
            Else
                editForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If

        End If

        targetOneTouch.CommandSettings = commandSettings
        ' Passing the key as both prevKey and new key redraws it without moving or deleting
        ' anything.
        Me.UpdateKeySet(targetOneTouch.Key, targetOneTouch)

        'フォームを閉じても、設定から表示した場合通信するため
        Dim settingForm As OneTouchSettingForm = OneTouchSettingForm.GetInstance()
        If settingForm.Visible Then
            settingForm.PublicEditOneTouchSetting(targetOneTouch)
        End If
    End Sub

    ''' <summary>
    ''' Adds or replaces like AddDragDropCommand and EditDragDropCommand, but wraps more than one
    ''' command in bookmark commands on both paths.
    ''' </summary>
    Private Sub DragDropCommand(ByVal targetKeySet As KeySet, ByVal commandSettings As List(Of CommandSetting))
        Dim targetOneTouch As OneTouchSetting = Nothing
        If targetKeySet.OneTouchSetting Is Nothing Then
            targetOneTouch = New OneTouchSetting()
            targetOneTouch.Key = targetKeySet.KeyItem.Key
            targetOneTouch.ClearHotKey()
            If commandSettings.Count = 1 Then
                targetOneTouch.CommandSettings = commandSettings
            Else
                targetOneTouch.CommandSettings = PluginHelper.CreateBookmarkCommandSettings(commandSettings)
            End If
            Call Me.OneTouchSettings.Add(targetOneTouch)

            Me.UpdateKeySet(Keys.None, targetOneTouch)

        Else
            targetOneTouch = targetKeySet.OneTouchSetting

            'EditDialogがある場合キャンセルする
            Dim editForm As OneTouchKeyEditForm = Nothing
            For Each f As OneTouchKeyEditForm In My.Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
                If targetOneTouch.Key = f.OneTouchSetting.Key Then
                    editForm = f
                End If
            Next
            If Not editForm Is Nothing Then
                If editForm.CommandMode Then
                    editForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    editForm.Close()
                Else
                    editForm.DialogResult = System.Windows.Forms.DialogResult.Cancel
                End If

            End If

            If commandSettings.Count = 1 Then
                targetOneTouch.CommandSettings = commandSettings
            Else
                targetOneTouch.CommandSettings = PluginHelper.CreateBookmarkCommandSettings(commandSettings)
            End If
            Me.UpdateKeySet(targetOneTouch.Key, targetOneTouch)
        End If

        'フォームを閉じても、設定から表示した場合通信するため
        Dim settingForm As OneTouchSettingForm = OneTouchSettingForm.GetInstance()
        If settingForm.Visible Then
            settingForm.PublicEditOneTouchSetting(targetOneTouch)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds only while sizeChanger is dragging, once per size step; other size changes, from
    ''' the constructor or the normal-size button, rebuild on their own.
    ''' </summary>
    Private Sub KeyboardForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.sizeChanger Is Nothing Then
            Return
        End If
        If Not Me.sizeChanger.Capture Then
            Return
        End If
        Call KeyHelper.UpdateFormSize(Me.Size)
        Dim flag As Boolean = Form.ActiveForm Is Me
        Me.LayeredBitmap = If(flag, _
                    KeyHelper.CreateKeyboardActive(New Rectangle(0, 0, Me.Width, Me.Height)), _
                    KeyHelper.CreateKeyboardDeactive(New Rectangle(0, 0, Me.Width, Me.Height)))

        Me.InitLayeredBitmap(flag)
        NativeMethodManaged.SetLayeredWindow(Me.LayeredBitmap, Me)
    End Sub
    Private _KeyItems As List(Of KeyItem)
    ''' <summary>
    ''' Layout of every key on the current keyboard; key lists are built from it, so it must be set
    ''' before SetLayeredWindow or EditAllKeySet.
    ''' </summary>
    Public Property KeyItems() As List(Of KeyItem)
        Get
            Return _KeyItems
        End Get
        Set(ByVal value As List(Of KeyItem))
            _KeyItems = value
        End Set
    End Property
    Private _KeyboardType As KeyboardType
    ''' <summary>
    ''' Selects key names and drawing; ChangeKeyboardType must be called after changing it for the
    ''' bitmap to match.
    ''' </summary>
    Public Property KeyboardType() As KeyboardType
        Get
            Return _KeyboardType
        End Get
        Set(ByVal value As KeyboardType)
            _KeyboardType = value
        End Set
    End Property
    Private _OneTouchSettings As List(Of OneTouchSetting)
    ''' <summary>
    ''' The live settings list; AddDragDropCommand and DragDropCommand add to it, and EditAllKeySet
    ''' replaces it.
    ''' </summary>
    Public Property OneTouchSettings() As List(Of OneTouchSetting)
        Get
            Return _OneTouchSettings
        End Get
        Set(ByVal value As List(Of OneTouchSetting))
            _OneTouchSettings = value
        End Set
    End Property
    Private _Hiding As Boolean
    ''' <summary>
    ''' True only while HideWithActive is hiding the form, which keeps KeyboardForm_Deactivate from
    ''' queuing its own Hide.
    ''' </summary>
    Public Property Hiding() As Boolean
        Get
            Return _Hiding
        End Get
        Set(ByVal value As Boolean)
            _Hiding = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in the current pinButton, which SetLayeredWindow replaces; the setter repaints the pin
    ''' only while the form is visible.
    ''' </summary>
    Public Property PinPush() As Boolean
        Get
            Return Me.pinButton.Push
        End Get
        Set(ByVal value As Boolean)
            Me.pinButton.Push = value
            If Me.Visible Then
                Me.UpdatePin()
            End If
        End Set
    End Property
End Class
