' Tracks the close button's hover state and draws it onto a layered bitmap as the mouse moves.
' MouseMove asks IsDrawHover first and then IsDraw, and repaints only when the state changes.
' lastHover, which the three Draw methods update, stops it from redrawing on every move. A True
' result tells the caller that the bitmap changed and must be shown again.
Imports System.Drawing.Drawing2D

Public Class OneTouchCloseButton
    ''' <summary>
    ''' True when the hover look was the last thing painted; it is the only state that the checks
    ''' and the draw calls share.
    ''' </summary>
    Private lastHover As Boolean = False

    Public Property Owner() As System.Windows.Forms.Control

    ''' <summary>
    ''' マウスボタンを移動した処理
    ''' </summary>
    ''' <param name="p"></param>
    ''' <param name="layeredBitmap"></param>
    ''' <returns>描画をする必要なときは True。default は False。</returns>
    Public Function MouseMove(ByVal p As Point, ByVal layeredBitmap As Bitmap) As Boolean

        If IsDrawHover(p) Then 'ホバーする必要があるとき

            Using g As Graphics = Graphics.FromImage(layeredBitmap)
                DrawHover(g)
            End Using
            Return True

        ElseIf IsDraw(p) Then 'ホバーではない状態へ戻す必要があるとき

            Using g As Graphics = Graphics.FromImage(layeredBitmap)
                ' Leaving the button restores the normal look only while Owner is the active form;
                ' otherwise the deactivated look is drawn.
                If Form.ActiveForm Is Owner Then
                    Draw(g)
                Else
                    DrawDeactive(g)
                End If
            End Using
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' 下地と閉じるボタンをホバーの状態にする必要がある場合、非ホバーの状態にする場合の判定
    ''' </summary>
    ''' <param name="mousePosition"></param>
    Public Function IsDraw(ByVal mousePosition As Point) As Boolean
        If KeyHelper.ContainsCloseButton(mousePosition) Then
            'ホバーする必用性がある
            Return False
        End If
        Return lastHover
    End Function

    ''' <summary>下地と閉じるボタンをホバーの状態にする場合の判定</summary>
    ''' <param name="mousePosition"></param>
    ''' <returns>描画の必要性があるときは true を返す。</returns>
    Public Function IsDrawHover(ByVal mousePosition As Point) As Boolean
        If lastHover Then
            'ホバーの描画の必要性がない
            Return False
        End If

        Return KeyHelper.ContainsCloseButton(mousePosition)
    End Function

    Public Sub Draw(ByVal g As Graphics)
        KeyHelper.DrawCloseButton(g)
        lastHover = False
    End Sub

    Public Sub DrawHover(ByVal g As Graphics)
        KeyHelper.DrawCloseButtonHover(g)
        lastHover = True
    End Sub

    Public Sub DrawDeactive(ByVal g As Graphics)
        KeyHelper.DrawCloseButtonDeactive(g)
        lastHover = False
    End Sub
End Class
