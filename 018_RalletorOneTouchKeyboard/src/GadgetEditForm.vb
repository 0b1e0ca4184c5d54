' Hosts a gadget-specific settings control in a small edit window, sizes and positions it next to
' the one-touch bar, and writes the edited setting back when OK passes validation. OneTouchBar,
' Setting and SettingControl must all be assigned before the form is shown, because the Load
' handler reads each of them. On OK, the control is validated first; any message appears in the
' error panel, which grows to fit it. A user close shows the main form again, and every close
' disposes the hosted control.
Imports Ralletor.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Partial Public Class GadgetEditForm

    Private settingHeight As Integer
    Private settingWidth As Integer
    Property OneTouchBar As OneTouchBar
    Property Setting As GadgetSetting
    Private _SettingControl As GadgetSettingControl
    ''' <summary>
    ''' The setter adds the control to pnlSetting at the panel's origin.
    ''' </summary>
    Property SettingControl() As GadgetSettingControl
        Get
            Return _SettingControl
        End Get
        Set(ByVal value As GadgetSettingControl)
            _SettingControl = value
            settingHeight = _SettingControl.Height
            settingWidth = _SettingControl.Width
            pnlSetting.Controls.Add(_SettingControl)
            _SettingControl.Location = New Point(0, 0)
        End Set
    End Property
    ''' <summary>
    ''' Height of the error panel when it holds a single line or less.
    ''' </summary>
    Private ErrorDefaultHeight As Integer = 26

    Public Sub New()
        InitializeComponent()
        AddHandler Me.FormClosed, AddressOf ResidentSettingForm_FormClosed
    End Sub

    ''' <summary>
    ''' Grows the form and the error panel by the overlap plus 2 pixels. For example, panel top 100,
    ''' label bottom 40 and line top 130 overlap by 10, so both grow by 12. If nothing overlaps and
    ''' the label is shorter than the default height, the panel is reset to that default.
    ''' </summary>
    Private Sub EnsureVisibleErrorMessage()
        Dim invisibleDiff As Integer = Me.pnlError.Top + Me.lblError.Bounds.Bottom - Me.lblFormLine.Top
        Dim visibleDiff As Integer = Me.pnlError.Height - Me.ErrorDefaultHeight

        If invisibleDiff > 0 Then
            Me.Height = Me.Height + (invisibleDiff + 2)
            Me.pnlError.Height = Me.pnlError.Height + (invisibleDiff + 2)
        ElseIf Me.lblError.Height < Me.ErrorDefaultHeight Then
            Me.pnlError.Height = Me.ErrorDefaultHeight
        End If
    End Sub

    Private Sub ResidentSettingForm_Load(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles MyBase.Load
        Me.Icon = My.Resources.OneTouchKeyboard
        Me.Text = String.Format("ガジェット ({0}) の編集", Me.Setting.Gadget.GadgetName)
        Me.ClientSize = New Size(216, 155)
        Me.MinimumSize = Me.Size

        ' The form grows by the amount the control exceeds the panel, but it never shrinks. For
        ' example, a 300-pixel control in a 200-pixel panel adds 100 pixels before docking fills
        ' the panel.
        Dim heightDiff As Integer = Me._SettingControl.Height - Me.pnlSetting.Height
        Dim widthDiff As Integer = Me._SettingControl.Width - Me.pnlSetting.Width
        Me._SettingControl.Dock = DockStyle.Fill
        If heightDiff > 0 Then
            Me.Height = Me.Height + heightDiff
        End If
        If widthDiff > 0 Then
            Me.Width = Me.Width + widthDiff
        End If

        Dim dockingScreen As Rectangle = Screen.AllScreens(Me.OneTouchBar.DockingScreenIndex).WorkingArea

        ' The form is placed flush against the bar's inner edge, aligned with the gadget's screen
        ' origin, and is then clamped inside the docking screen's working area. For example, with
        ' the right edge at 1300 and the area's right edge at 1280, the form moves 20 pixels left.
        ' The left-edge clamp runs last, so it wins when the form is wider than the area.
        Select Case Me.OneTouchBar.ScreenDock
            Case ScreenDockStyle.Top
                Me.Location = New Point(Me.Setting.Gadget.PointToScreen(Point.Empty).X, Me.OneTouchBar.Bottom)
                If Me.Right > dockingScreen.Right Then
                    Me.Left = Me.Left - (Me.Right - dockingScreen.Right)
                End If
                If Me.Left < dockingScreen.Left Then
                    Me.Left = dockingScreen.Left
                End If
            Case ScreenDockStyle.Bottom
                Me.Location = New Point(Me.Setting.Gadget.PointToScreen(Point.Empty).X, Me.OneTouchBar.Top - Me.Height)
                If Me.Right > dockingScreen.Right Then
                    Me.Left = Me.Left - (Me.Right - dockingScreen.Right)
                End If
                If Me.Left < dockingScreen.Left Then
                    Me.Left = dockingScreen.Left
                End If
                If Me.Top < dockingScreen.Top Then
                    Me.Top = dockingScreen.Top
                End If
            Case ScreenDockStyle.Left
                Me.Location = New Point(Me.OneTouchBar.Right, Me.Setting.Gadget.PointToScreen(Point.Empty).Y)
                If Me.Bottom > dockingScreen.Bottom Then
                    Me.Top = Me.Top - (Me.Bottom - dockingScreen.Bottom)
                End If
                If Me.Top < dockingScreen.Top Then
                    Me.Top = dockingScreen.Top
                End If
            ' Any other dock value, such as Right, puts the form to the left of the bar.
            Case Else
                Me.Location = New Point(Me.OneTouchBar.Left - Me.Width, Me.Setting.Gadget.PointToScreen(Point.Empty).Y)
                If Me.Left < dockingScreen.Left Then
                    Me.Left = dockingScreen.Left
                End If
                If Me.Bottom > dockingScreen.Bottom Then
                    Me.Top = Me.Top - (Me.Bottom - dockingScreen.Bottom)
                End If
                If Me.Top < dockingScreen.Top Then
                    Me.Top = dockingScreen.Top
                End If
        End Select

        lblError.Text = String.Empty
    End Sub

    Private Sub ResidentSettingForm_FormClosing(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                Handles Me.FormClosing
        ' Only a user close shows the main form again, and only if the main form is not disposed;
        ' the other listed reasons exit at once.
        Select Case e.CloseReason
            Case CloseReason.None, CloseReason.UserClosing, CloseReason.FormOwnerClosing, _
                  CloseReason.ApplicationExitCall
                If Not e.CloseReason = CloseReason.UserClosing Then Exit Sub
                If Not App.MainForm.IsDisposed Then App.MainForm.Show()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                            Handles btnOK.Click
        ' An empty string means the input is valid.
        Dim validMessage As String = Me.SettingControl.ValidateMessage()

        If validMessage <> String.Empty Then
            Me.lblError.Text = validMessage
            Me.EnsureVisibleErrorMessage()
        Else
            ' UpdateParameter runs first so that SettingControl.Setting holds the entered values
            ' before they are stored and passed to the bar.
            Me.SettingControl.UpdateParameter()
            Me.Setting.Setting = Me.SettingControl.Setting
            Me.OneTouchBar.UpdateSettingGadget(Me.Setting.Gadget, Me.SettingControl.Setting)
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Attached in the constructor; it frees the hosted control after every close.
    ''' </summary>
    Private Sub ResidentSettingForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' 設定コントロールを開放する
        If Me.SettingControl IsNot Nothing Then Me.SettingControl.Dispose()
    End Sub

End Class
