' Handles hover feedback for the normal-size button and paints into a layered bitmap that the
' caller supplies. On each mouse move it first checks whether to enter hover and then whether to
' leave it. lastHover, set by the Draw methods, makes each entry and exit paint once rather than
' on every move. The Boolean result reports whether the bitmap was repainted.
Imports System.Drawing.Drawing2D

Public Class OneTouchNomalSizeButton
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
                ' Which non-hover look is restored depends on whether Owner is Form.ActiveForm, so
                ' Owner has to be set to the window that hosts the button.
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
        ' While the pointer is inside the button, IsDraw never reports a change; outside it,
        ' IsDraw reports one only if hover was the last thing painted.
        If KeyHelper.ContainsNomalSizeButton(mousePosition) Then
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

        Return KeyHelper.ContainsNomalSizeButton(mousePosition)
    End Function

    Public Sub Draw(ByVal g As Graphics)
        KeyHelper.DrawNomalSizeButton(g)
        lastHover = False
    End Sub

    Public Sub DrawHover(ByVal g As Graphics)
        KeyHelper.DrawNomalSizeButtonHover(g)
        lastHover = True
    End Sub

    Public Sub DrawDeactive(ByVal g As Graphics)
        KeyHelper.DrawNomalSizeButtonDeactive(g)
        lastHover = False
    End Sub
End Class
