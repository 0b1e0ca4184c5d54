' Provides a command that opens an Explorer window on a shell namespace location, along with the
' name, description, category, image and icon data the host shows for it. The image and the icon
' index both depend on CommandHelper.IsWindowsXP, so the picture and the icon-pack index stay
' matched to the same OS family. Execute starts the process and then raises the Executed event.
Imports YFW = Ralletor.Windows.Forms

Public Class RecycleBin
    Inherits CommandBase

#Region "コマンド情報"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ゴミ箱"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "削除したファイルやフォルダーが含まれます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property

    ''' <summary>
    ''' Evaluated once, when the type is first used, and shared by every instance, so the XP check
    ''' for the image runs only one time and the param dictionary passed to Image is never
    ''' consulted.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap =
        If(CommandHelper.IsWindowsXP(),
           My.Resources.RecycleBinXP, My.Resources.RecycleBinVista)
    Default Public Overrides ReadOnly Property Image(
                                       ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(
                                       ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ExplorerHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(
                                       ByVal param As Dictionary(Of String, String)) As Integer
        Get
            ' Unlike the shared image, the OS check here is repeated on every read.
            If CommandHelper.IsWindowsXP() Then
                Return ExplorerHelper.IconIndex.XP_RecycleBin
            Else
                Return ExplorerHelper.IconIndex.Vista_RecycleBin
            End If
        End Get
    End Property
#End Region

#Region "コマンド実行"
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        '実行
        Using New YFW.ActivateBlock(True)
            ' If Process.Start throws, the Using block still disposes the ActivateBlock, but
            ' OnExecuted below is never reached.
            Process.Start("explorer", "::{645FF040-5081-101B-9F08-00AA002F954E}")
        End Using

        'Executedイベント
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
