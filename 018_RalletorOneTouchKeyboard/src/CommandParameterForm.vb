' Hosts a CommandParameterControl in a dialog, sizes the window around it, and saves its bounds.
' The ParameterControl setter must run before the form loads, because Load reads the control's
' type and the size the setter recorded. Load picks a default client size and restores saved
' bounds from App.Settings. It then grows the window if the control is still larger than its
' panel. OK validates through the control, and closing writes the normal-state bounds back to
' settings.
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class CommandParameterForm

#Region " field "

  '''<summary>エラー領域のデフォルトの高さ</summary>
  Private ErrorDefaultHeight As Integer = 26

  '''<summary>非クライアント領域の幅</summary>
  Private nonClientWidthDiff As Integer

  '''<summary>非クライアント領域の高さ</summary>
  Private nonClientHeightDiff As Integer

  '''<summary>パラメータ領域の高さ</summary>
  Private parameterHeight As Integer

  '''<summary>パラメータ領域の幅</summary>
  Private parameterWidth As Integer

#End Region

#Region " property "

  '''<summary>パラメータコントロール</summary>
  Private _ParameterControl As CommandParameterControl
  Public Property ParameterControl() As CommandParameterControl
    Get
      Return _ParameterControl
    End Get
    Set(ByVal value As CommandParameterControl)
      _ParameterControl = value

      ' パラメータ領域の初期サイズを記憶
      parameterHeight = _ParameterControl.Height
      ' The size is captured before Dock=Fill resizes the control, so Load can compare the
      ' control's natural size with the panel.
      parameterWidth = _ParameterControl.Width

      ' コントロールを追加し、ドッキング設定
      pnlParameter.Controls.Add(_ParameterControl)
      _ParameterControl.Location = New Point(0, 0)
      _ParameterControl.Dock = DockStyle.Fill
    End Set
  End Property

#End Region

#Region " shared method "
#End Region

#Region " method "

  '<summary>エラーメッセージ領域のサイズを調節します。</summary>
  Private Sub EnsureVisibleErrorMessage()
    Dim undetectedHeight As Integer
    ' Positive when the label's bottom, offset by pnlError.Top into form coordinates, passes
    ' lblFormLine; e.g. 100+40-130 = 10 grows the form and the panel by 12 each.
    undetectedHeight = pnlError.Top + lblError.Bounds.Bottom - lblFormLine.Top

    If undetectedHeight > 0 Then
      Me.Height += undetectedHeight + 2
      pnlError.Height += undetectedHeight + 2
    Else
      ' When the message fits, a label shorter than the default height puts the panel back to 26
      ' pixels.
      If lblError.Height < ErrorDefaultHeight Then
        pnlError.Height = ErrorDefaultHeight    ' 最小の高さを保つ
      End If
    End If

  End Sub

#End Region

#Region " event "

  Private Sub CommandParameterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    Dim heightDiff As Integer
    Dim widthDiff As Integer

    '' フォームサイズの調整とコントロールに依存する高さの調節
    If Me.ParameterControl.GetType().Equals(GetType(MultiCommandParameterControl)) Then
      ''' 複数パラメータの縦長レイアウト
      Me.ClientSize = New System.Drawing.Size(464, 368)
    Else
      Me.ClientSize = New System.Drawing.Size(360, 155)
    End If
    ' 縮小できる下限
    Me.MinimumSize = Me.Size

    ''' 非クライアントサイズの記憶
    ' 幅
    Me.nonClientWidthDiff = Me.Width - Me.ClientSize.Width
    ' 高さ
    Me.nonClientHeightDiff = Me.Height - Me.ClientSize.Height

    ''' 設定復元
    If App.Settings.CommandParameterFormSetting.ClientWidth > 0 Then
      ' Reached only when a width was saved before, since a zero ClientWidth means nothing is
      ' stored; Manual placement makes the saved Location take effect.
      Me.StartPosition = FormStartPosition.Manual
      With App.Settings.CommandParameterFormSetting
        Me.Location = New Point(.Left, .Top)
        Me.ClientSize = New Size(.ClientWidth, .ClientHeight)
        Me.OutOfScreenToScreen()
        Me.WindowState = .WindowState
      End With
    End If


    ' 開始時点ですでに幅・高さが拡大している場合は延長
    heightDiff = parameterHeight - pnlParameter.Height
    ' The panel fills the form, so any shortfall against the control's recorded size is added to
    ' the window; e.g. a 300-high control in a 250-high panel adds 50.
    widthDiff = parameterWidth - pnlParameter.Width
    If heightDiff > 0 Then
      Me.Height += heightDiff
    End If
    If widthDiff > 0 Then
      Me.Width += widthDiff
    End If

    lblError.Text = String.Empty
  End Sub

  Private Sub CommandParameterForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Select Case e.CloseReason
      ' Other close reasons, such as Windows shutdown, skip saving.
      Case CloseReason.None, CloseReason.UserClosing, CloseReason.FormOwnerClosing, CloseReason.ApplicationExitCall
        With App.Settings.CommandParameterFormSetting
          If Me.WindowState = FormWindowState.Normal Then
            .Left = Me.Left
            .Top = Me.Top
            .ClientWidth = Me.ClientSize.Width
            .ClientHeight = Me.ClientSize.Height
            .WindowState = Me.WindowState
          Else
            .Left = Me.RestoreBounds.Left
            .Top = Me.RestoreBounds.Top
            ' RestoreBounds holds outer bounds, so the non-client sizes recorded at Load turn them
            ' back into client sizes; a minimized window is saved as Normal.
            .ClientWidth = Me.RestoreBounds.Width - Me.nonClientWidthDiff
            .ClientHeight = Me.RestoreBounds.Height - Me.nonClientHeightDiff
            .WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
          End If
        End With
        App.Settings.Save()
    End Select
  End Sub

  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    ' バリデート
    Dim errorMessage As String = Me.ParameterControl.ValidateMessage()
    ' An empty message means valid; only then does the control write its values and DialogResult
    ' close the dialog.
    If errorMessage <> String.Empty Then
      Me.lblError.Text = errorMessage
      Me.EnsureVisibleErrorMessage()
    Else
      Me.ParameterControl.UpdateParameter()
      Me.DialogResult = DialogResult.OK
    End If
  End Sub

#End Region

End Class
