' Implements a bar window docked to a screen edge that hosts plugin gadgets in a row, stores its
' layout in a shared settings object, and draws itself into an off-screen ARGB bitmap that
' ShowLayeredWindow pushes to the window. Each gadget lives in a GadgetPanel child control.
' AddGadgetNotRender brings each new panel to the front, so the form's Controls collection holds
' the gadgets in reverse of the order in Setting.GadgetSettings; adding, removing and reordering
' keep both lists in step and save the settings. Mouse events find the gadget under the pointer
' and redraw only a thin strip beside it, which holds the close, setting and move buttons drawn by
' the nested button classes. Most changes end the same way: recompute margins and lengths, rebuild
' LayeredBitmap with CreateLayeredBitmap, then call ShowLayeredWindow. While initializing is set
' during Load, the plugin-facing IOneTouchBar calls return early.
Imports Ralletor.Windows.Forms
Imports Ralletor.IO
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Utility
Imports System.Drawing.Imaging
Imports Ralletor.OneTouchKeyboard.Plugin
Partial Public Class OneTouchBar
    Inherits AppBarForm
    Implements IOneTouchBar

#Region " 定数 "
    ''' <summary>
    ''' Padding in pixels on the bar's inner side, the edge facing away from the screen edge, where
    ''' DrawBackColor draws the 2-pixel border stripe and where the ScreenDock setter places the
    ''' resize border.
    ''' </summary>
    Private Const PaddingBorder As Integer = 8
    ''' <summary>
    ''' Thickness of the strip on the screen-edge side that GadgetControlPanel.GetBounds uses for
    ''' the close and setting buttons; GadgetFromPoint widens each panel's hit area by the same
    ''' amount.
    ''' </summary>
    Private Const PaddingControlPanel As Integer = 12
    ''' <summary>
    ''' Padding before the first gadget along the bar's length: on the left for horizontal bars and
    ''' at the top for vertical ones.
    ''' </summary>
    Private Const PaddingTitle As Integer = 20
    ''' <summary>
    ''' Padding after the last gadget along the bar's length.
    ''' </summary>
    Private Const PaddingMargin As Integer = 4

    ''' <summary>
    ''' Minimum thickness of a vertical bar, applied through MinimumSize by the ScreenDock setter;
    ''' MinHeight plays the same role for horizontal bars.
    ''' </summary>
    Private Const MinWidth As Integer = 44
    Private Const MinHeight As Integer = 44
    ''' <summary>
    ''' Lower bound for a gadget's own length along the bar, applied by ActualWidth and ActualHeight
    ''' before margins are added.
    ''' </summary>
    Private Const GadgetMinSize As Integer = 32
    Private Const MoveControlPanelWidth As Integer = 8
#End Region

    ''' <summary>
    ''' True only while OneTouchBar_Load runs; the IOneTouchBar members check it, so gadget
    ''' callbacks that arrive during construction do nothing.
    ''' </summary>
    Private initializing As Boolean

    ''' <summary>
    ''' Created in Load before anything can draw, since DrawControlPanel and the mouse handlers
    ''' dereference it.
    ''' </summary>
    Private controlPanel As GadgetControlPanel
    ''' <summary>
    ''' Created in Load before ScreenDock is first assigned, because the ScreenDock setter and
    ''' ClearSizeChanger write its border rectangles.
    ''' </summary>
    Private sizeChanger As FormSizeChanger
    ''' <summary>
    ''' Foreground window recorded by SetForeHandle when the pointer enters the bar;
    ''' ExecuteCommandGadget restores it before running a command.
    ''' </summary>
    Private foreHandle As IntPtr

    ''' <summary>
    ''' Lays out and paints the strip beside one gadget on the screen-edge side, using one shared
    ''' instance of each button class; all geometry comes from Owner.ScreenDock and the gadget's
    ''' bounds, so the panel keeps no per-gadget state.
    ''' </summary>
    Private Class GadgetControlPanel

        Public ReadOnly Property Owner As OneTouchBar

        Private closeButton As ControlPanelClose
        Private settingButton As ControlPanelSetting
        Private moveUp As MoveUpGadgetButton
        Private moveDown As MoveDownGadgetButton
        Private moveLeft As MoveLeftGadgetButton
        Private moveRight As MoveRightGadgetButton

        Public ReadOnly Property MoveUpDownVertical As Integer = 16
        Public ReadOnly Property MoveLeftRightHorizontal As Integer = 16

        Public Sub New(ByVal owner As OneTouchBar)
            Me.Owner = owner

            ' All six buttons are created once and reused for every gadget.
            closeButton = New ControlPanelClose(Me.Owner)
            settingButton = New ControlPanelSetting(Me.Owner)
            moveUp = New MoveUpGadgetButton(Me.Owner)
            moveDown = New MoveDownGadgetButton(Me.Owner)
            moveLeft = New MoveLeftGadgetButton(Me.Owner)
            moveRight = New MoveRightGadgetButton(Me.Owner)
        End Sub

        ''' <summary>
        ''' Returns the control strip beside the gadget: the gadget's extent along the bar, and the
        ''' padding thickness across it on the screen-edge side. For example, on a TopFill bar with
        ''' gadget bounds (28,12,40,30), Y becomes 0 and Height becomes Padding.Top (12), giving
        ''' (28,0,40,12). BottomFill starts at the gadget's bottom edge, and RightFill, the Case
        ''' Else, starts at its right edge.
        ''' </summary>
        Public Function GetBounds(ByVal gadget As OneTouchGadget) As Rectangle
            Dim r As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill
                    r = Owner.GetGadgetBounds(gadget)
                    r.Y = 0
                    r.Height = Owner.Padding.Top
                    Return r

                Case Windows.Forms.ScreenDockStyle.BottomFill
                    r = Owner.GetGadgetBounds(gadget)
                    r.Y = r.Bottom
                    r.Height = Owner.Padding.Bottom
                    Return r

                Case Windows.Forms.ScreenDockStyle.LeftFill
                    r = Owner.GetGadgetBounds(gadget)
                    r.X = 0
                    r.Width = Owner.Padding.Left
                    Return r

                Case Else
                    r = Owner.GetGadgetBounds(gadget)
                    r.X = r.Right
                    r.Width = Owner.Padding.Right
                    Return r

            End Select
        End Function

        ''' <summary>
        ''' Repaints the hovered gadget's strip. The strip is clipped, cleared to transparent and
        ''' refilled with background so that earlier button states vanish. The close button and,
        ''' when the gadget uses one, the setting button are then drawn with a hover state taken
        ''' from the current pointer. Move buttons follow only when the bar is resizable.
        ''' </summary>
        Public Sub DrawControlPanel(ByVal g As Graphics, ByVal gadget As OneTouchGadget)
            Dim r As Rectangle = GetBounds(gadget)

            ' Pointer position in client coordinates; each button uses it to choose its hover
            ' look.
            Dim pos As Point = Owner.PointToClient(MousePosition)
            Using cbClip As New ConstValueBlock(g, "Clip")
                g.Clip = New Region(r)
                ' Clear writes transparent pixels only inside the clip, which wipes the earlier
                ' paint of this strip in the bitmap.
                g.Clear(Color.Transparent)

                ' Background is filled over a rectangle one pixel larger than the strip, while the
                ' clip still limits the result to the strip; the rectangle is then shrunk back to
                ' the strip for the buttons.
                r.Inflate(1, 1)
                Owner.DrawBackground(g, r)
                r.Inflate(-1, -1)

                ' Close and setting buttons take the strip rectangle: their GetBounds place the
                ' close button at the strip's start and the setting button 16 pixels after it.
                closeButton.DrawButton(g, r, pos)

                ' The setting button appears only for gadgets with UseSettingControl set, which
                ' matches the test in ContainsSettingButton.
                If gadget.UseSettingControl = True Then
                    settingButton.DrawButton(g, r, pos)
                End If

            End Using

            If Owner.CanSizeChange = False Then
                Exit Sub
            End If

            ' A move button is offered only toward a side where the panel has a positive margin.
            ' MarginGadget gives the end panels a margin on one side only, so an end gadget can
            ' move only inward.
            Dim moveButtons As New List(Of ControlPanelButton)

            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill, _
                     Windows.Forms.ScreenDockStyle.BottomFill
                    Dim gp As GadgetPanel = Owner.GadgetPanels(gadget)
                    If 0 < gp.MarginLeft Then
                        moveButtons.Add(moveLeft)
                    End If

                    If 0 < gp.MarginRight Then
                        moveButtons.Add(moveRight)
                    End If

                Case Else
                    Dim gp As GadgetPanel = Owner.GadgetPanels(gadget)
                    If 0 < gp.MarginTop Then
                        moveButtons.Add(moveUp)
                    End If

                    If 0 < gp.MarginBottom Then
                        moveButtons.Add(moveDown)
                    End If

            End Select

            For Each b As ControlPanelButton In moveButtons
                Using cbClip As New ConstValueBlock(g, "Clip")
                    ' Move buttons sit in the panel margin just outside the gadget rectangle, so
                    ' their bounds come from GetGadgetBounds rather than from the strip;
                    ' DrawButton receives the same gadget rectangle and derives the button bounds
                    ' again itself.
                    Dim moveR As Rectangle = b.GetBounds(Owner.GetGadgetBounds(gadget))
                    g.Clip = New Region(moveR)
                    g.Clear(Color.Transparent)

                    moveR.Inflate(1, 1)
                    Owner.DrawBackground(g, moveR)

                    b.DrawButton(g, Owner.GetGadgetBounds(gadget), pos)
                End Using
            Next
        End Sub

        ''' <summary>
        ''' Erases the strip and move-button areas of a gadget the pointer has left. It clears and
        ''' repaints background over the same areas DrawControlPanel paints, without drawing any
        ''' buttons.
        ''' </summary>
        Public Sub DrawClearControlPanel(ByVal g As Graphics, ByVal gadget As OneTouchGadget)
            Using cbClip As New ConstValueBlock(g, "Clip")
                Dim r As Rectangle = GetBounds(gadget)
                g.Clip = New Region(r)
                g.Clear(Color.Transparent)

                r.Inflate(1, 1)
                Owner.DrawBackground(g, r)
            End Using

            ' Move-button areas are cleared only when the bar is resizable, which matches where
            ' DrawControlPanel could have drawn them.
            If Owner.CanSizeChange = False Then
                Exit Sub
            End If

            Dim moveButtons As New List(Of ControlPanelButton)

            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill, _
                     Windows.Forms.ScreenDockStyle.BottomFill
                    Dim gp As GadgetPanel = Owner.GadgetPanels(gadget)
                    If 0 < gp.MarginLeft Then
                        moveButtons.Add(moveLeft)
                    End If

                    If 0 < gp.MarginRight Then
                        moveButtons.Add(moveRight)
                    End If

                Case Else
                    Dim gp As GadgetPanel = Owner.GadgetPanels(gadget)
                    If 0 < gp.MarginTop Then
                        moveButtons.Add(moveUp)
                    End If

                    If 0 < gp.MarginBottom Then
                        moveButtons.Add(moveDown)
                    End If

            End Select

            For Each b As ControlPanelButton In moveButtons
                Using cbClip As New ConstValueBlock(g, "Clip")
                    Dim moveR As Rectangle = b.GetBounds(Owner.GetGadgetBounds(gadget))
                    g.Clip = New Region(moveR)
                    g.Clear(Color.Transparent)

                    moveR.Inflate(1, 1)
                    Owner.DrawBackground(g, moveR)

                End Using
            Next

        End Sub

        ''' <summary>
        ''' Draws a faint line in the margin after the gadget (to the right on horizontal bars,
        ''' below on vertical ones), clipped to the move-right or move-down button area; nothing is
        ''' drawn when that margin is zero.
        ''' </summary>
        Public Sub DrawSeparator(ByVal g As Graphics, ByVal gadget As OneTouchGadget)
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill, _
                     Windows.Forms.ScreenDockStyle.BottomFill
                    Dim gp As GadgetPanel = Owner.GadgetPanels(gadget)
                    If 0 < gp.MarginRight Then
                        Using cbClip As New ConstValueBlock(g, "Clip")
                            Dim r As Rectangle = moveRight.GetBounds(Owner.GetGadgetBounds(gadget))
                            g.Clip = New Region(r)
                            moveRight.DrawSeparator(g, r)
                        End Using
                    End If

                Case Else
                    Dim gp As GadgetPanel = Owner.GadgetPanels(gadget)
                    If 0 < gp.MarginBottom Then
                        Using cbClip As New ConstValueBlock(g, "Clip")
                            Dim r As Rectangle = moveDown.GetBounds(Owner.GetGadgetBounds(gadget))
                            g.Clip = New Region(r)
                            moveDown.DrawSeparator(g, r)
                        End Using
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Hit-tests a client point against the setting button. Gadgets with UseSettingControl
        ''' False have no setting button and always return False.
        ''' </summary>
        Public Function ContainsSettingButton(ByVal position As Point, _
                                              ByVal gadget As OneTouchGadget) _
                                              As Boolean
            If gadget.UseSettingControl = False Then
                Return False
            End If

            Dim r As Rectangle = Me.GetBounds(gadget)
            Return settingButton.GetBounds(r).Contains(position)
        End Function
        ''' <summary>
        ''' Hit-tests a client point against the close button, which sits at the start of the
        ''' gadget's strip.
        ''' </summary>
        Public Function ContainsCloseButton(ByVal position As Point, _
                                            ByVal gadget As OneTouchGadget) _
                                            As Boolean
            Dim r As Rectangle = Me.GetBounds(gadget)
            Return closeButton.GetBounds(r).Contains(position)
        End Function
    End Class

    ''' <summary>
    ''' Base class for the strip buttons. GetBounds maps a reference rectangle to the button's own
    ''' rectangle and returns Empty by default; the overridable draw methods do nothing unless a
    ''' subclass overrides them.
    ''' </summary>
    Private Class ControlPanelButton
        Public ReadOnly Property Owner As OneTouchBar

        ''' <summary>
        ''' Normal buttons use the dark BackColor with the light, semi-transparent BorderColor.
        ''' Hover swaps to the light fill and the dark border, and the arrow glyph always takes the
        ''' opposite fill colour.
        ''' </summary>
        Protected ReadOnly BackColor As Color = Color.FromArgb(32, 32, 32)
        Protected ReadOnly BorderColor As Color = Color.FromArgb(164, 239, 239, 239)
        Protected ReadOnly HoverBackColor As Color = Color.FromArgb(239, 239, 239)
        Protected ReadOnly HoverBorderColor As Color = Color.FromArgb(164, 32, 32, 32)

        Public Sub New(ByVal owner As OneTouchBar)
            Me.Owner = owner
        End Sub

        Public Overridable Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Return Rectangle.Empty
        End Function

        Public Overridable Sub DrawButton(ByVal g As Graphics, _
                                          ByVal rect As Rectangle, _
                                          ByVal position As Point)
        End Sub

        Public Overridable Sub DrawSeparator(ByVal g As Graphics, _
                                             ByVal rect As Rectangle)
        End Sub

        ''' <summary>
        ''' While exactly the left button is held, a button counts as hovered only if the owner form
        ''' has mouse capture; in every other case hover is plain containment of the point.
        ''' </summary>
        Protected Overridable Function IsHover(ByVal r As Rectangle, _
                                               ByVal position As Point) _
                                               As Boolean
            Select Case MouseButtons
                Case MouseButtons.Left
                    If Owner.Capture = False Then
                        Return False
                    End If
            End Select

            Return r.Contains(position)
        End Function

        ''' <summary>
        ''' Paints a small rounded shape. Two overlapping fills form the body: one inset 2 pixels on
        ''' all sides, and one inset 4 along the long axis but only 1 across it. A closed 20-point
        ''' outline with stepped 3-pixel corners follows. For example, r=(0,0,8,20) is taller than
        ''' wide, so the fills are (2,2,4,16) and (1,4,6,12).
        ''' </summary>
        Protected Sub DrawCurveButton(ByVal g As Graphics, _
                                      ByVal r As Rectangle, _
                                      ByVal backColor As Color, _
                                      ByVal borderColor As Color)
            Using sb As New SolidBrush(backColor)
                If r.Width > r.Height Then
                    g.FillRectangle(sb, New Rectangle(r.X + 2, r.Y + 2, r.Width - 4, r.Height - 4))
                    g.FillRectangle(sb, New Rectangle(r.X + 4, r.Y + 1, r.Width - 8, r.Height - 2))
                Else
                    g.FillRectangle(sb, New Rectangle(r.X + 2, r.Y + 2, r.Width - 4, r.Height - 4))
                    g.FillRectangle(sb, New Rectangle(r.X + 1, r.Y + 4, r.Width - 2, r.Height - 8))
                End If
            End Using

            Using p As New Pen(borderColor)

                ' The points start and end near the top-left corner and walk down the left edge,
                ' along the bottom, up the right edge and back across the top, so DrawLines
                ' produces a closed outline.
                g.DrawLines(p, New Point() {New Point(r.X, r.Y + 3), _
                                            New Point(r.X, r.Bottom - 4), _
                                            New Point(r.X + 1, r.Bottom - 4), _
                                            New Point(r.X + 1, r.Bottom - 2), _
                                            New Point(r.X + 3, r.Bottom - 2), _
                                            New Point(r.X + 3, r.Bottom - 1), _
                                            New Point(r.Right - 4, r.Bottom - 1), _
                                            New Point(r.Right - 4, r.Bottom - 2), _
                                            New Point(r.Right - 2, r.Bottom - 2), _
                                            New Point(r.Right - 2, r.Bottom - 4), _
                                            New Point(r.Right - 1, r.Bottom - 4), _
                                            New Point(r.Right - 1, r.Y + 3), _
                                            New Point(r.Right - 2, r.Y + 3), _
                                            New Point(r.Right - 2, r.Y + 1), _
                                            New Point(r.Right - 4, r.Y + 1), _
                                            New Point(r.Right - 4, r.Y), _
                                            New Point(r.X + 3, r.Y), _
                                            New Point(r.X + 3, r.Y + 1), _
                                            New Point(r.X + 1, r.Y + 1), _
                                            New Point(r.X + 1, r.Y + 3)})
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Close button, covering the first 16 pixels of the strip; the drawn image is 16 by 11 or 11
    ''' by 16, depending on the bar's orientation.
    ''' </summary>
    Private Class ControlPanelClose
        Inherits ControlPanelButton
        Public Const WidthOrHeight As Integer = 16
        Public Sub New(ByVal owner As OneTouchBar)
            MyBase.New(owner)
        End Sub

        ''' <summary>
        ''' Drops the one pixel of the strip that touches the gadget (at the strip's far side for
        ''' top and left bars, and by moving the start for bottom and right bars), then fixes the
        ''' length to 16. For example, the TopFill strip (28,0,40,12) gives (28,0,16,11).
        ''' </summary>
        Public Overrides Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill
                    rect.Height -= 1
                    rect.Width = WidthOrHeight

                Case Windows.Forms.ScreenDockStyle.BottomFill
                    rect.Y += 1
                    rect.Height -= 1
                    rect.Width = WidthOrHeight

                Case Windows.Forms.ScreenDockStyle.LeftFill
                    rect.Width -= 1
                    rect.Height = WidthOrHeight

                Case Else
                    rect.X += 1
                    rect.Width -= 1
                    rect.Height = WidthOrHeight

            End Select
            Return rect
        End Function

        ''' <summary>
        ''' Picks one of four resource images from the hover state and the orientation; the 11-pixel
        ''' dimension equals the 12-pixel strip minus the pixel GetBounds drops.
        ''' </summary>
        Public Overrides Sub DrawButton(ByVal g As Graphics, _
                                        ByVal rect As Rectangle, _
                                        ByVal position As Point)
            Dim r As Rectangle = GetBounds(rect)

            If IsHover(r, position) = True Then
                Select Case Owner.ScreenDock
                    Case Windows.Forms.ScreenDockStyle.TopFill, _
                         Windows.Forms.ScreenDockStyle.BottomFill
                        g.DrawImage(My.Resources.GadgetControlPanelCloseButtonVHover, _
                                    r.X, _
                                    r.Y, _
                                    WidthOrHeight, _
                                    11)
                    Case Else
                        g.DrawImage(My.Resources.GadgetControlPanelCloseButtonHHover, _
                                    r.X, _
                                    r.Y, _
                                    11, _
                                    WidthOrHeight)
                End Select
            Else
                Select Case Owner.ScreenDock
                    Case Windows.Forms.ScreenDockStyle.TopFill, _
                         Windows.Forms.ScreenDockStyle.BottomFill
                        g.DrawImage(My.Resources.GadgetControlPanelCloseButtonVNomal, _
                                    r.X, _
                                    r.Y, _
                                    WidthOrHeight, _
                                    11)
                    Case Else
                        g.DrawImage(My.Resources.GadgetControlPanelCloseButtonHNomal, _
                                    r.X, _
                                    r.Y, _
                                    11, _
                                    WidthOrHeight)
                End Select
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Setting button, laid out like the close button but shifted 16 pixels along the strip so that
    ''' it sits right after it.
    ''' </summary>
    Private Class ControlPanelSetting
        Inherits ControlPanelButton
        Public Const WidthOrHeight As Integer = 16
        Public Sub New(ByVal owner As OneTouchBar)
            MyBase.New(owner)
        End Sub

        ''' <summary>
        ''' For example, the TopFill strip (28,0,40,12) gives (44,0,16,11).
        ''' </summary>
        Public Overrides Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill
                    rect.Height -= 1
                    rect.X += WidthOrHeight
                    rect.Width = WidthOrHeight
                    Return rect

                Case Windows.Forms.ScreenDockStyle.BottomFill
                    rect.Y += 1
                    rect.Height -= 1
                    rect.X += WidthOrHeight
                    rect.Width = WidthOrHeight
                    Return rect

                Case Windows.Forms.ScreenDockStyle.LeftFill
                    rect.Width -= 1
                    rect.Y += WidthOrHeight
                    rect.Height = WidthOrHeight
                    Return rect

                Case Else
                    rect.X += 1
                    rect.Width -= 1
                    rect.Y += WidthOrHeight
                    rect.Height = WidthOrHeight
                    Return rect

            End Select
        End Function

        ''' <summary>
        ''' Drawn in the same way as the close button, but with the setting images.
        ''' </summary>
        Public Overrides Sub DrawButton(ByVal g As Graphics, _
                                        ByVal rect As Rectangle, _
                                        ByVal position As Point)
            Dim r As Rectangle = GetBounds(rect)

            If IsHover(r, position) = True Then
                Select Case Owner.ScreenDock
                    Case Windows.Forms.ScreenDockStyle.TopFill, _
                         Windows.Forms.ScreenDockStyle.BottomFill
                        g.DrawImage(My.Resources.GadgetControlPanelSettingButtonVHover, _
                                    r.X, _
                                    r.Y, _
                                    WidthOrHeight, _
                                    11)
                    Case Else
                        g.DrawImage(My.Resources.GadgetControlPanelSettingButtonHHover, _
                                    r.X, _
                                    r.Y, _
                                    11, _
                                    WidthOrHeight)
                End Select
            Else
                Select Case Owner.ScreenDock
                    Case Windows.Forms.ScreenDockStyle.TopFill, _
                         Windows.Forms.ScreenDockStyle.BottomFill
                        g.DrawImage(My.Resources.GadgetControlPanelSettingButtonVNomal, _
                                    r.X, _
                                    r.Y, _
                                    WidthOrHeight, _
                                    11)
                    Case Else
                        g.DrawImage(My.Resources.GadgetControlPanelSettingButtonHNomal, _
                                    r.X, _
                                    r.Y, _
                                    11, _
                                    WidthOrHeight)
                End Select
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Move-up arrow drawn in the 8-pixel area directly above the gadget rectangle; both branches
    ''' of GetBounds compute the same rectangle.
    ''' </summary>
    Private Class MoveUpGadgetButton
        Inherits ControlPanelButton
        Public Const WidthOrHeight As Integer = 8
        Public Sub New(ByVal owner As OneTouchBar)
            MyBase.New(owner)
        End Sub

        ''' <summary>
        ''' For example, the gadget rectangle (12,30,40,32) gives (12,22,40,8).
        ''' </summary>
        Public Overrides Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.LeftFill
                    rect.Y -= WidthOrHeight
                    rect.Height = WidthOrHeight
                    Return rect

                Case Else
                    rect.Y -= WidthOrHeight
                    rect.Height = WidthOrHeight
                    Return rect

            End Select
        End Function

        ''' <summary>
        ''' Draws the rounded body and an upward triangle centred on the button: the apex is one
        ''' pixel below the top, and the 8-pixel-wide base is two pixels above the bottom. For
        ''' example, r=(12,22,40,8) gives apex (32,23) and base points (28,28) and (36,28).
        ''' </summary>
        Public Overrides Sub DrawButton(ByVal g As Graphics, _
                                        ByVal rect As Rectangle, _
                                        ByVal position As Point)
            Dim r As Rectangle = GetBounds(rect)

            If IsHover(r, position) = True Then
                DrawCurveButton(g, r, HoverBackColor, HoverBorderColor)

                Using sb As New SolidBrush(BackColor)
                    Dim p1 As New Point(r.X + r.Width \ 2, r.Y + 1)
                    Dim p2 As New Point(r.X + r.Width \ 2 - 4, r.Bottom - 2)
                    Dim p3 As New Point(r.X + r.Width \ 2 + 4, r.Bottom - 2)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            Else
                DrawCurveButton(g, r, BackColor, BorderColor)

                Using sb As New SolidBrush(HoverBackColor)
                    Dim p1 As New Point(r.X + r.Width \ 2, r.Y + 1)
                    Dim p2 As New Point(r.X + r.Width \ 2 - 4, r.Bottom - 2)
                    Dim p3 As New Point(r.X + r.Width \ 2 + 4, r.Bottom - 2)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Move-down arrow in the 8-pixel area directly below the gadget rectangle; it also draws the
    ''' separator shown in that area on vertical bars.
    ''' </summary>
    Private Class MoveDownGadgetButton
        Inherits ControlPanelButton
        Public Const WidthOrHeight As Integer = 8
        Public Sub New(ByVal owner As OneTouchBar)
            MyBase.New(owner)
        End Sub

        ''' <summary>
        ''' For example, the gadget rectangle (12,30,40,32) gives (12,62,40,8).
        ''' </summary>
        Public Overrides Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.LeftFill
                    rect.Y = rect.Bottom
                    rect.Height = WidthOrHeight
                    Return rect

                Case Else
                    rect.Y = rect.Bottom
                    rect.Height = WidthOrHeight
                    Return rect

            End Select
        End Function

        ''' <summary>
        ''' The triangle points down: its tip is two pixels above the bottom edge and its base two
        ''' pixels below the top, centred horizontally.
        ''' </summary>
        Public Overrides Sub DrawButton(ByVal g As Graphics, _
                                        ByVal rect As Rectangle, _
                                        ByVal position As Point)
            Dim r As Rectangle = GetBounds(rect)

            If IsHover(r, position) = True Then
                DrawCurveButton(g, r, HoverBackColor, HoverBorderColor)

                Using sb As New SolidBrush(BackColor)
                    Dim p1 As New Point(r.X + r.Width \ 2, r.Bottom - 2)
                    Dim p2 As New Point(r.X + r.Width \ 2 - 3, r.Y + 2)
                    Dim p3 As New Point(r.X + r.Width \ 2 + 4, r.Y + 2)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            Else
                DrawCurveButton(g, r, BackColor, BorderColor)

                Using sb As New SolidBrush(HoverBackColor)
                    Dim p1 As New Point(r.X + r.Width \ 2, r.Bottom - 2)
                    Dim p2 As New Point(r.X + r.Width \ 2 - 3, r.Y + 2)
                    Dim p3 As New Point(r.X + r.Width \ 2 + 4, r.Y + 2)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Draws two 1-pixel horizontal lines, dark then light, at offsets 3 and 4 from the top,
        ''' each leaving 2 pixels free at both ends. A three-stop blend fades alpha from 0 at the
        ''' ends to 96 at the middle, which gives an etched line.
        ''' </summary>
        Public Overrides Sub DrawSeparator(ByVal g As Graphics, _
                                           ByVal rect As Rectangle)
            Dim start1 As New Point(rect.X + 2, rect.Y + 3)
            Dim end1 As New Point(rect.X + rect.Width - 2, rect.Y + 3)
            Using lgb As New Drawing2D.LinearGradientBrush(start1, end1, Color.Black, Color.Black)
                Dim cb As New Drawing2D.ColorBlend(3)
                cb.Positions = New Single() {0, 1 / 2, 1}
                cb.Colors = New Color() {Color.FromArgb(0, 0, 0, 0), Color.FromArgb(96, 0, 0, 0), Color.FromArgb(0, 0, 0, 0)}
                lgb.InterpolationColors = cb

                Using p As New Pen(lgb)
                    g.DrawLine(p, New Point(rect.X + 2, rect.Y + 3), _
                                  New Point(rect.X + rect.Width - 2, rect.Y + 3))
                End Using

            End Using

            Dim start2 As New Point(rect.X + 2, rect.Y + 4)
            Dim end2 As New Point(rect.X + rect.Width - 2, rect.Y + 4)
            Using lgb As New Drawing2D.LinearGradientBrush(start2, end2, Color.White, Color.White)
                Dim cb As New Drawing2D.ColorBlend(3)
                cb.Positions = New Single() {0, 1 / 2, 1}
                cb.Colors = New Color() {Color.FromArgb(0, 255, 255, 255), Color.FromArgb(96, 255, 255, 255), Color.FromArgb(0, 255, 255, 255)}
                lgb.InterpolationColors = cb

                Using p As New Pen(lgb)
                    g.DrawLine(p, New Point(rect.X + 2, rect.Y + 4), _
                                  New Point(rect.X + rect.Width - 2, rect.Y + 4))
                End Using
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Move-left arrow in the 8-pixel area to the left of the gadget. Only horizontal bars have it,
    ''' so other dock styles get Rectangle.Empty.
    ''' </summary>
    Private Class MoveLeftGadgetButton
        Inherits ControlPanelButton
        Public Const WidthOrHeight As Integer = 8

        Public Sub New(ByVal owner As OneTouchBar)
            MyBase.New(owner)
        End Sub

        ''' <summary>
        ''' For example, the gadget rectangle (28,12,40,30) gives (20,12,8,30).
        ''' </summary>
        Public Overrides Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill
                    rect.X -= WidthOrHeight
                    rect.Width = WidthOrHeight
                    Return rect

                Case Windows.Forms.ScreenDockStyle.BottomFill
                    rect.X -= WidthOrHeight
                    rect.Width = WidthOrHeight
                    Return rect

                Case Else
                    Return Rectangle.Empty
            End Select
        End Function

        ''' <summary>
        ''' The triangle points left: its tip is 2 pixels inside the left edge at mid-height, and
        ''' its 8-pixel base is 2 pixels inside the right edge.
        ''' </summary>
        Public Overrides Sub DrawButton(ByVal g As Graphics, _
                                        ByVal rect As Rectangle, _
                                        ByVal position As Point)
            Dim r As Rectangle = GetBounds(rect)

            If IsHover(r, position) = True Then
                DrawCurveButton(g, r, HoverBackColor, HoverBorderColor)

                Using sb As New SolidBrush(BackColor)
                    Dim p1 As New Point(r.X + 2, r.Y + r.Height \ 2)
                    Dim p2 As New Point(r.Right - 2, r.Y + r.Height \ 2 - 4)
                    Dim p3 As New Point(r.Right - 2, r.Y + r.Height \ 2 + 4)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            Else
                DrawCurveButton(g, r, BackColor, BorderColor)

                Using sb As New SolidBrush(HoverBackColor)
                    Dim p1 As New Point(r.X + 2, r.Y + r.Height \ 2)
                    Dim p2 As New Point(r.Right - 2, r.Y + r.Height \ 2 - 4)
                    Dim p3 As New Point(r.Right - 2, r.Y + r.Height \ 2 + 4)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Move-right arrow in the 8-pixel area to the right of the gadget on horizontal bars; it also
    ''' draws the vertical separator there. Vertical bars get Rectangle.Empty.
    ''' </summary>
    Private Class MoveRightGadgetButton
        Inherits ControlPanelButton
        Public Const WidthOrHeight As Integer = 8

        Public Sub New(ByVal owner As OneTouchBar)
            MyBase.New(owner)
        End Sub

        ''' <summary>
        ''' For example, the gadget rectangle (28,12,40,30) gives (68,12,8,30).
        ''' </summary>
        Public Overrides Function GetBounds(ByVal rect As Rectangle) As Rectangle
            Select Case Owner.ScreenDock
                Case Windows.Forms.ScreenDockStyle.TopFill
                    rect.X = rect.Right
                    rect.Width = WidthOrHeight
                    Return rect

                Case Windows.Forms.ScreenDockStyle.BottomFill
                    rect.X = rect.Right
                    rect.Width = WidthOrHeight
                    Return rect

                Case Else
                    Return Rectangle.Empty
            End Select
        End Function

        ''' <summary>
        ''' Mirror image of the left arrow: the tip is 2 pixels inside the right edge, and the base
        ''' is 2 pixels inside the left edge.
        ''' </summary>
        Public Overrides Sub DrawButton(ByVal g As Graphics, _
                                        ByVal rect As Rectangle, _
                                        ByVal position As Point)
            Dim r As Rectangle = GetBounds(rect)

            If IsHover(r, position) = True Then
                DrawCurveButton(g, r, HoverBackColor, HoverBorderColor)

                Using sb As New SolidBrush(BackColor)
                    Dim p1 As New Point(r.Right - 2, r.Y + r.Height \ 2)
                    Dim p2 As New Point(r.X + 2, r.Y + r.Height \ 2 - 4)
                    Dim p3 As New Point(r.X + 2, r.Y + r.Height \ 2 + 4)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            Else
                DrawCurveButton(g, r, BackColor, BorderColor)

                Using sb As New SolidBrush(HoverBackColor)
                    Dim p1 As New Point(r.Right - 2, r.Y + r.Height \ 2)
                    Dim p2 As New Point(r.X + 2, r.Y + r.Height \ 2 - 4)
                    Dim p3 As New Point(r.X + 2, r.Y + r.Height \ 2 + 4)
                    g.FillPolygon(sb, New Point() {p1, p2, p3}, System.Drawing.Drawing2D.FillMode.Winding)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Vertical counterpart of the move-down separator: a dark line at X+3 and a light line at
        ''' X+4, each inset 2 pixels from the top and bottom and faded to transparent at both ends.
        ''' </summary>
        Public Overrides Sub DrawSeparator(ByVal g As Graphics, _
                                           ByVal rect As Rectangle)
            Dim start1 As New Point(rect.X + 3, rect.Y + 2)
            Dim end1 As New Point(rect.X + 3, rect.Y + rect.Height - 2)
            Using lgb As New Drawing2D.LinearGradientBrush(start1, end1, Color.Black, Color.Black)
                Dim cb As New Drawing2D.ColorBlend(3)
                cb.Positions = New Single() {0, 1 / 2, 1}
                cb.Colors = New Color() {Color.FromArgb(0, 0, 0, 0), Color.FromArgb(96, 0, 0, 0), Color.FromArgb(0, 0, 0, 0)}
                lgb.InterpolationColors = cb

                Using p As New Pen(lgb)
                    g.DrawLine(p, New Point(rect.X + 3, rect.Y + 2), _
                                  New Point(rect.X + 3, rect.Y + rect.Height - 2))
                End Using

            End Using

            Dim start2 As New Point(rect.X + 4, rect.Y + 2)
            Dim end2 As New Point(rect.X + 4, rect.Y + rect.Height - 2)
            Using lgb As New Drawing2D.LinearGradientBrush(start2, end2, Color.White, Color.White)
                Dim cb As New Drawing2D.ColorBlend(3)
                cb.Positions = New Single() {0, 1 / 2, 1}
                cb.Colors = New Color() {Color.FromArgb(0, 255, 255, 255), Color.FromArgb(96, 255, 255, 255), Color.FromArgb(0, 255, 255, 255)}
                lgb.InterpolationColors = cb

                Using p As New Pen(lgb)
                    g.DrawLine(p, New Point(rect.X + 4, rect.Y + 2), _
                                  New Point(rect.X + 4, rect.Y + rect.Height - 2))
                End Using
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Creates the gadget map that Load fills. Setting must be assigned by the creator before the
    ''' form loads, because Load reads it throughout.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        GadgetPanels = New Dictionary(Of OneTouchGadget, GadgetPanel)
    End Sub

    ''' <summary>
    ''' Persistent settings for this bar; the setters and handlers here write into it and then call
    ''' App.Settings.Save.
    ''' </summary>
    Public Property Setting As OneTouchBarSetting

    ''' <summary>
    ''' Maps each hosted gadget to its panel. GetGadgetBounds, ActualWidth and other members index
    ''' it directly, so a gadget must be added through AddGadgetNotRender before any of them is
    ''' called for it.
    ''' </summary>
    Public Property GadgetPanels As Dictionary(Of OneTouchGadget, GadgetPanel)

    ''' <summary>
    ''' Off-screen image of the whole bar. Assigning a new bitmap disposes the previous one, so
    ''' nothing else should keep a reference to the old one. The value is Nothing until Load's final
    ''' render, and several setters and handlers skip drawing in that state.
    ''' </summary>
    Public Property LayeredBitmap As Bitmap
        Get
            Return _LayeredBitmap
        End Get
        Set(ByVal value As Bitmap)
            If _LayeredBitmap IsNot Nothing Then
                _LayeredBitmap.Dispose()
            End If
            _LayeredBitmap = value
        End Set
    End Property
    Private _LayeredBitmap As Bitmap

    ''' <summary>
    ''' Re-lays out the bar for a new screen edge. It resets the menu checks and resize borders, and
    ''' sets padding so the control strip faces the screen edge and the border faces inward. It then
    ''' re-docks and re-margins the panels, enables resizing on the inner edge only, and stores and
    ''' saves the value. Rendering is skipped until Load has built the first LayeredBitmap.
    ''' </summary>
    Public Overrides Property ScreenDock As ScreenDockStyle
        Get
            Return MyBase.ScreenDock
        End Get
        Set(ByVal value As ScreenDockStyle)
            ' For top-most bars, the manager's working-area timer is started before the change.
            If Me.TopMost = True Then
                App.OneTouchBarManager.StartWorkingAreaChangeTimer(Me)
            End If

            ClearScreenDockMenuItem()
            ClearSizeChanger()

            Select Case value
                Case ScreenDockStyle.TopFill
                    ' Top bar padding: 20 before the first gadget, 12 for the strip at the top, 4
                    ' after the last gadget and 8 toward the inner bottom edge.
                    Me.Padding = New Padding(PaddingTitle, PaddingControlPanel, PaddingMargin, PaddingBorder)
                    DockingGadget(value)
                    MarginGadget(value)
                    ' A minimum width of 1 leaves the length free, while the thickness is held at
                    ' 44 or more.
                    Me.MinimumSize = New Size(1, MinHeight)

                    上側に配置ToolStripMenuItem.Checked = True
                    上側に配置ToolStripMenuItem.Image = My.Resources.MenuRadioButton

                    ' Only the bottom border, the edge away from the screen, becomes a resize
                    ' border; ClearSizeChanger has already emptied all the others.
                    sizeChanger.BorderBottomRectangle = New Rectangle(0, Padding.Bottom, 0, Padding.Bottom)

                Case ScreenDockStyle.BottomFill
                    Me.Padding = New Padding(PaddingTitle, PaddingBorder, PaddingMargin, PaddingControlPanel)
                    DockingGadget(value)
                    MarginGadget(value)
                    Me.MinimumSize = New Size(1, MinHeight)

                    下側に配置ToolStripMenuItem.Checked = True
                    下側に配置ToolStripMenuItem.Image = My.Resources.MenuRadioButton

                    ' Bottom bars resize from their top edge.
                    sizeChanger.BorderTopRectangle = New Rectangle(0, 0, 0, Padding.Top)

                Case ScreenDockStyle.LeftFill
                    Me.Padding = New Padding(PaddingControlPanel, PaddingTitle, PaddingBorder, PaddingMargin)
                    DockingGadget(value)
                    MarginGadget(value)
                    Me.MinimumSize = New Size(MinWidth, 1)

                    左側に配置ToolStripMenuItem.Checked = True
                    左側に配置ToolStripMenuItem.Image = My.Resources.MenuRadioButton

                    ' Left bars resize from their right edge.
                    sizeChanger.BorderRightRectangle = New Rectangle(Me.Padding.Right, 0, Me.Padding.Right, 0)

                Case Else
                    ' Case Else covers RightFill: the strip is on the right, and the border, which
                    ' is also the resize edge, is on the left.
                    Me.Padding = New Padding(PaddingBorder, PaddingTitle, PaddingControlPanel, PaddingMargin)
                    DockingGadget(value)
                    MarginGadget(value)
                    Me.MinimumSize = New Size(MinWidth, 1)

                    右側に配置ToolStripMenuItem.Checked = True
                    右側に配置ToolStripMenuItem.Image = My.Resources.MenuRadioButton

                    sizeChanger.BorderLeftRectangle = New Rectangle(0, 0, Me.Padding.Left, 0)

            End Select

            ' The base property is set only after padding and panels are arranged for the new
            ' edge.
            MyBase.ScreenDock = value

            Me.Setting.ScreenDock = value
            App.Settings.Save()

            ' LayeredBitmap is Nothing only before Load's final render, so assignments made from
            ' Load stop here.
            If LayeredBitmap Is Nothing = True Then
                Exit Property
            End If

            LayeredBitmap = CreateLayeredBitmap()

            ShowLayeredWindow()
        End Set
    End Property

    ''' <summary>
    ''' Unchecks all four placement items and removes their radio images, so that only the newly
    ''' chosen item is marked afterwards.
    ''' </summary>
    Private Sub ClearScreenDockMenuItem()
        上側に配置ToolStripMenuItem.Checked = False
        上側に配置ToolStripMenuItem.Image = Nothing
        下側に配置ToolStripMenuItem.Checked = False
        下側に配置ToolStripMenuItem.Image = Nothing
        左側に配置ToolStripMenuItem.Checked = False
        左側に配置ToolStripMenuItem.Image = Nothing
        右側に配置ToolStripMenuItem.Checked = False
        右側に配置ToolStripMenuItem.Image = Nothing
    End Sub

    ''' <summary>
    ''' Empties all eight resize regions, so each dock style can enable its single edge without
    ''' leftovers from the previous one.
    ''' </summary>
    Private Sub ClearSizeChanger()
        sizeChanger.BorderLeftRectangle = Rectangle.Empty
        sizeChanger.BorderRightRectangle = Rectangle.Empty
        sizeChanger.BorderTopRectangle = Rectangle.Empty
        sizeChanger.BorderTopLeftRectangle = Rectangle.Empty
        sizeChanger.BorderTopRightRectangle = Rectangle.Empty
        sizeChanger.BorderBottomRectangle = Rectangle.Empty
        sizeChanger.BorderBottomLeftRectangle = Rectangle.Empty
        sizeChanger.BorderBottomRightRectangle = Rectangle.Empty
    End Sub

    ''' <summary>
    ''' Controls whether the bar can be resized and its gadgets moved; the lock menu item shows the
    ''' inverse value. Changing it saves the value and re-runs MarginGadget, because the margins,
    ''' and with them the move buttons, depend on it.
    ''' </summary>
    Public Property CanSizeChange As Boolean
        Get
            Return _CanSizeChange
        End Get
        Set(ByVal value As Boolean)
            _CanSizeChange = value
            ワンタッチバーを固定するToolStripMenuItem.Checked = Not _CanSizeChange

            Me.Setting.CanSizeChange = _CanSizeChange
            App.Settings.Save()

            MarginGadget(Me.ScreenDock)

            If LayeredBitmap IsNot Nothing = True Then
                LayeredBitmap = CreateLayeredBitmap()

                ShowLayeredWindow()
            End If
        End Set
    End Property
    Private _CanSizeChange As Boolean

    ''' <summary>
    ''' Builds the add-gadget submenu from the plugin gadgets, ordered by category and then by name,
    ''' and nests each item under a category submenu obtained from PluginHelper. Each item's Tag
    ''' holds the plugin gadget, whose type AddGadgetMenu_Click instantiates.
    ''' </summary>
    Private Sub CreateGadgetMenu()
        Dim menu As New ToolStripMenuItem

        For Each g In From item In App.PluginGadgetManager.PluginGadgets _
                      Order By item.Category, _
                               item.GadgetName
            Dim pmenu As ToolStripMenuItem
            ' If one plugin throws, only that plugin's entry is skipped and the loop continues
            ' with the rest.
            Try
                pmenu = PluginHelper.GetParentMenu(menu, g.Category)
                Dim mline As New ToolStripMenuItem(g.GadgetName, _
                                                   g.Image, _
                                                   AddressOf AddGadgetMenu_Click)
                mline.Name = g.GadgetName
                mline.Tag = g
                mline.ToolTipText = g.Description
                pmenu.DropDownItems.Add(mline)

            Catch ex As Exception

            End Try
        Next

        PluginHelper.SortToolStripMenuItem(menu)
        PluginHelper.SetMnemonicMenu(menu)

        ' The items are copied to a list first, because adding a ToolStripItem to another
        ' collection removes it from its current one, which would change menu.DropDownItems while
        ' it is being enumerated.
        Dim items = New List(Of ToolStripMenuItem)

        For Each t In menu.DropDownItems
            items.Add(DirectCast(t, ToolStripMenuItem))
        Next

        ガジェットを追加ToolStripMenuItem.DropDownItems.AddRange(items.ToArray)
    End Sub

    ''' <summary>
    ''' Returns the gadget's drawing rectangle in client coordinates: the panel origin shifted by
    ''' its left and top margins, sized by the gadget's own Width and Height. For example, panel
    ''' bounds (20,12,56,30) with MarginLeft 8 and a 40 by 30 gadget give (28,12,40,30). The
    ''' dictionary lookup throws for a gadget that has no panel.
    ''' </summary>
    Private Function GetGadgetBounds(ByVal gadget As OneTouchGadget) As Rectangle
        Dim gp As GadgetPanel = GadgetPanels(gadget)

        Dim r As Rectangle = gp.Bounds
        r.X += gp.MarginLeft
        r.Y += gp.MarginTop
        r.Width = gadget.Width
        r.Height = gadget.Height
        Return r
    End Function

    ''' <summary>
    ''' Adds a new gadget at run time. It records an enabled GadgetSetting whose fresh, empty
    ''' setting dictionary is also assigned to the gadget, saves, and creates the panel. It then
    ''' recomputes margins for all panels, because the end panels may change, and renders.
    ''' </summary>
    Public Sub AddGadget(ByVal gadget As OneTouchGadget)
        Dim gs As New GadgetSetting
        gs.ClassFullName = gadget.GetType().FullName
        gs.GadgetName = gadget.GadgetName
        gs.Gadget = gadget
        gs.Enabled = True
        gs.Setting = New Dictionary(Of String, String)
        gadget.Setting = gs.Setting
        Me.Setting.GadgetSettings.Add(gs)
        App.Settings.Save()

        AddGadgetNotRender(gadget)

        MarginGadget(Me.ScreenDock)

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Creates and wires the gadget's panel without saving or drawing; Load uses it for every
    ''' stored gadget, and AddGadget uses it for new ones.
    ''' </summary>
    Public Sub AddGadgetNotRender(ByVal gadget As OneTouchGadget)
        gadget.HostWindow = Me

        Dim panel As New GadgetPanel(gadget)
        panel.Font = New Font("MS UI Gothic", 9.5F, FontStyle.Bold, GraphicsUnit.Point, 128)
        AddHandler panel.MouseEnter, AddressOf GadgetPanel_MouseEnter
        AddHandler panel.MouseLeave, AddressOf GadgetPanel_MouseLeave
        AddHandler panel.MoveUpClick, AddressOf GadgetPanel_MoveUpClick
        AddHandler panel.MoveDownClick, AddressOf GadgetPanel_MoveDownClick
        AddHandler panel.MoveLeftClick, AddressOf GadgetPanel_MoveLeftClick
        AddHandler panel.MoveRightClick, AddressOf GadgetPanel_MoveRightClick

        GadgetPanels.Add(gadget, panel)
        Controls.Add(panel)
        ' BringToFront puts the new panel at index 0 of Controls, so Controls ends up in reverse
        ' of GadgetSettings order. The two move methods therefore shift the setting in the
        ' opposite direction from the panel.
        panel.BringToFront()

        Select Case Me.ScreenDock
            Case Windows.Forms.ScreenDockStyle.TopFill, _
                 Windows.Forms.ScreenDockStyle.BottomFill
                ' Horizontal bars stack the panels left-docked along the length; vertical bars
                ' stack them top-docked.
                panel.Dock = DockStyle.Left
            Case Else
                panel.Dock = DockStyle.Top
        End Select

        ' The panel always gets an empty menu of its own; the gadget gets one only if it has none.
        panel.ContextMenuStrip = New ContextMenuStrip()
        If gadget.ContextMenuStrip Is Nothing = True Then
            gadget.ContextMenuStrip = New ContextMenuStrip()
        End If
    End Sub

    ''' <summary>
    ''' Undoes AddGadget in order. It closes any edit form for the gadget, detaches the host,
    ''' unhooks the panel events wired in AddGadgetNotRender, and removes the panel and the setting.
    ''' It then saves, disposes both objects, re-margins the remaining panels and re-renders.
    ''' </summary>
    Public Sub RemoveGadget(ByVal gadget As OneTouchGadget)
        'GadgetEditForm があったら閉じる
        Dim editForm As GadgetEditForm = Nothing
        For Each ef As GadgetEditForm In My.Application.OpenForms.OfType(Of GadgetEditForm)()
            If ef.Setting.Gadget Is gadget Then
                editForm = ef
            End If
        Next
        If Not editForm Is Nothing Then
            editForm.Close()
        End If

        gadget.HostWindow = Nothing

        Dim panel As GadgetPanel = GadgetPanels(gadget)
        RemoveHandler panel.MouseEnter, AddressOf GadgetPanel_MouseEnter
        RemoveHandler panel.MouseLeave, AddressOf GadgetPanel_MouseLeave
        RemoveHandler panel.MoveUpClick, AddressOf GadgetPanel_MoveUpClick
        RemoveHandler panel.MoveDownClick, AddressOf GadgetPanel_MoveDownClick
        RemoveHandler panel.MoveLeftClick, AddressOf GadgetPanel_MoveLeftClick
        RemoveHandler panel.MoveRightClick, AddressOf GadgetPanel_MoveRightClick

        GadgetPanels.Remove(gadget)
        Controls.Remove(panel)
        ' The gadget is forgotten here because otherwise the next DrawControlPanel would try to
        ' clear the strip of a gadget whose panel is gone, and the dictionary lookup in
        ' GetGadgetBounds would throw.
        If prevMouseEnterGadget Is gadget Then
            prevMouseEnterGadget = Nothing
        End If

        Dim setting As GadgetSetting = ( _
            From s In Me.Setting.GadgetSettings _
            Where s.Gadget Is gadget). _
            FirstOrDefault()
        Me.Setting.GadgetSettings.Remove(setting)
        App.Settings.Save()

        ' Disposal happens after the panel has left Controls and prevMouseEnterGadget has been
        ' cleared, so the render below never touches either object.
        gadget.Dispose()
        panel.Dispose()

        MarginGadget(Me.ScreenDock)

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Opens at most one dialog per bar through this path: a settings form or gadget edit form
    ''' already owned by this bar is brought forward instead. The settings form works on the result
    ''' of Setting.Copy(), and the changes come back through UpdateOneTouchBarSetting.
    ''' </summary>
    Private Sub ShowOneTouchBarSetting()
        For Each form In Application.OpenForms.OfType(Of OneTouchBarSettingForm)()
            If form.Owner Is Me Then
                form.BringToFrontTopForm()
                Exit Sub
            End If
        Next

        '常に手前に表示設定時
        For Each form In Application.OpenForms.OfType(Of GadgetEditForm)()
            If form.Owner Is Me Then
                form.BringToFrontTopForm()
                Exit Sub
            End If
        Next

        'ワンタッチ バー設定フォーム表示
        Dim obts As New OneTouchBarSettingForm()
        obts.Setting = Me.Setting.Copy()
        obts.Setting.OneTouchBar = Me
        obts.Show(Me)
    End Sub

    ''' <summary>
    ''' Applies a settings dialog result. ScreenDock and CanSizeChange go through their setters,
    ''' which each save and may redraw; the screen index, TopMost and the design are copied
    ''' directly. Design is assigned through its backing field because the public property is
    ''' read-only. The final render makes the new design visible.
    ''' </summary>
    Public Sub UpdateOneTouchBarSetting(ByVal s As OneTouchBarSetting)
        Me.DockingScreenIndex = s.DockingScreenIndex
        Me.Setting.DockingScreenIndex = s.DockingScreenIndex

        Me.ScreenDock = s.ScreenDock

        Me.TopMost = s.TopMost
        常に手前に表示ToolStripMenuItem.Checked = Me.TopMost
        Me.Setting.TopMost = s.TopMost

        Me.CanSizeChange = s.CanSizeChange

        ' Resets any resize cursor left over from before the change.
        Cursor = Cursors.Default

        _Design = s.Design
        Me.Setting.Design = Me.Design
        App.Settings.Save()

        LayeredBitmap = CreateLayeredBitmap()
        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Opens an edit form for one gadget, unless a settings or edit form owned by this bar is
    ''' already open, in which case that form is brought forward instead. The form edits a copy of
    ''' the gadget's setting, marked enabled and pointed at the live gadget. It also gets a setting
    ''' control created by the gadget and given the copied dictionary and settingKey.
    ''' </summary>
    Private Sub ShowGadgetSetting(ByVal gadget As OneTouchGadget, _
                                  ByVal settingKey As Object)
        '既に設定されていた場合、フォアグラウンドに持ってくる
        For Each form In Application.OpenForms.OfType(Of OneTouchBarSettingForm)()
            If form.Owner Is Me Then
                form.BringToFrontTopForm()
                Exit Sub
            End If
        Next

        '常に手前に表示設定時
        For Each form In Application.OpenForms.OfType(Of GadgetEditForm)()
            If form.Owner Is Me Then
                form.BringToFrontTopForm()
                Exit Sub
            End If
        Next

        'ガジェット編集フォーム表示
        Dim gef As New GadgetEditForm()
        Dim gs As GadgetSetting = ( _
            From s In Me.Setting.GadgetSettings _
            Where s.Gadget Is gadget).FirstOrDefault()
        gef.Setting = gs.Copy()
        gef.Setting.Gadget = gadget
        gef.Setting.Enabled = True
        gef.SettingControl = gadget.CreateSettingControl()
        gef.SettingControl.Setting = gef.Setting.Setting
        gef.SettingControl.SettingKey = settingKey
        gef.OneTouchBar = Me
        gef.Show(Me)
    End Sub

    ''' <summary>
    ''' Panel width for a horizontal bar: the gadget's width at its current height, raised to at
    ''' least 32, plus the panel's left and right margins. For example, a gadget reporting 20 with
    ''' margins of 8 and 8 gives 32 + 16 = 48.
    ''' </summary>
    Private Function ActualWidth(ByVal gadget As OneTouchGadget) As Integer
        Dim width As Integer = gadget.ActualWidth(gadget.Height)
        If width < GadgetMinSize Then
            width = GadgetMinSize
        End If

        Dim gp As GadgetPanel = GadgetPanels(gadget)
        width += gp.MarginLeft + gp.MarginRight

        Return width
    End Function

    ''' <summary>
    ''' Vertical counterpart: the gadget's height at its current width, raised to at least 32, plus
    ''' the top and bottom margins.
    ''' </summary>
    Private Function ActualHeight(ByVal gadget As OneTouchGadget) As Integer
        Dim height As Integer = gadget.ActualHeight(gadget.Width)
        If height < GadgetMinSize Then
            height = GadgetMinSize
        End If

        Dim gp As GadgetPanel = GadgetPanels(gadget)
        height += gp.MarginTop + gp.MarginBottom

        Return height
    End Function

    ''' <summary>
    ''' Moves a panel one step up or left by rebuilding Controls inside SuspendLayout. The panel is
    ''' removed; each remaining panel is re-added in order, which moves it to the end; the panel is
    ''' added right after the one that took its old index. For example, A,B,C,D moving C (index 2)
    ''' gives A,B,D,C. Because Controls is in reverse of GadgetSettings order, the setting moves one
    ''' index earlier.
    ''' </summary>
    Private Sub MoveUpOrLeftGadget(ByVal panel As GadgetPanel)
        SuspendLayout()

        ' The panel's old position; after the removal, it also equals the number of panels before
        ' the gap.
        Dim index As Integer = Controls.IndexOf(panel)
        Controls.RemoveAt(index)
        Dim cs As New List(Of GadgetPanel)
        For Each c As GadgetPanel In Controls
            cs.Add(c)
        Next

        For i = 0 To cs.Count - 1
            Dim gp As GadgetPanel = cs(i)
            Controls.Add(gp)
            If index = i Then
                Controls.Add(panel)
            End If
        Next

        MarginGadget(ScreenDock)

        ResumeLayout()

        ' The setting list is reordered after the controls, and the new order is saved.
        Dim tmpIndex As Integer = IndexOfGadgetSetting(panel.Gadget)
        Dim s As GadgetSetting = Setting.GadgetSettings(tmpIndex)
        Setting.GadgetSettings.RemoveAt(tmpIndex)
        Setting.GadgetSettings.Insert(tmpIndex - 1, s)
        App.Settings.Save()

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Opposite move: while re-adding, the panel is inserted just before the panel at position
    ''' index-1 of the remaining list. For example, A,B,C,D moving C (index 2) gives A,C,B,D, and
    ''' the setting moves one index later.
    ''' </summary>
    Private Sub MoveDownOrRightGadget(ByVal panel As GadgetPanel)
        SuspendLayout()

        Dim index As Integer = Controls.IndexOf(panel)
        Controls.RemoveAt(index)
        Dim cs As New List(Of GadgetPanel)
        For Each c As GadgetPanel In Controls
            cs.Add(c)
        Next

        For i = 0 To cs.Count - 1
            If i = index - 1 Then
                Controls.Add(panel)
            End If
            Dim gp As GadgetPanel = cs(i)
            Controls.Add(gp)
        Next

        MarginGadget(ScreenDock)

        ResumeLayout()

        Dim tmpIndex As Integer = IndexOfGadgetSetting(panel.Gadget)
        Dim s As GadgetSetting = Setting.GadgetSettings(tmpIndex)
        Setting.GadgetSettings.RemoveAt(tmpIndex)
        Setting.GadgetSettings.Insert(tmpIndex + 1, s)
        App.Settings.Save()

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Returns the position of the gadget's setting, compared by reference, or -1 when there is
    ''' none.
    ''' </summary>
    Private Function IndexOfGadgetSetting(ByVal gadget As OneTouchGadget) As Integer
        For i = 0 To Setting.GadgetSettings.Count - 1
            Dim gs As GadgetSetting = Setting.GadgetSettings(i)
            If gs.Gadget Is gadget Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Renders the whole bar from scratch into a new form-sized ARGB bitmap: background first, then
    ''' each gadget clipped to its rectangle, then the control strip for the gadget under the
    ''' pointer. Callers assign the result to LayeredBitmap, which disposes the old bitmap.
    ''' </summary>
    Private Function CreateLayeredBitmap() As Bitmap
        Dim Bitmap As New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppArgb)

        Using G As Graphics = Graphics.FromImage(Bitmap)

            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

            Dim r As Rectangle = GetBackgroundBounds()
            DrawBackground(G, r)

            For Each panel As GadgetPanel In Controls
                DrawGadget(G, panel.Gadget)
            Next

            ' DrawControlPanel also updates prevMouseEnterGadget, so the strip state used by later
            ' partial updates matches this full frame.
            DrawControlPanel(G, GadgetFromPoint(Me.PointToClient(MousePosition)))

        End Using

        Return Bitmap
    End Function

    ''' <summary>
    ''' Whole client area; brush geometry and image placement use it even when only part of the
    ''' bitmap is repainted.
    ''' </summary>
    Private Function GetBackgroundBounds() As Rectangle
        Return New Rectangle(0, 0, Me.Width, Me.Height)
    End Function
    ''' <summary>
    ''' Fills rect with the gradient and the border, then overlays the background image if the
    ''' design has one. Partial repaints pass a small rect and rely on the clip already set on g.
    ''' </summary>
    Private Sub DrawBackground(ByVal g As Graphics,
                               ByVal rect As Rectangle)
        DrawBackColor(g, rect)

        If Design.BackImage Is Nothing = True Then
            Exit Sub
        End If

        DrawBackImage(g, Design.BackImageAlpha)

    End Sub

    ''' <summary>
    ''' The gradient brush spans the whole form, inflated by 2, while only rect is filled, so a
    ''' strip repainted later gets exactly the colours of the full render. For every dock style,
    ''' BackColor2 lies on the screen-edge side and BackColor1 on the inner side.
    ''' </summary>
    Private Sub DrawBackColor(ByVal g As Graphics,
                              ByVal rect As Rectangle)
        Dim bc1 As Color = Design.BackColor1
        ' A fully transparent design colour is raised to alpha 1 with the same RGB values.
        If bc1.A = 0 Then
            bc1 = Color.FromArgb(1, bc1.R, bc1.G, bc1.B)
        End If
        Dim bc2 As Color = Design.BackColor2
        If bc2.A = 0 Then
            bc2 = Color.FromArgb(1, bc2.R, bc2.G, bc2.B)
        End If
        Dim r As Rectangle = GetBackgroundBounds()
        r.Inflate(2, 2)
        Select Case ScreenDock
            Case ScreenDockStyle.TopFill
                Using lgbBack As New Drawing2D.LinearGradientBrush(r, bc2, bc1, Drawing2D.LinearGradientMode.Vertical)
                    g.FillRectangle(lgbBack, rect)
                End Using
            Case ScreenDockStyle.BottomFill
                Using lgbBack As New Drawing2D.LinearGradientBrush(r, bc1, bc2, Drawing2D.LinearGradientMode.Vertical)
                    g.FillRectangle(lgbBack, rect)
                End Using
            Case ScreenDockStyle.LeftFill
                Using lgbBack As New Drawing2D.LinearGradientBrush(r, bc2, bc1, Drawing2D.LinearGradientMode.Horizontal)
                    g.FillRectangle(lgbBack, rect)
                End Using
            Case Else
                Using lgbBack As New Drawing2D.LinearGradientBrush(r, bc1, bc2, Drawing2D.LinearGradientMode.Horizontal)
                    g.FillRectangle(lgbBack, rect)
                End Using
        End Select
        ' A 2-pixel stripe in Design.BorderColor runs along the inner edge. It spans the whole
        ' form, and the clip trims it during partial repaints.
        Select Case ScreenDock
            Case ScreenDockStyle.TopFill
                Using sb As New SolidBrush(Design.BorderColor)
                    g.FillRectangle(sb, New Rectangle(0, Me.Height - 2, Me.Width, 2))
                End Using
            Case ScreenDockStyle.BottomFill
                Using sb As New SolidBrush(Design.BorderColor)
                    g.FillRectangle(sb, New Rectangle(0, 0, Me.Width, 2))
                End Using
            Case ScreenDockStyle.LeftFill
                Using sb As New SolidBrush(Design.BorderColor)
                    g.FillRectangle(sb, New Rectangle(Me.Width - 2, 0, 2, Me.Height))
                End Using
            Case Else
                Using sb As New SolidBrush(Design.BorderColor)
                    g.FillRectangle(sb, New Rectangle(0, 0, 2, Me.Height))
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Places Design.BackImage over the client area according to the stretch and layout strings,
    ''' fading it by alpha through a colour matrix. The tiling mode draws repeated copies; every
    ''' other mode draws the image once, into layoutSize at layoutPoint.
    ''' </summary>
    Private Sub DrawBackImage(ByVal g As Graphics,
                              ByVal alpha As Single)
        Dim layoutPoint As Point = Point.Empty
        Dim layoutSize As Size = Size.Empty
        Dim imageSize As Size = Design.BackImageSize
        Dim bounds As Rectangle = GetBackgroundBounds()

        ' Stretch modes: keep the aspect ratio through KeyHelper.GetLayoutSize; fill the bar's
        ' thickness while capping the length at the image's own; fill the whole area; or keep the
        ' natural size. Any other value, including the tiling mode, leaves layoutSize empty.
        Select Case Design.BackImageStretch
            Case "縦横比を維持したまま拡大"
                Dim width As Integer = bounds.Width
                Dim height As Integer = bounds.Height
                layoutSize = KeyHelper.GetLayoutSize(imageSize, width, height)

            Case "サイズ変更に合わせて拡大"
                Select Case ScreenDock
                    Case ScreenDockStyle.TopFill,
                         ScreenDockStyle.BottomFill
                        Dim width As Integer = Math.Min(imageSize.Width,
                                                        bounds.Width)
                        Dim height As Integer = bounds.Height
                        layoutSize = New Size(width, height)

                    Case Else
                        Dim width As Integer = bounds.Width
                        Dim height As Integer = Math.Min(imageSize.Height,
                                                         bounds.Height)
                        layoutSize = New Size(width, height)

                End Select

            Case "全体に広げる"
                layoutSize = bounds.Size

            Case "そのまま"
                layoutSize = imageSize

        End Select

        ' Anchors the image at a corner. For example, a 400 by 40 area with a 100 by 40 layout
        ' anchored at the top right gives (300,0). Any other value leaves the point at (0,0).
        Select Case Design.BackImageLayout
            Case "左上"
                layoutPoint = New Point(bounds.X, bounds.Y)

            Case "右上"
                layoutPoint = New Point(bounds.X + (bounds.Width - layoutSize.Width),
                                        bounds.Y)

            Case "左下"
                layoutPoint = New Point(bounds.X,
                                        bounds.Y + (bounds.Height - layoutSize.Height))

            Case "右下"
                layoutPoint = New Point(bounds.X + (bounds.Width - layoutSize.Width),
                                        bounds.Y + (bounds.Height - layoutSize.Height))

        End Select

        ' Identity matrix except Matrix33, which multiplies each pixel's alpha: with alpha 0.5, a
        ' pixel of alpha 200 is drawn at 100.
        Dim cm As New ColorMatrix
        cm.Matrix00 = 1
        cm.Matrix11 = 1
        cm.Matrix22 = 1
        cm.Matrix33 = alpha
        cm.Matrix44 = 1
        Dim ia As New ImageAttributes
        ia.SetColorMatrix(cm)

        ' Tiling counts whole tiles and loops inclusively, so it draws one extra column and row
        ' that cover the remainder with a partial tile. For example, a width of 400 with 64-wide
        ' tiles gives 400 \ 64 = 6, so 7 columns covering 448 pixels.
        If Design.BackImageStretch = "並べて表示" Then
            Dim xCount As Integer = bounds.Width \ imageSize.Width
            Dim yCount As Integer = bounds.Height \ imageSize.Height

            For x = 0 To xCount

                For y = 0 To yCount
                    Select Case Design.BackImageLayout
                        Case "左上"
                            g.DrawImage(Design.BackImage,
                                        New Rectangle(imageSize.Width * x + bounds.X,
                                                      imageSize.Height * y + bounds.Y,
                                                      imageSize.Width,
                                                      imageSize.Height),
                                        0, 0,
                                        imageSize.Width,
                                        imageSize.Height,
                                        GraphicsUnit.Pixel,
                                        ia)
                        ' Right-anchored tiles run leftward from the right edge: column x starts
                        ' at width - 64*(x+1). With a width of 400, column 0 starts at 336 and
                        ' column 6 at -48, partly off the left edge.
                        Case "右上"
                            g.DrawImage(Design.BackImage,
                                        New Rectangle(bounds.Width - imageSize.Width * (x + 1) + bounds.X,
                                                      imageSize.Height * y + bounds.Y,
                                                      imageSize.Width,
                                                      imageSize.Height),
                                        0, 0,
                                        imageSize.Width,
                                        imageSize.Height,
                                        GraphicsUnit.Pixel,
                                        ia)
                        Case "左下"
                            g.DrawImage(Design.BackImage,
                                    New Rectangle(imageSize.Width * x + bounds.X,
                                                  bounds.Height - imageSize.Height * (y + 1) + bounds.Y,
                                                  imageSize.Width,
                                                  imageSize.Height),
                                    0, 0,
                                    imageSize.Width,
                                    imageSize.Height,
                                    GraphicsUnit.Pixel,
                                    ia)
                        Case "右下"
                            g.DrawImage(Design.BackImage,
                                        New Rectangle(bounds.Width - imageSize.Width * (x + 1) + bounds.X,
                                                      bounds.Height - imageSize.Height * (y + 1) + bounds.Y,
                                                      imageSize.Width,
                                                      imageSize.Height),
                                        0, 0,
                                        imageSize.Width,
                                        imageSize.Height,
                                        GraphicsUnit.Pixel,
                                        ia)
                    End Select

                Next
            Next

        Else

            ' A single draw scales the full source image into the layout rectangle.
            g.DrawImage(Design.BackImage,
                        New Rectangle(layoutPoint.X,
                                      layoutPoint.Y,
                                      layoutSize.Width,
                                      layoutSize.Height),
                        0, 0,
                        imageSize.Width,
                        imageSize.Height,
                        GraphicsUnit.Pixel,
                        ia)
        End If
        ia.Dispose()

    End Sub

    ''' <summary>
    ''' Clips to the gadget's rectangle before the gadget draws. Exceptions from the gadget are
    ''' swallowed, so one failing gadget does not abort the frame. The clip stays set afterwards,
    ''' and later drawing steps assign their own.
    ''' </summary>
    Private Sub DrawGadget(ByVal g As Graphics,
                           ByVal gadget As OneTouchGadget)
        Try
            Dim r As Rectangle = GetGadgetBounds(gadget)
            g.Clip = New Region(r)
            gadget.DrawGadget(g, r)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Partial repaint of one gadget into an existing bitmap; clearing and background come first
    ''' because the previous frame's pixels for that rectangle are still present.
    ''' </summary>
    Private Sub DrawGadgetWithBackground(ByVal g As Graphics,
                                         ByVal gadget As OneTouchGadget)
        Try
            Dim r As Rectangle = GetGadgetBounds(gadget)
            g.Clip = New Region(r)
            g.Clear(Color.Transparent)

            DrawBackground(g, r)

            gadget.DrawGadget(g, r)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The gadget whose strip was last painted into LayeredBitmap, or Nothing; DrawControlPanel
    ''' compares against it to know which strip to erase.
    ''' </summary>
    Private prevMouseEnterGadget As OneTouchGadget

    ''' <summary>
    ''' Brings the strip state in the bitmap from prevMouseEnterGadget to gadget. With both Nothing,
    ''' nothing happens. Leaving every gadget erases the old strip, and entering one draws its
    ''' strip. Moving from A to B erases A's strip and draws B's, while staying on A redraws A's
    ''' strip so its hover state is current.
    ''' </summary>
    Private Sub DrawControlPanel(ByVal g As Graphics,
                                 ByVal gadget As OneTouchGadget)
        If gadget Is Nothing = True AndAlso prevMouseEnterGadget Is Nothing = True Then
            Return
        ElseIf gadget Is Nothing = True AndAlso prevMouseEnterGadget Is Nothing = False Then
            controlPanel.DrawClearControlPanel(g, prevMouseEnterGadget)
        ElseIf gadget Is Nothing = False AndAlso prevMouseEnterGadget Is Nothing = True Then
            controlPanel.DrawControlPanel(g, gadget)
        ElseIf gadget Is Nothing = False AndAlso prevMouseEnterGadget Is Nothing = False Then
            If gadget Is prevMouseEnterGadget = True Then
                controlPanel.DrawControlPanel(g, gadget)
            Else
                controlPanel.DrawClearControlPanel(g, prevMouseEnterGadget)
                controlPanel.DrawControlPanel(g, gadget)
            End If
        End If

        prevMouseEnterGadget = gadget
    End Sub

    ''' <summary>
    ''' Incremental update used on mouse movement: it draws straight into the current LayeredBitmap
    ''' instead of rebuilding it, then pushes it to the window.
    ''' </summary>
    Private Sub UpdageGadgetControlPanel(ByVal gadget As OneTouchGadget)
        If IsControlPanelUpdate(gadget) = False Then
            Exit Sub
        End If

        Using G As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            DrawControlPanel(G, gadget)
        End Using

        ShowLayeredWindow()

    End Sub
    ''' <summary>
    ''' Returns False only when neither the new nor the previous gadget exists; every other
    ''' combination, including the same gadget twice, asks for a redraw.
    ''' </summary>
    Private Function IsControlPanelUpdate(ByVal gadget As OneTouchGadget) As Boolean
        Dim isUpdate As Boolean = False

        If gadget Is Nothing = True AndAlso prevMouseEnterGadget Is Nothing = True Then
            isUpdate = False
        ElseIf gadget Is Nothing = True AndAlso prevMouseEnterGadget Is Nothing = False Then
            isUpdate = True
        ElseIf gadget Is Nothing = False AndAlso prevMouseEnterGadget Is Nothing = True Then
            isUpdate = True
        ElseIf gadget Is Nothing = False AndAlso prevMouseEnterGadget Is Nothing = False Then
            If gadget Is prevMouseEnterGadget = True Then
                isUpdate = True
            Else
                isUpdate = True
            End If
        End If

        Return isUpdate

    End Function


    ''' <summary>
    ''' Finds the gadget whose panel, widened by the 12-pixel strip on the screen-edge side,
    ''' contains the client point. For example, a TopFill panel at (20,12,56,30) is tested as
    ''' (20,0,56,42), so a point at (30,5) in the strip selects that gadget. Returns Nothing between
    ''' or outside the panels; the first match in Controls order wins.
    ''' </summary>
    Private Function GadgetFromPoint(ByVal pt As Point) As OneTouchGadget

        For Each p As GadgetPanel In Controls
            Dim r As Rectangle = p.Bounds
            Select Case ScreenDock
                Case ScreenDockStyle.TopFill
                    r.Y -= PaddingControlPanel
                    r.Height += PaddingControlPanel
                Case ScreenDockStyle.BottomFill
                    r.Height += PaddingControlPanel
                Case ScreenDockStyle.LeftFill
                    r.X -= PaddingControlPanel
                    r.Width += PaddingControlPanel
                Case Else
                    r.Width += PaddingControlPanel
            End Select

            If r.Contains(pt) = True Then
                Return p.Gadget
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Recomputes only each panel's length along the bar; its thickness follows from docking.
    ''' </summary>
    Private Sub SetAllGadgetSize()
        Select Case ScreenDock
            Case Windows.Forms.ScreenDockStyle.TopFill,
                 Windows.Forms.ScreenDockStyle.BottomFill
                For Each p As GadgetPanel In Controls
                    p.Width = ActualWidth(p.Gadget)
                Next

            Case Else
                For Each p As GadgetPanel In Controls
                    p.Height = ActualHeight(p.Gadget)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Switches every panel's dock style for the new orientation and recomputes its length, because
    ''' the old length was measured along the other axis.
    ''' </summary>
    Private Sub DockingGadget(ByVal dock As ScreenDockStyle)
        Select Case dock
            Case ScreenDockStyle.TopFill,
                 ScreenDockStyle.BottomFill
                For Each p As GadgetPanel In Controls
                    p.Dock = DockStyle.Left
                    p.Width = ActualWidth(p.Gadget)
                Next
            Case Else
                For Each p As GadgetPanel In Controls
                    p.Dock = DockStyle.Top
                    p.Height = ActualHeight(p.Gadget)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Assigns margins by position in Controls. On a resizable bar, a lone panel gets none, index 0
    ''' only the left or top margin, the last index only the right or bottom margin, and middle
    ''' panels both; these margins hold the move buttons. On a locked bar, every panel gets the same
    ''' no-size-change margins. Each panel's length is recomputed afterwards because ActualWidth and
    ''' ActualHeight include the margins.
    ''' </summary>
    Private Sub MarginGadget(ByVal dock As ScreenDockStyle)
        If CanSizeChange = True Then
            Select Case dock
                Case ScreenDockStyle.TopFill,
                     ScreenDockStyle.BottomFill
                    For i = 0 To Controls.Count - 1
                        ' Every child control is cast to GadgetPanel, so the form's Controls must
                        ' contain only gadget panels.
                        Dim currentPanel As GadgetPanel = DirectCast(Me.Controls.Item(i), GadgetPanel)
                        ' For example, with three panels on a top bar, index 0 gets SetLeftMargin,
                        ' index 1 SetLeftRightMargin and index 2 SetRightMargin.
                        If (i = 0) And (i = Me.Controls.Count - 1) Then
                            currentPanel.SetNoneMargin()
                        ElseIf i = 0 Then
                            currentPanel.SetLeftMargin()
                        ElseIf i = Me.Controls.Count - 1 Then
                            currentPanel.SetRightMargin()
                        Else
                            currentPanel.SetLeftRightMargin()
                        End If
                        currentPanel.Width = ActualWidth(currentPanel.Gadget)
                    Next
                Case Else
                    For i = 0 To Controls.Count - 1
                        Dim currentPanel As GadgetPanel = DirectCast(Me.Controls.Item(i), GadgetPanel)
                        If (i = 0) And (i = Me.Controls.Count - 1) Then
                            currentPanel.SetNoneMargin()
                        ElseIf i = 0 Then
                            currentPanel.SetUpMargin()
                        ElseIf i = Me.Controls.Count - 1 Then
                            currentPanel.SetDownMargin()
                        Else
                            currentPanel.SetUpDownMargin()
                        End If
                        currentPanel.Height = ActualHeight(currentPanel.Gadget)
                    Next
            End Select
        Else
            Select Case dock
                Case ScreenDockStyle.TopFill,
                     ScreenDockStyle.BottomFill
                    For Each p As GadgetPanel In Controls
                        p.SetNoSizeChangeTopBottomMargin()
                        p.Width = ActualWidth(p.Gadget)
                    Next

                Case Else
                    For Each p As GadgetPanel In Controls
                        p.SetNoSizeChangeLeftRightMargin()
                        p.Height = ActualHeight(p.Gadget)
                    Next
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Records the current foreground window in foreHandle.
    ''' </summary>
    Private Sub SetForeHandle()
        foreHandle = NativeMethodManaged.GetForegroundWindow()
    End Sub

    ''' <summary>
    ''' Pushes LayeredBitmap to the window; every render path ends here.
    ''' </summary>
    Private Overloads Sub ShowLayeredWindow()
        NativeMethodManaged.SetLayeredWindow(LayeredBitmap, Me)
    End Sub

#Region " Windows.Forms.Form Overrides "
    ''' <summary>
    ''' Starts from the base class parameters, so AppBarForm's styles are kept, then ORs in two
    ''' extended-style flags and clears three window-style flags with AND masks.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams

            cp.ExStyle = cp.ExStyle Or 524288

            cp.ExStyle = cp.ExStyle Or 128

            cp.Style = cp.Style And &HFF7FFFFF

            cp.Style = cp.Style And &HFFBFFFFF

            cp.Style = cp.Style And &HFFFBFFFF

            Return cp
        End Get
    End Property

#End Region

#Region " Windows.Forms.AppBarForm Overrides "
    ''' <summary>
    ''' Returns True, so the bar is shown without being activated.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Sets up the bar from Setting in a fixed order. The menu and controlPanel come first, then
    ''' the size and sizeChanger, which the ScreenDock setter needs. Placement, lock state, the
    ''' top-most flag and the design follow, and the gadgets come last. LayeredBitmap is still
    ''' Nothing throughout, so the setters skip drawing; one full render runs at the end.
    ''' </summary>
    Private Sub OneTouchBar_Load(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles MyBase.Load
        ' Set first, so that gadget callbacks during the rest of Load are ignored.
        initializing = True

        '処理に時間がかかる場合、動的にメニューを作成する
        CreateGadgetMenu()
        controlPanel = New GadgetControlPanel(Me)
        SuspendLayout()

        mnuSeparator1.Enabled = False
        mnuSeparator2.Enabled = False
        mnuSeparator3.Enabled = False
        mnuSeparator4.Enabled = False

        'サイズ
        If Setting.Width > 0 AndAlso Setting.Height > 0 Then
            ' The stored size is used only when both dimensions are positive; otherwise the
            ' designer size stays.
            Size = New Size(Setting.Width, Setting.Height)
        End If
        sizeChanger = New FormSizeChanger(Me)

        '画面
        Me.DockingScreenIndex = Setting.DockingScreenIndex

        'ドッキング位置
        Me.ScreenDock = Setting.ScreenDock

        'サイズ設定可否
        Me.CanSizeChange = Setting.CanSizeChange

        '常に手前
        TopMost = Setting.TopMost
        常に手前に表示ToolStripMenuItem.Checked = TopMost

        _Design = Setting.Design

        'ガジェット追加
        For Each gs As GadgetSetting In Setting.GadgetSettings
            ' A disabled gadget is replaced by an UnloadGadget carrying its name, so the stored
            ' entry keeps its place and gets a panel like any other.
            If gs.Enabled = False Then
                Dim ug As New UnloadGadget
                ug.UnloadGadgetName = gs.GadgetName
                gs.Gadget = ug
            End If

            AddGadgetNotRender(gs.Gadget)
        Next

        ResumeLayout()

        ' Margins and lengths are recomputed after ResumeLayout, once all panels exist and the end
        ' panels are known.
        MarginGadget(Me.ScreenDock)
        SetAllGadgetSize()
        ' First LayeredBitmap assignment; from here on, setters and handlers render.
        LayeredBitmap = CreateLayeredBitmap()
        ShowLayeredWindow()

        initializing = False
    End Sub

    ''' <summary>
    ''' Lets every gadget release its resources; an exception from one gadget's Close does not stop
    ''' the others.
    ''' </summary>
    Private Sub OneTouchBar_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '削除する前に各ガジェットを開放する
        For Each p As GadgetPanel In Controls
            Try
                p.Gadget.Close()
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Each deactivation rebuilds the whole bitmap, which also refreshes the strip from the current
    ''' pointer position.
    ''' </summary>
    Private Sub OneTouchBar_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        LayeredBitmap = CreateLayeredBitmap()
        ShowLayeredWindow()
    End Sub

    Private Sub OneTouchBar_MouseEnter(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles Me.MouseEnter
        ' The foreground window is recorded on entry, before the full re-render.
        SetForeHandle()
        LayeredBitmap = CreateLayeredBitmap()
        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Full re-render; with the pointer outside the form, GadgetFromPoint finds no gadget, so no
    ''' strip is drawn and prevMouseEnterGadget returns to Nothing.
    ''' </summary>
    Private Sub OneTouchBar_MouseLeave(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles Me.MouseLeave

        LayeredBitmap = CreateLayeredBitmap()
        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' A drag-resize starts only when resizing is allowed and MouseMove has set a border cursor;
    ''' the default cursor means the pointer is not on a resize border.
    ''' </summary>
    Private Sub OneTouchBar_MouseDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) _
                                      Handles Me.MouseDown
        If CanSizeChange = False OrElse Cursor = Cursors.Default Then
            Exit Sub
        End If

        sizeChanger.SizeChange(e.Location)

    End Sub

    ''' <summary>
    ''' Does nothing while the left button is held or sizeChanger holds capture, so an ongoing
    ''' drag-resize is left alone. Otherwise it updates the resize cursor and the hovered gadget's
    ''' strip.
    ''' </summary>
    Private Sub OneTouchBar_MouseMove(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) _
                                      Handles Me.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If

        If sizeChanger.Capture = True Then
            Exit Sub
        End If
        If CanSizeChange = True Then
            Cursor = sizeChanger.GetBorderCursor(e.Location)
        End If

        Dim gadget As OneTouchGadget = GadgetFromPoint(e.Location)
        UpdageGadgetControlPanel(gadget)
    End Sub

    ''' <summary>
    ''' Acts on a left-button release in a gadget's strip when no resize is in progress: the close
    ''' button removes the gadget, and the setting button opens its edit form with no setting key.
    ''' </summary>
    Private Sub OneTouchBar_MouseUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                    Handles Me.MouseUp

        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        If sizeChanger.Capture = True Then
            Exit Sub
        End If

        '右上の x クリック
        Dim gadget As OneTouchGadget = GadgetFromPoint(e.Location)
        If gadget Is Nothing = True Then
            Exit Sub
        End If

        'ガジェットの表示領域だった時
        If controlPanel.GetBounds(gadget).Contains(e.Location) = False Then
            ' Releases inside the widened hit area but outside the strip end here.
            Exit Sub
        End If

        If controlPanel.ContainsCloseButton(e.Location, gadget) Then
            RemoveGadget(gadget)
        ElseIf controlPanel.ContainsSettingButton(e.Location, gadget) Then
            ShowGadgetSetting(gadget, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Saves the dimension across the bar from the current size and the dimension along the bar
    ''' from OriginalSize; nothing is saved before the first render.
    ''' </summary>
    Private Sub OneTouchBar_ResizeEnd(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles Me.ResizeEnd
        If LayeredBitmap Is Nothing = True Then
            Exit Sub
        End If

        Select Case ScreenDock
            Case Windows.Forms.ScreenDockStyle.TopFill, _
                 Windows.Forms.ScreenDockStyle.BottomFill
                Setting.Height = Height
                Setting.Width = OriginalSize.Width
            Case Else
                Setting.Width = Width
                Setting.Height = OriginalSize.Height
        End Select
        App.Settings.Save()

    End Sub

    ''' <summary>
    ''' Top-most bars start the manager's working-area timer after docking.
    ''' </summary>
    Private Sub OneTouchBar_ScreenDocked(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles MyBase.ScreenDocked

        If Me.TopMost = True Then
            App.OneTouchBarManager.StartWorkingAreaChangeTimer(Me)
        End If
    End Sub

    ''' <summary>
    ''' After the first render, every size change recomputes the panel lengths and re-renders.
    ''' </summary>
    Private Sub OneTouchBar_SizeChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles MyBase.SizeChanged
        If LayeredBitmap Is Nothing = True Then
            Exit Sub
        End If

        SetAllGadgetSize()
        LayeredBitmap = CreateLayeredBitmap()
        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Entering a panel resets the resize cursor, records the foreground window and moves the strip
    ''' to this gadget.
    ''' </summary>
    Private Sub GadgetPanel_MouseEnter(ByVal sender As Object, _
                                       ByVal e As System.EventArgs)
        Cursor = Cursors.Default

        SetForeHandle()

        Dim gadget As OneTouchGadget = DirectCast(sender, GadgetPanel).Gadget

        UpdageGadgetControlPanel(gadget)

    End Sub

    Private Sub GadgetPanel_MouseLeave(ByVal sender As Object, _
                                       ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Move requests are ignored on a locked bar. Up and left both go through MoveUpOrLeftGadget;
    ''' down and right go through MoveDownOrRightGadget.
    ''' </summary>
    Private Sub GadgetPanel_MoveUpClick(ByVal sender As Object, _
                                        ByVal e As System.EventArgs)
        If CanSizeChange = False Then
            Exit Sub
        End If

        MoveUpOrLeftGadget(DirectCast(sender, GadgetPanel))
    End Sub

    Private Sub GadgetPanel_MoveDownClick(ByVal sender As Object, _
                                          ByVal e As System.EventArgs)
        If CanSizeChange = False Then
            Exit Sub
        End If

        MoveDownOrRightGadget(DirectCast(sender, GadgetPanel))
    End Sub
    Private Sub GadgetPanel_MoveLeftClick(ByVal sender As Object, _
                                          ByVal e As System.EventArgs)
        If CanSizeChange = False Then
            Exit Sub
        End If

        MoveUpOrLeftGadget(DirectCast(sender, GadgetPanel))

    End Sub
    Private Sub GadgetPanel_MoveRightClick(ByVal sender As Object, _
                                           ByVal e As System.EventArgs)
        If CanSizeChange = False Then
            Exit Sub
        End If

        MoveDownOrRightGadget(DirectCast(sender, GadgetPanel))
    End Sub

    ''' <summary>
    ''' One-shot timer started by ExecuteCommandGadget: the first tick stops it and records the
    ''' foreground window again.
    ''' </summary>
    Private Sub timForeHandle_Tick(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles timForeHandle.Tick

        timForeHandle.Stop()
        SetForeHandle()
    End Sub

    ''' <summary>
    ''' Creates a fresh gadget of the same type as the menu item's Tag through the plugin manager,
    ''' then adds it.
    ''' </summary>
    Private Sub AddGadgetMenu_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs)
        Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        Dim gadget As OneTouchGadget = App.PluginGadgetManager.CreatePluginGadget(item.Tag.GetType())

        AddGadget(gadget)
    End Sub

    ''' <summary>
    ''' Each placement item only assigns ScreenDock; the setter does the layout, the menu marking
    ''' and the saving.
    ''' </summary>
    Private Sub 左側に配置ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles 左側に配置ToolStripMenuItem.Click
        ScreenDock = ScreenDockStyle.LeftFill
    End Sub

    Private Sub 右側に配置ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles 右側に配置ToolStripMenuItem.Click
        ScreenDock = ScreenDockStyle.RightFill
    End Sub

    Private Sub 上側に配置ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles 上側に配置ToolStripMenuItem.Click
        ScreenDock = ScreenDockStyle.TopFill
    End Sub

    Private Sub 下側に配置ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles 下側に配置ToolStripMenuItem.Click
        ScreenDock = ScreenDockStyle.BottomFill
    End Sub

    ''' <summary>
    ''' Moves this bar's setting to the end of the shared bar list and lets the manager recompute
    ''' all bar bounds; the outward item below moves it to the start instead.
    ''' </summary>
    Private Sub 内側に移動ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles 内側に移動ToolStripMenuItem.Click
        App.Settings.OneTouchBarSettings.Remove(Setting)
        App.Settings.OneTouchBarSettings.Add(Setting)

        App.OneTouchBarManager.UpdateOneTouchBarBounds()

    End Sub

    Private Sub 外側に移動ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles 外側に移動ToolStripMenuItem.Click
        App.Settings.OneTouchBarSettings.Remove(Setting)
        App.Settings.OneTouchBarSettings.Insert(0, Setting)

        App.OneTouchBarManager.UpdateOneTouchBarBounds()
    End Sub

    ''' <summary>
    ''' Starts the manager's working-area timer, then toggles top-most and saves the new value.
    ''' </summary>
    Private Sub 常に手前に表示ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles 常に手前に表示ToolStripMenuItem.Click
        App.OneTouchBarManager.StartWorkingAreaChangeTimer(Me)

        TopMost = Not TopMost
        常に手前に表示ToolStripMenuItem.Checked = TopMost

        Setting.TopMost = TopMost
        App.Settings.Save()
    End Sub

    ''' <summary>
    ''' Toggling runs the CanSizeChange setter, which saves the value and re-margins the panels.
    ''' </summary>
    Private Sub ワンタッチバーを固定するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ワンタッチバーを固定するToolStripMenuItem.Click
        CanSizeChange = Not CanSizeChange
    End Sub

    Private Sub 設定ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles 設定ToolStripMenuItem.Click
        ShowOneTouchBarSetting()
    End Sub

    ''' <summary>
    ''' Deletes the bar after confirmation. Its setting is removed and saved, and the manager drops
    ''' the bar and refreshes the layout, through the timer for top-most bars. Close then raises
    ''' FormClosed, which closes each gadget.
    ''' </summary>
    Private Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles 終了ToolStripMenuItem.Click

        If MessageBox.Show("ワンタッチ バーを削除しますか？", _
                           "ワンタッチ バーを削除する", _
                           MessageBoxButtons.OKCancel) _
                           <> System.Windows.Forms.DialogResult.OK Then

            Exit Sub
        End If

        App.Settings.OneTouchBarSettings.Remove(Setting)
        App.Settings.Save()
        App.OneTouchBarManager.RemoveOneTouchBar(Me)
        If Me.TopMost = True Then
            App.OneTouchBarManager.StartWorkingAreaChangeTimer(Me)
        Else
            App.OneTouchBarManager.UpdateOneTouchBarBounds()
        End If
        Close()
    End Sub

    ''' <summary>
    ''' The inward and outward items and their separator are shown only for bars that are not
    ''' top-most.
    ''' </summary>
    Private Sub ContextMenuStripOneTouchWindow_Opening(ByVal sender As System.Object, _
                                                       ByVal e As System.ComponentModel.CancelEventArgs) _
                                                       Handles ContextMenuStripOneTouchWindow.Opening
        ContextMenuStripOneTouchWindow.AllowScreenArea()
        内側に移動ToolStripMenuItem.Visible = Not Me.TopMost
        外側に移動ToolStripMenuItem.Visible = Not Me.TopMost
        mnuSeparator3.Visible = Not Me.TopMost
    End Sub
#Region "IOneTouchBar"
    ''' <summary>
    ''' Read-only for plugins; Load and UpdateOneTouchBarSetting set it through _Design.
    ''' </summary>
    Public ReadOnly Property Design As OneTouchBarDesign _
                           Implements IOneTouchBar.Design
        Get
            Return _Design
        End Get
    End Property
    Private _Design As OneTouchBarDesign

    ''' <summary>
    ''' Runs gadget commands for the bar: each CommandSet becomes an enabled CommandSetting in a
    ''' temporary OneTouchSetting, which a new CommandExecuter executes. Nothing runs during Load or
    ''' for an empty list.
    ''' </summary>
    Public Sub ExecuteCommandGadget(ByVal commandSets As List(Of CommandSet),
                                    ByVal position As Point,
                                    ByVal fileDropBase64 As String) _
                                    Implements IOneTouchBar.ExecuteCommandGadget
        If initializing = True Then
            Return
        End If

        If commandSets.Count = 0 Then
            Return
        End If

        Dim ce As CommandExecuter
        Dim ots As New OneTouchSetting
        ots.CommandSettings = New List(Of CommandSetting)
        For Each commandSet In commandSets
            ots.CommandSettings.Add(New CommandSetting With {.Command = commandSet.Command,
                                                             .Parameter = commandSet.Param,
                                                             .BookmarkParameter = commandSet.BookmarkParameter,
                                                             .Enabled = True})
        Next

        ' When a command acts on a window, the window recorded in foreHandle is brought to the
        ' foreground first. If none is recorded or it is the bar itself, the next top window after
        ' the bar is used, and nothing changes when that lookup returns zero.
        If PluginHelper.ContainsIsWindowExecutedCommand(ots) = True Then
            Dim nHandle As IntPtr

            If foreHandle = IntPtr.Zero OrElse
               foreHandle = Me.Handle Then
                nHandle = NativeMethodManaged.GetNextTopWindow(Me.Handle)
                If nHandle <> IntPtr.Zero Then
                    NativeMethodManaged.SetForegroundWindow(nHandle)
                End If
            Else
                NativeMethodManaged.SetForegroundWindow(foreHandle)
            End If
        End If

        ce = New CommandExecuter
        ce.Execute(ots, position, fileDropBase64)

        ' After execution, the timer re-reads the foreground window once.
        timForeHandle.Start()
    End Sub

    ''' <summary>
    ''' Called by a gadget to redraw itself. It repaints only that gadget's rectangle in the current
    ''' bitmap, refreshes the strip for the gadget under the pointer, and pushes the bitmap. It does
    ''' nothing during Load or before the first render.
    ''' </summary>
    Public Sub RenderGadget(ByVal gadget As OneTouchGadget) _
                             Implements IOneTouchBar.RenderGadget
        If initializing = True Then
            Return
        End If

        If LayeredBitmap Is Nothing Then
            Return
        End If

        If Cursor <> Cursors.Default Then
            Cursor = Cursors.Default
        End If
        Using G As Graphics = Graphics.FromImage(Me.LayeredBitmap)
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            DrawGadgetWithBackground(G, gadget)

            Dim pgadget As OneTouchGadget = GadgetFromPoint(Me.PointToClient(MousePosition))
            If IsControlPanelUpdate(pgadget) = True Then
                DrawControlPanel(G, pgadget)
            End If
        End Using
        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Called when a gadget's size changes: recomputes its panel's length along the bar and
    ''' re-renders the whole bar, since the docked panels after it shift.
    ''' </summary>
    Public Sub SizeChangeGadget(ByVal gadget As OneTouchGadget) _
                                 Implements IOneTouchBar.SizeChangeGadget
        If initializing = True Then
            Return
        End If

        Select Case Me.ScreenDock
            Case Windows.Forms.ScreenDockStyle.TopFill, _
                 Windows.Forms.ScreenDockStyle.BottomFill
                GadgetPanels(gadget).Width = ActualWidth(gadget)
            Case Else
                GadgetPanels(gadget).Height = ActualHeight(gadget)
        End Select

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Stores a new setting dictionary on both the gadget's GadgetSetting and the gadget, lets the
    ''' gadget apply it, and saves. It then resizes the gadget's panel from the gadget's current
    ''' size and re-renders.
    ''' </summary>
    Public Sub UpdateSettingGadget(ByVal gadget As OneTouchGadget, _
                                    ByVal setting As System.Collections.Generic.Dictionary(Of String, String)) _
                                    Implements IOneTouchBar.UpdateSettingGadget
        If initializing = True Then
            Return
        End If

        Dim gs As GadgetSetting = ( _
            From s In Me.Setting.GadgetSettings _
            Where s.Gadget Is gadget).FirstOrDefault()
        gs.Setting = setting
        gadget.Setting = setting

        gadget.UpdateSetting()

        App.Settings.Save()

        Select Case Me.ScreenDock
            Case Windows.Forms.ScreenDockStyle.TopFill, _
                 Windows.Forms.ScreenDockStyle.BottomFill
                GadgetPanels(gadget).Width = ActualWidth(gadget)
            Case Else
                GadgetPanels(gadget).Height = ActualHeight(gadget)
        End Select

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()

    End Sub

    ''' <summary>
    ''' Plugin entry point for ShowGadgetSetting; settingKey is passed through to the setting
    ''' control.
    ''' </summary>
    Public Sub ShowSettingGadget(ByVal gadget As OneTouchGadget, _
                                  ByVal settingKey As Object) _
                                  Implements IOneTouchBar.ShowSettingGadget

        If initializing = True Then
            Return
        End If

        ShowGadgetSetting(gadget, settingKey)
    End Sub

    ''' <summary>
    ''' Closes the gadget's edit form if one is open; if several match, the last one found is
    ''' closed.
    ''' </summary>
    Public Sub CloseSettingGadget(ByVal gadget As OneTouchGadget) _
                                   Implements IOneTouchBar.CloseSettingGadget
        If initializing = True Then
            Return
        End If

        Dim editForm As GadgetEditForm = Nothing
        For Each ef As GadgetEditForm In My.Application.OpenForms.OfType(Of GadgetEditForm)()
            If ef.Setting.Gadget Is gadget Then
                editForm = ef
            End If
        Next
        If Not editForm Is Nothing Then
            editForm.Close()
        End If
    End Sub

    Public Function GetHandle() As IntPtr _
                                 Implements IOneTouchBar.GetHandle
        Return Me.Handle
    End Function
    ''' <summary>
    ''' Asks NativeMethodManaged whether the bar's window is active.
    ''' </summary>
    Public Function IsActivated() As Boolean _
                                   Implements IOneTouchBar.IsActivated
        Return NativeMethodManaged.IsActiveWindow(Me.Handle)
    End Function
    ''' <summary>
    ''' The pointer entered a gadget's own area: resets the cursor, records the foreground window
    ''' and re-renders the whole bar.
    ''' </summary>
    Public Sub MouseEnterGadget(ByVal gadget As OneTouchGadget) _
        Implements IOneTouchBar.MouseEnterGadget

        If initializing = True Then
            Return
        End If

        Cursor = Cursors.Default

        SetForeHandle()

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub

    ''' <summary>
    ''' Full re-render when the pointer leaves a gadget, so its strip state is rebuilt from the
    ''' current pointer position.
    ''' </summary>
    Public Sub MouseLeaveGadget(ByVal gadget As OneTouchGadget) _
        Implements IOneTouchBar.MouseLeaveGadget

        If initializing = True Then
            Return
        End If

        LayeredBitmap = CreateLayeredBitmap()

        ShowLayeredWindow()
    End Sub
#End Region


End Class
