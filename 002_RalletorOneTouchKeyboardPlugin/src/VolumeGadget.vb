' Draws and drives a volume slider with a mute button inside a one-touch keyboard gadget, reading
' and writing the system master volume and mute through SoundMixer. The host's call to
' ActualHeight or ActualWidth fixes the orientation and lays out the mute, track and thumb
' rectangles. UpdateGadgetBounds repeats that layout at the current size after every volume
' change, so the thumb follows the value. Mouse and menu handlers find the part under the pointer
' by comparing those rectangles by value, change the volume or mute, then call RenderGadget;
' DrawGadget paints from the cached layout, volume and mute. Mixer failures are swallowed and
' leave the cached values as they were.
Imports System.Drawing.Drawing2D
Imports Ralletor.OneTouchKeyboard.Gadgets
Imports Ralletor.Runtime.InteropServices

Partial Public Class VolumeGadget
  Inherits OneTouchGadget

  Private Shared muteImage As Bitmap = My.Resources.VolumeMuteVista
  Private Shared volumeImage As Bitmap = My.Resources.VolumeVista

  ''' <summary>
  ''' Layout rectangles in btnGadget client coordinates, rebuilt by SetHBounds or SetVBounds. Hover,
  ''' drag and tooltip state below stores copies of these rectangles, and code tests which part is
  ''' meant by value equality.
  ''' </summary>
  Private muteBounds As Rectangle
  Private thumbBounds As Rectangle
  Private trackBounds As Rectangle
  Private trackDrawBounds As Rectangle
  ''' <summary>
  ''' Set only by ActualHeight (True) or ActualWidth (False), so the last layout request decides the
  ''' orientation used by later relayouts, drawing and hit math.
  ''' </summary>
  Private horizontal As Boolean
  ''' <summary>
  ''' Cached master volume from 0 to 1, refreshed from the mixer by GetVolume and SetVolume; it
  ''' positions the thumb and sizes the filled wedge.
  ''' </summary>
  Private volume As Single
  Private mute As Boolean
  Private underColor As Color
  Private lastBackColor1 As Color
  ''' <summary>
  ''' Part under the pointer at the last paint, compared in MouseMove so a repaint happens only when
  ''' the hovered part changes.
  ''' </summary>
  Private lastOverGadget As Rectangle
  ''' <summary>
  ''' Lets MouseMove skip events whose location has not changed.
  ''' </summary>
  Private lastMousePosition As Point
  ''' <summary>
  ''' Part whose tooltip is showing, so the tip is rebuilt only when the pointer reaches a different
  ''' part.
  ''' </summary>
  Private toolTipGadget As Rectangle
  ''' <summary>
  ''' Part pressed with the left button; equal to thumbBounds while the thumb is being dragged, and
  ''' cleared on MouseUp.
  ''' </summary>
  Private mouseDownGadget As Rectangle
  ''' <summary>
  ''' Offset of the grab point from the thumb's leading edge along the track axis, subtracted in
  ''' GetVolumeFromPoint so the thumb does not jump under the pointer.
  ''' </summary>
  Private mouseDownDiff As Integer

  Public Overrides ReadOnly Property GadgetName() As String
    Get
      Return "音量"
    End Get
  End Property

  Public Overrides ReadOnly Property Description() As String
    Get
      Return "音量を調整します。" & ControlChars.CrLf & "マウス ホイールでも音量を調整できます。"
    End Get
  End Property

  Public Overrides ReadOnly Property Category() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property Image() As System.Drawing.Image
    Get
      Return My.Resources.VolumeVista
    End Get
  End Property

  ''' <summary>
  ''' Picks the horizontal layout for the given width; the height is always the 24 px mute button
  ''' height.
  ''' </summary>
  Public Overrides Function ActualHeight(ByVal gadgetWidth As Integer) As Integer
    horizontal = True
    SetHBounds(gadgetWidth)
    Return muteBounds.Height
  End Function

  ''' <summary>
  ''' Picks the vertical layout for the given height; the width is always the 24 px mute button
  ''' width.
  ''' </summary>
  Public Overrides Function ActualWidth(ByVal gadgetHeight As Integer) As Integer
    horizontal = False
    SetVBounds(gadgetHeight)
    Return muteBounds.Width
  End Function

  Public Overrides Sub Close()
    '何もしない
  End Sub

  Public Overrides ReadOnly Property UseSettingControl() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function CreateSettingControl() As GadgetSettingControl
    Return Nothing
  End Function

  Public Overrides Sub UpdateSetting()
    '何もしない
  End Sub

  Public Overrides Sub DrawGadget(ByVal g As System.Drawing.Graphics, ByVal rect As System.Drawing.Rectangle)
    ' Caches the hovered part so the highlight drawn here matches what MouseMove later compares
    ' against.
    lastOverGadget = GetOverGadget()

    ' Recomputes the outline colour only when the host background changes, then caches that
    ' background.
    If lastBackColor1 <> HostDesign.BackColor1 Then
      SetUnderColor()
    End If

    Dim x As Integer = rect.X
    Dim y As Integer = rect.Y

    ' muteBounds stays empty until a layout method has run, so nothing is drawn before then.
    If muteBounds.Width > 0 Then
      Dim muteRect As New Rectangle(x + muteBounds.X, y + muteBounds.Y, muteBounds.Width, muteBounds.Height)

      If lastOverGadget = muteBounds Then
        GadgetHelper.DrawButton(g, New Rectangle(muteRect.X, muteRect.Y, muteRect.Width, muteRect.Height), HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
      End If

      Dim mImg As Bitmap = If(mute, muteImage, volumeImage)
      ' The icon sits 4 px in from the corner of the 24 px button, leaving 16 px for the image.
      g.DrawImage(mImg, muteRect.X + 4, muteRect.Y + 4, 16, 16)
    End If

    Dim smode As SmoothingMode = g.SmoothingMode
    Try
      g.SmoothingMode = SmoothingMode.AntiAlias

      '=====================================================

      Dim trackRect As New Rectangle(x + trackDrawBounds.X, y + trackDrawBounds.Y, trackDrawBounds.Width, trackDrawBounds.Height)

      '影
      If horizontal Then
        Using bk As New SolidBrush(Color.FromArgb(255, HostDesign.KeyBackColor1))
          ' The filled wedge rises in height as it grows in length. With a track 100 wide and 14
          ' high at volume 0.5, it ends at X+50 with a height of 7; the 2 px base keeps a sliver
          ' visible at volume 0.
          g.FillPolygon(bk, New PointF() {New PointF(trackRect.X, trackRect.Bottom - 2), _
                                          New PointF(trackRect.X, trackRect.Bottom), _
                                          New PointF(trackRect.X + trackRect.Width * volume, trackRect.Bottom), _
                                          New PointF(trackRect.X + trackRect.Width * volume, trackRect.Bottom - trackRect.Height * volume)})
        End Using
        Using sh As New SolidBrush(Color.FromArgb(64, HostDesign.KeyBackColor1))
          ' The rest of the wedge, up to full height at the right end, is filled with the same
          ' colour at alpha 64.
          g.FillPolygon(sh, New PointF() {New PointF(trackRect.X + trackRect.Width * volume, trackRect.Bottom - trackRect.Height * volume), _
                                          New PointF(trackRect.X + trackRect.Width * volume, trackRect.Bottom), _
                                          New PointF(trackRect.Right, trackRect.Bottom), _
                                          New PointF(trackRect.Right, trackRect.Y)})
        End Using
        Using ud As New Pen(underColor)
          ' Outlines the whole wedge in underColor so its shape shows at any volume.
          g.DrawPolygon(ud, New Point() {New Point(trackRect.X, trackRect.Bottom - 2), _
                                         New Point(trackRect.X, trackRect.Bottom), _
                                         New Point(trackRect.Right, trackRect.Bottom), _
                                         New Point(trackRect.Right, trackRect.Y)})
        End Using
      Else
        Using bk As New SolidBrush(Color.FromArgb(255, HostDesign.KeyBackColor1))
          ' Same wedge turned upright: it grows upward from the bottom, and its width at the
          ' volume line is the track width times the volume.
          g.FillPolygon(bk, New PointF() {New PointF(trackRect.X + 2, trackRect.Bottom), _
                                          New PointF(trackRect.X, trackRect.Bottom), _
                                          New PointF(trackRect.X, trackRect.Y + trackRect.Height * (1 - volume)), _
                                          New PointF(trackRect.X + trackRect.Width * volume, trackRect.Y + trackRect.Height * (1 - volume))})
        End Using
        Using sh As New SolidBrush(Color.FromArgb(64, HostDesign.KeyBackColor1))
          g.FillPolygon(sh, New PointF() {New PointF(trackRect.X + trackRect.Width * volume, trackRect.Y + trackRect.Height * (1 - volume)), _
                                          New PointF(trackRect.X, trackRect.Y + trackRect.Height * (1 - volume)), _
                                          New PointF(trackRect.X, trackRect.Y), _
                                          New PointF(trackRect.Right, trackRect.Y)})
        End Using
        Using ud As New Pen(underColor)
          g.DrawPolygon(ud, New Point() {New Point(trackRect.X + 2, trackRect.Bottom), _
                                         New Point(trackRect.X, trackRect.Bottom), _
                                         New Point(trackRect.X, trackRect.Y), _
                                         New Point(trackRect.Right, trackRect.Y)})
        End Using
      End If

      '=====================================================

      Dim thumbRect As New Rectangle(x + thumbBounds.X, y + thumbBounds.Y, thumbBounds.Width, thumbBounds.Height)

      Dim points As Point()
      ' The thumb is a six-point outline. Horizontally, the bottom corners are cut 4 px in to form
      ' a point aimed at the track; vertically, the point faces right.
      If horizontal Then
        'コマの本体
        points = New Point() {New Point(thumbRect.X, thumbRect.Y), _
                              New Point(thumbRect.X + thumbRect.Width - 1, thumbRect.Y), _
                              New Point(thumbRect.X + thumbRect.Width - 1, thumbRect.Y + thumbRect.Height - 5), _
                              New Point(thumbRect.X + thumbRect.Width - 5, thumbRect.Y + thumbRect.Height - 1), _
                              New Point(thumbRect.X + thumbRect.Width - 6, thumbRect.Y + thumbRect.Height - 1), _
                              New Point(thumbRect.X, thumbRect.Y + thumbRect.Height - 5)}
      Else
        'コマの本体
        points = New Point() {New Point(thumbRect.X, thumbRect.Y), _
                              New Point(thumbRect.X, thumbRect.Y + thumbRect.Height - 1), _
                              New Point(thumbRect.X + thumbRect.Width - 5, thumbRect.Y + thumbRect.Height - 1), _
                              New Point(thumbRect.X + thumbRect.Width - 1, thumbRect.Y + thumbRect.Height - 5), _
                              New Point(thumbRect.X + thumbRect.Width - 1, thumbRect.Y + thumbRect.Height - 6), _
                              New Point(thumbRect.X + thumbRect.Width - 5, thumbRect.Y)}
      End If
      ' The thumb takes the hover colour only while it is the part under the pointer at paint
      ' time.
      Using bk As New SolidBrush(Color.FromArgb(255, If(lastOverGadget = thumbBounds, HostDesign.KeyHoverBackColor1, HostDesign.KeyBackColor1)))
        g.FillPolygon(bk, points)
      End Using
      Using bd As New Pen(Color.FromArgb(112, 112, 112))
        g.DrawPolygon(bd, points)
      End Using
    Finally
      ' Restores the caller's smoothing mode even if drawing throws, because the Graphics object
      ' belongs to the caller.
      g.SmoothingMode = smode
    End Try
  End Sub

  ''' <summary>
  ''' Reads the master volume and mute; if the mixer throws, the previous cached values stay.
  ''' </summary>
  Private Sub GetVolume()
    Try
      Using mixer As SoundMixer = SoundMixer.CreateInstance()
        volume = mixer.MasterVolume
        mute = mixer.Mute
      End Using
    Catch ex As Exception
      '何もしない
    End Try
  End Sub

  ''' <summary>
  ''' Maps a client point to a volume using the thumb's free travel, track length minus thumb
  ''' length. The track is at least 24 px and the thumb 10 px, so the divisor is never below 14.
  ''' </summary>
  Private Function GetVolumeFromPoint(ByVal pt As Point) As Single
    Dim val As Double = 0
    If horizontal Then
      val = (pt.X - trackBounds.X - mouseDownDiff) / (trackBounds.Width - thumbBounds.Width)
    Else
      val = 1 - (pt.Y - trackBounds.Y - mouseDownDiff) / (trackBounds.Height - thumbBounds.Height)
    End If

    ' Values within 0.004 of the middle snap to exactly 50; below it they round down to a whole
    ' percent, above it up. Example: width 200 gives track X 24 and travel 166; pt.X 110 with diff
    ' 5 gives 81/166 ≈ 0.488, floored to 48, returning 0.48.
    If val >= 0.496 AndAlso val <= 0.504 Then
      val = 50
    ElseIf val < 0.5 Then
      val = Math.Floor(val * 100)
    Else
      val = Math.Ceiling(val * 100)
    End If

    Dim vol As Single = Convert.ToSingle(val / 100)
    ' Points past either end of the track clamp to 0 or 1.
    If vol < 0 Then
      vol = 0
    ElseIf vol > 1 Then
      vol = 1
    End If
    Return vol
  End Function

  ''' <summary>
  ''' Writes the volume, then reads it back so the cache holds the value the mixer accepted. The
  ''' relayout runs even when the mixer throws.
  ''' </summary>
  Private Sub SetVolume(ByVal value As Single)
    Try
      Using mixer As SoundMixer = SoundMixer.CreateInstance()
        mixer.MasterVolume = value
        volume = mixer.MasterVolume
      End Using
    Catch ex As Exception
      '何もしない
    End Try

    UpdateGadgetBounds()
  End Sub

  ''' <summary>
  ''' Relayouts at the control's current size in the orientation last chosen, moving the thumb to
  ''' the cached volume.
  ''' </summary>
  Private Sub UpdateGadgetBounds()
    If horizontal Then
      SetHBounds(Me.Width)
    Else
      SetVBounds(Me.Height)
    End If
  End Sub

  ''' <summary>
  ''' Horizontal layout for a bar of the given width: the 24 px mute button, then the track; the
  ''' thumb's leading edge sits at volume of the free travel, as GetVolumeFromPoint reads it.
  ''' </summary>
  Private Sub SetHBounds(ByVal gadgetWidth As Integer)
    muteBounds = New Rectangle(0, 0, 24, 24)
    trackBounds = New Rectangle(muteBounds.Right, 0, Math.Max(gadgetWidth - muteBounds.Right, 24), 24)
    ' Example: width 200 at volume 0.5 gives track X 24 and width 176, so the thumb X is 24 +
    ' CInt(0.5 × 166) = 107. trackDrawBounds insets the track by 5 px, the half-thumb width.
    thumbBounds = New Rectangle(trackBounds.X + CInt(volume * (trackBounds.Width - 10)), 3, 10, 18)
    trackDrawBounds = New Rectangle(trackBounds.X + 5, 5, trackBounds.Width - 10, 14)
  End Sub

  ''' <summary>
  ''' Vertical layout for a bar of the given height: the mute button on top, the track below it;
  ''' the top of the track means full volume.
  ''' </summary>
  Private Sub SetVBounds(ByVal gadgetHeight As Integer)
    muteBounds = New Rectangle(0, 0, 24, 24)
    trackBounds = New Rectangle(0, muteBounds.Bottom, 24, Math.Max(gadgetHeight - muteBounds.Bottom, 24))
    ' Inverted so volume 1 puts the thumb at the top: height 200 at volume 0.25 gives thumb Y = 24
    ' + CInt(0.75 × 166) = 149.
    thumbBounds = New Rectangle(3, trackBounds.Y + CInt((1 - volume) * (trackBounds.Height - 10)), 18, 10)
    trackDrawBounds = New Rectangle(5, trackBounds.Y + 5, 14, trackBounds.Height - 10)
  End Sub

  ''' <summary>
  ''' The thumb lies inside the track, so it must be tested before the track or it could never be
  ''' hovered. Returns the matching rectangle itself, or Empty.
  ''' </summary>
  Private Function GetOverGadget() As Rectangle
    Dim pos As Point = btnGadget.PointToClient(MousePosition)
    If muteBounds.Contains(pos) Then
      Return muteBounds
    ElseIf thumbBounds.Contains(pos) Then
      Return thumbBounds
    ElseIf trackBounds.Contains(pos) Then
      Return trackBounds
    Else
      Return Rectangle.Empty
    End If
  End Function

  Private Sub SetUnderColor()
    ' A background whose R+G+B exceeds 381 counts as light and gets a translucent black outline;
    ' otherwise a translucent white one. White (765) gives black; a sum of 300 gives white.
    Dim c As Integer = Convert.ToInt32(HostDesign.BackColor1.R) + Convert.ToInt32(HostDesign.BackColor1.G) + Convert.ToInt32(HostDesign.BackColor1.B)
    If c > (127 + 127 + 127) Then
      underColor = Color.FromArgb(64, 0, 0, 0)
    Else
      underColor = Color.FromArgb(64, 255, 255, 255)
    End If

    lastBackColor1 = HostDesign.BackColor1
  End Sub

  ''' <summary>
  ''' Loads the current mixer state before the first layout and paint.
  ''' </summary>
  Private Sub VolumeGadget_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    GetVolume()

    ToolStripSeparator1.Enabled = False
    ToolStripSeparator2.Enabled = False
  End Sub

  Private Sub btnGadget_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGadget.MouseEnter
    ' Re-reads the mixer on each entry so changes made elsewhere in the system show in the thumb
    ' position.
    GetVolume()
    UpdateGadgetBounds()

    ' In Windows Forms the focused control receives wheel messages, so focus is taken only while
    ' the host is active.
    If IsHostActivated() Then
      btnGadget.Focus()
    End If
    MouseEnterGadget()
  End Sub

  Private Sub btnGadget_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGadget.MouseLeave
    ' Stores the leave position and resets toolTipGadget, so the next hover rebuilds the tooltip.
    lastMousePosition = btnGadget.PointToClient(MousePosition)
    tipGadget.RemoveAll()
    tipGadget.Hide(btnGadget)
    toolTipGadget = Rectangle.Empty

    MouseLeaveGadget()
  End Sub

  Private Sub btnGadget_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseMove
    If lastMousePosition = e.Location Then
      Exit Sub
    Else
      lastMousePosition = e.Location
    End If

    ' Dragging the thumb: the pointer position sets the volume and the tooltip shows the
    ' percentage.
    If mouseDownGadget = thumbBounds Then

      Dim vol As Single = GetVolumeFromPoint(e.Location)
      SetVolume(vol)
      ' SetVolume moved thumbBounds, so the drag marker is updated to the new rectangle; without
      ' this the equality test above would fail on the next move and end the drag.
      mouseDownGadget = thumbBounds
      RenderGadget()
      tipGadget.SetToolTip(btnGadget, Math.Round(volume * 100).ToString())
      toolTipGadget = thumbBounds

    Else
      Dim overGadget As Rectangle = GetOverGadget()
      ' Repaints only when the hovered part changes, which updates the highlight.
      If overGadget <> lastOverGadget Then
        RenderGadget()
      End If

      If overGadget = toolTipGadget Then
        Exit Sub
      End If

      tipGadget.RemoveAll()
      tipGadget.Hide(btnGadget)

      ' The mute tip names the action a click would take, based on the current mute state; over
      ' the empty area no tip is set.
      If overGadget = muteBounds Then

        If mute Then
          tipGadget.SetToolTip(btnGadget, "ミュートを解除")
        Else
          tipGadget.SetToolTip(btnGadget, "ミュート")
        End If

      ElseIf overGadget = thumbBounds OrElse overGadget = trackBounds Then

        tipGadget.SetToolTip(btnGadget, Math.Round(volume * 100).ToString())

      End If

      toolTipGadget = overGadget

    End If
  End Sub

  Private Sub btnGadget_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseDown
    If e.Button <> System.Windows.Forms.MouseButtons.Left Then
      Exit Sub
    End If

    ' Only a left press on a part starts anything. A thumb press begins a drag, a track press
    ' jumps once, and a mute press waits for MouseUp.
    mouseDownGadget = GetOverGadget()

    Select Case mouseDownGadget

      Case thumbBounds
        If horizontal Then
          ' Records where inside the thumb it was grabbed, so dragging keeps that offset.
          mouseDownDiff = e.X - thumbBounds.X
        Else
          mouseDownDiff = e.Y - thumbBounds.Y
        End If

      Case trackBounds
        ' 5 is half the thumb's length, so a track click centres the thumb on the pointer. The
        ' press sets mouseDownGadget to trackBounds, which a relayout does not change, so this
        ' does not start a drag.
        mouseDownDiff = 5
        Dim pt As Point = btnGadget.PointToClient(MousePosition)
        Dim vol As Single = GetVolumeFromPoint(pt)
        SetVolume(vol)
        RenderGadget()

    End Select
  End Sub

  Private Sub btnGadget_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseUp
    If e.Button <> System.Windows.Forms.MouseButtons.Left Then
      Exit Sub
    End If

    Select Case mouseDownGadget

      Case muteBounds
        ' Mute toggles like a button click, only when the press and the release both land on the
        ' mute button.
        If GetOverGadget() = muteBounds Then

          Try
            Using mixer As SoundMixer = SoundMixer.CreateInstance()
              mixer.Mute = Not mute
            End Using
          Catch ex As Exception
            '何もしない
          End Try

          ' Re-reads the mixer instead of flipping the cached flag, so the icon shows the real
          ' state even if the write failed.
          GetVolume()
          RenderGadget()

        End If

    End Select

    ' Ends any drag or pending press, whatever the button was pressed on.
    mouseDownGadget = Rectangle.Empty
  End Sub

  Private Sub btnGadget_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseWheel
    ' Wheel events whose location falls outside btnGadget.Bounds are ignored.
    If btnGadget.Bounds.Contains(e.Location) = False Then
      Exit Sub
    End If

    ' Each event moves 2 percent in the direction of the delta, whatever its size; a zero delta
    ' changes nothing but still refreshes the tooltip.
    If e.Delta > 0 Then

      SetVolume(volume + 0.02F)
      RenderGadget()

    ElseIf e.Delta < 0 Then

      SetVolume(volume - 0.02F)
      RenderGadget()

    End If

    tipGadget.SetToolTip(btnGadget, Math.Round(volume * 100).ToString())
    toolTipGadget = thumbBounds
  End Sub

  ''' <summary>
  ''' Syncs the menu check mark with the cached mute flag each time the menu opens.
  ''' </summary>
  Private Sub GadgetContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GadgetContextMenu.Opening
    ミュートToolStripMenuItem.Checked = mute
  End Sub

  Private Sub 音量を上げるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量を上げるToolStripMenuItem.Click
    ' Menu steps are 10 percent; the result is passed to the mixer without clamping.
    SetVolume(volume + 0.1F)
    RenderGadget()
  End Sub

  Private Sub 音量を下げるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量を下げるToolStripMenuItem.Click
    SetVolume(volume - 0.1F)
    RenderGadget()
  End Sub

  ''' <summary>
  ''' The same toggle as clicking the mute button, followed by a re-read of the real mute state.
  ''' </summary>
  Private Sub ミュートToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ミュートToolStripMenuItem.Click

    Try
      Using mixer As SoundMixer = SoundMixer.CreateInstance()
        mixer.Mute = Not mute
      End Using
    Catch ex As Exception
      '何もしない
    End Try

    GetVolume()
    RenderGadget()
  End Sub

  ''' <summary>
  ''' Preset menu items set fixed volumes from 1 down to 0 in steps of 0.1.
  ''' </summary>
  Private Sub 音量100ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量100ToolStripMenuItem.Click
    SetVolume(1)
    RenderGadget()
  End Sub

  Private Sub 音量90ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量90ToolStripMenuItem.Click
    SetVolume(0.9F)
    RenderGadget()
  End Sub

  Private Sub 音量80ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量80ToolStripMenuItem.Click
    SetVolume(0.8F)
    RenderGadget()
  End Sub

  Private Sub 音量70ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量70ToolStripMenuItem.Click
    SetVolume(0.7F)
    RenderGadget()
  End Sub

  Private Sub 音量60ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量60ToolStripMenuItem.Click
    SetVolume(0.6F)
    RenderGadget()
  End Sub

  Private Sub 音量50ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量50ToolStripMenuItem.Click
    SetVolume(0.5F)
    RenderGadget()
  End Sub

  Private Sub 音量40ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量40ToolStripMenuItem.Click
    SetVolume(0.4F)
    RenderGadget()
  End Sub

  Private Sub 音量30ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量30ToolStripMenuItem.Click
    SetVolume(0.3F)
    RenderGadget()
  End Sub

  Private Sub 音量20ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量20ToolStripMenuItem.Click
    SetVolume(0.2F)
    RenderGadget()
  End Sub

  Private Sub 音量10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量10ToolStripMenuItem.Click
    SetVolume(0.1F)
    RenderGadget()
  End Sub

  Private Sub 音量0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音量0ToolStripMenuItem.Click
    SetVolume(0)
    RenderGadget()
  End Sub
End Class
