Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Ralletor.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Partial Public Class WindowResident
    Inherits ResidentBase

    ''' <summary>
    ''' シングルトンインスタンス。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared _instance As New WindowResident
    ''' <summary>
    ''' _instance is created when the class is first used, and every caller shares it.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As WindowResident
        Get
            Return WindowResident._instance
        End Get
    End Property

    ''' <summary>
    ''' ウィンドウの一覧が変更された際に発生。
    ''' </summary>
    ''' <remarks></remarks>
    Public Event WindowListChanged As EventHandler(Of EventArgs)
    Protected Overridable Sub OnWindowListChanged(ByVal e As EventArgs)
        RaiseEvent WindowListChanged(Me, e)
    End Sub

    Public Event WindowMarkingChanged As EventHandler(Of EventArgs)
    Protected Overridable Sub OnWindowMarkingChanged(ByVal e As EventArgs)
        RaiseEvent WindowMarkingChanged(Me, e)
    End Sub

    ''' <summary>
    ''' レジデントの名称。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウ"
        End Get
    End Property

    ''' <summary>
    ''' Builds a new menu item on each call, with the click handler attached to that item only.
    ''' </summary>
    Public Overrides Function MenuItem() As System.Windows.Forms.ToolStripItem
        Dim mainMenuItem As New System.Windows.Forms.ToolStripMenuItem(Me.Name)

        Dim settingMenuItem As New System.Windows.Forms.ToolStripMenuItem( _
            "設定(&S)", My.Resources.Setting)
        mainMenuItem.DropDownItems.Add(settingMenuItem)
        AddHandler settingMenuItem.Click, AddressOf Me.ShowSettingForm

        Return mainMenuItem
    End Function

    Private Sub ShowSettingForm( _
            ByVal sender As Object, ByVal e As EventArgs)
        Call ResidentBase.ShowSetting(Me, New WindowResidentSettingControl)
    End Sub

    ''' <summary>
    ''' レジデント機能を実行する。
    ''' </summary>
    ''' <param name="setting"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Run(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        'レジデントの設定をメンバーにコピー。
        Me.Setting = setting

        'ウィンドウ情報リストを初期化。
        Me.WindowInfos = New Dictionary(Of IntPtr, WindowInfo)

        'レジデントの各コマンドの紐付けと情報リストを初期化。
        Me.nameToResidentCommandList = Me.CreateNameToResidentCommandList
        ' Both name tables must exist before UpdateSetting, which looks up every configured name
        ' in them.
        Me.nameToBoundsList = Me.CreateNameToBoundsList
        ' These four tables start empty and are filled only by the Set* methods that UpdateSetting
        ' calls.
        Me.residentCommandList = New Dictionary( _
            Of ResidentCommandType, Action(Of WindowInfo))
        Me.residentPressShiftCommandList = New Dictionary( _
            Of ResidentCommandType, Action(Of WindowInfo))
        Me.guideList = New Dictionary( _
            Of ResidentCommandType, Func(Of WindowInfo, Rectangle))
        Me.guidePressShiftList = New Dictionary( _
            Of ResidentCommandType, Func(Of WindowInfo, Rectangle))

        'レジデントの設定から関数を紐付け。
        Me.UpdateSetting(setting)
        Me.MarkWindowList = New List(Of IntPtr)

        'ウィンドウリスト更新。
        Me.WindowList = New List(Of KeyValuePair(Of Screen, IntPtr))
        ' WindowList must exist before EnumWindows runs, because WindowListCallback adds to it.
        NativeMethod.EnumWindows(AddressOf Me.WindowListCallback, 0)
        'ウィンドウ切り替えの監視タイマー。
        Me.windowListTimer = New Timer
        ' The interval is in milliseconds. The timer is not started here; only CallMsgForGadget
        ' starts it.
        Me.windowListTimer.Interval = 180

        'ウィンドウメッセージのフックに登録。
        CallWndProcHooker.AddProc(AddressOf Me.CallWndProc)
        ' The timer must exist before these hooks are added, because CallMsgForGadget restarts it.
        CallWndProcHooker.AddProc(AddressOf Me.CallMsgForGadget)
        GetMsgProcHooker.AddProc(AddressOf Me.GetMsgProc)
        GetMsgProcHooker.AddProc(AddressOf Me.CallMsgForGadget)

        'キーボードとマウスのフックに登録。
        LowLevelKeyboardProcHooker.AddProc( _
            AddressOf Me.LowLevelKeyboardHookProc)
        LowLevelMouseProcHooker.AddProc(AddressOf Me.LowLevelMouseHookProc)

        'モニター範囲を計算。
        Try
            ' If computing the screen bounds throws, the exception is swallowed and
            ' DisplaySettingsChanged is never subscribed, because AddHandler comes after it.
            Me.UpdateScreenBounds()
            ' DisplaySettingsChanged is a static event, so it keeps this instance referenced until
            ' Shutdown removes the handler.
            AddHandler SystemEvents.DisplaySettingsChanged, _
                AddressOf Me.SystemEvents_DisplaySettingsChanged
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' レジデントを終了する。
    ''' </summary>
    ''' <param name="setting"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Shutdown( _
            ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        ' Removes the static handler added in Run.
        RemoveHandler SystemEvents.DisplaySettingsChanged, AddressOf Me.SystemEvents_DisplaySettingsChanged
    End Sub

    ''' <summary>
    ''' レジデントの設定が更新された時に発生。
    ''' </summary>
    ''' <param name="setting"></param>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateSetting( _
            ByVal setting As Dictionary(Of String, String))
        'レジデントの設定をメンバーにコピー。
        Me.Setting = setting

        'ウィンドウをクリックしたときの設定。
        If Me.Setting.ContainsKey(WindowResidentSettingKey.GClick) Then
            ' Only the exact text "変更前のサイズに戻す" turns restoring on; any other value turns it off.
            ' When the key is missing, restoring is on without Shift and off with Shift.
            Me.clickRestore = _
                Me.Setting(WindowResidentSettingKey.GClick) = "変更前のサイズに戻す"
        Else
            Me.clickRestore = True
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.GShiftClick) Then
            Me.clickPressShiftRestore = _
                Me.Setting(WindowResidentSettingKey.GShiftClick) = "変更前のサイズに戻す"
        Else
            Me.clickPressShiftRestore = False
        End If

        'レジデントのコマンドを設定。
        Call Me.SetResidentCommand()
    End Sub

    ''' <summary>
    ''' レジデントの設定の初期値を作成する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateDefaultSetting() As Dictionary(Of String, String)
        Dim defaultSetting As New Dictionary(Of String, String)

        'ウィンドウをクリックしたとき
        defaultSetting(WindowResidentSettingKey.GClick) = "変更前のサイズに戻す"
        defaultSetting(WindowResidentSettingKey.GShiftClick) = "そのまま"

        'ウィンドウをドラッグしたときのスナップ
        If CommandHelper.IsWindows7Over Then
            ' On Windows 7 or later snapping defaults to off, and no direction keys are written.
            ' SetSnapWindow and SetSnapCustom read SLeft and the other direction keys, so those
            ' keys must exist before snapping is switched on.
            defaultSetting(WindowResidentSettingKey.SSnap) = "無効"
        Else
            defaultSetting(WindowResidentSettingKey.SSnap) = "Window"

            ' The plain and Shift tables get the same four sides.
            defaultSetting(WindowResidentSettingKey.SLeft) = "左側"
            defaultSetting(WindowResidentSettingKey.SRight) = "右側"
            defaultSetting(WindowResidentSettingKey.STop) = "上側"
            defaultSetting(WindowResidentSettingKey.SBottom) = "下側"

            defaultSetting(WindowResidentSettingKey.SShiftLeft) = "左側"
            defaultSetting(WindowResidentSettingKey.SShiftRight) = "右側"
            defaultSetting(WindowResidentSettingKey.SShiftTop) = "上側"
            defaultSetting(WindowResidentSettingKey.SShiftBottom) = "下側"
        End If

        'ウィンドウをドラッグしたときのマウス位置による動作
        defaultSetting(WindowResidentSettingKey.BEnable) = Boolean.TrueString
        ' On Windows 7 or later the height-related defaults are "そのまま", which maps to the None
        ' command.
        If CommandHelper.IsWindows7Over Then
            defaultSetting(WindowResidentSettingKey.BHeight) = "そのまま"
        Else
            defaultSetting(WindowResidentSettingKey.BHeight) = "高さを画面に合わせる"
        End If
        defaultSetting(WindowResidentSettingKey.BWidth) = "幅を画面に合わせる"
        If CommandHelper.IsWindows7Over Then
            defaultSetting(WindowResidentSettingKey.BShiftHeight) = "そのまま"
        Else
            defaultSetting(WindowResidentSettingKey.BShiftHeight) = "全体に広げる"
        End If
        defaultSetting(WindowResidentSettingKey.BShiftWidth) = "全体に広げる"

        'ウィンドウをドラッグしている間の設定。
        defaultSetting(WindowResidentSettingKey.MEnable) = Boolean.FalseString
        ' Parsed with Byte.Parse, so the value must stay within 0 to 255.
        defaultSetting(WindowResidentSettingKey.MAlpha) = "128"
        defaultSetting(WindowResidentSettingKey.MShiftEnable) = Boolean.FalseString
        defaultSetting(WindowResidentSettingKey.MShiftAlpha) = "128"

        'ウィンドウをダブルクリックしたときのそれぞれの位置による動作
        defaultSetting(WindowResidentSettingKey.DEnable) = Boolean.TrueString
        defaultSetting(WindowResidentSettingKey.DCaption) = "全体に広げる"
        defaultSetting(WindowResidentSettingKey.DLeft) = "左端まで広げる"
        defaultSetting(WindowResidentSettingKey.DRight) = "右端まで広げる"
        If CommandHelper.IsWindows7Over Then
            defaultSetting(WindowResidentSettingKey.DTop) = "そのまま"
            defaultSetting(WindowResidentSettingKey.DBottom) = "そのまま"
        Else
            defaultSetting(WindowResidentSettingKey.DTop) = "上端まで広げる"
            defaultSetting(WindowResidentSettingKey.DBottom) = "下端まで広げる"
        End If
        defaultSetting(WindowResidentSettingKey.DTopLeft) = "左上端まで広げる"
        defaultSetting(WindowResidentSettingKey.DTopRight) = "右上端まで広げる"
        defaultSetting(WindowResidentSettingKey.DBottomLeft) = "左下端まで広げる"
        defaultSetting(WindowResidentSettingKey.DBottomRight) = "右下端まで広げる"

        defaultSetting(WindowResidentSettingKey.DShiftCaption) = "最大化"
        defaultSetting(WindowResidentSettingKey.DShiftLeft) = "幅を画面に合わせる"
        defaultSetting(WindowResidentSettingKey.DShiftRight) = "幅を画面に合わせる"
        If CommandHelper.IsWindows7Over Then
            defaultSetting(WindowResidentSettingKey.DShiftTop) = "そのまま"
            defaultSetting(WindowResidentSettingKey.DShiftBottom) = "そのまま"
        Else
            defaultSetting(WindowResidentSettingKey.DShiftTop) = "高さを画面に合わせる"
            defaultSetting(WindowResidentSettingKey.DShiftBottom) = "高さを画面に合わせる"
        End If
        defaultSetting(WindowResidentSettingKey.DShiftTopLeft) = "全体に広げる"
        defaultSetting(WindowResidentSettingKey.DShiftTopRight) = "全体に広げる"
        defaultSetting(WindowResidentSettingKey.DShiftBottomLeft) = "全体に広げる"
        defaultSetting(WindowResidentSettingKey.DShiftBottomRight) = "全体に広げる"

        'ウィンドウをマウスホイールしたときの動作
        defaultSetting(WindowResidentSettingKey.TEnable) = Boolean.TrueString
        defaultSetting(WindowResidentSettingKey.TUp) = "最大化"
        ' The wheel-down default depends on IsWindowsXP.
        If CommandHelper.IsWindowsXP Then
            defaultSetting(WindowResidentSettingKey.TDown) = "次のウィンドウをアクティブ"
        Else
            defaultSetting(WindowResidentSettingKey.TDown) = "ウィンドウを切り替える"
        End If
        defaultSetting(WindowResidentSettingKey.TLeft) = "左側"
        defaultSetting(WindowResidentSettingKey.TRight) = "右側"
        defaultSetting(WindowResidentSettingKey.TShiftUp) = "不透明"
        defaultSetting(WindowResidentSettingKey.TShiftDown) = "透明"
        defaultSetting(WindowResidentSettingKey.TShiftLeft) = "前のモニターに表示"
        defaultSetting(WindowResidentSettingKey.TShiftRight) = "次のモニターに表示"

        'ウィンドウへコマンドを実行するサブメニュー
        Dim commandFormCount As Integer
        ' Six slots, indices 0 through 5. Each gets position, left 0, top 0, width 640, height
        ' 480, window state, screen and restore keys, all stored as text.
        For commandFormCount = 0 To 5
            defaultSetting(WindowResidentSettingKey.CPosition(commandFormCount)) = "変更しない"
            defaultSetting(WindowResidentSettingKey.CLeft(commandFormCount)) = "0"
            defaultSetting(WindowResidentSettingKey.CTop(commandFormCount)) = "0"
            defaultSetting(WindowResidentSettingKey.CWidth(commandFormCount)) = "640"
            defaultSetting(WindowResidentSettingKey.CHeight(commandFormCount)) = "480"
            defaultSetting(WindowResidentSettingKey.CWindowState(commandFormCount)) = "現在の状態"
            defaultSetting(WindowResidentSettingKey.CScreen(commandFormCount)) = "現在のモニター"
            defaultSetting(WindowResidentSettingKey.CRestore(commandFormCount)) = Boolean.TrueString
        Next commandFormCount

        ' Every value is a string. Flags use Boolean.TrueString and Boolean.FalseString so
        ' SetResidentCommand can read them with Boolean.Parse.
        Return defaultSetting
    End Function

    '==============================================================================
    ' 機能
    '==============================================================================
    ''' <summary>
    ''' レジデントの設定。
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property Setting() As Dictionary(Of String, String)

#Region " レジデントのコマンドの設定 "

    Private clickRestore As Boolean
    Private clickPressShiftRestore As Boolean
    Private snapEnabled As Boolean
    Private borderEnabled As Boolean
    Private moveEnabled As Boolean
    Private moveShiftEnabled As Boolean
    Private moveAlpha As Byte
    Private moveShiftAlpha As Byte
    Private doubleClickEnabled As Boolean
    Private mouseWheelEnabled As Boolean

    Private nameToResidentCommandList As Dictionary(Of String, Action(Of WindowInfo))
    Private nameToBoundsList As Dictionary(Of String, Func(Of WindowInfo, Rectangle))

    ''' <summary>
    ''' レジデントのコマンドを決定するための情報。
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum ResidentCommandType
        ''' <summary>
        ''' These are keys for the command tables. MouseScreen values name the edge first and the
        ''' corner second: MouseScreenLeftTop is the top end of the left edge, and
        ''' MouseScreenTopLeft is the left end of the top edge.
        ''' </summary>
        DoubleClickCaption
        DoubleClickBorderLeft
        DoubleClickBorderRight
        DoubleClickBorderTop
        DoubleClickBorderBottom
        DoubleClickBorderTopLeft
        DoubleClickBorderTopRight
        DoubleClickBorderBottomLeft
        DoubleClickBorderBottomRight

        MouseScreenLeft
        MouseScreenRight
        MouseScreenTop
        MouseScreenBottom
        MouseScreenLeftTop
        MouseScreenLeftBottom
        MouseScreenRightTop
        MouseScreenRightBottom
        MouseScreenTopLeft
        MouseScreenTopRight
        MouseScreenBottomLeft
        MouseScreenBottomRight

        BorderScreenLeft
        BorderScreenRight
        BorderScreenTop
        BorderScreenBottom

        MouseWheelUp
        MouseWheelDown
        MouseWheelLeft
        MouseWheelRight
    End Enum
    Private residentCommandList As Dictionary(Of ResidentCommandType, Action(Of WindowInfo))
    Private residentPressShiftCommandList As Dictionary(Of ResidentCommandType, Action(Of WindowInfo))
    Private guideList As Dictionary(Of ResidentCommandType, Func(Of WindowInfo, Rectangle))
    Private guidePressShiftList As Dictionary(Of ResidentCommandType, Func(Of WindowInfo, Rectangle))

    Private noneAction As Action(Of WindowInfo)

    ''' <summary>
    ''' Maps each setting text to a command. The keys are the exact strings stored in the settings,
    ''' so a saved value not found here throws KeyNotFoundException when it is looked up.
    ''' </summary>
    Private Function CreateNameToResidentCommandList() As Dictionary(Of String, Action(Of WindowInfo))
        Dim list As New Dictionary(Of String, Action(Of WindowInfo))

        list.Add("そのまま", AddressOf WindowResidentCommands.None)
        list.Add("左側", AddressOf WindowResidentCommands.LeftPositionWindow)
        list.Add("右側", AddressOf WindowResidentCommands.RightPositionWindow)
        list.Add("上側", AddressOf WindowResidentCommands.TopPositionWindow)
        list.Add("下側", AddressOf WindowResidentCommands.BottomPositionWindow)
        list.Add("左上側", AddressOf WindowResidentCommands.TopLeftPositionWindow)
        list.Add("右上側", AddressOf WindowResidentCommands.TopRightPositionWindow)
        list.Add("左下側", AddressOf WindowResidentCommands.BottomLeftPositionWindow)
        list.Add("右下側", AddressOf WindowResidentCommands.BottomRightPositionWindow)
        list.Add("幅を画面に合わせる", AddressOf WindowResidentCommands.MaxWidthWindow)
        list.Add("高さを画面に合わせる", AddressOf WindowResidentCommands.MaxHeightWindow)
        list.Add("全体に広げる", AddressOf WindowResidentCommands.MaxSizeWindow)
        list.Add("サイズを全画面に合わせる", AddressOf WindowResidentCommands.AllScreenMaxSizeWindow)
        list.Add("左端まで広げる", AddressOf WindowResidentCommands.StretchLeftWindow)
        list.Add("右端まで広げる", AddressOf WindowResidentCommands.StretchRightWindow)
        list.Add("上端まで広げる", AddressOf WindowResidentCommands.StretchTopWindow)
        list.Add("下端まで広げる", AddressOf WindowResidentCommands.StretchBottomWindow)
        list.Add("左上端まで広げる", AddressOf WindowResidentCommands.StretchTopLeftWindow)
        list.Add("右上端まで広げる", AddressOf WindowResidentCommands.StretchTopRightWindow)
        list.Add("左下端まで広げる", AddressOf WindowResidentCommands.StretchBottomLeftWindow)
        list.Add("右下端まで広げる", AddressOf WindowResidentCommands.StretchBottomRightWindow)
        list.Add("最大化", AddressOf WindowResidentCommands.MaximizedWindowStep)
        list.Add("最小化", AddressOf WindowResidentCommands.MinimizedWindow)
        list.Add("元に戻す、または最小化", AddressOf WindowResidentCommands.MinimizedWindowStep)
        list.Add("閉じる", AddressOf WindowResidentCommands.CloseWindow)
        list.Add("透明", AddressOf WindowResidentCommands.TransparentWindow)
        list.Add("不透明", AddressOf WindowResidentCommands.OpacityWindow)
        list.Add("常に手前に表示または解除", AddressOf WindowResidentCommands.TopMostWindow)
        list.Add("ウィンドウを切り替える", AddressOf WindowResidentCommands.WindowSwitcher)
        list.Add("次のウィンドウをアクティブ", AddressOf WindowResidentCommands.ActiveNextWindow)
        list.Add("一番後ろへ移動", AddressOf WindowResidentCommands.SendToBackWindow)
        list.Add("一番後ろをアクティブ", AddressOf WindowResidentCommands.BringToFrontWindow)
        list.Add("アクティブ以外を最小化", AddressOf WindowResidentCommands.ActiveOnlyWindow)
        list.Add("全てのウィンドウを元に戻す", AddressOf WindowResidentCommands.AllNomalWindow)
        list.Add("全てのウィンドウを最小化", AddressOf WindowResidentCommands.AllMinimizedWindow)
        list.Add("全てのウィンドウを閉じる", AddressOf WindowResidentCommands.AllCloseWindow)
        list.Add("前のモニターと入れ替え", AddressOf WindowResidentCommands.PrevDisplaySwapWindow)
        list.Add("次のモニターと入れ替え", AddressOf WindowResidentCommands.NextDisplaySwapWindow)
        list.Add("前のモニターに表示", AddressOf WindowResidentCommands.PrevScreenWindow)
        list.Add("次のモニターに表示", AddressOf WindowResidentCommands.NextScreenWindow)
        list.Add("モニター No.1 に表示", AddressOf WindowResidentCommands.MoveScreen1Window)
        list.Add("モニター No.2 に表示", AddressOf WindowResidentCommands.MoveScreen2Window)
        list.Add("モニター No.3 に表示", AddressOf WindowResidentCommands.MoveScreen3Window)
        list.Add("モニター No.4 に表示", AddressOf WindowResidentCommands.MoveScreen4Window)
        list.Add("モニター No.5 に表示", AddressOf WindowResidentCommands.MoveScreen5Window)
        list.Add("モニター No.6 に表示", AddressOf WindowResidentCommands.MoveScreen6Window)
        list.Add("ウィンドウをマーク", AddressOf WindowResidentCommands.WindowMarking)
        list.Add("マーク 1 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive1)
        list.Add("マーク 2 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive2)
        list.Add("マーク 3 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive3)
        list.Add("マーク 4 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive4)
        list.Add("マーク 5 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive5)
        list.Add("マーク 6 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive6)
        list.Add("マーク 7 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive7)
        list.Add("マーク 8 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive8)
        list.Add("マーク 9 をアクティブ", AddressOf WindowResidentCommands.WindowMarkActive9)
        list.Add("カスタム動作 1", AddressOf WindowResidentCommands.Custom1Window)
        list.Add("カスタム動作 2", AddressOf WindowResidentCommands.Custom2Window)
        list.Add("カスタム動作 3", AddressOf WindowResidentCommands.Custom3Window)
        list.Add("カスタム動作 4", AddressOf WindowResidentCommands.Custom4Window)
        list.Add("カスタム動作 5", AddressOf WindowResidentCommands.Custom5Window)
        list.Add("カスタム動作 6", AddressOf WindowResidentCommands.Custom6Window)

        Return list
    End Function

    ''' <summary>
    ''' Must hold exactly the same names as CreateNameToResidentCommandList, because snap and border
    ''' setup look up the same setting value in both tables. Names that do not resize or move the
    ''' window map to NoneBounds.
    ''' </summary>
    Private Function CreateNameToBoundsList() As Dictionary(Of String, Func(Of WindowInfo, Rectangle))
        Dim list As New Dictionary(Of String, Func(Of WindowInfo, Rectangle))
        list.Add("そのまま", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("左側", AddressOf WindowResidentCommands.LeftPositionBounds)
        list.Add("右側", AddressOf WindowResidentCommands.RightPositionBounds)
        list.Add("上側", AddressOf WindowResidentCommands.TopPositionBounds)
        list.Add("下側", AddressOf WindowResidentCommands.BottomPositionBounds)
        list.Add("左上側", AddressOf WindowResidentCommands.TopLeftPositionBounds)
        list.Add("右上側", AddressOf WindowResidentCommands.TopRightPositionBounds)
        list.Add("左下側", AddressOf WindowResidentCommands.BottomLeftPositionBounds)
        list.Add("右下側", AddressOf WindowResidentCommands.BottomRightPositionBounds)
        list.Add("幅を画面に合わせる", AddressOf WindowResidentCommands.MaxWidthBounds)
        list.Add("高さを画面に合わせる", AddressOf WindowResidentCommands.MaxHeightBounds)
        list.Add("全体に広げる", AddressOf WindowResidentCommands.MaxSizeBounds)
        list.Add("サイズを全画面に合わせる", AddressOf WindowResidentCommands.AllScreenMaxSizeBounds)
        list.Add("左端まで広げる", AddressOf WindowResidentCommands.StretchLeftBounds)
        list.Add("右端まで広げる", AddressOf WindowResidentCommands.StretchRightBounds)
        list.Add("上端まで広げる", AddressOf WindowResidentCommands.StretchTopBounds)
        list.Add("下端まで広げる", AddressOf WindowResidentCommands.StretchBottomBounds)
        list.Add("左上端まで広げる", AddressOf WindowResidentCommands.StretchTopLeftBounds)
        list.Add("右上端まで広げる", AddressOf WindowResidentCommands.StretchTopRightBounds)
        list.Add("左下端まで広げる", AddressOf WindowResidentCommands.StretchBottomLeftBounds)
        list.Add("右下端まで広げる", AddressOf WindowResidentCommands.StretchBottomRightBounds)
        list.Add("最大化", AddressOf WindowResidentCommands.MaximizedWindowStepBounds)
        list.Add("最小化", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("元に戻す、または最小化", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("閉じる", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("透明", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("不透明", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("常に手前に表示または解除", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("ウィンドウを切り替える", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("次のウィンドウをアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("一番後ろへ移動", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("一番後ろをアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("アクティブ以外を最小化", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("全てのウィンドウを元に戻す", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("全てのウィンドウを最小化", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("全てのウィンドウを閉じる", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("前のモニターと入れ替え", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("次のモニターと入れ替え", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("前のモニターに表示", AddressOf WindowResidentCommands.PrevScreenBounds)
        list.Add("次のモニターに表示", AddressOf WindowResidentCommands.NextScreenBounds)
        list.Add("モニター No.1 に表示", AddressOf WindowResidentCommands.MoveScreen1Bounds)
        list.Add("モニター No.2 に表示", AddressOf WindowResidentCommands.MoveScreen2Bounds)
        list.Add("モニター No.3 に表示", AddressOf WindowResidentCommands.MoveScreen3Bounds)
        list.Add("モニター No.4 に表示", AddressOf WindowResidentCommands.MoveScreen4Bounds)
        list.Add("モニター No.5 に表示", AddressOf WindowResidentCommands.MoveScreen5Bounds)
        list.Add("モニター No.6 に表示", AddressOf WindowResidentCommands.MoveScreen6Bounds)
        list.Add("ウィンドウをマーク", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 1 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 2 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 3 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 4 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 5 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 6 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 7 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 8 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("マーク 9 をアクティブ", AddressOf WindowResidentCommands.NoneBounds)
        list.Add("カスタム動作 1", AddressOf WindowResidentCommands.Custom1Bounds)
        list.Add("カスタム動作 2", AddressOf WindowResidentCommands.Custom2Bounds)
        list.Add("カスタム動作 3", AddressOf WindowResidentCommands.Custom3Bounds)
        list.Add("カスタム動作 4", AddressOf WindowResidentCommands.Custom4Bounds)
        list.Add("カスタム動作 5", AddressOf WindowResidentCommands.Custom5Bounds)
        list.Add("カスタム動作 6", AddressOf WindowResidentCommands.Custom6Bounds)

        Return list
    End Function

    ''' <summary>
    ''' レジデントのコマンドを設定する。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetResidentCommand()
        '「ウィンドウをドラッグしたときのスナップ」の動作。
        Dim snap As String
        ' Any value other than "Window" or "カスタム" turns snapping off.
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SSnap) Then
            snap = Me.Setting(WindowResidentSettingKey.SSnap)
            If snap = "Window" Then
                Me.SetSnapWindow()
            ElseIf snap = "カスタム" Then
                Me.SetSnapCustom()
            Else
                Me.SetSnapDisable()
            End If
        Else
            '以前のバージョンの設定値は Window
            If CommandHelper.IsWindows7Over Then
                ' A missing key falls back to the same per-OS choice as CreateDefaultSetting.
                Me.SetSnapDisable()
            Else
                Me.SetSnapWindow()
            End If
        End If

        '「ウィンドウをドラッグしたときのマウス位置による動作」の動作。
        Dim border As String
        If Me.Setting.ContainsKey(WindowResidentSettingKey.BEnable) Then
            border = Me.Setting(WindowResidentSettingKey.BEnable)
            ' Boolean.Parse accepts only "True" or "False", in any case. Other text throws
            ' FormatException, and the rest of SetResidentCommand does not run.
            If Boolean.Parse(border) Then
                Me.SetBorderEnable()
            Else
                Me.SetBorderDisable()
            End If
        Else
            '以前のバージョンの設定値は有効。
            Me.SetBorderDefault()
        End If

        '「ウィンドウをドラッグしている間」の動作。
        If Me.Setting.ContainsKey(WindowResidentSettingKey.MEnable) Then
            If Boolean.Parse(Me.Setting(WindowResidentSettingKey.MEnable)) Then
                Me.moveEnabled = True
                ' Byte.Parse throws on text outside 0 to 255 or on non-numeric text. MAlpha must
                ' exist whenever MEnable is True.
                Me.moveAlpha = Byte.Parse(Me.Setting(WindowResidentSettingKey.MAlpha))
            Else
                Me.moveEnabled = False
                ' When fading is off, the alpha stays at 255, which is fully opaque.
                Me.moveAlpha = Byte.MaxValue
            End If
        Else
            Me.moveEnabled = False
            Me.moveAlpha = Byte.MaxValue
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.MShiftEnable) Then
            If Boolean.Parse(Me.Setting(WindowResidentSettingKey.MShiftEnable)) Then
                Me.moveShiftEnabled = True
                Me.moveShiftAlpha = Byte.Parse(Me.Setting(WindowResidentSettingKey.MShiftAlpha))
            Else
                Me.moveShiftEnabled = False
                Me.moveShiftAlpha = Byte.MaxValue
            End If
        Else
            Me.moveShiftEnabled = False
            Me.moveShiftAlpha = Byte.MaxValue
        End If

        '「ウィンドウをダブルクリックしたときのマウス位置による動作。
        Dim doubleClick As String
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DEnable) Then
            doubleClick = Me.Setting(WindowResidentSettingKey.DEnable)
            If Boolean.Parse(doubleClick) Then
                Me.SetDoubleClickEnable()
            Else
                Me.SetDoubleClickDisable()
            End If
        Else
            '以前のバージョンの設定値は有効。
            Me.SetDoubleClickDefault()
        End If

        '「ウィンドウをホイールしたときの動作。
        Dim wheel As String
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TEnable) Then
            wheel = Me.Setting(WindowResidentSettingKey.TEnable)
            If Boolean.Parse(wheel) Then
                Me.SetMouseWheelEnable()
            Else
                Me.SetMouseWheelDisable()
            End If
        Else
            '以前のバージョンの設定値は有効。
            Me.SetMouseWheelDefault()
        End If
    End Sub

    ''' <summary>
    ''' Every MouseScreen entry is set in both command tables and both guide tables. GetCommand and
    ''' GetGuideBounds therefore find a key even with snapping off.
    ''' </summary>
    Private Sub SetSnapDisable()
        Me.snapEnabled = False

        Me.residentCommandList(ResidentCommandType.MouseScreenLeft) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenRight) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenTop) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenBottom) = AddressOf WindowResidentCommands.None

        Me.guideList(ResidentCommandType.MouseScreenLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenRight) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenBottom) = AddressOf WindowResidentCommands.NoneBounds

        Me.residentCommandList(ResidentCommandType.MouseScreenLeftTop) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenLeftBottom) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenRightTop) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenRightBottom) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenTopLeft) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenTopRight) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenBottomLeft) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseScreenBottomRight) = AddressOf WindowResidentCommands.None

        Me.guideList(ResidentCommandType.MouseScreenLeftTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenLeftBottom) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenRightTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenRightBottom) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenTopLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenTopRight) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenBottomLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.MouseScreenBottomRight) = AddressOf WindowResidentCommands.NoneBounds

        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeft) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRight) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTop) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottom) = AddressOf WindowResidentCommands.None

        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRight) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottom) = AddressOf WindowResidentCommands.NoneBounds

        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeftTop) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeftBottom) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRightTop) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRightBottom) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTopLeft) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTopRight) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottomLeft) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottomRight) = AddressOf WindowResidentCommands.None

        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeftTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeftBottom) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRightTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRightBottom) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTopLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTopRight) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottomLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottomRight) = AddressOf WindowResidentCommands.NoneBounds
    End Sub

    ''' <summary>
    ''' In Window mode each corner zone reuses the command of the edge the cursor is on. LeftTop and
    ''' LeftBottom use SLeft, TopLeft and TopRight use STop, and so on.
    ''' </summary>
    Private Sub SetSnapWindow()
        Me.snapEnabled = True

        Me.residentCommandList(ResidentCommandType.MouseScreenLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STop))
        Me.residentCommandList(ResidentCommandType.MouseScreenBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottom))

        Me.guideList(ResidentCommandType.MouseScreenLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.guideList(ResidentCommandType.MouseScreenRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.guideList(ResidentCommandType.MouseScreenTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STop))
        Me.guideList(ResidentCommandType.MouseScreenBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottom))

        Me.residentCommandList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenRightTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STop))
        Me.residentCommandList(ResidentCommandType.MouseScreenTopRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STop))
        Me.residentCommandList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottom))
        Me.residentCommandList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottom))

        Me.guideList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.guideList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.guideList(ResidentCommandType.MouseScreenRightTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.guideList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.guideList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STop))
        Me.guideList(ResidentCommandType.MouseScreenTopRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STop))
        Me.guideList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottom))
        Me.guideList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottom))

        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottom))

        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottom))

        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRightTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTopRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottom))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottom))

        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRightTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTopRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottom))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottom))
    End Sub

    ''' <summary>
    ''' In custom mode a corner uses its own key, whichever edge it is approached from: LeftTop and
    ''' TopLeft both read STopLeft. The corner keys are not written by CreateDefaultSetting, so they
    ''' must be present before custom snapping is chosen.
    ''' </summary>
    Private Sub SetSnapCustom()
        Me.snapEnabled = True

        Me.residentCommandList(ResidentCommandType.MouseScreenLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STop))
        Me.residentCommandList(ResidentCommandType.MouseScreenBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottom))

        Me.guideList(ResidentCommandType.MouseScreenLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SLeft))
        Me.guideList(ResidentCommandType.MouseScreenRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SRight))
        Me.guideList(ResidentCommandType.MouseScreenTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STop))
        Me.guideList(ResidentCommandType.MouseScreenBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottom))

        Me.residentCommandList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STopLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottomLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenRightTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STopRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottomRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STopLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenTopRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.STopRight))
        Me.residentCommandList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottomLeft))
        Me.residentCommandList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SBottomRight))

        Me.guideList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STopLeft))
        Me.guideList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottomLeft))
        Me.guideList(ResidentCommandType.MouseScreenRightTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STopRight))
        Me.guideList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottomRight))
        Me.guideList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STopLeft))
        Me.guideList(ResidentCommandType.MouseScreenTopRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.STopRight))
        Me.guideList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottomLeft))
        Me.guideList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SBottomRight))

        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottom))

        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTop))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottom))

        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTopLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottomLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRightTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTopRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottomRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTopLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenTopRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftTopRight))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottomLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.SShiftBottomRight))

        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeftTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTopLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenLeftBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottomLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRightTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTopRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenRightBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottomRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTopLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTopLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenTopRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftTopRight))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottomLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottomLeft))
        Me.guidePressShiftList(ResidentCommandType.MouseScreenBottomRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.SShiftBottomRight))
    End Sub

    ''' <summary>
    ''' Like SetSnapDisable, all four BorderScreen entries are set in all four tables.
    ''' </summary>
    Private Sub SetBorderDisable()
        Me.borderEnabled = False

        Me.residentCommandList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.None

        Me.guideList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guideList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.NoneBounds

        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.None

        Me.guidePressShiftList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.NoneBounds
        Me.guidePressShiftList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.NoneBounds
    End Sub

    ''' <summary>
    ''' Left and right borders share BWidth; top and bottom share BHeight.
    ''' </summary>
    Private Sub SetBorderEnable()
        Me.borderEnabled = True

        Me.residentCommandList(ResidentCommandType.BorderScreenLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BWidth))
        Me.residentCommandList(ResidentCommandType.BorderScreenRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BWidth))
        Me.residentCommandList(ResidentCommandType.BorderScreenTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BHeight))
        Me.residentCommandList(ResidentCommandType.BorderScreenBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BHeight))

        Me.guideList(ResidentCommandType.BorderScreenLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BWidth))
        Me.guideList(ResidentCommandType.BorderScreenRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BWidth))
        Me.guideList(ResidentCommandType.BorderScreenTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BHeight))
        Me.guideList(ResidentCommandType.BorderScreenBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BHeight))

        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BShiftWidth))
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BShiftWidth))
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BShiftHeight))
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.BShiftHeight))

        Me.guidePressShiftList(ResidentCommandType.BorderScreenLeft) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BShiftWidth))
        Me.guidePressShiftList(ResidentCommandType.BorderScreenRight) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BShiftWidth))
        Me.guidePressShiftList(ResidentCommandType.BorderScreenTop) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BShiftHeight))
        Me.guidePressShiftList(ResidentCommandType.BorderScreenBottom) = Me.nameToBoundsList(Me.Setting(WindowResidentSettingKey.BShiftHeight))
    End Sub

    ''' <summary>
    ''' Used when BEnable is missing. It sets the same commands as the pre-Windows 7 defaults: fit
    ''' width or height, and full size with Shift.
    ''' </summary>
    Private Sub SetBorderDefault()
        Me.borderEnabled = True

        Me.residentCommandList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.MaxWidthWindow
        Me.residentCommandList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.MaxWidthWindow
        Me.residentCommandList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.MaxHeightWindow
        Me.residentCommandList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.MaxHeightWindow

        Me.guideList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.MaxWidthBounds
        Me.guideList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.MaxWidthBounds
        Me.guideList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.MaxHeightBounds
        Me.guideList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.MaxHeightBounds

        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentPressShiftCommandList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.MaxSizeWindow

        Me.guidePressShiftList(ResidentCommandType.BorderScreenLeft) = AddressOf WindowResidentCommands.MaxSizeBounds
        Me.guidePressShiftList(ResidentCommandType.BorderScreenRight) = AddressOf WindowResidentCommands.MaxSizeBounds
        Me.guidePressShiftList(ResidentCommandType.BorderScreenTop) = AddressOf WindowResidentCommands.MaxSizeBounds
        Me.guidePressShiftList(ResidentCommandType.BorderScreenBottom) = AddressOf WindowResidentCommands.MaxSizeBounds
    End Sub

    ''' <summary>
    ''' Double-click and wheel commands have no guide entries, so only the two command tables are
    ''' set.
    ''' </summary>
    Private Sub SetDoubleClickDisable()
        Me.doubleClickEnabled = False

        Me.residentCommandList(ResidentCommandType.DoubleClickCaption) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderLeft) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderRight) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTop) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottom) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTopLeft) =
            AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTopRight) =
            AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottomLeft) =
            AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottomRight) =
            AddressOf WindowResidentCommands.None

        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickCaption) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderLeft) =
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderRight) =
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTop) =
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottom) =
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTopLeft) = _
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTopRight) = _
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottomLeft) = _
            AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottomRight) = _
            AddressOf WindowResidentCommands.None
    End Sub

    Private Sub SetDoubleClickEnable()
        Me.doubleClickEnabled = True

        Me.residentCommandList(ResidentCommandType.DoubleClickCaption) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DCaption))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DLeft))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DRight))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DTop))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DBottom))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTopLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DTopLeft))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTopRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DTopRight))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottomLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DBottomLeft))
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottomRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DBottomRight))

        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickCaption) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftCaption))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftRight))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTop) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftTop))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottom) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftBottom))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTopLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftTopLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTopRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftTopRight))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottomLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftBottomLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottomRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.DShiftBottomRight))
    End Sub

    ''' <summary>
    ''' Used when DEnable is missing. It matches the pre-Windows 7 double-click defaults.
    ''' </summary>
    Private Sub SetDoubleClickDefault()
        Me.doubleClickEnabled = True

        Me.residentCommandList(ResidentCommandType.DoubleClickCaption) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderLeft) = AddressOf WindowResidentCommands.StretchLeftWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderRight) = AddressOf WindowResidentCommands.StretchRightWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTop) = AddressOf WindowResidentCommands.StretchTopWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottom) = AddressOf WindowResidentCommands.StretchBottomWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTopLeft) = AddressOf WindowResidentCommands.StretchTopLeftWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderTopRight) = AddressOf WindowResidentCommands.StretchTopRightWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottomLeft) = AddressOf WindowResidentCommands.StretchBottomLeftWindow
        Me.residentCommandList(ResidentCommandType.DoubleClickBorderBottomRight) = AddressOf WindowResidentCommands.StretchBottomRightWindow

        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickCaption) = AddressOf WindowResidentCommands.MaximizedWindowStep
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderLeft) = AddressOf WindowResidentCommands.MaxWidthWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderRight) = AddressOf WindowResidentCommands.MaxWidthWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTop) = AddressOf WindowResidentCommands.MaxHeightWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottom) = AddressOf WindowResidentCommands.MaxHeightWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTopLeft) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderTopRight) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottomLeft) = AddressOf WindowResidentCommands.MaxSizeWindow
        Me.residentPressShiftCommandList(ResidentCommandType.DoubleClickBorderBottomRight) = AddressOf WindowResidentCommands.MaxSizeWindow
    End Sub

    Private Sub SetMouseWheelDisable()
        Me.mouseWheelEnabled = False

        Me.residentCommandList(ResidentCommandType.MouseWheelUp) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseWheelDown) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseWheelLeft) = AddressOf WindowResidentCommands.None
        Me.residentCommandList(ResidentCommandType.MouseWheelRight) = AddressOf WindowResidentCommands.None

        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelUp) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelDown) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelLeft) = AddressOf WindowResidentCommands.None
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelRight) = AddressOf WindowResidentCommands.None
    End Sub

    Private Sub SetMouseWheelEnable()
        Me.mouseWheelEnabled = True

        Me.residentCommandList(ResidentCommandType.MouseWheelUp) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TUp))
        Me.residentCommandList(ResidentCommandType.MouseWheelDown) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TDown))
        Me.residentCommandList(ResidentCommandType.MouseWheelLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TLeft))
        Me.residentCommandList(ResidentCommandType.MouseWheelRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TRight))

        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelUp) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TShiftUp))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelDown) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TShiftDown))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelLeft) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TShiftLeft))
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelRight) = Me.nameToResidentCommandList(Me.Setting(WindowResidentSettingKey.TShiftRight))
    End Sub

    ''' <summary>
    ''' Used when TEnable is missing.
    ''' </summary>
    Private Sub SetMouseWheelDefault()
        Me.mouseWheelEnabled = True

        Me.residentCommandList(ResidentCommandType.MouseWheelUp) = AddressOf WindowResidentCommands.MaximizedWindowStep
        Me.residentCommandList(ResidentCommandType.MouseWheelDown) = AddressOf WindowResidentCommands.MinimizedWindowStep
        Me.residentCommandList(ResidentCommandType.MouseWheelLeft) = AddressOf WindowResidentCommands.LeftPositionWindow
        Me.residentCommandList(ResidentCommandType.MouseWheelRight) = AddressOf WindowResidentCommands.RightPositionWindow

        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelUp) = AddressOf WindowResidentCommands.OpacityWindow
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelDown) = AddressOf WindowResidentCommands.TransparentWindow
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelLeft) = AddressOf WindowResidentCommands.PrevScreenWindow
        Me.residentPressShiftCommandList(ResidentCommandType.MouseWheelRight) = AddressOf WindowResidentCommands.NextScreenWindow
    End Sub

    ''' <summary>
    ''' ウィンドウ情報の情報。
    ''' </summary>
    ''' <remarks></remarks>
    Public Property WindowInfos() As Dictionary(Of IntPtr, WindowInfo)
    ''' <summary>
    ''' Creates and caches a WindowInfo on first use. Callers get the same instance for a handle
    ''' until WM_CLOSE removes it.
    ''' </summary>
    Public Function GetWindowInfoInstance(ByVal handle As IntPtr) As WindowInfo
        If Me.WindowInfos.ContainsKey(handle) Then
            Return Me.WindowInfos(handle)
        Else
            Dim info As New WindowInfo
            info.Handle = handle
            Me.WindowInfos.Add(handle, info)
            Return info
        End If
    End Function

    Private Function GetCommand(ByVal commandType As ResidentCommandType) As Action(Of WindowInfo)
        ' Shift is read when the command is looked up, not when the gesture began. Every command
        ' type used must have an entry in both tables, or the lookup throws KeyNotFoundException.
        ' The Set* methods always fill a whole group in both tables.
        If NativeMethodManaged.GetKeyState(Keys.ShiftKey) Then
            Return Me.residentPressShiftCommandList(commandType)
        End If
        Return Me.residentCommandList(commandType)
    End Function

    ''' <summary>
    ''' The guide tables hold only MouseScreen* and BorderScreen* entries. Asking for any other
    ''' command type throws.
    ''' </summary>
    Private Function GetGuideBounds(ByVal commandType As ResidentCommandType) As Func(Of WindowInfo, Rectangle)
        If NativeMethodManaged.GetKeyState(Keys.ShiftKey) Then
            Return Me.guidePressShiftList(commandType)
        End If
        Return Me.guideList(commandType)
    End Function
#End Region

#Region " マウスホイールを時間軸でチェックする "

    Private lastWheelTime As Date
    Private wheelIntarval As TimeSpan
#End Region

#Region " 変数：ウィンドウリスト "

    ''' <summary>
    ''' ウィンドウを切り替える場合に、切り替えている間のウィンドウリスト。
    ''' </summary>
    ''' <remarks></remarks>
    Public Property WindowList() As List(Of KeyValuePair(Of Screen, IntPtr))

    Public Property MarkWindowList() As List(Of IntPtr)

    Private WithEvents windowListTimer As System.Windows.Forms.Timer
#End Region

#Region " ウィンドウリストを更新する "

    ''' <summary>
    ''' ウィンドウ一覧を更新する。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateWindowList()
        ' Stops the timer so that a pending tick does not rebuild the list again right after a
        ' direct call.
        Me.windowListTimer.Stop()

        ' The list is rebuilt from scratch in EnumWindows order.
        Me.WindowList.Clear()
        NativeMethod.EnumWindows(AddressOf Me.WindowListCallback, 0)

        ' Listeners are notified only after the list is complete.
        Me.OnWindowListChanged(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 列挙されたウィンドウごとに呼び出される処理。
    ''' </summary>
    ''' <param name="handle"></param>
    ''' <param name="lParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WindowListCallback( _
        ByVal handle As IntPtr, ByVal lParam As Integer) As Integer

        'ウィンドウではない場合は次へ。
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            ' A nonzero return tells EnumWindows to continue. Every path returns 1, so enumeration
            ' always covers all top-level windows.
            Return 1
        End If

        '表示されていない場合は次へ。
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If

        'タスクバーに表示されない場合は次へ。
        If Not NativeMethodManaged.IsShowInTaskbar(handle) Then
            Return 1
        End If

        '一覧に追加。
        Me.WindowList.Add(New KeyValuePair(Of Screen, IntPtr)(Screen.FromHandle(handle), handle))

        ' The screen is recorded when the list is built. A window moved later keeps its old screen
        ' in the list until the next rebuild.
        Return 1
    End Function
#End Region

#Region " ウィンドウマークを実行する "

    Public Sub WindowMarkingExecute()
        Me.OnWindowMarkingChanged(EventArgs.Empty)
    End Sub
#End Region

#Region " 変数：モニター範囲の情報 "

    Private Sub SystemEvents_DisplaySettingsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.UpdateScreenBounds()
    End Sub

    ''' <summary>
    ''' Rebuilds ScreensBounds and the four corner lists from Screen.AllScreens. It runs at start
    ''' and on every DisplaySettingsChanged, so the hit tests below follow the current monitor
    ''' layout. Both collections are cleared first, so repeated calls never pile up entries.
    ''' </summary>
    Public Sub UpdateScreenBounds()
        Me.ScreensBounds.Clear()
        Me.ScreenPointCorners.Clear()
        Me.ScreenPointCorners.Add(ContentAlignment.TopLeft, New List(Of Point))
        Me.ScreenPointCorners.Add(ContentAlignment.TopRight, New List(Of Point))
        Me.ScreenPointCorners.Add(ContentAlignment.BottomLeft, New List(Of Point))
        Me.ScreenPointCorners.Add(ContentAlignment.BottomRight, New List(Of Point))

        For Each targetScreen As Screen In Screen.AllScreens
            Me.ScreensBounds.Add(targetScreen.Bounds)
        Next
        ' Each corner of each screen is probed by three pixels: the one beside it horizontally
        ' (pointX), the one beside it vertically (pointY) and the diagonal one (pointXY).
        For Each bounds As Rectangle In Me.ScreensBounds
            'ヒットテスト用のポイントをラウンドごとに初期化。
            Dim pointX, pointY, pointXY As Point
            pointX = Point.Empty
            pointY = Point.Empty
            pointXY = Point.Empty
            ' Rectangle.Right and Bottom are one past the last pixel. The pixels just outside a
            ' screen are therefore X - 1 and Y - 1 on the left and top, and Right and Bottom on
            ' the right and bottom. The corner that gets stored is always the last pixel inside
            ' the screen.
            pointX = New Point(bounds.X - 1, bounds.Y)
            pointY = New Point(bounds.X, bounds.Y - 1)
            pointXY = New Point(bounds.X - 1, bounds.Y - 1)

            'モニター左上。
            If Me.IsCornerPoint(pointX, pointY, pointXY) Then
                Dim cornerPoint As New Point(
                    bounds.X, bounds.Y)
                Me.ScreenPointCorners(ContentAlignment.TopLeft).Add(cornerPoint)
            End If

            'モニター右上。
            pointX = New Point(bounds.Right, bounds.Y)
            pointY = New Point(bounds.Right - 1, bounds.Y - 1)
            pointXY = New Point(bounds.Right, bounds.Y - 1)
            If Me.IsCornerPoint(pointX, pointY, pointXY) Then
                Dim cornerPoint As New Point(
                    bounds.Right - 1, bounds.Y)
                Me.ScreenPointCorners(ContentAlignment.TopRight).Add(cornerPoint)
            End If

            'モニター左下。
            pointX = New Point(bounds.X - 1, bounds.Bottom - 1)
            pointY = New Point(bounds.X, bounds.Bottom)
            pointXY = New Point(bounds.X - 1, bounds.Bottom)
            If Me.IsCornerPoint(pointX, pointY, pointXY) Then
                Dim cornerPoint As New Point(
                    bounds.X, bounds.Bottom - 1)
                Me.ScreenPointCorners(ContentAlignment.BottomLeft).Add(cornerPoint)
            End If

            'モニター右下。
            pointX = New Point(bounds.Right, bounds.Bottom - 1)
            pointY = New Point(bounds.Right - 1, bounds.Bottom)
            pointXY = New Point(bounds.Right, bounds.Bottom)
            If Me.IsCornerPoint(pointX, pointY, pointXY) Then
                Dim cornerPoint As New Point(
                    bounds.Right - 1, bounds.Bottom - 1)
                Me.ScreenPointCorners(ContentAlignment.BottomRight).Add(cornerPoint)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when none of the three neighbouring pixels lies on any screen, so only
    ''' outer corners of the whole desktop count. Example with two 1920x1080 screens side by side at
    ''' (0,0) and (1920,0): for the second screen's top-left the probes are (1919,0), (1920,-1) and
    ''' (1919,-1). (1919,0) is on the first screen, so it is not a corner. For the first screen's
    ''' top-left the probes are (-1,0), (0,-1) and (-1,-1). None of these is on a screen, so it is a
    ''' corner.
    ''' </summary>
    Private Function IsCornerPoint( _
        ByVal px As Point, ByVal py As Point, ByVal pxy As Point) As Boolean

        Dim foundCount As Integer = 0
        For Each targetScreen As Screen In Screen.AllScreens
            If targetScreen.Bounds.Contains(px) Then
                foundCount += 1
            End If
            If targetScreen.Bounds.Contains(py) Then
                foundCount += 1
            End If
            If targetScreen.Bounds.Contains(pxy) Then
                foundCount += 1
            End If
        Next

        Return (foundCount = 0)
    End Function

    Public Property ScreensBounds() As List(Of Rectangle)

    Public Property ScreenPointCorners() As Dictionary(Of ContentAlignment, List(Of Point))
#End Region

    ''' <summary>
    ''' Checks top-left, top-right, bottom-left and bottom-right in that order and stops at the
    ''' first match.
    ''' </summary>
    Private Function IsCornerFromPoint(ByVal p As Point) As Boolean
        If Me.IsMouseTopLeft(p) Then
            Return True
        End If
        If Me.IsMouseTopRight(p) Then
            Return True
        End If
        If Me.IsMouseBottomLeft(p) Then
            Return True
        End If
        If Me.IsMouseBottomRight(p) Then
            Return True
        End If

        Return False
    End Function

    Private Function IsMouseTopLeft(ByVal p As Point) As Boolean
        For Each item As Point In Me.ScreenPointCorners(ContentAlignment.TopLeft)
            ' True when p is at or beyond a stored outer top-left corner on both axes. Every
            ' stored top-left corner is tried, whatever screen p is on. Because the cursor stays
            ' on the desktop, a match means the cursor is on that corner pixel itself.
            If p.X <= item.X AndAlso p.Y <= item.Y Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function IsMouseTopRight(ByVal p As Point) As Boolean
        For Each item As Point In Me.ScreenPointCorners(ContentAlignment.TopRight)
            If p.X >= item.X AndAlso p.Y <= item.Y Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function IsMouseBottomLeft(ByVal p As Point) As Boolean
        For Each item As Point In Me.ScreenPointCorners(ContentAlignment.BottomLeft)
            If p.X <= item.X AndAlso p.Y >= item.Y Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function IsMouseBottomRight(ByVal p As Point) As Boolean
        For Each item As Point In Me.ScreenPointCorners(ContentAlignment.BottomRight)
            If p.X >= item.X AndAlso p.Y >= item.Y Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks top, bottom, left and right in that order and stops at the first outer edge found.
    ''' </summary>
    Private Function IsScreenLineFromPoint(ByVal p As Point) As Boolean
        If Me.IsScreenLineTop(p) Then
            Return True
        End If
        If Me.IsScreenLineBottom(p) Then
            Return True
        End If
        If Me.IsScreenLineLeft(p) Then
            Return True
        End If
        If Me.IsScreenLineRight(p) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' True when p is on the top row of the first screen that contains it, and no other screen
    ''' contains the pixel directly above. An edge shared with a monitor stacked above therefore
    ''' does not count as a screen line. Returns False when p is on no screen.
    ''' </summary>
    Private Function IsScreenLineTop(ByVal p As Point) As Boolean
        Dim bounds As Rectangle = Me.ScreensBounds.FirstOrDefault(
            Function(b) b.Contains(p))
        ' Rectangle is a structure, so FirstOrDefault yields Rectangle.Empty when no screen
        ' contains p. That value marks a point that is off all screens.
        If bounds = Rectangle.Empty Then
            Return False
        End If
        If bounds.Top <> p.Y Then
            Return False
        End If
        For Each bounds2 As Rectangle In Me.ScreensBounds
            ' The containing screen itself is skipped. Only another screen can cover the pixel on
            ' the far side of the edge.
            If bounds = bounds2 Then
            ElseIf bounds2.Contains(p.X, p.Y - 1) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function IsScreenLineBottom(ByVal p As Point) As Boolean
        Dim bounds As Rectangle = Me.ScreensBounds.FirstOrDefault(
            Function(b) b.Contains(p))
        If bounds = Rectangle.Empty Then
            Return False
        End If
        ' Bottom is exclusive, so the bottom row is Bottom - 1. For a 1080-high screen at Y 0 that
        ' is row 1079, and the probe looks at row 1080.
        If bounds.Bottom - 1 <> p.Y Then
            Return False
        End If
        For Each bounds2 As Rectangle In Me.ScreensBounds
            If bounds = bounds2 Then
            ElseIf bounds2.Contains(p.X, p.Y + 1) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function IsScreenLineLeft(ByVal p As Point) As Boolean
        Dim bounds As Rectangle = Me.ScreensBounds.FirstOrDefault(
            Function(b) b.Contains(p))
        If bounds = Rectangle.Empty Then
            Return False
        End If
        If bounds.Left <> p.X Then
            Return False
        End If
        For Each bounds2 As Rectangle In Me.ScreensBounds
            If bounds = bounds2 Then
            ElseIf bounds2.Contains(p.X - 1, p.Y) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function IsScreenLineRight(ByVal p As Point) As Boolean
        Dim bounds As Rectangle = Me.ScreensBounds.FirstOrDefault(
            Function(b) b.Contains(p))
        If bounds = Rectangle.Empty Then
            Return False
        End If
        ' Right is exclusive in the same way. For a 1920-wide screen at X 0, the right column is
        ' 1919 and the probe looks at column 1920.
        If bounds.Right - 1 <> p.X Then
            Return False
        End If
        For Each bounds2 As Rectangle In Me.ScreensBounds
            If bounds = bounds2 Then
            ElseIf bounds2.Contains(p.X + 1, p.Y) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Runs from both the CallWndProc and GetMsgProc hooks, so both sent and posted messages are
    ''' seen. Each of these messages restarts the 180 ms timer, so a burst of focus, close or
    ''' end-of-move messages leads to one UpdateWindowList, 180 ms after the last of them.
    ''' </summary>
    Private Sub CallMsgForGadget(ByVal m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case NativeMethod.Msg.WM_SETFOCUS
                Me.windowListTimer.Stop()
                Me.windowListTimer.Start()
                Exit Select
            Case NativeMethod.Msg.WM_CLOSE
                Me.windowListTimer.Stop()
                Me.windowListTimer.Start()
                ' Window handles can be reused after a window is destroyed, so the cached state of
                ' a closing window is dropped.
                If Me.WindowInfos.ContainsKey(m.HWnd) Then
                    Me.WindowInfos.Remove(m.HWnd)
                End If
                Exit Select
            Case NativeMethod.Msg.WM_EXITSIZEMOVE
                Me.windowListTimer.Stop()
                Me.windowListTimer.Start()
                Exit Select
        End Select
    End Sub

    Private Sub windowListTimer_Tick( _
            ByVal sender As Object, ByVal e As EventArgs) Handles windowListTimer.Tick
        ' The timer is stopped first, so the rebuild runs once per burst.
        Me.windowListTimer.Stop()
        Me.UpdateWindowList()
    End Sub

    Private Sub CallWndProc( _
            ByVal m As System.Windows.Forms.Message)

        If m.Msg = NativeMethod.Msg.WM_ENTERSIZEMOVE Then
            If Not Me.moveEnabled AndAlso Not Me.moveShiftEnabled Then
                Return
            End If
            ' Child windows are skipped in every handler. Only top-level windows are faded, moved
            ' or sized.
            If WindowHelper.IsChildWindow(m.HWnd) Then
                Return
            End If

            ' The Shift state at the start of the move decides which alpha is used for the whole
            ' drag. Each of the two modes can be enabled on its own.
            Dim pressShift As Boolean = NativeMethodManaged.GetKeyState(Keys.ShiftKey)
            If pressShift Then
                If Not Me.moveShiftEnabled Then
                    Return
                End If
            Else
                If Not Me.moveEnabled Then
                    Return
                End If
            End If

            Dim info As WindowInfo = Me.GetWindowInfoInstance(m.HWnd)
            ' For a border drag, Sizing is already set from WM_NCLBUTTONDOWN. The GetMsgProc hook
            ' sees that message when it is retrieved, before the move/size loop it starts sends
            ' WM_ENTERSIZEMOVE. Border drags therefore keep their opacity.
            If info.Sizing Then
                Return
            End If

            ' EnterMove records that the alpha was changed, so WM_EXITSIZEMOVE restores it only
            ' for windows this code faded. It is set before WindowMoveEnter runs, so it stays True
            ' even if setting the alpha throws.
            info.EnterMove = True
            Try
                Me.WindowMoveEnter(m.HWnd, pressShift)
            Catch ex As Exception
            End Try
        End If

        '移動中。
        If m.Msg = NativeMethod.Msg.WM_MOVING Then
            If Not Me.snapEnabled Then
                Return
            End If
            If WindowHelper.IsChildWindow(m.HWnd) Then
                Return
            End If

            Dim moving As Boolean = False
            If Me.WindowInfos.ContainsKey(m.HWnd) Then
                ' Moving is set only when WM_NCLBUTTONDOWN hits the caption. A move started any
                ' other way therefore shows no guide.
                moving = Me.WindowInfos(m.HWnd).Moving
            End If
            If moving Then
                Try
                    ' The guide follows Control.MousePosition, not the window rectangle carried by
                    ' WM_MOVING.
                    Me.WindowMove(m.HWnd, Control.MousePosition)
                Catch ex As Exception
                End Try
            End If
        End If
        'サイズ変更中。
        If m.Msg = NativeMethod.Msg.WM_SIZING Then
            If Not Me.borderEnabled Then
                Return
            End If
            If WindowHelper.IsChildWindow(m.HWnd) Then
                Return
            End If

            Dim sizing As Boolean = False
            If Me.WindowInfos.ContainsKey(m.HWnd) Then
                sizing = Me.WindowInfos(m.HWnd).Sizing
            End If
            If sizing Then
                Try
                    Me.WindowSize(m.HWnd, Control.MousePosition)
                Catch ex As Exception
                End Try
            End If
        End If

        'ウィンドウの移動終了。
        If m.Msg = NativeMethod.Msg.WM_EXITSIZEMOVE Then
            If WindowHelper.IsChildWindow(m.HWnd) Then
                Return
            End If
            If Me.WindowInfos.ContainsKey(m.HWnd) Then
                If Me.WindowInfos(m.HWnd).EnterMove Then
                    Me.WindowInfos(m.HWnd).EnterMove = False
                    Try
                        Me.WindowMoveExit(m.HWnd)
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Alpha is restored above this check, so it is undone even when snapping and border
            ' commands are both off.
            If Not Me.snapEnabled AndAlso Not Me.borderEnabled Then
                Return
            End If

            Dim moving As Boolean = False
            Dim sizing As Boolean = False
            If Me.WindowInfos.ContainsKey(m.HWnd) Then
                moving = Me.WindowInfos(m.HWnd).Moving
                sizing = Me.WindowInfos(m.HWnd).Sizing
            End If
            'ウィンドウを最大化している場合でも WM_ENTERSIZEMOVE が呼ばれる
            'ので、解消する必要あり。
            Dim leftButtonDown As Boolean = (System.Windows.Forms.Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left
            ' The snap or border command runs only once the left button is up. Moving and Sizing
            ' are cleared below in every case, so a move/size loop that ends with the button still
            ' held applies no command.
            If moving AndAlso Not leftButtonDown Then
                Try
                    Me.WindowMoveEnd(m.HWnd, Control.MousePosition)
                Catch ex As Exception
                    ' Errors from the final command are shown in a balloon for 5000 ms. Errors
                    ' during drag feedback are ignored so the drag continues.
                    BalloonTip.Show(5000, Me.Name, ex.Message, ToolTipIcon.Warning)
                End Try
            ElseIf sizing AndAlso Not leftButtonDown Then
                Try
                    Me.WindowSizeEnd(m.HWnd, Control.MousePosition)
                Catch ex As Exception
                    BalloonTip.Show(5000, Me.Name, ex.Message, ToolTipIcon.Warning)
                End Try
            End If

            ' The flags are reset even for a window with no entry, which creates one. The guide is
            ' hidden in every case.
            If Me.WindowInfos.ContainsKey(m.HWnd) Then
                Me.WindowInfos(m.HWnd).Moving = False
                Me.WindowInfos(m.HWnd).Sizing = False
            Else
                Dim info As WindowInfo = Me.GetWindowInfoInstance(m.HWnd)
                info.Moving = False
                info.Sizing = False
            End If
            GuideForm.HideGuide()
        End If
    End Sub

#Region " マウスフックで最大化してるウィンドウのドラッグをチェックする "

    Private Sub GetMsgProc(ByVal m As System.Windows.Forms.Message)
        '１つのタイトルバー等でドラッグ開始したとき。/ドラッグ中。
        If m.Msg = NativeMethod.Msg.WM_NCLBUTTONDOWN Then
            '１つのタイトルバー等でドラッグ中。
            If m.WParam.ToInt32 = NativeMethod.HitTestType.Caption Then
                If WindowHelper.IsChildWindow(m.HWnd) Then
                    Return
                End If

                If Me.WindowInfos.ContainsKey(m.HWnd) Then
                    Me.WindowInfos(m.HWnd).Moving = True
                    Me.WindowInfos(m.HWnd).Sizing = False
                Else
                    Dim info As WindowInfo = Me.GetWindowInfoInstance(m.HWnd)
                    info.Moving = True
                    info.Sizing = False
                End If

                Try
                    Me.WindowMoveBegin(m.HWnd, Control.MousePosition)
                Catch ex As Exception
                End Try
            ElseIf NativeMethod.HitTestType.Left <= m.WParam.ToInt32 AndAlso _
                    m.WParam.ToInt32 <= NativeMethod.HitTestType.BottomRight Then
                ' The range check relies on HitTestType keeping the Win32 order, where the eight
                ' border codes run without gaps from HTLEFT to HTBOTTOMRIGHT.
                If WindowHelper.IsChildWindow(m.HWnd) Then
                    Return
                End If

                If Me.WindowInfos.ContainsKey(m.HWnd) Then
                    Me.WindowInfos(m.HWnd).Sizing = True
                    Me.WindowInfos(m.HWnd).Moving = False
                Else
                    Dim info As WindowInfo = Me.GetWindowInfoInstance(m.HWnd)
                    info.Sizing = True
                    info.Moving = False
                End If

                Try
                    Me.WindowSizeBegin(m.HWnd)
                Catch ex As Exception
                End Try
            End If
        End If

        If m.Msg = NativeMethod.Msg.WM_NCLBUTTONDBLCLK Then
            If Not Me.doubleClickEnabled Then
                Return
            End If
            If WindowHelper.IsChildWindow(m.HWnd) Then
                Return
            End If

            Try
                Me.WindowDoubleClick(
                    m.HWnd, CType(m.WParam.ToInt32, NativeMethod.HitTestType))
            Catch ex As Exception
                BalloonTip.Show(5000, Me.Name, ex.Message, ToolTipIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shift キーが押された時の処理。
    ''' </summary>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <param name="handled"></param>
    ''' <remarks></remarks>
    Private Sub LowLevelKeyboardHookProc(ByVal wParam As IntPtr, ByRef lParam As KeyboardLowLevelHookStructure, ByRef handled As Boolean)
        ' Both Shift keys count, and wParam is not examined, so both press and release re-run
        ' WindowMove or WindowSize. The guide then switches between the Shift and normal tables at
        ' once instead of on the next mouse move.
        If lParam.Keys = Keys.LShiftKey OrElse _
                lParam.Keys = Keys.RShiftKey Then
            ' The foreground window is taken as the one being dragged. Nothing happens unless the
            ' left button is held.
            Dim handle As IntPtr = NativeMethodManaged.GetForegroundWindow
            If handle = IntPtr.Zero Then
                Return
            End If
            Dim leftButtonDown As Boolean = (System.Windows.Forms.Control.MouseButtons And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left
            If Not leftButtonDown Then
                Return
            End If
            If WindowHelper.IsChildWindow(handle) Then
                Return
            End If

            ' If the foreground window has no entry, one is created with Moving and Sizing False,
            ' and nothing runs.
            Dim info As WindowInfo = Me.GetWindowInfoInstance(handle)
            If info.Moving Then
                Try
                    Me.WindowMove(handle, Control.MousePosition)
                Catch ex As Exception
                End Try
            ElseIf info.Sizing Then
                Try
                    Me.WindowSize(handle, Control.MousePosition)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub WindowMoveBegin(ByVal handle As IntPtr, ByVal location As Point)
        ' WindowInfos is indexed directly. GetMsgProc creates the entry just before calling this
        ' method, so the handle is present here.
        Dim info As WindowInfo = Me.WindowInfos(handle)

        'ウィンドウ最大化してる場合は、中止する。
        If NativeMethodManaged.IsMaximized(info.Handle) Then
            ' Maximized windows are left alone: nothing is saved or restored.
            Return
        End If

        'ウィンドウの範囲を保存。
        Dim bounds As Rectangle = NativeMethodManaged.GetWindowBounds(info.Handle)
        ' Restoring applies only when a size was saved earlier and IsModifiedBounds reports true
        ' for the current bounds. The Shift state at mouse-down picks clickPressShiftRestore over
        ' clickRestore. When restoring is off for that case, the method returns and the saved
        ' bounds stay for a later drag.
        If info.Bounds <> Rectangle.Empty AndAlso info.IsModifiedBounds(bounds) Then
            '変更された大きさに戻す場合。
            Dim pressShift As Boolean = NativeMethodManaged.GetKeyState(Keys.ShiftKey)
            If pressShift Then
                If Not Me.clickPressShiftRestore Then
                    Return
                End If
            Else
                If Not Me.clickRestore Then
                    Return
                End If
            End If
            Dim left As Integer
            ' The restored width can be smaller than the current one, so the window is shifted
            ' until its right edge is at least 120 px right of the cursor. This keeps the cursor
            ' inside the restored window. Example: current X 0, saved width 400, cursor X 600.
            ' Since 0 + 400 < 720, left = 320 and the window spans 320 to 720. If the right edge
            ' already reaches cursor X + 120, the left edge stays where it is.
            If bounds.X + info.Bounds.Width < location.X + 120 Then
                left = (location.X + 120) - info.Bounds.Width
            Else
                left = bounds.X
            End If
            NativeMethodManaged.ShowWindowRestoreBounds( _
                info.Handle, _
                New Rectangle(left, bounds.Y, info.Bounds.Width, info.Bounds.Height))
        ElseIf Not info.IsModifiedBounds(bounds) Then
            ' Bounds are saved only while IsModifiedBounds reports false, so a size saved earlier
            ' is not overwritten while the window has other bounds.
            info.Bounds = bounds
        End If
    End Sub

    Private Sub WindowMoveEnter(ByVal handle As IntPtr, ByVal shiftKey As Boolean)
        Dim info As WindowInfo = Me.WindowInfos(handle)

        ' For a window that is already layered, its own alpha is kept in info.Alpha so
        ' WindowMoveExit can put it back. If reading it fails, info.Alpha keeps its previous
        ' value.
        If NativeMethodManaged.IsLayeredStyle(info.Handle) Then
            Try
                info.Alpha = _
                    NativeMethodManaged.GetLayeredAlpha(info.Handle)
            Catch ex As Exception
            End Try
        End If
        Dim alpha As Byte = Byte.MaxValue
        If shiftKey Then
            alpha = Me.moveShiftAlpha
        Else
            alpha = Me.moveAlpha
        End If
        ' Alpha runs from 0 to 255. 255 is fully opaque; the default 128 is about half (128/255).
        NativeMethodManaged.SetLayeredAlpha(info.Handle, alpha)
    End Sub

    Private Sub WindowMoveExit(ByVal handle As IntPtr)
        Dim info As WindowInfo = Me.WindowInfos(handle)
        ' Puts back the alpha that WindowMoveEnter saved in info.Alpha.
        NativeMethodManaged.SetLayeredAlpha(info.Handle, info.Alpha)
    End Sub

    Private Sub WindowMove(ByVal handle As IntPtr, ByVal location As Point)
        Dim currentScreen As Screen = _
            WindowHelper.GetScreenFromPoint(Control.MousePosition)
        ' The corner zone along an edge is 15% of the working-area width, and this one value is
        ' used on both axes. For a 1920-wide working area that is 288 px. On the left edge, Y
        ' below Top + 288 picks the top corner command and Y above Bottom - 288 picks the bottom
        ' one. Convert.ToInt32 rounds, so 1366 * 0.15 = 204.9 gives 205.
        Dim stickDistance As Integer = Convert.ToInt32(currentScreen.WorkingArea.Width * 0.15)
        ' The cursor must be within 10 px of a working-area edge. With Left = 0 the left band is X
        ' 0 to 9. With Right = 1920 the right test is X > 1909, so X 1910 to 1919.
        Dim screenLineThreshold As Integer = 10

        ' The left and right bands are tested before top and bottom, so near a corner the side
        ' edge wins. In the top-left corner, MouseScreenLeftTop is chosen; MouseScreenTopLeft is
        ' chosen only once X is at least 10 px from the left edge but still inside the corner
        ' zone. Only the cursor position decides the zone, not the dragged window's rectangle.
        Dim info As WindowInfo = Me.GetWindowInfoInstance(handle)

        'ガイドの大きさを決定。
        Dim guideBounds As Rectangle = Rectangle.Empty
        'コーナー。
        If location.X < currentScreen.WorkingArea.Left + screenLineThreshold Then
            'モニター左上。
            If location.Y < currentScreen.WorkingArea.Top + stickDistance Then
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenLeftTop).Invoke(info)
            ElseIf location.Y > currentScreen.WorkingArea.Bottom - stickDistance Then
                'モニター左下。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenLeftBottom).Invoke(info)
            Else
                'モニター左中段。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenLeft).Invoke(info)
            End If
        ElseIf location.X > currentScreen.WorkingArea.Right - 1 - screenLineThreshold Then
            'モニター右上。
            If location.Y < currentScreen.WorkingArea.Top + stickDistance Then
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenRightTop).Invoke(info)
            ElseIf location.Y > currentScreen.WorkingArea.Bottom - stickDistance Then
                'モニター右下。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenRightBottom).Invoke(info)
            Else
                'モニター右中段。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenRight).Invoke(info)
            End If
        ElseIf location.Y < currentScreen.WorkingArea.Top + screenLineThreshold Then
            'モニター上左。
            If location.X < currentScreen.WorkingArea.Left + stickDistance Then
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenTopLeft).Invoke(info)
            ElseIf location.X > currentScreen.WorkingArea.Right - stickDistance Then
                'モニター上右。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenTopRight).Invoke(info)
            Else
                'モニター上中段。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenTop).Invoke(info)
            End If
        ElseIf location.Y > currentScreen.WorkingArea.Bottom - 1 - screenLineThreshold Then
            'モニター下左。
            If location.X < currentScreen.WorkingArea.Left + stickDistance Then
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenBottomLeft).Invoke(info)
            ElseIf location.X > currentScreen.WorkingArea.Right - stickDistance Then
                'モニター下右。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenBottomRight).Invoke(info)
            Else
                'モニター下中段。
                guideBounds = Me.GetGuideBounds(ResidentCommandType.MouseScreenBottom).Invoke(info)
            End If
        End If
        '次のメソッドでインスタンスが作成されるため、HideGuide でキャッチ。
        Dim guide As GuideForm = GuideForm.GetInstance()
        ' Empty bounds hide a visible guide. Otherwise the guide is shown, or moved if already
        ' visible. Bounds is reassigned only when it differs, so repeated WM_MOVING inside one
        ' zone leaves the form untouched.
        If guideBounds = Rectangle.Empty AndAlso guide.IsVisible Then
            GuideForm.HideGuide()
        ElseIf guideBounds <> Rectangle.Empty Then
            If guide.IsVisible Then
                If guide.Bounds <> guideBounds Then
                    guide.Bounds = guideBounds
                End If
            Else
                GuideForm.ShowGuide(guideBounds)
            End If
        End If
    End Sub

    Private Sub WindowSizeBegin(ByVal handle As IntPtr)
        Dim info As WindowInfo = Me.WindowInfos(handle)

        'ウィンドウ最大化してる場合は、中止する。
        If NativeMethodManaged.IsMaximized(info.Handle) Then
            Return
        End If

        'ウィンドウの範囲を保存。
        Dim bounds As Rectangle = NativeMethodManaged.GetWindowBounds(info.Handle)
        ' Saves bounds only while IsModifiedBounds reports false. Border drags never restore an
        ' earlier size.
        If Not info.IsModifiedBounds(bounds) Then
            info.Bounds = bounds
        End If
    End Sub

    Private Sub WindowSize(ByVal handle As IntPtr, ByVal location As Point)
        Dim currentScreen As Screen = _
            WindowHelper.GetScreenFromPoint(Control.MousePosition)
        Dim stickDistance As Integer = Convert.ToInt32(currentScreen.WorkingArea.Width * 0.15)
        Dim screenLineThreshold As Integer = 10

        Dim info As WindowInfo = Me.GetWindowInfoInstance(handle)

        Dim guideBounds As Rectangle = Rectangle.Empty
        ' Only the first matching band counts, in the order left, right, top, bottom. Border
        ' dragging has no corner zones.
        If location.X < currentScreen.WorkingArea.Left + screenLineThreshold Then
            guideBounds = Me.GetGuideBounds(ResidentCommandType.BorderScreenLeft).Invoke(info)
        ElseIf location.X > currentScreen.WorkingArea.Right - 1 - screenLineThreshold Then
            guideBounds = Me.GetGuideBounds(ResidentCommandType.BorderScreenRight).Invoke(info)
        ElseIf location.Y < currentScreen.WorkingArea.Top + screenLineThreshold Then
            guideBounds = Me.GetGuideBounds(ResidentCommandType.BorderScreenTop).Invoke(info)
        ElseIf location.Y > currentScreen.WorkingArea.Bottom - 1 - screenLineThreshold Then
            guideBounds = Me.GetGuideBounds(ResidentCommandType.BorderScreenBottom).Invoke(info)
        End If
        '次のメソッドでインスタンスが作成されるため、HideGuide でキャッチ。
        Dim guide As GuideForm = GuideForm.GetInstance()
        If guideBounds = Rectangle.Empty AndAlso guide.IsVisible Then
            GuideForm.HideGuide()
        ElseIf guideBounds <> Rectangle.Empty Then
            If guide.IsVisible Then
                If guide.Bounds <> guideBounds Then
                    guide.Bounds = guideBounds
                End If
            Else
                GuideForm.ShowGuide(guideBounds)
            End If
        End If
    End Sub

    Private Sub WindowDoubleClick( _
            ByVal handle As IntPtr, ByVal hitTest As NativeMethod.HitTestType)
        ' Only the eight border hit tests are dispatched; any other code, the caption included,
        ' does nothing here. The Shift state at the double-click picks the command table.
        Select Case hitTest
            Case NativeMethod.HitTestType.Bottom
                Me.GetCommand(ResidentCommandType.DoubleClickBorderBottom).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
            Case NativeMethod.HitTestType.BottomLeft
                Me.GetCommand(ResidentCommandType.DoubleClickBorderBottomLeft).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
            Case NativeMethod.HitTestType.BottomRight
                Me.GetCommand(ResidentCommandType.DoubleClickBorderBottomRight).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select

            Case NativeMethod.HitTestType.Left
                Me.GetCommand(ResidentCommandType.DoubleClickBorderLeft).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
            Case NativeMethod.HitTestType.Right
                Me.GetCommand(ResidentCommandType.DoubleClickBorderRight).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
            Case NativeMethod.HitTestType.Top
                Me.GetCommand(ResidentCommandType.DoubleClickBorderTop).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
            Case NativeMethod.HitTestType.TopLeft
                Me.GetCommand(ResidentCommandType.DoubleClickBorderTopLeft).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
            Case NativeMethod.HitTestType.TopRight
                Me.GetCommand(ResidentCommandType.DoubleClickBorderTopRight).Invoke(Me.GetWindowInfoInstance(handle))
                Exit Select
        End Select
    End Sub
#End Region

End Class
