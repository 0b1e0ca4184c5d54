' Provides the capture plugin's shared helpers and its resident component. CaptureHelper finds the
' per-user data folder, saves images to files, the clipboard and scaled thumbnails, and steps
' through the attached screens. CaptureResident is one shared instance that owns a SnapShotList of
' captured bitmaps and keeps it in step with a string dictionary of settings. It raises
' CaptureHistoryChanged when snapshots are added or deleted. Run must come before the snapshot
' members, since only Run creates the list they read; Shutdown writes the list and current index
' back into the dictionary as text.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Configuration

Friend NotInheritable Class CaptureHelper
    Private Sub New()
    End Sub

    Public Shared ReadOnly IconPackName As String = "CaptureIconPack.dll"

    ''' <summary>What a capture was taken of.</summary>
    Public Enum CaptureType
        Screen
        Window
        WebPage
    End Enum

    Public Shared uiThreadControl As New Control
    Shared Sub New()
        ' Reading Handle forces the window handle to be created on the thread that first runs this
        ' type's initializer, which ties the control to that thread.
        Dim h As IntPtr = uiThreadControl.Handle
    End Sub

    Private Shared _AppDatePath As String
    Public Shared ReadOnly Property AppDatePath() As String
        Get
            ' In Visual Basic a Nothing string compares equal to String.Empty, so the first read
            ' computes the path and later reads reuse it.
            If _AppDatePath = String.Empty Then
                ' Takes the per-user roaming-and-local configuration file path; the two
                ' GetDirectoryName calls drop the file name and then one folder level.
                _AppDatePath = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath
                _AppDatePath = Path.GetDirectoryName(_AppDatePath)
                _AppDatePath = Path.GetDirectoryName(_AppDatePath)
            End If
            Return _AppDatePath
        End Get
    End Property

    Private Shared _DataFolderPath As String
    Public Shared ReadOnly Property DataFolderPath() As String
        Get
            If _DataFolderPath = String.Empty Then
                _DataFolderPath = Path.Combine(AppDatePath, "CapturePlugin")
            End If
            Return _DataFolderPath
        End Get
    End Property

    Public Shared ReadOnly Property SnapShotFilePathFromIndex(ByVal index As Integer) As String
        Get
            ' Index 3 gives SnapShot3.png inside the data folder.
            Return Path.Combine(CaptureHelper.DataFolderPath, String.Format("SnapShot{0}.png", index.ToString))
        End Get
    End Property

    Public Shared Function ConvertToImageFormat(ByVal extension As String) As ImageFormat
        ' Matching ignores case, so .JPG maps to Jpeg; any extension not listed, including an
        ' empty one, falls back to Bmp.
        Select Case extension.ToLowerInvariant
            Case ".gif"
                Return ImageFormat.Gif
            Case ".jpg", ".jpeg", ".jpe", ".jfif"
                Return ImageFormat.Jpeg
            Case ".png"
                Return ImageFormat.Png
            Case ".tif", ".tiff"
                Return ImageFormat.Tiff
        End Select
        Return ImageFormat.Bmp
    End Function

    ' The clipboard gets its own copy: the caller disposes img afterwards, and the clipboard may render it later.
    Public Shared Sub OutputClipboard(ByVal img As Image)
        Clipboard.SetImage(New Bitmap(img))
    End Sub

    Public Shared Sub OutputClipboard(ByVal img As Image, ByVal cursor As String)
        Clipboard.SetImage(New Bitmap(img))
    End Sub

    Public Shared Sub OutputFile(ByVal img As Image, ByVal x As Integer, ByVal y As Integer, ByVal filePath As String)
        ' Passing Nothing for the thumbnail makes the thumbnail check below false, because Nothing
        ' equals String.Empty in Visual Basic.
        OutputFile(img, x, y, filePath, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub OutputFile(ByVal img As Image, ByVal x As Integer, ByVal y As Integer, ByVal filePath As String, ByVal thumbnail As String, ByVal width As String, ByVal height As String, ByVal layout As String)
        Dim format As System.Drawing.Imaging.ImageFormat = ConvertToImageFormat(Path.GetExtension(filePath))
        Dim outputPath As String = OutputFileCore(img, format, filePath)
        ' Width and height arrive as text and are parsed only here, so non-numeric text throws.
        ' The thumbnail is named after outputPath, the name actually saved, not the requested one.
        If thumbnail <> String.Empty Then
            OutputThumbnailFile(img, Integer.Parse(width), Integer.Parse(height), layout, format, outputPath)
        End If
    End Sub

    Public Shared Function OutputFileCore(ByVal img As Image, ByVal format As System.Drawing.Imaging.ImageFormat, ByVal filePath As String) As String
        If Not Path.HasExtension(filePath) Then
            ' A path without an extension gets the format's name as one, so shot with Png becomes
            ' shot.Png.
            filePath = Path.ChangeExtension(filePath, "." & format.ToString)
        End If
        ' A {0} placeholder becomes the first number, counting from 0, whose file does not exist:
        ' with shot0.png and shot1.png present, shot{0}.png saves as shot2.png.
        If filePath.Contains("{0}") Then
            Dim num As Decimal = NextNumber(filePath, 0D)
            filePath = filePath.Replace("{0}", num.ToString)
        End If
        img.Save(filePath, format)
        Return filePath
    End Function

    Public Shared Sub OutputThumbnailFile(ByVal img As Image, ByVal width As Integer, ByVal height As Integer, ByVal layout As String, ByVal format As System.Drawing.Imaging.ImageFormat, ByVal filePath As String)
        Dim sz As Size = GetThumbnailSize(img.Size, width, height, layout)
        Using bmp As New Bitmap(sz.Width, sz.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                g.DrawImage(img, 0, 0, sz.Width, sz.Height)
            End Using
            ' The thumbnail name inserts thumb before the extension, so dir\shot2.png yields
            ' dir\shot2thumb.png, saved in the same format as the full image.
            Dim thumbPath As String = String.Format("{0}thumb{1}", Path.Combine(Path.GetDirectoryName(filePath), Path.GetFileNameWithoutExtension(filePath)), Path.GetExtension(filePath))
            bmp.Save(thumbPath, format)
        End Using
    End Sub

    Public Shared Function GetThumbnailSize(ByVal imgSize As Size, ByVal width As Integer, ByVal height As Integer, ByVal layout As String) As Size
        Dim sz As New Size(width, height)
        ' With this layout string the image is stretched to exactly the requested box, ignoring
        ' its aspect ratio.
        If layout = "全体に広げる" Then
            Return sz
        End If
        Dim widthRatio As Double = width / imgSize.Width
        Dim heightRatio As Double = height / imgSize.Height
        ' Otherwise the smaller ratio keeps the aspect ratio: an 800x600 image in a 200x200 box
        ' gives ratios 0.25 and 0.33, so 0.25 and a 200x150 thumbnail. An image already inside the
        ' box keeps its own size and is never enlarged.
        Dim ratio As Double = Math.Min(widthRatio, heightRatio)
        If ratio < 1 Then
            sz.Width = Convert.ToInt32(imgSize.Width * ratio)
            sz.Height = Convert.ToInt32(imgSize.Height * ratio)
        Else
            sz = imgSize
        End If
        Return sz
    End Function

    Public Shared Function NextNumber(ByVal filePath As String, ByVal number As Decimal) As Decimal
        ' Probes one candidate file per number; nothing reserves the chosen name.
        Do While File.Exists(filePath.Replace("{0}", number.ToString))
            number += 1
        Loop
        Return number
    End Function

    Public Shared Function IndexOfScreen(ByVal scr As Screen) As Integer
        For i As Integer = 0 To Screen.AllScreens.Length - 1
            ' Screens are matched by Bounds rather than by object, so any Screen with the same
            ' rectangle matches; -1 means none did.
            If scr.Bounds = Screen.AllScreens(i).Bounds Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Shared Function NextScreen(ByVal scr As Screen) As Screen
        Dim idx As Integer = CaptureHelper.IndexOfScreen(scr)
        ' Wraps from the last screen to the first. An unmatched screen (-1) is not the last, so it
        ' yields index 0.
        If idx = (Screen.AllScreens.Length - 1) Then
            Return Screen.AllScreens(0)
        End If
        Return Screen.AllScreens(idx + 1)
    End Function

    Public Shared Function PrevScreen(ByVal scr As Screen) As Screen
        Dim idx As Integer = CaptureHelper.IndexOfScreen(scr)
        ' Wraps from the first screen to the last. An unmatched screen (-1) also yields the
        ' last screen.
        If idx <= 0 Then
            Return Screen.AllScreens(Screen.AllScreens.Length - 1)
        End If
        Return Screen.AllScreens(idx - 1)
    End Function

    Public Shared Function ScreenFromIndex(ByVal index As Integer) As Screen
        ' Out-of-range indexes, negative or past the last screen, give Nothing instead of
        ' throwing.
        If index < 0 Then
            Return Nothing
        End If
        If Screen.AllScreens.Length <= index Then
            Return Nothing
        End If
        Return Screen.AllScreens(index)
    End Function

End Class

Partial Public Class CaptureResident
    Inherits ResidentBase

    ''' <summary>
    ''' Residentクラスの静的インスタンスを取得します。
    ''' </summary>
    Private Shared _instance As New CaptureResident
    Public Shared ReadOnly Property Instance() As CaptureResident
        Get
            Return _instance
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Event CaptureHistoryChanged As EventHandler(Of EventArgs)

    Protected Sub OnCaptureHistoryChanged(ByVal e As EventArgs)
        RaiseEvent CaptureHistoryChanged(Me, e)
    End Sub

    Public Overrides Sub Run(ByVal setting As Dictionary(Of String, String))
        Try
            ' A failure to create the data folder is swallowed, so Run carries on without it.
            If Not Directory.Exists(CaptureHelper.DataFolderPath) Then
                Directory.CreateDirectory(CaptureHelper.DataFolderPath)
            End If
        Catch ex As Exception
        End Try

        snapShots = New SnapShotList
        Dim save As Boolean = False
        If setting.ContainsKey(CaptureResidentSettingKey.SSave) Then
            save = Boolean.Parse(setting(CaptureResidentSettingKey.SSave))
        Else
            save = False
        End If
        ' History is reloaded only when SSave parses as True. A missing key counts as False, and
        ' text that is neither True nor False makes Boolean.Parse throw.
        If save Then
            Me.setting = setting
            LoadSnapShotItems()
        End If

        UpdateSetting(setting)

        ' After loading, the stored history in the dictionary is replaced with an encoded empty
        ' list, so the snapshots live only in memory until Shutdown writes them back.
        Me.setting(CaptureResidentSettingKey.SSnapShotItems) = CommandHelper.ToBase64(Of List(Of Bitmap))(New List(Of Bitmap))
    End Sub

    Public Overrides Sub Shutdown(ByVal setting As Dictionary(Of String, String))
        ' When history is not kept, every snapshot is deleted first, so SaveSnapShotItems then
        ' records the list after that deletion.
        If Not Me.saveHistory Then
            snapShots.AllDeleteSnapShot()
        End If
        SaveSnapShotItems()
    End Sub

    Public Overrides Function CreateDefaultSetting() As Dictionary(Of String, String)
        Dim setting As New Dictionary(Of String, String)

        ' No SMaxItemCount is set here; the setting control falls back to 10 when that key is
        ' missing. The last bounds start as a 1x1 rectangle at the origin.
        setting(CaptureResidentSettingKey.SSave) = Boolean.FalseString
        setting(CaptureResidentSettingKey.SLastBoundsLeft) = "0"
        setting(CaptureResidentSettingKey.SLastBoundsTop) = "0"
        setting(CaptureResidentSettingKey.SLastBoundsWidth) = "1"
        setting(CaptureResidentSettingKey.SLastBoundsHeight) = "1"

        Return setting
    End Function

    Public Overrides Function MenuItem() As System.Windows.Forms.ToolStripItem
        Dim menu As New ToolStripMenuItem(Name)
        Dim opt As New ToolStripMenuItem("設定(&S)", My.Resources.Setting)
        menu.DropDownItems.Add(opt)
        AddHandler opt.Click, AddressOf ShowSettingForm
        Return menu
    End Function

    Private Sub ShowSettingForm(ByVal sender As Object, ByVal e As EventArgs)
        ResidentBase.ShowSetting(Me, New CaptureResidentSettingControl)
    End Sub

    Private WithEvents snapShots As SnapShotList
    Private setting As System.Collections.Generic.Dictionary(Of String, String)

    Private saveHistory As Boolean
    Private _LastBounds As Rectangle
    Public Property LastBounds() As Rectangle
        Get
            Return Me._LastBounds
        End Get
        Set(ByVal value As Rectangle)
            ' Each change is mirrored into the settings dictionary as four strings, so the last
            ' bounds travel with the other settings; setting must already be assigned.
            Me._LastBounds = value
            setting(CaptureResidentSettingKey.SLastBoundsLeft) = value.Left.ToString
            setting(CaptureResidentSettingKey.SLastBoundsTop) = value.Top.ToString
            setting(CaptureResidentSettingKey.SLastBoundsWidth) = value.Width.ToString
            setting(CaptureResidentSettingKey.SLastBoundsHeight) = value.Height.ToString
        End Set
    End Property

    Public ReadOnly Property CurrentSnapShot() As Bitmap
        Get
            Return Me.snapShots.CurrentSnapShot
        End Get
    End Property

    Friend Function GetSnapShotItems() As List(Of SnapShotItem)
        Dim list As New List(Of SnapShotItem)
        ' Walks the slots circularly backwards, first from CurrentIndex down to 0 and then from
        ' the top slot down to just above CurrentIndex. With MaxItemCount 5 and CurrentIndex 2 the
        ' order is 2, 1, 0, 4, 3. Empty slots are skipped, and the item at ShowIndex is flagged.
        For i As Integer = snapShots.CurrentIndex To 0 Step -1
            If snapShots.Items(i) IsNot Nothing Then
                list.Add(New SnapShotItem(snapShots.Items(i), i, i = snapShots.ShowIndex))
            End If
        Next
        For i As Integer = snapShots.MaxItemCount - 1 To snapShots.CurrentIndex + 1 Step -1
            If snapShots.Items(i) IsNot Nothing Then
                list.Add(New SnapShotItem(snapShots.Items(i), i, i = snapShots.ShowIndex))
            End If
        Next
        Return list
    End Function

    Friend Function ExistsNextSnapShot() As Boolean
        Return snapShots.ExistsNextSnapShot()
    End Function

    Friend Function ExistsPrevSnapShot() As Boolean
        Return snapShots.ExistsPrevSnapShot()
    End Function

    Friend Sub AddSnapShot(ByVal bmp As Bitmap)
        Me.snapShots.Add(bmp)
        ' Adding and deleting raise CaptureHistoryChanged; moving to the next or previous snapshot
        ' does not.
        OnCaptureHistoryChanged(EventArgs.Empty)
    End Sub

    Friend Function NextSnapShot() As Bitmap
        Return snapShots.NextSnapShot()
    End Function

    Friend Function PrevSnapShot() As Bitmap
        Return snapShots.PrevSnapShot()
    End Function

    Friend Function GetSnapShot(ByVal index As Integer) As Bitmap
        Return snapShots.GetSnapShot(index)
    End Function

    Friend Sub DeleteSnapShot()
        snapShots.DeleteSnapShot()
        OnCaptureHistoryChanged(EventArgs.Empty)
    End Sub

    Friend Sub AllDeleteSnapShot()
        snapShots.AllDeleteSnapShot()
        OnCaptureHistoryChanged(EventArgs.Empty)
    End Sub

    Private Sub SaveSnapShotItems()
        ' The bitmap list is stored as Base64 text alongside the current index, and
        ' LoadSnapShotItems reads both back.
        setting(CaptureResidentSettingKey.SSnapShotItems) = CommandHelper.ToBase64(snapShots.Items)
        setting(CaptureResidentSettingKey.SCurrentIndex) = snapShots.CurrentIndex.ToString
    End Sub

    Private Sub LoadSnapShotItems()
        snapShots.Items = CommandHelper.FromBase64(Of List(Of Bitmap))(setting(CaptureResidentSettingKey.SSnapShotItems))
        ' Pads the loaded list with Nothing up to 19 slots: with 5 loaded, indexes 5 through 18
        ' are added. A list already holding 19 or more is left as is.
        For i As Integer = snapShots.Items.Count To 18
            snapShots.Items.Add(Nothing)
        Next
        ' Both the current and the shown index are restored from the one stored SCurrentIndex; a
        ' missing key throws KeyNotFoundException.
        snapShots.CurrentIndex = Integer.Parse(setting(CaptureResidentSettingKey.SCurrentIndex))
        snapShots.ShowIndex = Integer.Parse(setting(CaptureResidentSettingKey.SCurrentIndex))
    End Sub

    Private Sub snapShots_CurrentIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles snapShots.CurrentIndexChanged
        ' Keeps the stored index in step whenever the list moves, not only at Shutdown.
        setting(CaptureResidentSettingKey.SCurrentIndex) = Me.snapShots.CurrentIndex.ToString
    End Sub
End Class

''' <summary>
''' Holds the dictionary key names, each equal to its field name; the private constructor stops
''' instances from being created.
''' </summary>
Public NotInheritable Class CaptureResidentSettingKey
    Public Shared ReadOnly SMaxItemCount As String = "SMaxItemCount"
    Public Shared ReadOnly SSave As String = "SSave"
    Public Shared ReadOnly SSnapShotItems As String = "SSnapShotItems"
    Public Shared ReadOnly SCurrentIndex As String = "SCurrentIndex"
    Public Shared ReadOnly SLastBoundsLeft As String = "SLastBoundsLeft"
    Public Shared ReadOnly SLastBoundsTop As String = "SLastBoundsTop"
    Public Shared ReadOnly SLastBoundsWidth As String = "SLastBoundsWidth"
    Public Shared ReadOnly SLastBoundsHeight As String = "SLastBoundsHeight"

    Private Sub New()
    End Sub
End Class
