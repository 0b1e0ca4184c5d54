''' <summary>
''' ホットキーヘルパークラスを表します。
''' </summary>
''' <remarks>このクラスは静的(Visual Basic では Shared、
''' C# では static)メンバのみを持ちインスタンスを作成できません。
''' </remarks>
Public NotInheritable Class HotKeyHelper

#Region "コンストラクタ"

    ''' <summary>
    ''' HotKeyHelper クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Private Sub New()
    End Sub

#End Region ' コンストラクタ

#Region "GetHotKeyText メソッド"

    ''' <summary>
    ''' 与えられた情報からホットキーのテキストを返します。
    ''' </summary>
    Public Shared Function GetHotKeyText(ByVal hotKey As Keys, ByVal hotKeyWin As Boolean, ByVal key As KeyItem, ByVal keyboard As KeyboardType) As String
        ' None yields empty text, matching the empty Text that HotComboBox shows after clearing.
        If hotKey = Keys.None Then Return String.Empty

        Dim sm As New System.Text.StringBuilder
        ' Modifiers are written in a fixed order: Control, Shift, Alt, then Win. For example, F5
        ' Or Control Or Alt gives "Control + Alt + " plus the name. That name comes from the key
        ' argument, not from hotKey, so the caller must pass the matching KeyItem.
        Dim kmd As Keys = hotKey And Keys.Modifiers
        Dim ctrl As Boolean = ((kmd And Keys.Control) = Keys.Control)
        Dim shift As Boolean = ((kmd And Keys.Shift) = Keys.Shift)
        Dim alt As Boolean = ((kmd And Keys.Alt) = Keys.Alt)

        If ctrl Then sm.Append("Control + ")
        If shift Then sm.Append("Shift + ")
        If alt Then sm.Append("Alt + ")
        If hotKeyWin Then sm.Append("Win + ")
        sm.Append(KeyHelper.GetKeyName(key, keyboard))

        Return sm.ToString
    End Function

#End Region

#Region "GetSpecialHotKeyText メソッド"

    ''' <summary>
    ''' 与えられた情報から特別なホットキーのテキストを返します。
    ''' </summary>
    Public Shared Function GetSpecialHotKeyText(ByVal keyboardType As KeyboardType, ByVal hotDoubleKey As Keys, ByVal hotSpot As MouseCorner, ByVal hotMouseButton As MouseButtons, _
        ByVal hotScreenLineMouseWheel As MouseWheelDirection, ByVal hotScreenLineMouseButton As MouseButtons, ByVal hotScreenLine As ScreenLine, _
        ByVal hotJoyNum As Integer, ByVal hotJoyPos As Integer, ByVal hotJoyState As Runtime.InteropServices.NativeMethodManaged.JoyButtonState) As String
        ' Branches are checked in a fixed priority: double key, mouse button, corner, screen line,
        ' joystick button, joystick axis. The first non-empty one decides, and later fields are
        ' ignored.
        If hotDoubleKey <> Keys.None Then
            ' ダブルキー

            Dim keyItem As KeyItem = KeyHelper.KeyAllItems.FirstOrDefault(Function(p) p.Key = hotDoubleKey)
            ' The key name comes from KeyAllItems; when no item matches, Nothing is passed to
            ' GetKeyName.
            Return String.Format("{0} キーを 2 回", KeyHelper.GetKeyName(keyItem, keyboardType))

        ElseIf hotMouseButton <> MouseButtons.None Then
            ' マウスコントロール マウスボタン
            Select Case hotMouseButton
                ' Any other non-None button matches neither case and falls through to the final
                ' empty string; the corner branch is not tried.
                Case MouseButtons.XButton1
                    Return "マウス拡張ボタン 1"
                Case MouseButtons.XButton2
                    Return "マウス拡張ボタン 2"
            End Select
        ElseIf hotSpot <> MouseCorner.None Then
            ' マウスコントロール カーソル位置

            Select Case hotSpot
                Case MouseCorner.TopLeft
                    Return "マウスを画面左上"
                Case MouseCorner.TopRight
                    Return "マウスを画面右上"
                Case MouseCorner.BottomLeft
                    Return "マウスを画面左下"
                Case MouseCorner.BottomRight
                    Return "マウスを画面右下"
            End Select

        ElseIf hotScreenLineMouseWheel <> MouseWheelDirection.None OrElse _
               hotScreenLineMouseButton <> MouseButtons.None Then
            ' マウスコントロール スクリーンライン

            Dim screenLineText As String = String.Empty
            ' An unmatched edge leaves its part empty. When both a wheel direction and a button
            ' are set, the wheel text below overwrites the button text. For example, Top with
            ' Right alone gives "画面上端で右クリック".
            Select Case hotScreenLine
                Case ScreenLine.Top
                    screenLineText = "画面上端で"
                Case ScreenLine.Bottom
                    screenLineText = "画面下端で"
                Case ScreenLine.Left
                    screenLineText = "画面左端で"
                Case ScreenLine.Right
                    screenLineText = "画面右端で"
            End Select

            Dim mouseButtonsText As String = String.Empty
            Select Case hotScreenLineMouseButton
                Case MouseButtons.Left
                    mouseButtonsText = "左クリック"
                Case MouseButtons.Middle
                    mouseButtonsText = "中クリック"
                Case MouseButtons.Right
                    mouseButtonsText = "右クリック"
            End Select

            Select Case hotScreenLineMouseWheel
                Case MouseWheelDirection.Top
                    mouseButtonsText = "ホイールを奥へ回転"
                Case MouseWheelDirection.Bottom
                    mouseButtonsText = "ホイールを手前へ回転"
                Case MouseWheelDirection.Left
                    mouseButtonsText = "ホイールを左へ傾ける"
                Case MouseWheelDirection.Right
                    mouseButtonsText = "ホイールを右へ傾ける"
            End Select

            Return screenLineText & mouseButtonsText

        ElseIf hotJoyNum <> 0 Then
            ' ジョイスティックボタン 番号
            Dim vs As String = If(hotJoyState = 1, "離す", "押す")

            Return String.Format("ジョイスティック ボタン {0} を{1}", hotJoyNum.ToString, vs)

        ElseIf hotJoyPos <> 0 Then
            ' ジョイスティック軸

            Dim sPos As String = String.Empty
            ' Positions 1 to 12 come in pairs: the pair selects the axis below, and odd or even
            ' selects the direction. For example, 7 with state 1 gives "ジョイスティック R 軸を奥から戻す". A
            ' value outside 1 to 12 leaves both parts empty.
            Select Case hotJoyPos
                Case 1
                    sPos = If(hotJoyState = 1, "左から戻す", "左に倒す")
                Case 2
                    sPos = If(hotJoyState = 1, "右から戻す", "右に倒す")
                Case 3
                    sPos = If(hotJoyState = 1, "奥から戻す", "奥に倒す")
                Case 4
                    sPos = If(hotJoyState = 1, "手前から戻す", "手前に倒す")

                Case 5
                    sPos = If(hotJoyState = 1, "左から戻す", "左に倒す")
                Case 6
                    sPos = If(hotJoyState = 1, "右から戻す", "右に倒す")
                Case 7
                    sPos = If(hotJoyState = 1, "奥から戻す", "奥に倒す")
                Case 8
                    sPos = If(hotJoyState = 1, "手前から戻す", "手前に倒す")

                Case 9
                    sPos = If(hotJoyState = 1, "左から戻す", "左に倒す")
                Case 10
                    sPos = If(hotJoyState = 1, "右から戻す", "右に倒す")
                Case 11
                    sPos = If(hotJoyState = 1, "奥から戻す", "奥に倒す")
                Case 12
                    sPos = If(hotJoyState = 1, "手前から戻す", "手前に倒す")
            End Select

            Dim sAxis As String = String.Empty
            Select Case hotJoyPos
                Case 1, 2
                    ' 軸 X ' 1:左 2:右
                    sAxis = "X"
                Case 3, 4
                    ' 軸 Y ' 3:奥 4:手前
                    sAxis = "Y"
                Case 5, 6
                    ' 軸 Z ' 5:左 6:右
                    sAxis = "Z"
                Case 7, 8
                    ' 軸 R ' 7:奥 8:手前
                    sAxis = "R"
                Case 9, 10
                    ' 軸 U ' 9:左 10:右
                    sAxis = "U"
                Case 11, 12
                    ' 軸 V ' 11:奥 12:手前
                    sAxis = "V"
            End Select

            Return String.Format("ジョイスティック {0} 軸を{1}", sAxis, sPos)
        End If

        ' Reached when every field is empty, and also when the button or corner value matches none
        ' of its cases.
        Return String.Empty
    End Function

#End Region

End Class
