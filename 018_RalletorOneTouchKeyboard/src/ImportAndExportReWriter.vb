Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Linq

''' <summary>
''' 設定ファイル (.otk) とテーマ ファイル (.otktheme) を読み書きします。
''' .otk は ImportAndExportValue をバイナリ シリアル化したもの、.otktheme はテーマの設定を並べた XML です。
''' </summary>
Public NotInheritable Class ImportAndExportReWriter

    ''' <summary>
    ''' The constructor is private, so the class is never instantiated and is used only through its
    ''' shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 設定をファイルに書き出します。Nothing の設定は書き出しません。
    ''' </summary>
    Public Shared Sub ExportSettings(ByVal filePath As String, _
                                     ByVal oneTouchSettings As List(Of OneTouchSetting), _
                                     ByVal residentSettings As List(Of ResidentSetting), _
                                     ByVal oneTouchBarSettings As List(Of OneTouchBarSetting))
        Dim value As New ImportAndExportValue
        ' A list passed as Nothing stays Nothing in the value, which is how ImportAndExportValue
        ' marks a setting that was not exported.
        value.OneTouchSettings = oneTouchSettings
        value.ResidentSettings = residentSettings
        value.OneTouchBarSettings = oneTouchBarSettings

        ' FileMode.Create replaces an existing file at filePath with the new contents.
        Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
            Dim bf As New BinaryFormatter()
            bf.Serialize(fs, value)
        End Using
    End Sub

    ''' <summary>
    ''' 設定ファイルを読み込みます。設定ファイルでない場合は Nothing を返します。
    ''' </summary>
    Public Shared Function ImportSetting(ByVal filePath As String) As ImportAndExportValue
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
                Dim bf As New BinaryFormatter()
                ' TryCast gives Nothing when the file holds some other serialized type, so the
                ' caller gets Nothing as for an unreadable file.
                Return TryCast(bf.Deserialize(fs), ImportAndExportValue)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' ワンタッチ バーの画像からサムネイル (複製) を作ります。
    ''' </summary>
    Public Shared Function CreateThumbnail(ByVal source As Bitmap) As Bitmap
        Return New Bitmap(source)
    End Function

    ''' <summary>
    ''' 現在の全ての設定を、アップグレード前のバックアップとして App.DefaultBackupFilePath に書き出します。
    ''' </summary>
    Public Shared Sub ExportAutoBackupSettings()
        Dim bars As List(Of OneTouchBarSetting) = App.Settings.OneTouchBarSettings
        Try
            ' Thumbnails exist only for the duration of this export; bars without a drawn bitmap
            ' get a 1 x 1 bitmap instead.
            For Each bar In bars
                If bar.OneTouchBar IsNot Nothing AndAlso bar.OneTouchBar.LayeredBitmap IsNot Nothing Then
                    bar.Thumbnail = CreateThumbnail(bar.OneTouchBar.LayeredBitmap)
                Else
                    bar.Thumbnail = New Bitmap(1, 1)
                End If
            Next
            ' FileStream does not create missing folders, so the backup folder is made first; this
            ' does nothing if it already exists.
            Directory.CreateDirectory(Path.GetDirectoryName(App.DefaultBackupFilePath))
            ExportSettings(App.DefaultBackupFilePath, App.Settings.KeyboardSetting.OneTouchSettings, App.Settings.ResidentSettings, bars)
        Finally
            For Each bar In bars
                If bar.Thumbnail IsNot Nothing Then bar.Thumbnail.Dispose()
                bar.Thumbnail = Nothing
            Next
        End Try
    End Sub

    ''' <summary>
    ''' テーマを XML に書き出します。
    ''' </summary>
    Public Shared Sub ExportTheme(ByVal filePath As String, ByVal theme As ThemeValue)
        Dim root As New XElement("Theme")
        For Each pair In theme.Setting
            ' A Nothing value is written as an empty string, so it comes back as an empty string
            ' on import, not Nothing.
            root.Add(New XElement("Item", New XAttribute("Key", pair.Key), New XAttribute("Value", If(pair.Value, String.Empty))))
        Next
        root.Save(filePath)
    End Sub

    ''' <summary>
    ''' テーマ ファイルを読み込みます。設定ファイル (.otk) の場合は、ワンタッチ キーボードの常駐設定からテーマを読み込みます。
    ''' テーマが読み込めない場合は Nothing を返します。
    ''' </summary>
    Public Shared Function ImportTheme(ByVal filePath As String) As ThemeValue
        Try
            ' A file that is not theme XML, or an Item lacking Key or Value, throws here and falls
            ' through to the .otk reading below.
            Dim root As XElement = XElement.Load(filePath)
            Dim setting As New Dictionary(Of String, String)
            For Each item In root.Elements("Item")
                ' On duplicate keys, the later Item wins.
                setting(item.Attribute("Key").Value) = item.Attribute("Value").Value
            Next
            Return New ThemeValue(setting)
        Catch ex As Exception
        End Try

        Dim value As ImportAndExportValue = ImportSetting(filePath)
        If value Is Nothing OrElse value.ResidentSettings Is Nothing Then Return Nothing
        ' Only the first resident setting of the OneTouchResident type is used.
        Dim resident As ResidentSetting = value.ResidentSettings.FirstOrDefault( _
            Function(rs) rs.ClassFullName = GetType(Plugin.OneTouchResident).FullName)
        If resident Is Nothing Then Return Nothing
        Return New ThemeValue(resident.Setting)
    End Function

End Class
