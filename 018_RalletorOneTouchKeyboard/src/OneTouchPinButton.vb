' Draws the pin button, which has a pushed and an unpushed look, each with normal and hover
' variants. Setting Push swaps pinGraphics between a PinPush and a PinNo object, and the Draw
' methods delegate to whichever one is current. Mouse moves repaint only when hover starts or
' ends, or when Push changed while the pointer stayed over the button. lastHover and lastPush
' record what was last painted.
Imports System.Drawing.Drawing2D

Public Class OneTouchPinButton
    Private lastHover As Boolean
    Private lastPush As Boolean

    ''' <summary>
    ''' This is always set through Push, so the constructor's Push = False makes it point at
    ''' pinNoItem before the first draw.
    ''' </summary>
    Private pinGraphics As PinButtonGraphicsBase
    Private pinNoItem As New PinNo()
    Private pinPushItem As New PinPush()

    ''' <summary>
    ''' PinNo has no DrawDeactive override, so deactivated drawing of the unpushed pin falls to the
    ''' base class, which paints nothing.
    ''' </summary>
    Private Class PinNo
        Inherits PinButtonGraphicsBase

        Public Overrides Sub Draw(ByVal g As Graphics)
            KeyHelper.DrawPinNoButton(g)
        End Sub
        Public Overrides Sub DrawHover(ByVal g As Graphics)
            KeyHelper.DrawPinNoButtonHover(g)
        End Sub
    End Class

    Private Class PinPush
        Inherits PinButtonGraphicsBase

        Public Overrides Sub Draw(ByVal g As Graphics)
            KeyHelper.DrawPinPushButton(g)
        End Sub
        Public Overrides Sub DrawHover(ByVal g As Graphics)
            KeyHelper.DrawPinPushButtonHover(g)
        End Sub
        Public Overrides Sub DrawDeactive(ByVal g As Graphics)
            KeyHelper.DrawPinPushButtonDeactive(g)
        End Sub
    End Class

    ''' <summary>ボタンが凹んでいるか。</summary>
    Private _Push As Boolean
    Public Property Owner() As System.Windows.Forms.Control
    ''' <summary>ボタンが凹んでいるか。</summary>
    Public Property Push As Boolean
        Get
            Return _Push
        End Get
        Set(ByVal value As Boolean)
            _Push = value

            If _Push Then
                pinGraphics = pinPushItem
            Else
                pinGraphics = pinNoItem
            End If
        End Set
    End Property

    Public Sub New()
        ' Push is assigned through the property rather than through _Push so that the setter also
        ' chooses pinGraphics.
        Me.Push = False
        lastHover = False
        lastPush = False
    End Sub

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
    ''' <returns></returns>
    Public Function IsDraw(ByVal mousePosition As Point) As Boolean
        If KeyHelper.ContainsPinButton(mousePosition) Then
            'ホバーする必用性がある
            Return False
        End If
        Return lastHover
    End Function

    ''' <summary>下地と閉じるボタンをホバーの状態にする場合の判定</summary>
    ''' <param name="mousePosition"></param>
    ''' <returns>描画の必要性があるときは true を返す。</returns>
    Public Function IsDrawHover(ByVal mousePosition As Point) As Boolean
        ' The repaint is skipped only when the button is still hovered and Push is unchanged. For
        ' example, suppose hover was painted with Push False and a click then sets Push True. The
        ' next move over the button sees lastPush False, which differs from True, and repaints
        ' hover with the pushed graphic.
        If lastHover AndAlso (lastPush = Me.Push) Then
            'ホバーの描画の必要性がない
            Return False
        End If

        Return KeyHelper.ContainsPinButton(mousePosition)
    End Function

    Public Overridable Sub Draw(ByVal g As Graphics)
        Me.pinGraphics.Draw(g)
        lastHover = False
        ' Recording Push here lets IsDrawHover notice a later toggle.
        lastPush = Me.Push
    End Sub
    Public Overridable Sub DrawHover(ByVal g As Graphics)
        Me.pinGraphics.DrawHover(g)
        lastHover = True
        lastPush = Me.Push
    End Sub

    Public Overridable Sub DrawDeactive(ByVal g As Graphics)
        Me.pinGraphics.DrawDeactive(g)
        lastHover = False
        lastPush = Me.Push
    End Sub
End Class
