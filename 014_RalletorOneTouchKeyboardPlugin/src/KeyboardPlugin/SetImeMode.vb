' Sets the IME input mode from a Japanese mode name in the parameter dictionary, defaulting to
' Hiragana when the entry is absent. Execute only starts an 80 ms Windows Forms timer that carries
' the parameters in its Tag. On the first Tick the handler reads them back, stops and disposes the
' timer, and maps the name to an ImeMode. It then applies the mode through
' NativeMethodManaged.SetImeMode and raises OnExecuted. The delay comes from the IME needing time
' to change, as the existing comment notes.
Imports System.Collections.Generic
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports Ralletor.Runtime.InteropServices.ImmGetContextException
Imports System.Windows.Forms

Namespace KeyboardPlugin
Public Class SetImeMode
  Inherits Ralletor.OneTouchKeyboard.Plugin.CommandBase
  Private Shared ReadOnly commandImage As Bitmap = My.Resources.SetImeMode
  Public Overrides ReadOnly Property Name() As String
    Get
      Return "IME 入力モードを設定"
    End Get
  End Property
  Public Overrides ReadOnly Property Description() As String
    Get
      Return String.Format("IME の入力モードを設定します。{0}パラメーターを設定しない時は「ひらがな」に設定します。", vbCrLf)
    End Get
  End Property
  Public Overrides ReadOnly Property Category() As String
    Get
      Return "キーボード"
    End Get
  End Property
  Public Overrides Default ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
    Get
      Return commandImage
    End Get
  End Property
  Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
    Get
      Return KeyboardHelper.IconPackName
    End Get
  End Property
  Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
    Get
      Return 2
    End Get
  End Property

  ''' <summary>
  ''' WithEvents lets the Handles clause bind Tick to whichever timer this field currently holds.
  ''' </summary>
  Private WithEvents imeWaitTimer As System.Windows.Forms.Timer
  Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
    'IME の変更に時間がかかる事が分かったため、タイマーで遅延実行する必要がある。
    imeWaitTimer = New System.Windows.Forms.Timer
    imeWaitTimer.Interval = 80
    imeWaitTimer.Start()
    ' Setting Tag after Start is fine, because a Forms timer ticks through the message loop on
    ' this thread, which cannot run before Execute returns.
    imeWaitTimer.Tag = param
  End Sub
  Private Sub imeWaitTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles imeWaitTimer.Tick
    Dim param As Dictionary(Of String, String) = DirectCast(imeWaitTimer.Tag, Dictionary(Of String, String))
    ' Stopping first makes the mode change happen once, not every 80 ms.
    imeWaitTimer.Stop()
    imeWaitTimer.Dispose()
    imeWaitTimer = Nothing

    ' A present but unrecognised name leaves mode at the enum's default value, ImeMode.NoControl.
    Dim mode As System.Windows.Forms.ImeMode
    If param.ContainsKey(SetImeModeParameterKey.ImeMode) Then
      Dim imeModeStr As String = param(SetImeModeParameterKey.ImeMode)
      ' Names must match exactly.
      Select Case imeModeStr
        Case "ひらがな"
          mode = ImeMode.Hiragana

        Case "全角カタカナ"
          mode = ImeMode.Katakana

        Case "全角英数"
          mode = ImeMode.AlphaFull

        Case "半角カタカナ"
          mode = ImeMode.KatakanaHalf

        Case "半角英数"
          mode = ImeMode.Alpha

      End Select
    Else
      mode = ImeMode.Hiragana
    End If
    NativeMethodManaged.SetImeMode(mode)
    Me.OnExecuted(ExecutedEventArgs.Empty)
  End Sub
  ''' <summary>
  ''' The command acts on the window that has focus, through its IME.
  ''' </summary>
  Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
    Get
      Return True
    End Get
  End Property
  Public Overrides ReadOnly Property UseParameterControl() As Boolean
    Get
      Return True
    End Get
  End Property
  Public Overrides Function CreateParameterControl() As CommandParameterControl
    Return New SetImeModeParameterControl
  End Function
End Class
End Namespace
