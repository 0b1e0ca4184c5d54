' Converts a batch of image files to a new size and, optionally, a new format, as a plugin command
' that gets its settings from a parameter control. Execute runs ValidateExecute on the calling
' thread, then passes the same parameter dictionary to a ProgressForm whose worker calls DoWork.
' DoWork reports through ProgressChanged and leaves an ImageSizeFormatChangeResult, which
' RunWorkerCompleted turns into a warning and the Executed event. A failure on one file only sets
' one of two flags, so the rest of the batch still runs. Files come from the FileDrop or the Files
' key, and a single dropped folder is expanded to its top-level files.
Imports System.IO
Imports System.ComponentModel
Imports Ralletor.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Text

Public Class ImageSizeFormatChange
  Inherits CommandBase

  ''' <summary>
  ''' Shared by every instance and returned by Image whatever param holds, so the resource bitmap is
  ''' loaded once for the type.
  ''' </summary>
  Private Shared ReadOnly commandImage As Bitmap = My.Resources.ImageSizeFormatChange

#Region "プロパティ"

  Public Overrides ReadOnly Property Name() As String
    Get
      Return "画像サイズと形式を変換"
    End Get
  End Property

  Public Overrides ReadOnly Property Description() As String
    Get
      Return "画像ファイルのサイズと形式を変換します。" & vbCrLf & _
             "BMP, JPEG, PNG, TIFF 形式に対応しています。" & vbCrLf & _
             "GIF を変換すると透過色が失われます。"
    End Get
  End Property

  Public Overrides ReadOnly Property Category() As String
    Get
      Return "ファイル"
    End Get
  End Property

  Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
    Get
      Return ImageSizeFormatChange.commandImage
    End Get
  End Property

  Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
    Get
      Return FileHelper.IconPackName
    End Get
  End Property

  Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
    Get
      Return 1
    End Get
  End Property

#End Region

#Region "メソッド"

  ''' <summary>
  ''' A validation failure has already raised Executed inside ValidateExecute, so returning here
  ''' still ends the command with a result.
  ''' </summary>
  Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
    If Me.ValidateExecute(param) = False Then
      Return
    End If

    Dim pf As New ProgressForm()
    pf.Text = Me.Name
    pf.DoWork = AddressOf Me.DoWork
    pf.ProgressChanged = AddressOf Me.ProgressChanged
    pf.RunWorkerCompleted = AddressOf Me.RunWorkerCompleted
    pf.RunWorkerAsync(param)
  End Sub

  ''' <summary>
  ''' JPEG is saved here instead of with Bitmap.Save(path, format) so that quality 100 is set
  ''' explicitly. First throws if no installed encoder has the JPEG MIME type, and DoWork's general
  ''' catch records that as a file that could not be converted.
  ''' </summary>
  Private Sub SaveJpegImage(ByVal bmp As System.Drawing.Bitmap, ByVal savePath As String)
    ' 使用可能なエンコーダーの中からJPEGエンコーダーを探す
    Dim codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(c As ImageCodecInfo) c.MimeType = "image/jpeg")

    ' パラメータを作成
    Dim encoderParameters As New EncoderParameters(1)
    Dim encoderParameter As New EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CType(100, Long))
    encoderParameters.Param(0) = encoderParameter

    ' 保存
    bmp.Save(savePath, codec, encoderParameters)
  End Sub

  ''' <summary>
  ''' Uses the same key order as DoWork and returns False only after raising Executed. No file key,
  ''' an empty list, or a single folder with no files raises an empty event, and a missing Save
  ''' folder raises an error event. A folder that holds only subfolders counts as empty, because
  ''' GetFiles lists files only.
  ''' </summary>
  Public Function ValidateExecute(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
    ' コマンド選択からここに来ると Files が FileDrop なので両方を見る
    Dim files As List(Of String) = Nothing
    If param.ContainsKey(ParameterKeys.FileDrop) = True Then
      files = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
    ElseIf param.ContainsKey(ImageSizeFormatChangeParameterKey.Files) = True Then
      files = CommandHelper.FromFileDrop(param(ImageSizeFormatChangeParameterKey.Files))
    Else
      files = New List(Of String)()
    End If
    If files.Count = 0 Then
      Me.OnExecuted(ExecutedEventArgs.Empty)
      Return False
    ElseIf files.Count = 1 AndAlso Directory.Exists(files(0)) = True AndAlso Directory.GetFiles(files(0)).Length = 0 Then
      Me.OnExecuted(ExecutedEventArgs.Empty)
      Return False
    End If

    ' 出力先のフォルダをチェックする
    Dim save As String = param(ImageSizeFormatChangeParameterKey.Save)
    If Directory.Exists(save) = False Then
      Me.OnExecuted(New ExecutedEventArgs(New Exception("出力先のフォルダが存在しません。")))
      Return False
    End If

    Return True
  End Function

  Private Sub DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Dim pf As ProgressForm = CType(sender, ProgressForm)
    Dim param As Dictionary(Of String, String) = CType(e.Argument, Dictionary(Of String, String))
    ' コマンド選択からここに来ると Files が FileDrop なので両方を見る
    Dim files As List(Of String) = Nothing
    ' FileDrop wins when both keys exist, as in ValidateExecute. Files is read without a key check
    ' because Execute starts the worker only after validation has passed.
    If param.ContainsKey(ParameterKeys.FileDrop) = True Then
      files = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
    Else
      files = CommandHelper.FromFileDrop(param(ImageSizeFormatChangeParameterKey.Files))
    End If
    ' フォルダの場合はファイルに変換する
    Dim folderPath As String = Nothing
    ' Only a lone folder is expanded, and not recursively. When several entries are dropped, any
    ' folders stay in the list and are skipped inside the loop.
    If files.Count = 1 AndAlso Directory.Exists(files(0)) = True Then
      folderPath = files(0)
      files.Clear()
      files.AddRange(Directory.GetFiles(folderPath))
    End If
    ' Taken after expansion, so folders that are later skipped still move the progress bar.
    Dim allCount As Integer = files.Count

    Dim save As String = param(ImageSizeFormatChangeParameterKey.Save)
    Dim addName As String = String.Empty
    If param.ContainsKey(ImageSizeFormatChangeParameterKey.AddName) = True Then
      addName = param(ImageSizeFormatChangeParameterKey.AddName)
    End If

    ' These defaults stay as they are for "そのまま", which this Select does not match; for that
    ' option the loop keeps the original size.
    Dim percent As Single = 1
    Dim width As Integer = 0
    Dim height As Integer = 0
    Select Case param(ImageSizeFormatChangeParameterKey.Size)
      Case "% で指定する"
        ' For example, "50 %" becomes "50", and 50 / 100 gives 0.5.
        percent = Convert.ToSingle(Integer.Parse(param(ImageSizeFormatChangeParameterKey.Percent).Replace(" %", "")) / 100)
      Case "指定する"
        width = Integer.Parse(param(ImageSizeFormatChangeParameterKey.Width))
        height = Integer.Parse(param(ImageSizeFormatChangeParameterKey.Height))
      ' Each preset box, like the custom width and height, goes to GetLayoutSize together with the
      ' Layout option.
      Case "240 x 240"
        width = 240
        height = 240
      Case "320 x 320"
        width = 320
        height = 320
      Case "480 x 480"
        width = 480
        height = 480
      Case "640 x 640"
        width = 640
        height = 640
      Case "800 x 800"
        width = 800
        height = 800
      Case "1024 x 1024"
        width = 1024
        height = 1024
      Case "1280 x 1280"
        width = 1280
        height = 1280
      Case "1680 x 1680"
        width = 1680
        height = 1680
      Case "1920 x 1920"
        width = 1920
        height = 1920
    End Select

    Dim noChange As Boolean = False
    Dim notFound As Boolean = False
    Dim index As Integer = 0
    For Each filePath As String In files
      Try
        ' Checked before each file, so a cancel takes effect between files and returns before
        ' e.Result is set.
        If pf.Cancelled = True Then
          e.Cancel = True
          Return
        End If
        index = index + 1
        ' For example, index 3 of allCount 4 reports 75. The state object carries the two counts
        ' that ProgressChanged displays.
        pf.Worker.ReportProgress(Convert.ToInt32((index / allCount) * 100), New ImageSizeFormatChangeState(index, allCount))

        ' フォルダの場合は除外
        If Directory.Exists(filePath) = True Then
          Continue For
        End If

        ' Image.FromStream needs its stream open for as long as the image is used, so both are
        ' disposed together only after saving.
        Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read), _
            Img As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
          Dim newSize As Size
          If param(ImageSizeFormatChangeParameterKey.Size) = "そのまま" Then
            newSize = Img.Size
          ElseIf param(ImageSizeFormatChangeParameterKey.Size) = "% で指定する" Then
            newSize = FileHelper.GetLayoutSizePercent(Img.Size, percent)
          Else
            newSize = FileHelper.GetLayoutSize(Img.Size, width, height, param(ImageSizeFormatChangeParameterKey.Layout))
          End If

          ' 出力先のパス
          Dim fileName As String = Path.GetFileNameWithoutExtension(filePath)
          ' The suffix goes before the extension, so "photo.png" with "_s", converted to JPEG,
          ' becomes "photo_s.jpg".
          If addName <> String.Empty Then
            fileName += addName
          End If
          Dim ext As String = Path.GetExtension(filePath)

          ' 出力先のフォーマットとピクセルフォーマット
          Dim format As ImageFormat = Img.RawFormat
          ' Output starts from the source's own format and pixel format. The extension and pixel
          ' format change only when the target differs from RawFormat, so a PNG kept as PNG keeps
          ' its original extension text.
          Dim pixFormat As PixelFormat = Img.PixelFormat
          Dim formatName As String = String.Empty
          If param.ContainsKey(ImageSizeFormatChangeParameterKey.Format) = True Then
            formatName = param(ImageSizeFormatChangeParameterKey.Format)
          End If
          ' An empty or unmatched format name keeps the source format unchanged.
          Select Case formatName
            Case "BMP に変換"
              If format.Equals(ImageFormat.Bmp) = False Then
                ext = ".bmp"
                format = ImageFormat.Bmp
                pixFormat = PixelFormat.Format24bppRgb
              End If
              Exit Select
            Case "GIF に変換"
              If format.Equals(ImageFormat.Gif) = False Then
                ext = ".gif"
                format = ImageFormat.Gif
              End If
              ' The GIF target always draws into 32bpp ARGB, even when the source is already a
              ' GIF.
              pixFormat = PixelFormat.Format32bppArgb
              Exit Select
            Case "JPEG に変換"
              If format.Equals(ImageFormat.Jpeg) = False Then
                ext = ".jpg"
                format = ImageFormat.Jpeg
                pixFormat = PixelFormat.Format24bppRgb
              End If
              Exit Select
            Case "PNG に変換"
              If format.Equals(ImageFormat.Png) = False Then
                ext = ".png"
                format = ImageFormat.Png
                pixFormat = PixelFormat.Format32bppArgb
              End If
              Exit Select
            Case "TIFF に変換"
              If format.Equals(ImageFormat.Tiff) = False Then
                ext = ".tif"
                format = ImageFormat.Tiff
                pixFormat = PixelFormat.Format32bppArgb
              End If
              Exit Select
          End Select
          ' GDI+ cannot create a Graphics on an indexed pixel format, so these formats are drawn
          ' on a 32bpp ARGB canvas instead. The chosen encoder still decides the file format that
          ' is written.
          Select Case pixFormat
            Case PixelFormat.Alpha, PixelFormat.Undefined, PixelFormat.Canonical, PixelFormat.Extended, _
              PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale, PixelFormat.Format16bppRgb555, _
              PixelFormat.Format16bppRgb565, PixelFormat.Format1bppIndexed, PixelFormat.Format8bppIndexed, _
              PixelFormat.Gdi, PixelFormat.Indexed, PixelFormat.Max, PixelFormat.PAlpha, PixelFormat.Undefined
              pixFormat = PixelFormat.Format32bppArgb
          End Select

          ' 出力
          Using bmp As New Bitmap(newSize.Width, newSize.Height, pixFormat)
            Using g As Graphics = Graphics.FromImage(bmp)
              g.SmoothingMode = SmoothingMode.HighQuality
              g.CompositingQuality = CompositingQuality.HighQuality
              g.InterpolationMode = InterpolationMode.HighQualityBicubic
              ' The whole source is stretched into newSize, so the output proportions come only
              ' from the size calculated above.
              g.DrawImage(Img, 0, 0, newSize.Width, newSize.Height)
            End Using
            Dim savePath As String = Path.Combine(save, fileName) & ext
            If format.Equals(ImageFormat.Jpeg) = True Then
              Me.SaveJpegImage(bmp, savePath)
            Else
              bmp.Save(savePath, format)
            End If
          End Using
        End Using
      Catch ex As FileNotFoundException
        ' This catch comes before the general one so that a missing file is reported apart from
        ' one that fails to load or encode. In both cases the loop goes on to the next file.
        notFound = True
      Catch ex As Exception
        noChange = True
      End Try
    Next

    ' Reached only when the loop finishes without a cancel.
    e.Result = New ImageSizeFormatChangeResult(notFound, noChange)
  End Sub

  Private Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
    Dim pf As ProgressForm = CType(sender, ProgressForm)
    Dim converter As ImageSizeFormatChangeState = CType(e.UserState, ImageSizeFormatChangeState)
    ' "#,##0" adds group separators, so 1234 is shown as "1,234".
    pf.SetProgressMessage(String.Format("変換中 {0} / {1}", converter.ConvertCount.ToString("#,##0"), converter.AllCount.ToString("#,##0")))
    pf.SetProgressValue(e.ProgressPercentage)
  End Sub

  Private Sub RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
    Dim pf As ProgressForm = CType(sender, ProgressForm)
    ' Each branch closes the worker before raising Executed. An error or a cancel skips reading
    ' the result flags.
    If e.Error IsNot Nothing Then
      pf.CloseWorker()
      Me.OnExecuted(New ExecutedEventArgs(e.Error))
    ElseIf e.Cancelled = True Then
      pf.CloseWorker()
      Me.OnExecuted(New ExecutedEventArgs(True))
    Else
      pf.CloseWorker()

      Dim result As ImageSizeFormatChangeResult = CType(e.Result, ImageSizeFormatChangeResult)
      ' When both flags are set, the warning shows two sentences on separate lines in one balloon.
      ' After the balloon, Executed is still raised with the empty (success) arguments.
      If result.NotFound = True OrElse result.NoChange = True Then
        Dim msg As New StringBuilder()
        If result.NotFound = True Then
          msg.Append("存在しないファイルが含まれています。")
        End If
        If result.NoChange = True Then
          If msg.Length > 0 Then
            msg.AppendLine(String.Empty)
          End If
          msg.Append("変換できなかったファイルがあります。")
        End If
        BalloonTip.Show(1000, Me.Name, msg.ToString(), ToolTipIcon.Warning)
      End If
      Me.OnExecuted(ExecutedEventArgs.Empty)
    End If
  End Sub

  ''' <summary>
  ''' Returns False so the command cannot run without parameters. UseParameterControl and
  ''' CreateParameterControl supply them, and CreateParameterControl makes a new control on each
  ''' call.
  ''' </summary>
  Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property UseParameterControl() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides Function CreateParameterControl() As CommandParameterControl
    Return New ImageSizeFormatChangeParameterControl()
  End Function

#End Region

End Class
