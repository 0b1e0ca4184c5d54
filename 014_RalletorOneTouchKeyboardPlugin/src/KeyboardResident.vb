' Keyboard resident that shows a small tip near the text caret with the current IME state, using
' colours, text and timing read from a string-to-string settings dictionary. Run creates the
' display timer and hands the dictionary to UpdateSetting, which hooks or unhooks window-procedure
' monitoring and parses every value into typed backing fields. CallWndProc watches IME messages
' and starts the timer. Its tick hides the tip, checks caret, IME state and per-mode visibility,
' and shows the tip again. The GetIme* functions map an (ImeState, ImeMode) pair to the right
' group of parsed values and are public, so the tip form can use them.
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports Ralletor.Runtime.InteropServices

Public Class KeyboardResident
    Inherits ResidentBase

    ''' <summary>
    ''' Last dictionary passed to UpdateSetting. Every Ime* backing field is parsed from it, so the
    ''' two match after each successful call.
    ''' </summary>
    Private setting As Dictionary(Of String, String)
    ''' <summary>
    ''' True while CallWndProc is registered with CallWndProcHooker. HookIme and UnHookIme test it
    ''' so that repeated UpdateSetting calls never register or remove the callback twice.
    ''' </summary>
    Private imeHook As Boolean
    ''' <summary>
    ''' Created in Run and declared WithEvents so imeTimer_Tick is wired through Handles.
    ''' CallWndProc starts it, so Run must come before the hook can be installed by UpdateSetting.
    ''' </summary>
    Private WithEvents imeTimer As Timer
    ''' <summary>
    ''' Built eagerly when the type is first used. Callers reach this shared object through
    ''' Instance.
    ''' </summary>
    Private Shared _instance As KeyboardResident = New KeyboardResident()

    Public Shared ReadOnly Property Instance() As KeyboardResident
        Get
            Return _instance
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "キーボード"
        End Get
    End Property

    ''' <summary>
    ''' Builds the resident's menu entry: a parent item labelled with Name and one child item whose
    ''' Click opens the settings form through ShowSettingForm.
    ''' </summary>
    Public Overrides Function MenuItem() As System.Windows.Forms.ToolStripItem
        Dim menu = New ToolStripMenuItem(Name)
        Dim menuSetting = New ToolStripMenuItem("設定(&S)", My.Resources.Setting)
        menu.DropDownItems.Add(menuSetting)
        AddHandler menuSetting.Click, AddressOf ShowSettingForm
        Return menu
    End Function

    ''' <summary>
    ''' Entry point: the timer has to exist before UpdateSetting can hook IME messages, because the
    ''' first hooked message calls imeTimer.Start.
    ''' </summary>
    Public Overrides Sub Run(setting As Dictionary(Of String, String))
        imeTimer = New Timer()
        ' Windows Forms timer intervals are in milliseconds, so the tip appears about 165 ms after
        ' the first IME message that started the timer. Start on a timer that is already running
        ' leaves it running, so a burst of messages before the tick yields one tick.
        imeTimer.Interval = 165
        UpdateSetting(setting)
    End Sub

    ''' <summary>
    ''' Replaces the stored dictionary and re-parses every value. Each key must be present and in a
    ''' parseable form, or the indexer or Parse call throws. The dictionary from
    ''' CreateDefaultSetting supplies every key read here.
    ''' </summary>
    Public Overrides Sub UpdateSetting(setting As Dictionary(Of String, String))
        Me.setting = setting

        ' The hook state is applied before any field is parsed, so a parse failure further down
        ' leaves the new hook state in place while the remaining fields keep their old values.
        If Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ShowImeState)) Then
            HookIme()
        Else
            UnHookIme()
        End If

        ' The stored value is in seconds and the field is in milliseconds: the default "1.2"
        ' becomes 1.2 × 1000 = 1200, which is then stored in an Integer field.
        _ImeShowTime = Decimal.Parse(Me.setting(KeyboardResidentSettingKey.ImeShowTime)) * 1000
        _ImeFontSize = Single.Parse(Me.setting(KeyboardResidentSettingKey.ImeFontSize))
        _ImeLocationX = Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeLocationX))
        _ImeLocationY = Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeLocationY))
        _ImeOffVisible = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeOffVisible))
        _ImeOffText = Me.setting(KeyboardResidentSettingKey.ImeOffText)
        ' Colours are stored as the signed Int32 from Color.ToArgb. For example, Color.Black gives
        ' -16777216 (0xFF000000), which FromArgb turns back into opaque black.
        _ImeOffForeColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeOffForeColor)))
        _ImeOffBackColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeOffBackColor)))
        _ImeOffBorderColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeOffBorderColor)))

        _ImeHiraganaVisible = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeHiraganaVisible))
        _ImeHiraganaText = Me.setting(KeyboardResidentSettingKey.ImeHiraganaText)
        _ImeHiraganaForeColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeHiraganaForeColor)))
        _ImeHiraganaBackColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeHiraganaBackColor)))
        _ImeHiraganaBorderColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeHiraganaBorderColor)))

        _ImeKatakanaVisible = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaVisible))
        _ImeKatakanaText = Me.setting(KeyboardResidentSettingKey.ImeKatakanaText)
        _ImeKatakanaForeColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaForeColor)))
        _ImeKatakanaBackColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaBackColor)))
        _ImeKatakanaBorderColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaBorderColor)))
        ' When this flag is set, the colour getters use the Hiragana colours for Katakana and
        ' ignore the three Katakana colour fields. Its Text and Visible values are still used on
        ' their own.
        _ImeKatakanaSame = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaSame))

        _ImeKatakanaHalfVisible = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaHalfVisible))
        _ImeKatakanaHalfText = Me.setting(KeyboardResidentSettingKey.ImeKatakanaHalfText)
        _ImeKatakanaHalfForeColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaHalfForeColor)))
        _ImeKatakanaHalfBackColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaHalfBackColor)))
        _ImeKatakanaHalfBorderColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaHalfBorderColor)))
        _ImeKatakanaHalfSame = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeKatakanaHalfSame))

        _ImeAlphaFullVisible = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeAlphaFullVisible))
        _ImeAlphaFullText = Me.setting(KeyboardResidentSettingKey.ImeAlphaFullText)
        _ImeAlphaFullForeColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeAlphaFullForeColor)))
        _ImeAlphaFullBackColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeAlphaFullBackColor)))
        _ImeAlphaFullBorderColor = Color.FromArgb(Integer.Parse(Me.setting(KeyboardResidentSettingKey.ImeAlphaFullBorderColor)))
        _ImeAlphaFullSame = Boolean.Parse(Me.setting(KeyboardResidentSettingKey.ImeAlphaFullSame))
    End Sub

    Public Overrides Sub Shutdown(setting As Dictionary(Of String, String))
    End Sub

    ''' <summary>
    ''' Produces a complete dictionary holding every key that UpdateSetting reads, so passing its
    ''' result straight to Run or UpdateSetting never fails on a missing key. The IME tip is off by
    ''' default because ShowImeState is False.
    ''' </summary>
    Public Overrides Function CreateDefaultSetting() As System.Collections.Generic.Dictionary(Of String, String)
        Dim setting = New Dictionary(Of String, String)
        setting(KeyboardResidentSettingKey.ShowImeState) = Boolean.FalseString
        setting(KeyboardResidentSettingKey.ImeShowTime) = "1.2"
        setting(KeyboardResidentSettingKey.ImeFontSize) = "10.0"
        setting(KeyboardResidentSettingKey.ImeLocationX) = "0"
        setting(KeyboardResidentSettingKey.ImeLocationY) = "-18"

        setting(KeyboardResidentSettingKey.ImeOffVisible) = Boolean.TrueString
        setting(KeyboardResidentSettingKey.ImeOffText) = "A"
        ' Saved as decimal text of the ARGB integer so that UpdateSetting can rebuild it with
        ' Integer.Parse and Color.FromArgb.
        setting(KeyboardResidentSettingKey.ImeOffForeColor) = Color.Black.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeOffBackColor) = Color.White.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeOffBorderColor) = Color.Blue.ToArgb().ToString()

        setting(KeyboardResidentSettingKey.ImeHiraganaVisible) = Boolean.TrueString
        setting(KeyboardResidentSettingKey.ImeHiraganaText) = "あ"
        setting(KeyboardResidentSettingKey.ImeHiraganaForeColor) = Color.Black.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeHiraganaBackColor) = Color.White.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeHiraganaBorderColor) = Color.Red.ToArgb().ToString()

        setting(KeyboardResidentSettingKey.ImeKatakanaVisible) = Boolean.TrueString
        setting(KeyboardResidentSettingKey.ImeKatakanaText) = "カ"
        setting(KeyboardResidentSettingKey.ImeKatakanaForeColor) = Color.Black.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeKatakanaBackColor) = Color.White.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeKatakanaBorderColor) = Color.Red.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeKatakanaSame) = Boolean.TrueString

        setting(KeyboardResidentSettingKey.ImeKatakanaHalfVisible) = Boolean.TrueString
        setting(KeyboardResidentSettingKey.ImeKatakanaHalfText) = "ｶ"
        setting(KeyboardResidentSettingKey.ImeKatakanaHalfForeColor) = Color.Black.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeKatakanaHalfBackColor) = Color.White.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeKatakanaHalfBorderColor) = Color.Red.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeKatakanaHalfSame) = Boolean.TrueString

        setting(KeyboardResidentSettingKey.ImeAlphaFullVisible) = Boolean.TrueString
        setting(KeyboardResidentSettingKey.ImeAlphaFullText) = "Ａ"
        setting(KeyboardResidentSettingKey.ImeAlphaFullForeColor) = Color.Black.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeAlphaFullBackColor) = Color.White.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeAlphaFullBorderColor) = Color.Red.ToArgb().ToString()
        setting(KeyboardResidentSettingKey.ImeAlphaFullSame) = Boolean.TrueString

        Return setting
    End Function

#Region "Hook Ime"

    ''' <summary>
    ''' Registers CallWndProc with the shared hooker at most once. The flag is set only after
    ''' AddProc returns.
    ''' </summary>
    Private Sub HookIme()
        If imeHook Then Return
        CallWndProcHooker.AddProc(AddressOf CallWndProc)
        imeHook = True
    End Sub

    Private Sub UnHookIme()
        If Not imeHook Then Return
        CallWndProcHooker.RemoveProc(AddressOf CallWndProc)
        imeHook = False
    End Sub

    ''' <summary>
    ''' Runs for each message the hooker reports. It only starts the timer and does no drawing, so
    ''' the tip work happens later on the timer's tick.
    ''' </summary>
    Private Sub CallWndProc(m As Message)
        ' WM_IME_NOTIFY
        If m.Msg = &H282 Then
            ' WParam carries the IME notification code. Only open-status, conversion-mode and
            ' sentence-mode changes start the timer; all other notifications are ignored.
            Select Case CType(m.WParam.ToInt32(), NativeMethod.IMN)
                Case NativeMethod.IMN.IMN_SETOPENSTATUS, NativeMethod.IMN.IMN_SETCONVERSIONMODE, NativeMethod.IMN.IMN_SETSENTENCEMODE
                    imeTimer.Start()
            End Select
        End If

        ' WM_IME_SETCONTEXT
        If m.Msg = &H281 Then
            ' A context change, such as focus moving to another input window, also starts the
            ' timer so the tip reflects the new window's IME state.
            imeTimer.Start()
        End If
    End Sub

#End Region

#Region "Ime Properties"

    ''' <summary>
    ''' The read-only properties below expose the values parsed in UpdateSetting. Each one returns
    ''' its backing field, which keeps its default value until UpdateSetting has run.
    ''' </summary>
    Public ReadOnly Property ImeShowTime() As Integer
        Get
            Return _ImeShowTime
        End Get
    End Property
    Private _ImeShowTime As Integer

    Public ReadOnly Property ImeFontSize() As Single
        Get
            Return _ImeFontSize
        End Get
    End Property
    Private _ImeFontSize As Single

    Public ReadOnly Property ImeLocationX() As Integer
        Get
            Return _ImeLocationX
        End Get
    End Property
    Private _ImeLocationX As Integer

    Public ReadOnly Property ImeLocationY() As Integer
        Get
            Return _ImeLocationY
        End Get
    End Property
    Private _ImeLocationY As Integer

    Public ReadOnly Property ImeDisableVisible() As Boolean
        Get
            Return _ImeDisableVisible
        End Get
    End Property
    Private _ImeDisableVisible As Boolean

    Public ReadOnly Property ImeOffVisible() As Boolean
        Get
            Return _ImeOffVisible
        End Get
    End Property
    Private _ImeOffVisible As Boolean

    Public ReadOnly Property ImeOffText() As String
        Get
            Return _ImeOffText
        End Get
    End Property
    Private _ImeOffText As String

    Public ReadOnly Property ImeOffForeColor() As Color
        Get
            Return _ImeOffForeColor
        End Get
    End Property
    Private _ImeOffForeColor As Color

    Public ReadOnly Property ImeOffBackColor() As Color
        Get
            Return _ImeOffBackColor
        End Get
    End Property
    Private _ImeOffBackColor As Color

    Public ReadOnly Property ImeOffBorderColor() As Color
        Get
            Return _ImeOffBorderColor
        End Get
    End Property
    Private _ImeOffBorderColor As Color

    Public ReadOnly Property ImeHiraganaVisible() As Boolean
        Get
            Return _ImeHiraganaVisible
        End Get
    End Property
    Private _ImeHiraganaVisible As Boolean

    Public ReadOnly Property ImeHiraganaText() As String
        Get
            Return _ImeHiraganaText
        End Get
    End Property
    Private _ImeHiraganaText As String

    Public ReadOnly Property ImeHiraganaForeColor() As Color
        Get
            Return _ImeHiraganaForeColor
        End Get
    End Property
    Private _ImeHiraganaForeColor As Color

    Public ReadOnly Property ImeHiraganaBackColor() As Color
        Get
            Return _ImeHiraganaBackColor
        End Get
    End Property
    Private _ImeHiraganaBackColor As Color

    Public ReadOnly Property ImeHiraganaBorderColor() As Color
        Get
            Return _ImeHiraganaBorderColor
        End Get
    End Property
    Private _ImeHiraganaBorderColor As Color

    Public ReadOnly Property ImeKatakanaVisible() As Boolean
        Get
            Return _ImeKatakanaVisible
        End Get
    End Property
    Private _ImeKatakanaVisible As Boolean

    Public ReadOnly Property ImeKatakanaText() As String
        Get
            Return _ImeKatakanaText
        End Get
    End Property
    Private _ImeKatakanaText As String

    Public ReadOnly Property ImeKatakanaForeColor() As Color
        Get
            Return _ImeKatakanaForeColor
        End Get
    End Property
    Private _ImeKatakanaForeColor As Color

    Public ReadOnly Property ImeKatakanaBackColor() As Color
        Get
            Return _ImeKatakanaBackColor
        End Get
    End Property
    Private _ImeKatakanaBackColor As Color

    Public ReadOnly Property ImeKatakanaBorderColor() As Color
        Get
            Return _ImeKatakanaBorderColor
        End Get
    End Property
    Private _ImeKatakanaBorderColor As Color

    Public ReadOnly Property ImeKatakanaSame() As Boolean
        Get
            Return _ImeKatakanaSame
        End Get
    End Property
    ''' <summary>
    ''' For Katakana, KatakanaHalf and AlphaFull, the Same flag picks the Hiragana fore, back and
    ''' border colours in place of that mode's own colours inside the GetIme*Color functions.
    ''' </summary>
    Private _ImeKatakanaSame As Boolean

    Public ReadOnly Property ImeKatakanaHalfVisible() As Boolean
        Get
            Return _ImeKatakanaHalfVisible
        End Get
    End Property
    Private _ImeKatakanaHalfVisible As Boolean

    Public ReadOnly Property ImeKatakanaHalfText() As String
        Get
            Return _ImeKatakanaHalfText
        End Get
    End Property
    Private _ImeKatakanaHalfText As String

    Public ReadOnly Property ImeKatakanaHalfForeColor() As Color
        Get
            Return _ImeKatakanaHalfForeColor
        End Get
    End Property
    Private _ImeKatakanaHalfForeColor As Color

    Public ReadOnly Property ImeKatakanaHalfBackColor() As Color
        Get
            Return _ImeKatakanaHalfBackColor
        End Get
    End Property
    Private _ImeKatakanaHalfBackColor As Color

    Public ReadOnly Property ImeKatakanaHalfBorderColor() As Color
        Get
            Return _ImeKatakanaHalfBorderColor
        End Get
    End Property
    Private _ImeKatakanaHalfBorderColor As Color

    Public ReadOnly Property ImeKatakanaHalfSame() As Boolean
        Get
            Return _ImeKatakanaHalfSame
        End Get
    End Property
    Private _ImeKatakanaHalfSame As Boolean

    Public ReadOnly Property ImeAlphaFullVisible() As Boolean
        Get
            Return _ImeAlphaFullVisible
        End Get
    End Property
    Private _ImeAlphaFullVisible As Boolean

    Public ReadOnly Property ImeAlphaFullText() As String
        Get
            Return _ImeAlphaFullText
        End Get
    End Property
    Private _ImeAlphaFullText As String

    Public ReadOnly Property ImeAlphaFullForeColor() As Color
        Get
            Return _ImeAlphaFullForeColor
        End Get
    End Property
    Private _ImeAlphaFullForeColor As Color

    Public ReadOnly Property ImeAlphaFullBackColor() As Color
        Get
            Return _ImeAlphaFullBackColor
        End Get
    End Property
    Private _ImeAlphaFullBackColor As Color

    Public ReadOnly Property ImeAlphaFullBorderColor() As Color
        Get
            Return _ImeAlphaFullBorderColor
        End Get
    End Property
    Private _ImeAlphaFullBorderColor As Color

    Public ReadOnly Property ImeAlphaFullSame() As Boolean
        Get
            Return _ImeAlphaFullSame
        End Get
    End Property
    Private _ImeAlphaFullSame As Boolean

#End Region

    ''' <summary>
    ''' Click handler for the settings menu item. It passes this resident and a new settings control
    ''' to ShowSetting.
    ''' </summary>
    Private Sub ShowSettingForm(sender As Object, e As EventArgs)
        ShowSetting(Me, New KeyboardResidentSettingControl())
    End Sub

    ''' <summary>
    ''' Off state is decided by ImeOffVisible alone, whatever the mode. Any mode outside the four
    ''' handled cases yields False, so imeTimer_Tick shows no tip for it.
    ''' </summary>
    Public Function GetImeVisible(state As ImeState, mode As ImeMode) As Boolean
        If state = ImeState.Off Then
            Return ImeOffVisible
        End If

        Dim visible As Boolean = False
        Select Case mode
            Case ImeMode.Hiragana
                visible = ImeHiraganaVisible
            Case ImeMode.Katakana
                visible = ImeKatakanaVisible
            Case ImeMode.KatakanaHalf
                visible = ImeKatakanaHalfVisible
            Case ImeMode.AlphaFull
                visible = ImeAlphaFullVisible
        End Select
        Return visible
    End Function

    Public Function GetImeText(state As ImeState, mode As ImeMode) As String
        If state = ImeState.Off Then
            Return ImeOffText
        End If

        ' Single space is returned for a mode outside the four handled cases.
        Dim text As String = " "
        Select Case mode
            Case ImeMode.Hiragana
                text = ImeHiraganaText
            Case ImeMode.Katakana
                text = ImeKatakanaText
            Case ImeMode.KatakanaHalf
                text = ImeKatakanaHalfText
            Case ImeMode.AlphaFull
                text = ImeAlphaFullText
        End Select
        Return text
    End Function

    ''' <summary>
    ''' Resolves the fore colour with the Same fallback. With the defaults, ImeKatakanaSame is True,
    ''' so Katakana gets ImeHiraganaForeColor (black) even if ImeKatakanaForeColor were changed.
    ''' Unhandled modes give black.
    ''' </summary>
    Public Function GetImeForeColor(state As ImeState, mode As ImeMode) As Color
        If state = ImeState.Off Then
            Return ImeOffForeColor
        End If

        Dim imeColor As Color = Color.Black
        Select Case mode
            Case ImeMode.Hiragana
                imeColor = ImeHiraganaForeColor
            Case ImeMode.Katakana
                imeColor = If(ImeKatakanaSame, ImeHiraganaForeColor, ImeKatakanaForeColor)
            Case ImeMode.KatakanaHalf
                imeColor = If(ImeKatakanaHalfSame, ImeHiraganaForeColor, ImeKatakanaHalfForeColor)
            Case ImeMode.AlphaFull
                imeColor = If(ImeAlphaFullSame, ImeHiraganaForeColor, ImeAlphaFullForeColor)
        End Select
        Return imeColor
    End Function

    ''' <summary>
    ''' Same pattern as GetImeForeColor, but for the back colour. Unhandled modes give white.
    ''' </summary>
    Public Function GetImeBackColor(state As ImeState, mode As ImeMode) As Color
        If state = ImeState.Off Then
            Return ImeOffBackColor
        End If

        Dim imeColor As Color = Color.White
        Select Case mode
            Case ImeMode.Hiragana
                imeColor = ImeHiraganaBackColor
            Case ImeMode.Katakana
                imeColor = If(ImeKatakanaSame, ImeHiraganaBackColor, ImeKatakanaBackColor)
            Case ImeMode.KatakanaHalf
                imeColor = If(ImeKatakanaHalfSame, ImeHiraganaBackColor, ImeKatakanaHalfBackColor)
            Case ImeMode.AlphaFull
                imeColor = If(ImeAlphaFullSame, ImeHiraganaBackColor, ImeAlphaFullBackColor)
        End Select
        Return imeColor
    End Function

    ''' <summary>
    ''' Same pattern for the border colour. With the defaults, every on-state mode resolves to red
    ''' through the Hiragana border, and Off resolves to blue. Unhandled modes give black.
    ''' </summary>
    Public Function GetImeBorderColor(state As ImeState, mode As ImeMode) As Color
        If state = ImeState.Off Then
            Return ImeOffBorderColor
        End If

        Dim imeColor As Color = Color.Black
        Select Case mode
            Case ImeMode.Hiragana
                imeColor = ImeHiraganaBorderColor
            Case ImeMode.Katakana
                imeColor = If(ImeKatakanaSame, ImeHiraganaBorderColor, ImeKatakanaBorderColor)
            Case ImeMode.KatakanaHalf
                imeColor = If(ImeKatakanaHalfSame, ImeHiraganaBorderColor, ImeKatakanaHalfBorderColor)
            Case ImeMode.AlphaFull
                imeColor = If(ImeAlphaFullSame, ImeHiraganaBorderColor, ImeAlphaFullBorderColor)
        End Select
        Return imeColor
    End Function

    ''' <summary>
    ''' Stops first so each start produces one tick. The tip is then rebuilt from the current state
    ''' rather than from the message that started the timer.
    ''' </summary>
    Private Sub imeTimer_Tick(sender As Object, e As EventArgs) Handles imeTimer.Tick
        imeTimer.Stop()

        Dim imeForm = ImeTipForm.GetInstance()
        ' Hiding comes before all the checks below, so an old tip disappears even when an early
        ' return means no new tip is shown.
        imeForm.HideForm()

        If Not GetCaretVisible() Then
            Return
        End If

        Dim caret As CaretPoint = GetCaretPosition(imeForm.Handle)
        ' A caret point of (-1, -1) from GetCaretPosition is treated as having no position to show
        ' the tip at.
        If caret.Point.X = -1 AndAlso caret.Point.Y = -1 Then
            Return
        End If

        ' A disabled IME shows no tip at all. The Off state goes on to the visibility check, which
        ' uses ImeOffVisible.
        Dim state As ImeState = GetImeState()
        If state = ImeState.Disable Then
            Return
        End If

        Dim mode As ImeMode = GetImeMode()
        If GetImeVisible(state, mode) Then
            imeForm.ShowImeTip(caret, state, mode)
        End If
    End Sub
End Class
