' Provides a command that opens the current user's SendTo folder, along with the name,
' description, category, image and icon data the host displays. Image and icon index are both
' picked by CommandHelper.IsWindowsXP, so they follow the same OS family. Execute resolves the
' folder path, starts it inside an ActivateBlock scope, and then raises Executed.
Imports YFW = Ralletor.Windows.Forms

Public Class SendTo
    Inherits CommandBase

#Region "コマンド情報"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "送る"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "送るフォルダーを表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property

    ''' <summary>
    ''' Chosen once at type initialization and shared by every instance; the param dictionary passed
    ''' to Image is not read.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap =
        If(CommandHelper.IsWindowsXP(),
           My.Resources.SendToXP, My.Resources.SendToVista)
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
            If CommandHelper.IsWindowsXP() Then
                Return ExplorerHelper.IconIndex.XP_SendTo
            Else
                Return ExplorerHelper.IconIndex.Vista_SendTo
            End If
        End Get
    End Property
#End Region

#Region "コマンド実行"
    ''' <summary>
    ''' The param dictionary is not read; the target always comes from
    ''' Environment.SpecialFolder.SendTo for the current user.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        'フォルダーパスの取得
        Dim sendToPath As String =
            Environment.GetFolderPath(Environment.SpecialFolder.SendTo)

        '実行
        Using New YFW.ActivateBlock(True)
            ' A folder path is passed instead of an executable, so the shell opens it with its
            ' default handler; if this throws, the ActivateBlock is still disposed and OnExecuted
            ' is skipped.
            Process.Start(sendToPath)
        End Using

        'Executedイベント
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
