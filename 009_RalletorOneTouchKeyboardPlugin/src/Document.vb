' Opens the user's documents folder through whatever the shell associates with a folder path.
' Unlike the two-way XP split in Computer, the image and icon index here branch three ways: XP,
' Vista, and everything else. Execute resolves the folder path before entering the ActivateBlock,
' then raises the executed notification.
Option Explicit On
Option Strict On
Option Infer Off

Imports Ralletor.Windows.Forms

Public Class Document
    Inherits CommandBase

#Region "メンバー"
    ''' <summary>
    ''' The nested If tests XP first, then Vista, and falls back to the Windows 7 bitmap for any
    ''' other version.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), My.Resources.DocumentXP, _
        If(CommandHelper.IsWindowsVista(), My.Resources.DocumentVista, My.Resources.Document7))
#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            ' Select Case True runs the first Case whose condition holds, so the XP check wins;
            ' only Vista gets the shorter name, and XP and later versions share the same string.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "マイ ドキュメント"
                Case CommandHelper.IsWindowsVista()
                    Return "ドキュメント"
                Case Else
                    Return "マイ ドキュメント"
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "手紙、レポート、メモなどのドキュメントにアクセスします。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ExplorerHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' Indices 2, 3 and 4 follow the same XP, Vista, other order as the image choice.
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 2
                Case CommandHelper.IsWindowsVista()
                    Return 3
                Case Else
                    Return 4
            End Select
        End Get
    End Property
#End Region

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' SpecialFolder.Personal is looked up on every run, so a moved documents folder is picked
        ' up; it is resolved outside the ActivateBlock, so only the start itself is inside it.
        Dim folderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Using activateSuspender As New ActivateBlock
            ' A bare folder path lets the shell choose the program that opens it, rather than
            ' naming explorer.exe.
            Process.Start(folderPath)
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
