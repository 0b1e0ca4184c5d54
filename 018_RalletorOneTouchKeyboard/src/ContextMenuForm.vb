''' <summary>
''' Pop-up form that shows one hosted control at a point on a parent control and keeps it within the
''' screen. Show places and sizes the form, and moves it above the parent when the bottom would go
''' past the screen. When the form loses activation or focus it is hidden. A user close is
''' cancelled, so the same instance stays alive and Show can use it again.
''' </summary>
Public Class ContextMenuForm

#Region " property "
#End Region

#Region " shared method "
#End Region

#Region " method "

  ''' <summary>表示する内容を指定します。</summary>
  Public Sub SetContainingControl(ByVal c As Control)
    Me.pnlMain.Controls.Clear()
    Me.pnlMain.Controls.Add(c)
    c.Location = New Point(0, 0)
  End Sub

  ''' <summary>親コントロール上のある場所にコンテキストメニューを表示します。</summary>
  Public Overloads Sub Show(ByVal parent As Control, ByVal startLocation As Point, _
    ByVal dropDownWidth As Integer, ByVal dropDownHeight As Integer)

    ' 位置設定
    Me.Location = parent.PointToScreen(startLocation)

    ' サイズ設定
    Me.Width = dropDownWidth + 2
    ' Both dimensions are 2 pixels larger than the requested drop-down size.
    Me.Height = dropDownHeight + 2

    ' 表示
    Dim x As Integer = Me.Left
    Dim y As Integer = Me.Top
    Dim bounds As Rectangle = Screen.FromPoint(Me.Location).Bounds
    If (x + Me.Width > bounds.Right) Then
      x = bounds.Right - Me.Width
    End If
    If (x < bounds.Left) Then
      x = bounds.Left
    End If
    If (y + Me.Height > bounds.Bottom) Then
      ' Moves up by the parent's height plus its own; e.g. Top 900, parent 20, popup 200 gives
      ' 680, and the next check clamps it to the screen top.
      y = Me.Top - parent.Height - Me.Height
    End If
    If (y < bounds.Top) Then
      y = bounds.Top
    End If
    Me.Location = New Point(x, y)

    Me.Show()
  End Sub

#End Region

#Region " event "

  Private Sub ContextMenuForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    Me.Hide()
  End Sub

  Private Sub ContextMenuForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If e.CloseReason = CloseReason.UserClosing Then
      e.Cancel = True
    End If
  End Sub

  Private Sub ContextMenuForm_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    Me.Hide()
  End Sub

#End Region

End Class
