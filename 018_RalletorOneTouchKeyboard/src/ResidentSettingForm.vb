' Hosts a settings control supplied for one resident item in a resizable dialog, validates and
' applies its values, and remembers the window placement per item class. The SettingControl setter
' records the control's size before docking it, so Load can enlarge the form to fit; Load also
' restores any saved bounds. Setting and SettingControl must therefore be assigned before the form
' loads. OK applies the control's setting and saves, closing writes the placement back, and
' FormClosed disposes the hosted control.
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class ResidentSettingForm

    Public Property Instance() As ResidentBase

    Public Property Setting() As ResidentSetting

    ''' <summary>
    ''' Height the error panel falls back to when the message needs less room.
    ''' </summary>
    Private ErrorDefaultHeight As Integer = 26

    ''' <summary>
    ''' Border and caption size (outer minus client), taken in Load and used on close to turn
    ''' RestoreBounds, which is an outer size, back into a client size.
    ''' </summary>
    Private nonClientWidthDiff As Integer

    Private nonClientHeightDiff As Integer

    Private settingHeight As Integer

    Private settingWidth As Integer

    Public Sub New()
        InitializeComponent()
        AddHandler Me.FormClosed, AddressOf ResidentSettingForm_FormClosed
    End Sub

    Public Property SettingControl() As ResidentSettingControl
        Get
            Return _SettingControl
        End Get
        Set(ByVal value As ResidentSettingControl)
            _SettingControl = value
            ' Captured before Dock = Fill, because docking resizes the control to the panel and
            ' its own size would be lost.
            settingHeight = _SettingControl.Height
            settingWidth = _SettingControl.Width
            pnlSetting.Controls.Add(_SettingControl)
            _SettingControl.Location = New System.Drawing.Point(0, 0)
            _SettingControl.Dock = DockStyle.Fill
        End Set
    End Property
    Private _SettingControl As ResidentSettingControl

    Private Sub EnsureVisibleErrorMessage()
        ' How far the error label's bottom, in form coordinates, passes the top of lblFormLine;
        ' e.g. panel top 150 + label bottom 40 − line top 180 = 10, so the form and panel each
        ' grow by 12.
        Dim heightDiff = (pnlError.Top + Me.lblError.Bounds.Bottom) - Me.lblFormLine.Top
        Dim pnlHeightDiff = pnlError.Height - ErrorDefaultHeight
        If heightDiff > 0 Then
            Me.Height += heightDiff + 2
            pnlError.Height += heightDiff + 2
        ElseIf lblError.Height < ErrorDefaultHeight Then
            pnlError.Height = ErrorDefaultHeight
        End If
    End Sub

    Private Sub ResidentSettingForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The default client size is applied first so MinimumSize becomes the default outer size.
        Me.ClientSize = New Size(368, 155)
        Me.MinimumSize = Me.Size

        Me.nonClientWidthDiff = Me.Width - ClientSize.Width
        Me.nonClientHeightDiff = Me.Height - ClientSize.Height

        Dim formSetting = App.Settings.ResidentSettingFormSetting(Me.Setting.ClassFullName)
        ' A ClientWidth of zero is treated as no saved placement, keeping the default position and
        ' size.
        If formSetting IsNot Nothing AndAlso formSetting.ClientWidth > 0 Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(formSetting.Left, formSetting.Top)
            Me.ClientSize = New Size(formSetting.ClientWidth, formSetting.ClientHeight)
            Call FormExtention.OutOfScreenToScreen(Me)
            Me.WindowState = formSetting.WindowState
        End If

        ' The form only grows: a control 200 high in a 120-high panel adds 80, while a smaller
        ' control leaves the size unchanged.
        Dim heightDiff = settingHeight - Me.pnlSetting.Height
        Dim widthDiff = settingWidth - Me.pnlSetting.Width
        If heightDiff > 0 Then
            Me.Height += heightDiff
        End If
        If widthDiff > 0 Then
            Me.Width += widthDiff
        End If

        Me.lblError.Text = String.Empty
    End Sub

    Private Sub ResidentSettingForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Select Case e.CloseReason
            ' Placement is saved for these close reasons only; for any other reason nothing is
            ' written.
            Case CloseReason.None, CloseReason.UserClosing, CloseReason.FormOwnerClosing, CloseReason.ApplicationExitCall
                If e.CloseReason = CloseReason.UserClosing AndAlso Not App.MainForm.IsDisposed Then
                    App.MainForm.Show()
                End If

                Dim formSetting = App.Settings.ResidentSettingFormSetting(Me.Setting.ClassFullName)

                If Me.WindowState = FormWindowState.Normal Then
                    formSetting.Left = Me.Left
                    formSetting.Top = Me.Top
                    formSetting.ClientWidth = Me.ClientSize.Width
                    formSetting.ClientHeight = Me.ClientSize.Height
                    formSetting.WindowState = WindowState
                Else
                    ' When maximized or minimized, RestoreBounds holds the normal bounds; a
                    ' minimized state is stored as Normal so the dialog does not reopen minimized.
                    formSetting.Left = Me.RestoreBounds.Left
                    formSetting.Top = Me.RestoreBounds.Top
                    formSetting.ClientWidth = Me.RestoreBounds.Width - Me.nonClientWidthDiff
                    formSetting.ClientHeight = Me.RestoreBounds.Height - Me.nonClientHeightDiff
                    formSetting.WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
                End If

                App.Settings.Save()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' An empty message means the input passed validation.
        Dim errMessage = Me.SettingControl.ValidateMessage()
        If errMessage <> String.Empty Then
            Me.lblError.Text = errMessage
            EnsureVisibleErrorMessage()
            Exit Sub
        End If

        ' UpdateParameter runs first so SettingControl.Setting holds the edited values before they
        ' reach the running instance and the stored setting.
        Me.SettingControl.UpdateParameter()
        Me.Instance.UpdateSetting(Me.SettingControl.Setting)
        Me.Setting.Setting = Me.SettingControl.Setting
        App.Settings.Save()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub ResidentSettingForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' 設定コントロールを開放する
        If Me.SettingControl IsNot Nothing Then Me.SettingControl.Dispose()
    End Sub

End Class
