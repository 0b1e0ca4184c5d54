' Polls the cursor every 50 ms and brings up the on-screen keyboard once the cursor has rested on
' an enabled outer edge of the desktop, but not a corner, for the configured delay. Run works out
' the screen geometry with UpdateScreenBounds, creates the timer and stopwatch, and then calls
' UpdateSetting. UpdateSetting turns the string settings into edge flags, a dwell delay, keyboard
' colors in App.Design and notification values, and starts or stops the timer. timer_Tick checks
' guard conditions, compares the cursor with each screen's outer edge coordinates and accumulates
' dwell time, then calls ShowKeyboard when the delay passes. CreateDefaultSetting produces strings
' in the same formats that UpdateSetting and UpdateKeyboardColor parse back.
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms

Namespace Plugin
Partial Public Class OneTouchResident
    Inherits ResidentBase
    ''' <summary>
    ''' Latest settings dictionary. UpdateKeyboardColor reads several keys from this field rather
    ''' than its parameter, so UpdateSetting assigns it before calling that method.
    ''' </summary>
    Private setting As Dictionary(Of String, String)
    ''' <summary>
    ''' Edge enable flags. Each is False when its key is missing, and the timer runs only while at
    ''' least one of them is True.
    ''' </summary>
    Private spotLeft As Boolean
    Private spotRight As Boolean
    Private spotTop As Boolean
    Private spotBottom As Boolean
    ''' <summary>
    ''' Dwell time in milliseconds that the cursor must stay on an edge. It is derived from the
    ''' Interval setting in UpdateSetting.
    ''' </summary>
    Private interval As Integer
    Private WithEvents timer As Timer
    ''' <summary>
    ''' Never assigned, so it holds the default Point (0, 0), which is the same as Point.Empty. It
    ''' marks lastShowPosition as cleared.
    ''' </summary>
    Private emptyPoint As Point
    ''' <summary>
    ''' Measures how long the cursor has stayed on an enabled edge. It is reset on every tick where
    ''' any condition fails, so only continuous dwell counts.
    ''' </summary>
    Private startSpotTime As Stopwatch
    ''' <summary>
    ''' Number of enabled edges the cursor lies on during the current tick. Only whether it is above
    ''' zero matters.
    ''' </summary>
    Private count As Integer
    ''' <summary>
    ''' Maps each screen's bounds to the x coordinate of its outermost left or right pixel column. A
    ''' screen whose edge meets another screen gets no entry.
    ''' </summary>
    Private spotLeftPoints, spotRightPoints As Dictionary(Of Rectangle, Integer)
    ''' <summary>
    ''' Maps each screen's bounds to the y coordinate of its outermost top or bottom pixel row. As
    ''' with the left and right maps, edges that meet another screen are left out.
    ''' </summary>
    Private spotTopPoints, spotBottomPoints As Dictionary(Of Rectangle, Integer)
    ''' <summary>
    ''' Cursor position at the last keyboard show. While the cursor stays on exactly this pixel, no
    ''' new dwell can start.
    ''' </summary>
    Private lastShowPosition As Point

    ''' <summary>
    ''' Supplies the default colors that CreateDefaultSetting writes out.
    ''' </summary>
    Private defaultDesign As New OneTouchKeyboardDesign

    ''' <summary>
    ''' Single shared instance, created when the type is initialized.
    ''' </summary>
    Private Shared _instance As OneTouchResident = New OneTouchResident

    Public Shared ReadOnly Property Instance() As OneTouchResident
        Get
            Return _instance
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    ''' <summary>
    ''' Returns a menu item titled with Name. It holds a single settings entry, and clicking that
    ''' entry opens the settings form through ShowSettingForm.
    ''' </summary>
    Public Overrides Function MenuItem() As System.Windows.Forms.ToolStripItem
        Dim rootMenu As New ToolStripMenuItem(Name)

        Dim settingMenu As New ToolStripMenuItem("設定(&S)", My.Resources.Setting)
        rootMenu.DropDownItems.Add(settingMenu)
        AddHandler settingMenu.Click, AddressOf ShowSettingForm

        Return rootMenu
    End Function

    ''' <summary>
    ''' Order matters here. The geometry is computed first so the edge maps exist before any tick,
    ''' and the timer and stopwatch are created before UpdateSetting, which starts, stops and resets
    ''' them.
    ''' </summary>
    Public Overrides Sub Run(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        Me.setting = setting

        UpdateScreenBounds()

        timer = New Timer
        ' The dwell delay is only checked on these ticks, so the keyboard appears at the first
        ' tick at or after the delay. For example, a delay of 390 ms fires about 400 ms after the
        ' first qualifying tick.
        timer.Interval = 50

        ' Clears the last shown position so the first dwell is not blocked.
        lastShowPosition = emptyPoint

        startSpotTime = New Stopwatch
        UpdateSetting(setting)
    End Sub

    Public Overrides Sub Shutdown(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        ' Only stops polling. The settings, flags and screen geometry are kept.
        timer.Stop()
    End Sub

    ''' <summary>
    ''' Missing keys fall back to fixed defaults. Present values go through Boolean.Parse,
    ''' Integer.Parse or Decimal.Parse, which throw on text they cannot parse.
    ''' </summary>
    Public Overrides Sub UpdateSetting(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        Me.setting = setting

        If Me.setting.ContainsKey(OneTouchResidentSettingKey.SpotLeft) Then
            Me.spotLeft = Boolean.Parse(Me.setting(OneTouchResidentSettingKey.SpotLeft))
        Else
            Me.spotLeft = False
        End If

        If Me.setting.ContainsKey(OneTouchResidentSettingKey.SpotRight) Then
            Me.spotRight = Boolean.Parse(Me.setting(OneTouchResidentSettingKey.SpotRight))
        Else
            Me.spotRight = False
        End If

        If Me.setting.ContainsKey(OneTouchResidentSettingKey.SpotTop) Then
            Me.spotTop = Boolean.Parse(Me.setting(OneTouchResidentSettingKey.SpotTop))
        Else
            Me.spotTop = False
        End If

        If Me.setting.ContainsKey(OneTouchResidentSettingKey.SpotBottom) Then
            Me.spotBottom = Boolean.Parse(Me.setting(OneTouchResidentSettingKey.SpotBottom))
        Else
            Me.spotBottom = False
        End If

        ' Starts polling only if it is not already running. When every edge is off, it also
        ' discards any dwell time accumulated so far.
        If Me.spotLeft OrElse Me.spotRight OrElse Me.spotTop OrElse Me.spotBottom Then
            If Not timer.Enabled Then
                timer.Start()
            End If
        Else
            timer.Stop()
            startSpotTime.Stop()
            startSpotTime.Reset()
        End If

        If Me.setting.ContainsKey(OneTouchResidentSettingKey.Interval) Then
            Dim intervalValue As Integer = Integer.Parse(Me.setting(OneTouchResidentSettingKey.Interval))
            ' A setting of 1 means no delay; any other value v gives v*100-110 ms. For example, 5
            ' gives 390 ms and 2 gives 90 ms. A missing key also gives 390, which matches the
            ' default of "5".
            If intervalValue = 1 Then
                interval = 0
            Else
                interval = intervalValue * 100 - 110
            End If
        Else
            interval = 390
        End If

        ' Writes the parsed colors and background-image values into the shared App.Design right
        ' away.
        UpdateKeyboardColor(setting)

        Dim value As New NotifyStateValue
        If Me.setting.ContainsKey(OneTouchResidentSettingKey.NotifyTimeout) Then
            ' The setting holds seconds as a decimal, which is converted to milliseconds. For
            ' example, "3.0" gives 3000, and Convert.ToInt32 rounds any fractional millisecond.
            value.Timeout = Convert.ToInt32(Decimal.Parse(Me.setting(OneTouchResidentSettingKey.NotifyTimeout)) * 1000D)
        Else
            value.Timeout = 3000
        End If
        If Me.setting.ContainsKey(OneTouchResidentSettingKey.NotifyLocation) Then
            value.Location = Me.setting(OneTouchResidentSettingKey.NotifyLocation)
        Else
            value.Location = "画面の隅"
        End If
        ' Only the four corner strings below are recognized. Any other present value leaves Corner
        ' unassigned by this code.
        If Me.setting.ContainsKey(OneTouchResidentSettingKey.NotifyCorner) Then
            Dim cornerValue As String = Me.setting(OneTouchResidentSettingKey.NotifyCorner)
            If cornerValue = "左上" Then
                value.Corner = ContentAlignment.TopLeft
            ElseIf cornerValue = "右上" Then
                value.Corner = ContentAlignment.TopRight
            ElseIf cornerValue = "左下" Then
                value.Corner = ContentAlignment.BottomLeft
            ElseIf cornerValue = "右下" Then
                value.Corner = ContentAlignment.BottomRight
            End If
        Else
            value.Corner = ContentAlignment.BottomRight
        End If
        If Me.setting.ContainsKey(OneTouchResidentSettingKey.NotifyPointLeft) Then
            value.Left = Integer.Parse(Me.setting(OneTouchResidentSettingKey.NotifyPointLeft))
        Else
            value.Left = 0
        End If
        If Me.setting.ContainsKey(OneTouchResidentSettingKey.NotifyPointTop) Then
            value.Top = Integer.Parse(Me.setting(OneTouchResidentSettingKey.NotifyPointTop))
        Else
            value.Top = 0
        End If
        ' Publishes the values as a whole new object, replacing the previous one.
        Me.NotifyValue = value
    End Sub

    ''' <summary>
    ''' Every value is a string in the format UpdateSetting and UpdateKeyboardColor parse. Colors
    ''' are stored as signed ARGB integers via ToArgb and read back with Color.FromArgb.
    ''' </summary>
    Public Overrides Function CreateDefaultSetting() As System.Collections.Generic.Dictionary(Of String, String)
        Dim defaultSetting As New Dictionary(Of String, String)

        defaultSetting(OneTouchResidentSettingKey.SpotLeft) = Boolean.FalseString
        defaultSetting(OneTouchResidentSettingKey.SpotRight) = Boolean.FalseString
        defaultSetting(OneTouchResidentSettingKey.SpotTop) = Boolean.FalseString
        defaultSetting(OneTouchResidentSettingKey.SpotBottom) = Boolean.FalseString
        ' "5" becomes a 390 ms dwell through the formula in UpdateSetting.
        defaultSetting(OneTouchResidentSettingKey.Interval) = "5"

        defaultSetting(OneTouchResidentSettingKey.BackColor1) = defaultDesign.BackColor1.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.BackColor2) = defaultDesign.BackColor2.ToArgb.ToString

        defaultSetting(OneTouchResidentSettingKey.BackImagePath) = String.Empty
        defaultSetting(OneTouchResidentSettingKey.BackImageLayout) = "左上"
        defaultSetting(OneTouchResidentSettingKey.BackImageStretch) = "縦横比を維持したまま拡大"
        ' Read back with Single.Parse into App.Design.BackImageAlpha.
        defaultSetting(OneTouchResidentSettingKey.BackImageAlpha) = "0.196"

        defaultSetting(OneTouchResidentSettingKey.KeyBackColor1) = defaultDesign.KeyBackColor1.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyBackColor2) = defaultDesign.KeyBackColor2.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyForeColor) = defaultDesign.KeyForeColor.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyBorderColor) = defaultDesign.KeyBorderColor.ToArgb.ToString

        defaultSetting(OneTouchResidentSettingKey.KeyDragBorderColor) = defaultDesign.KeyDragBorderColor.ToArgb.ToString

        defaultSetting(OneTouchResidentSettingKey.KeyHoverBackColor1) = defaultDesign.KeyHoverBackColor1.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyHoverBackColor2) = defaultDesign.KeyHoverBackColor2.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyHoverForeColor) = defaultDesign.KeyHoverForeColor.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyHoverBorderColor) = defaultDesign.KeyHoverBorderColor.ToArgb.ToString

        defaultSetting(OneTouchResidentSettingKey.KeyUnsettingBackColor1) = defaultDesign.KeyUnsettingBackColor1.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyUnsettingBackColor2) = defaultDesign.KeyUnsettingBackColor2.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyUnsettingForeColor) = defaultDesign.KeyUnsettingForeColor.ToArgb.ToString
        defaultSetting(OneTouchResidentSettingKey.KeyUnsettingBorderColor) = defaultDesign.KeyUnsettingBorderColor.ToArgb.ToString

        ' Seconds, so "3.0" becomes a 3000 ms timeout in UpdateSetting.
        defaultSetting(OneTouchResidentSettingKey.NotifyTimeout) = "3.0"
        defaultSetting(OneTouchResidentSettingKey.NotifyLocation) = "画面の隅"
        defaultSetting(OneTouchResidentSettingKey.NotifyCorner) = "右下"
        defaultSetting(OneTouchResidentSettingKey.NotifyPointLeft) = "0"
        defaultSetting(OneTouchResidentSettingKey.NotifyPointTop) = "0"

        defaultSetting(OneTouchResidentSettingKey.HookDisabled) = Boolean.FalseString

        Return defaultSetting
    End Function

    ''' <summary>
    ''' Smallest rectangle enclosing every screen, set by UpdateScreenBounds.
    ''' </summary>
    Private _AllScreenBounds As Rectangle
    Public Property AllScreenBounds() As Rectangle
        Get
            Return _AllScreenBounds
        End Get
        Set(ByVal value As Rectangle)
            _AllScreenBounds = value
        End Set
    End Property

    ''' <summary>
    ''' Bounds of each screen, in Screen.AllScreens order.
    ''' </summary>
    Private _ScreensBounds As List(Of Rectangle)
    Public Property ScreensBounds() As List(Of Rectangle)
        Get
            Return _ScreensBounds
        End Get
        Set(ByVal value As List(Of Rectangle))
            _ScreensBounds = value
        End Set
    End Property

    ''' <summary>
    ''' Maps each qualifying corner pixel to its corner kind. timer_Tick uses it to ignore corner
    ''' pixels.
    ''' </summary>
    Private _ScreenCornerPoints As Dictionary(Of Point, MouseCorner)
    Public Property ScreenCornerPoints() As Dictionary(Of Point, MouseCorner)
        Get
            Return _ScreenCornerPoints
        End Get
        Set(ByVal value As Dictionary(Of Point, MouseCorner))
            _ScreenCornerPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Reverse view of the corner pixels. All four corner kinds are keys even when their lists are
    ''' empty, because UpdateScreenBounds seeds them.
    ''' </summary>
    Private _ScreenPointCorners As Dictionary(Of MouseCorner, List(Of Point))
    Public Property ScreenPointCorners() As Dictionary(Of MouseCorner, List(Of Point))
        Get
            Return _ScreenPointCorners
        End Get
        Set(ByVal value As Dictionary(Of MouseCorner, List(Of Point)))
            _ScreenPointCorners = value
        End Set
    End Property

    Private _NotifyValue As NotifyStateValue
    Public Property NotifyValue() As NotifyStateValue
        Get
            Return _NotifyValue
        End Get
        Set(ByVal value As NotifyStateValue)
            _NotifyValue = value
        End Set
    End Property

    ''' <summary>
    ''' 画面の構成から、画面全体と各画面の範囲、画面の隅、画面の端を求めます。
    ''' 他の画面に接している隅と端は含みません。
    ''' </summary>
    Public Sub UpdateScreenBounds()
        ' Copies every screen's bounds into a list that the rest of the method uses.
        Dim bounds As New List(Of Rectangle)
        For Each currentScreen In Screen.AllScreens
            bounds.Add(currentScreen.Bounds)
        Next currentScreen

        ' Seeds the union with the first screen, so at least one screen must exist. Uniting that
        ' screen with itself again in the loop changes nothing.
        Dim all As Rectangle = bounds(0)
        For Each r In bounds
            all = Rectangle.Union(all, r)
        Next r

        Dim cornerPoints As New Dictionary(Of Point, MouseCorner)
        Dim pointCorners As New Dictionary(Of MouseCorner, List(Of Point))
        ' Pre-seeds all four lists so AddCorner can append without checking for the key.
        For Each corner In New MouseCorner() {MouseCorner.TopLeft, MouseCorner.TopRight, MouseCorner.BottomLeft, MouseCorner.BottomRight}
            pointCorners(corner) = New List(Of Point)
        Next corner

        ' Fresh maps replace the old ones, so a changed layout leaves no stale edges behind.
        spotLeftPoints = New Dictionary(Of Rectangle, Integer)
        spotRightPoints = New Dictionary(Of Rectangle, Integer)
        spotTopPoints = New Dictionary(Of Rectangle, Integer)
        spotBottomPoints = New Dictionary(Of Rectangle, Integer)

        For Each r In bounds
            Dim left As Integer = r.Left
            ' Rectangle.Right and Bottom are exclusive, so 1 is subtracted to get the last pixel.
            ' For example, a 1920x1080 screen at (0, 0) gives right 1919 and bottom 1079.
            Dim right As Integer = r.Right - 1
            Dim top As Integer = r.Top
            Dim bottom As Integer = r.Bottom - 1

            ' Each corner pixel counts only when the three pixels outside it lie on no screen.
            AddCorner(cornerPoints, pointCorners, MouseCorner.TopLeft, New Point(left, top), New Point(left - 1, top), New Point(left, top - 1), New Point(left - 1, top - 1))
            AddCorner(cornerPoints, pointCorners, MouseCorner.TopRight, New Point(right, top), New Point(right + 1, top), New Point(right, top - 1), New Point(right + 1, top - 1))
            AddCorner(cornerPoints, pointCorners, MouseCorner.BottomLeft, New Point(left, bottom), New Point(left - 1, bottom), New Point(left, bottom + 1), New Point(left - 1, bottom + 1))
            AddCorner(cornerPoints, pointCorners, MouseCorner.BottomRight, New Point(right, bottom), New Point(right + 1, bottom), New Point(right, bottom + 1), New Point(right + 1, bottom + 1))

            ' An edge counts only when no other screen lies just beyond it.
            If Not IsTouching(bounds, New Rectangle(left - 1, r.Top, 1, r.Height)) Then spotLeftPoints(r) = left
            ' Example: two 1920-wide screens at x = 0 and x = 1920. The first screen's right strip
            ' at x = 1920 hits the second screen, so it gets no right entry, and the second
            ' screen's left strip at x = 1919 hits the first. Overlap anywhere along the strip
            ' drops the whole edge.
            If Not IsTouching(bounds, New Rectangle(right + 1, r.Top, 1, r.Height)) Then spotRightPoints(r) = right
            If Not IsTouching(bounds, New Rectangle(r.Left, top - 1, r.Width, 1)) Then spotTopPoints(r) = top
            If Not IsTouching(bounds, New Rectangle(r.Left, bottom + 1, r.Width, 1)) Then spotBottomPoints(r) = bottom
        Next r

        ' The public properties are assigned only after everything is built. The spot maps were
        ' already assigned directly above.
        Me.AllScreenBounds = all
        Me.ScreensBounds = bounds
        Me.ScreenCornerPoints = cornerPoints
        Me.ScreenPointCorners = pointCorners
    End Sub

    Private Sub AddCorner(ByVal cornerPoints As Dictionary(Of Point, MouseCorner), ByVal pointCorners As Dictionary(Of MouseCorner, List(Of Point)), _
                          ByVal corner As MouseCorner, ByVal p As Point, ByVal px As Point, ByVal py As Point, ByVal pxy As Point)
        ' A pixel is recorded once. If it qualifies again, the corner kind recorded first is kept,
        ' and no duplicate goes into the lists.
        If IsCornerPoint(px, py, pxy) AndAlso Not cornerPoints.ContainsKey(p) Then
            cornerPoints(p) = corner
            pointCorners(corner).Add(p)
        End If
    End Sub

    ''' <summary>
    ''' The strip is one pixel thick and lies just outside a screen. The screen itself never
    ''' intersects it because Rectangle right and bottom are exclusive, so only other screens can
    ''' make this True.
    ''' </summary>
    Private Shared Function IsTouching(ByVal bounds As List(Of Rectangle), ByVal strip As Rectangle) As Boolean
        Return bounds.Any(Function(b) b.IntersectsWith(strip))
    End Function

    ''' <summary>
    ''' Tests against the live Screen.AllScreens rather than the captured list. For the top-left of
    ''' a screen at (0, 0), it checks (-1, 0), (0, -1) and (-1, -1).
    ''' </summary>
    Private Function IsCornerPoint(ByVal px As Point, ByVal py As Point, ByVal pxy As Point) As Boolean
        Dim found As Integer = 0

        For Each currentScreen In Screen.AllScreens
            If currentScreen.Bounds.Contains(px) Then
                found += 1
            End If
            If currentScreen.Bounds.Contains(py) Then
                found += 1
            End If
            If currentScreen.Bounds.Contains(pxy) Then
                found += 1
            End If
        Next currentScreen

        ' True only when none of the three outside pixels lies on any screen.
        Return found = 0
    End Function

    Private Sub ShowSettingForm(ByVal sender As Object, ByVal e As EventArgs)
        ' Opens the settings form for this resident with a new settings control.
        ResidentBase.ShowSetting(Me, New OneTouchResidentSettingControl)
    End Sub

    ''' <summary>
    ''' Only keys that are present overwrite App.Design; missing keys leave its current values.
    ''' Color strings are signed ARGB integers as written by CreateDefaultSetting.
    ''' </summary>
    Private Sub UpdateKeyboardColor(ByVal setting As Dictionary(Of String, String))
        If setting.ContainsKey(OneTouchResidentSettingKey.BackColor1) Then
            App.Design.BackColor1 = Color.FromArgb(Integer.Parse(setting(OneTouchResidentSettingKey.BackColor1)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.BackColor2) Then
            App.Design.BackColor2 = Color.FromArgb(Integer.Parse(setting(OneTouchResidentSettingKey.BackColor2)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.BackImagePath) Then
            App.Design.BackImagePath = setting(OneTouchResidentSettingKey.BackImagePath)
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.BackImageLayout) Then
            App.Design.BackImageLayout = setting(OneTouchResidentSettingKey.BackImageLayout)
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.BackImageStretch) Then
            App.Design.BackImageStretch = setting(OneTouchResidentSettingKey.BackImageStretch)
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.BackImageAlpha) Then
            App.Design.BackImageAlpha = Single.Parse(setting(OneTouchResidentSettingKey.BackImageAlpha))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyBackColor1) Then
            App.Design.KeyBackColor1 = Color.FromArgb(Integer.Parse(setting(OneTouchResidentSettingKey.KeyBackColor1)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyBackColor2) Then
            App.Design.KeyBackColor2 = Color.FromArgb(Integer.Parse(setting(OneTouchResidentSettingKey.KeyBackColor2)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyForeColor) Then
            App.Design.KeyForeColor = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyForeColor)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyBorderColor) Then
            App.Design.KeyBorderColor = Color.FromArgb(Integer.Parse(setting(OneTouchResidentSettingKey.KeyBorderColor)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyDragBorderColor) Then
            App.Design.KeyDragBorderColor = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyDragBorderColor)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyHoverBackColor1) Then
            App.Design.KeyHoverBackColor1 = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyHoverBackColor1)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyHoverBackColor2) Then
            App.Design.KeyHoverBackColor2 = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyHoverBackColor2)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyHoverForeColor) Then
            App.Design.KeyHoverForeColor = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyHoverForeColor)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyHoverBorderColor) Then
            App.Design.KeyHoverBorderColor = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyHoverBorderColor)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingBackColor1) Then
            App.Design.KeyUnsettingBackColor1 = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyUnsettingBackColor1)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingBackColor2) Then
            App.Design.KeyUnsettingBackColor2 = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyUnsettingBackColor2)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingForeColor) Then
            App.Design.KeyUnsettingForeColor = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyUnsettingForeColor)))
        End If
        If setting.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingBorderColor) Then
            App.Design.KeyUnsettingBorderColor = Color.FromArgb(Integer.Parse(Me.setting(OneTouchResidentSettingKey.KeyUnsettingBorderColor)))
        End If
    End Sub

    Private Sub ShowKeyboard()
        Dim form As MainBackgroundForm = MainBackgroundForm.GetInstance()

        ' If the background form is showing, it is hidden, and the method waits 135 ms before
        ' going on.
        If form.Visible Then
            form.Hide()
            Threading.Thread.Sleep(135)
        End If

        Dim wnd As IntPtr
        Dim keyboardForm As KeyboardForm

        ' The foreground window is captured before the keyboard appears and passed to
        ' App.MainForm.ShowKeyboard.
        wnd = NativeMethodManaged.GetForegroundWindow()
        App.MainForm.ShowKeyboard(wnd)

        keyboardForm = KeyboardForm.GetInstance()
        ' Hiding is True only around the SetForegroundWindow call and is cleared right after it.
        keyboardForm.Hiding = True
        NativeMethodManaged.SetForegroundWindow(keyboardForm.Handle)
        keyboardForm.Hiding = False
    End Sub

    ''' <summary>
    ''' Every failed check resets the stopwatch. Dwell time therefore has to come from an unbroken
    ''' run of qualifying ticks.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Try
            ' While the application is upgrading or closing, the keyboard is never shown.
            If App.ApplicationUpgrading Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            If App.ApplicationClosing Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            ' Holding any mouse button cancels the dwell, for example while dragging to a screen
            ' edge.
            If Control.MouseButtons <> MouseButtons.None Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            ' An already visible keyboard stops further triggering.
            If KeyboardForm.GetInstance.Visible Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            Dim mouse As Point = Cursor.Position

            ' After a show, the cursor must leave that exact pixel. Once it moves,
            ' lastShowPosition is cleared, so coming back later can trigger again.
            If Me.lastShowPosition = mouse Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            ElseIf Me.lastShowPosition <> mouse AndAlso Me.lastShowPosition <> Me.emptyPoint Then
                Me.lastShowPosition = Me.emptyPoint
            End If

            ' A cursor at (0, 0) is ignored, and that position also equals emptyPoint.
            If mouse = Point.Empty Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            ' Corner pixels are excluded even when they lie on an enabled edge.
            If Me.ScreenCornerPoints.ContainsKey(mouse) Then
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            ' Recomputed from zero on each tick.
            Me.count = 0

            If Me.spotLeft Then
                ' When no screen contains the cursor, FirstOrDefault returns a default pair whose
                ' Key is Rectangle.Empty, and the next check rejects it. Otherwise Value must
                ' equal mouse.X. For example, a screen at x = 0 matches only at X = 0.
                Dim spotLeftActivePoint = Me.spotLeftPoints.FirstOrDefault(Function(p) p.Key.Contains(mouse))
                If spotLeftActivePoint.Key <> Rectangle.Empty AndAlso spotLeftActivePoint.Value = mouse.X Then
                    Me.count += 1
                End If
            End If

            If Me.spotRight Then
                ' For a 1920-wide screen at x = 0, the stored Value is 1919, so only X = 1919
                ' matches.
                Dim spotRightActivePoint = Me.spotRightPoints.FirstOrDefault(Function(p) p.Key.Contains(mouse))
                If spotRightActivePoint.Key <> Rectangle.Empty AndAlso spotRightActivePoint.Value = mouse.X Then
                    Me.count += 1
                End If
            End If

            If Me.spotTop Then
                ' Same lookup as the left edge, but it compares the stored row with mouse.Y.
                Dim spotTopActivePoint = Me.spotTopPoints.FirstOrDefault(Function(p) p.Key.Contains(mouse))
                If spotTopActivePoint.Key <> Rectangle.Empty AndAlso spotTopActivePoint.Value = mouse.Y Then
                    Me.count += 1
                End If
            End If

            If Me.spotBottom Then
                Dim spotBottomActivePoint = Me.spotBottomPoints.FirstOrDefault(Function(p) p.Key.Contains(mouse))
                If spotBottomActivePoint.Key <> Rectangle.Empty AndAlso spotBottomActivePoint.Value = mouse.Y Then
                    Me.count += 1
                End If
            End If

            ' Calling Start on a running stopwatch keeps accumulating, so elapsed time spans
            ' consecutive qualifying ticks.
            If Me.count > 0 Then
                startSpotTime.Start()
            Else
                startSpotTime.Stop()
                startSpotTime.Reset()
                Return
            End If

            ' With a delay of 0, the keyboard shows on the first qualifying tick, because 0 is not
            ' less than 0.
            If startSpotTime.ElapsedMilliseconds < Me.interval Then
                Return
            End If

            ShowKeyboard()
            ' Remembers where the keyboard was shown so it does not trigger again until the cursor
            ' moves.
            Me.lastShowPosition = mouse

            startSpotTime.Stop()
            startSpotTime.Reset()
        Catch ex As Exception
            ' Any exception clears the dwell and is traced. The timer keeps running, so the next
            ' tick tries again.
            startSpotTime.Stop()
            startSpotTime.Reset()
            Trace.WriteLine(ex.ToString())

        End Try
    End Sub

End Class
End Namespace
