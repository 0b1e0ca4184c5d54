' Shows screen snapshots stored in CaptureResident in one topmost window that fills the screen and
' does not take focus, and lets the user page through them, delete, copy, save or take a new one.
' Shared methods get the window through GetInstance, which makes a new form after the old one has
' been closed. Every display path gets a bitmap from CaptureResident and then calls ShowSnapShot.
' ShowSnapShot sizes the form to a screen, swaps the background image and writes the form bounds
' back to CaptureResident.LastBounds, so later displays stay on the same monitor. Keyboard and
' context-menu commands go through the same shared methods, and failures appear as balloon tips.
Imports System.ComponentModel
Imports System.IO
Imports Ralletor.Runtime.InteropServices
Imports System.Drawing.Imaging

Public Partial Class SnapShotForm

    ''' <summary>
    ''' Shared single window. It is replaced once closed, because closing a modeless form disposes
    ''' it.
    ''' </summary>
    Private Shared instance As SnapShotForm

    ''' <summary>
    ''' <see cref="SnapShotForm.instance"/> とするインスタンスを返します。
    ''' </summary>
    ''' <returns>インスタンス</returns>
    Public Shared Function GetInstance() As SnapShotForm

        ' A disposed form cannot be shown again, so a new one is built. Double buffering lowers
        ' flicker when the full-screen background is repainted.
        If IsNothingOrDisposed() Then
            instance = New SnapShotForm()
            instance.DoubleBuffered = True
        End If
        Return instance

    End Function

    Public Sub New()

        InitializeComponent()

    End Sub

#Region "プロパティ"

    ''' <summary>
    ''' レイヤードウインドがフレームバッファへ反映されているかどうかを示す
    ''' 値を取得します。
    ''' </summary>
    ''' <value>レイヤードウインドがフレームバッファへ反映されている場合
    ''' <c>True</c>、それ以外の場合は <c>False</c>。
    ''' </value>
    ''' <returns>レイヤードウインドがフレームバッファへ反映されているかどうかを
    ''' 示す値。</returns>
    ''' <remarks>レイヤードウィンドでない場合は常に False を返します。</remarks>
    Public ReadOnly Property IsVisible() As Boolean
        Get
            ' Reading Handle creates the window handle if it does not exist yet, so this property
            ' also works before the form is first shown.
            Return NativeMethodManaged.IsVisible(Me.Handle)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' <see cref="SnapShotForm.instance"/> がヌル参照か、または破棄されているかを調べます。
    ''' </summary>
    ''' <returns>ヌル参照、または破棄されている場合、<c>True</c> を返します。</returns>
    Public Shared Function IsNothingOrDisposed() As Boolean

        If instance Is Nothing Then
            'まだインスタンスが存在しない場合
            Return True
        End If
        If instance.IsDisposed Then
            '既に終了している場合
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' 現在のスナップショットを表示します。
    ''' </summary>
    Public Shared Sub ShowCurrentSnapShot()

        Dim snap As SnapShotForm = GetInstance()
        ' When CaptureResident has no current snapshot, nothing is shown and no window is made
        ' visible.
        Dim b As Bitmap = CaptureResident.Instance.CurrentSnapShot
        If b Is Nothing Then
            Exit Sub
        End If
        ' The screen holding the largest part of the last shown bounds is used, so the snapshot
        ' reappears on the monitor it was last on.
        Dim scr As Screen = Screen.FromRectangle(CaptureResident.Instance.LastBounds)
        ShowSnapShot(b, scr)

    End Sub

    ''' <summary>
    ''' 指定されたビットマップオブジェクトのスナップショットを表示します。
    ''' </summary>
    ''' <param name="bmp"><see cref="Bitmap"/>オブジェクト</param>
    ''' <param name="scr">表示する<see cref="Screen"/>オブジェクト</param>
    Public Shared Sub ShowSnapShot(ByVal bmp As Bitmap, ByVal scr As Screen)

        Dim form As SnapShotForm = GetInstance()
        ' Bounds, not WorkingArea, so the image also covers the taskbar area of that screen.
        form.Bounds = scr.Bounds
        ' The old image is disposed only after the new one is assigned, so the form never paints a
        ' disposed image.
        Dim oldBmp As Image = form.BackgroundImage
        form.BackgroundImage = bmp
        If oldBmp IsNot Nothing Then
            oldBmp.Dispose()
        End If
        ' The zero coordinates are ignored because of SWP_NOSIZE and SWP_NOMOVE, which keep the
        ' bounds set above. The window becomes topmost and visible without being activated.
        NativeMethod.SetWindowPos(form.Handle, NativeMethod.HWND_TOPMOST, 0, 0, 0, 0, NativeMethod.SWP.SWP_NOACTIVATE Or NativeMethod.SWP.SWP_NOSIZE Or NativeMethod.SWP.SWP_NOMOVE Or NativeMethod.SWP.SWP_SHOWWINDOW)
        ' Stored so the next Screen.FromRectangle call resolves to this same monitor.
        CaptureResident.Instance.LastBounds = form.Bounds

    End Sub

    ''' <summary>
    ''' 次のスナップショットを表示します。
    ''' </summary>
    ''' <remarks>次のスナップショットが存在しない場合、何も行われません。</remarks>
    Public Shared Sub ShowNextSnapShot()

        ' The check comes before GetInstance, so paging past the last snapshot neither creates nor
        ' changes the window.
        If Not CaptureResident.Instance.ExistsNextSnapShot() Then
            Return
        End If

        Dim snap As SnapShotForm = GetInstance()
        Dim b As Bitmap = CaptureResident.Instance.NextSnapShot()
        If b Is Nothing Then
            Exit Sub
        End If
        Dim scr As Screen = Screen.FromRectangle(CaptureResident.Instance.LastBounds)
        ShowSnapShot(b, scr)

    End Sub

    ''' <summary>
    ''' 前のスナップショットを表示します。
    ''' </summary>
    ''' <remarks>前のスナップショットが存在しない場合、何も行われません。</remarks>
    Public Shared Sub ShowPrevSnapShot()

        ' Same order as ShowNextSnapShot: when there is no earlier snapshot, the call returns
        ' before any window work.
        If Not CaptureResident.Instance.ExistsPrevSnapShot() Then
            Return
        End If

        Dim snap As SnapShotForm = GetInstance()
        Dim b As Bitmap = CaptureResident.Instance.PrevSnapShot()
        If b Is Nothing Then
            Exit Sub
        End If
        Dim scr As Screen = Screen.FromRectangle(CaptureResident.Instance.LastBounds)
        ShowSnapShot(b, scr)

    End Sub

    ''' <summary>
    ''' Deletes the current snapshot, then shows whichever snapshot CaptureResident reports as
    ''' current afterward. When none is left, the form closes. Errors, including those from the
    ''' delete itself, are reported as a balloon tip.
    ''' </summary>
    Private Sub DeleteSnapShot()

        Try
            CaptureResident.Instance.DeleteSnapShot()
            Dim b As Bitmap = CaptureResident.Instance.CurrentSnapShot
            If b Is Nothing Then
                'スナップショットが残っていない場合
                Me.Close()
                Exit Sub
            End If
            Dim scr As Screen = Screen.FromRectangle(CaptureResident.Instance.LastBounds)
            ShowSnapShot(b, scr)
        Catch ex As Exception
            BalloonTip.Show(5000, "スナップショットを削除できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' 可視な状態で非アクティブにします。
    ''' </summary>
    ''' <returns>可視な状態で非アクティブにします。</returns>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            ' Showing the snapshot does not take focus away from the window the user was working
            ' in.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' タスクスイッチャーに表示しません。
    ''' </summary>
    ''' <remarks>タスクスイッチャーとは、ALT+TABのことです。</remarks>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The tool-window bit is OR-ed in, so the styles from the base class stay intact.
            cp.ExStyle = cp.ExStyle Or NativeMethod.WS_EX_TOOLWINDOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' キーを処理します。
    ''' </summary>
    ''' <param name="msg">処理された Windows メッセージ。ByRef と指定されます。</param>
    ''' <param name="keyData">処理された <see cref="System.Windows.Forms.Keys"/> 値のうちの 1 つを表す 
    ''' <see cref="System.Windows.Forms.Keys"/> 値の 1 つ。</param>
    ''' <returns>キー入力時にコントロールが自身のキー入力を処理する場合は <c>True</c>、
    ''' それ以外の場合は <c>False</c>。
    ''' </returns>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' keyData includes modifier bits, so Shift+Left or Ctrl+Delete do not match these cases
        ' and fall to the base handler.
        Select Case keyData
            Case Keys.Escape
                ' Close is queued with BeginInvoke so it runs after key processing has returned,
                ' not while the form is still handling its own message.
                Me.BeginInvoke(New Action(AddressOf Me.Close))
                Return True
            Case Keys.Left
                ShowPrevSnapShot()
                Return True
            Case Keys.Right
                ShowNextSnapShot()
                Return True
            Case Keys.Delete
                ' Queued for the same reason as Escape: deleting the last snapshot closes the
                ' form.
                Me.BeginInvoke(New Action(AddressOf Me.DeleteSnapShot))
                Return True
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select

    End Function

#Region "イベント ハンドラ"

    ''' <summary>
    ''' スナップショットのビットマップオブジェクトを解放します。
    ''' </summary>
    ''' <remarks>閉じるか再表示の後、メモリ使用量を少なくするために行われます。
    ''' 再表示の場合は、<see cref="SnapShotForm.SnapShotForm_FormClosed"/> 後に
    ''' 何事もなかったように表示されます。</remarks>
    Private Sub SnapShotForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' The property is cleared before the image is disposed, so no paint uses it after release.
        Dim bmp As Image = Me.BackgroundImage
        Me.BackgroundImage = Nothing
        If bmp IsNot Nothing Then
            bmp.Dispose()
        End If

    End Sub

    Private Sub SnapShotContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SnapShotContextMenu.Opening

        ' The drop-down is rebuilt each time the menu opens, so it always lists the collection as
        ' it is now.
        Dim snaps As List(Of SnapShotItem) = CaptureResident.Instance.GetSnapShotItems()
        Dim drop As ToolStripDropDown = Me.全てのスナップショットToolStripMenuItem.DropDown
        drop.Items.Clear()
        ' Sizing is manual. Height starts at 4 and grows by each item's height, and width grows to
        ' the widest item. For example, three items of 22 px give a height of 4 + 66 = 70.
        drop.AutoSize = False
        drop.Height = 4
        For Each snap As SnapShotItem In snaps
            ' Each item carries its SnapShotItem, and the shared click handler reads that item
            ' back from sender.
            Dim sm As New SnapShotMenuItem(snap, AddressOf Me.全てのスナップショットToolStripMenuItem_Click)
            drop.Items.Add(sm)
            drop.Width = Math.Max(drop.Width, sm.Width)
            drop.Height += sm.Height
        Next

    End Sub

    Private Sub スナップショットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles スナップショットToolStripMenuItem.Click

        Try
            ' Always captures the primary screen, whatever monitor the form currently covers. The
            ' new bitmap is added to the collection and displayed at once.
            Dim bmp As Bitmap = NativeMethodManaged.CaptureScreen(Screen.PrimaryScreen)
            CaptureResident.Instance.AddSnapShot(bmp)
            Dim scr As Screen = Screen.FromRectangle(CaptureResident.Instance.LastBounds)
            ShowSnapShot(bmp, scr)
        Catch ex As Exception
            BalloonTip.Show(5000, "スナップショットを取得できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub 全てのスナップショットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The cast is valid because this handler is attached only to SnapShotMenuItem objects
            ' built in SnapShotContextMenu_Opening.
            Dim sm As SnapShotMenuItem = CType(sender, SnapShotMenuItem)
            Dim snap As SnapShotItem = sm.SnapShot

            Dim form As SnapShotForm = GetInstance()
            ' The snapshot is looked up by the index stored in the menu item.
            Dim b As Bitmap = CaptureResident.Instance.GetSnapShot(snap.Index)
            If b Is Nothing Then
                Exit Sub
            End If
            Dim scr As Screen = Screen.FromRectangle(CaptureResident.Instance.LastBounds)
            ShowSnapShot(b, scr)
        Catch ex As Exception
            BalloonTip.Show(5000, "スナップショットを取得できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub 前のスナップショットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前のスナップショットToolStripMenuItem.Click

        Try
            ShowPrevSnapShot()
        Catch ex As Exception
            BalloonTip.Show(5000, "前のスナップショットを表示できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub 次のスナップショットToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 次のスナップショットToolStripMenuItem.Click

        Try
            ShowNextSnapShot()
        Catch ex As Exception
            BalloonTip.Show(5000, "次のスナップショットを表示できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub クリップボードにコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles クリップボードにコピーToolStripMenuItem.Click

        Try
            ' Copies exactly the image that is on display.
            Clipboard.SetImage(Me.BackgroundImage)
        Catch ex As Exception
            BalloonTip.Show(5000, "クリップボードにコピーできませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub 名前を付けて保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前を付けて保存ToolStripMenuItem.Click

        Try
            Using sfd As New SaveFileDialog()
                sfd.Filter = "BMP (*.bmp)|*.bmp|JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|PNG (*.png)|*.png|TIFF (*.tif;*.tiff)|*.tif;*.tiff|全てのファイル (*.*)|*.*"
                ' FilterIndex is 1-based, so 3 preselects the PNG entry.
                sfd.FilterIndex = 3
                sfd.AutoUpgradeEnabled = True
                sfd.RestoreDirectory = True
                If sfd.ShowDialog(Me) = DialogResult.OK Then
                    ' When the extension cannot be read, it falls back to empty, which selects the
                    ' PNG defaults below.
                    Dim ext As String = String.Empty
                    Try
                        ext = Path.GetExtension(sfd.FileName)
                    Catch ex As Exception
                        ext = String.Empty
                    End Try

                    ' Defaults are 32bpp ARGB and PNG. They apply to .png, unknown or missing
                    ' extensions, and the all-files filter. BMP and JPEG switch to 24bpp, and TIFF
                    ' keeps 32bpp. For example, "shot.JPEG" lowercases to ".jpeg" and is saved as
                    ' 24bpp JPEG.
                    Dim pf As PixelFormat = pf.Format32bppArgb
                    Dim myformat As ImageFormat = myformat.Png
                    Select Case ext.ToLower()
                        Case ".bmp"
                            pf = pf.Format24bppRgb
                            myformat = ImageFormat.Bmp
                        Case ".jpg", ".jpeg"
                            pf = pf.Format24bppRgb
                            myformat = ImageFormat.Jpeg
                        Case ".tif", ".tiff"
                            myformat = ImageFormat.Tiff
                    End Select

                    Dim imageSize As Size = Me.BackgroundImage.Size

                    ' Drawing into a new bitmap converts the image to the chosen pixel format and
                    ' leaves the displayed image untouched.
                    Using bmp As New Bitmap(imageSize.Width, imageSize.Height, pf)
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.DrawImage(Me.BackgroundImage, 0, 0, imageSize.Width, imageSize.Height)
                        End Using
                        ' JPEG goes through SaveJpegImage so an explicit quality setting can be
                        ' passed, while the other formats use the plain Save overload.
                        If myformat.Equals(ImageFormat.Jpeg) Then
                            SaveJpegImage(bmp, sfd.FileName)
                        Else
                            bmp.Save(sfd.FileName, myformat)
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            BalloonTip.Show(5000, "名前を付けて保存できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub SaveJpegImage(ByVal bmp As Bitmap, ByVal savePath As String)

        ' First throws if no JPEG encoder is installed. The calling handler's Try block then turns
        ' that into a balloon tip.
        Dim jpgEncoder As Imaging.ImageCodecInfo = (From enc In System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                                                    Where enc.MimeType = "image/jpeg").First()
        Dim encParms As System.Drawing.Imaging.EncoderParameters
        'Encoderパラメータオブジェクトを1つ作成する
        encParms = New System.Drawing.Imaging.EncoderParameters(1)
        '品質(Encoderオブジェクトの種類 = Quality, 品質 = 100L)
        Dim encParm As System.Drawing.Imaging.EncoderParameter
        ' 100 is the top of the 0–100 quality scale. The value is a Long to match this
        ' EncoderParameter overload.
        encParm = New System.Drawing.Imaging.EncoderParameter(Imaging.Encoder.Quality, 100L)
        encParms.Param(0) = encParm
        'Bitmap.Save()メソッドでエンコーダ(ImageCodecInfo抽象クラス)にencParmsを指定する
        bmp.Save(savePath, jpgEncoder, encParms)

    End Sub

    Private Sub このスナップショットを削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles このスナップショットを削除ToolStripMenuItem.Click

        ' Called directly from the menu, not queued as it is from the Delete key.
        DeleteSnapShot()

    End Sub

    Private Sub 全てのスナップショットを削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全てのスナップショットを削除ToolStripMenuItem.Click

        Try
            CaptureResident.Instance.AllDeleteSnapShot()
        Catch ex As Exception
            BalloonTip.Show(5000, "スナップショットを削除できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try
        ' The form closes even when the delete failed.
        Me.Close()

    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click

        ' Closing runs SnapShotForm_FormClosed, which frees the image. The next display builds a
        ' new form through GetInstance.
        Me.Close()

    End Sub

#End Region

End Class
