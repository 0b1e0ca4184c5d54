' Registers a command that opens a shell namespace folder in a new explorer process, named by the
' ::{GUID} string passed as explorer's argument. The display name, image and icon index depend on
' whether CommandHelper reports Windows XP, so XP gets one set and every later version gets the
' other. Execute starts the process inside an ActivateBlock and then raises the executed
' notification with empty arguments.
Option Explicit On
Option Strict On
Option Infer Off

Imports Ralletor.Windows.Forms

Public Class Computer
    Inherits CommandBase

#Region "メンバー"
    ''' <summary>
    ''' Chosen once, when the class is first used, so the XP check is not repeated on each Image
    ''' read; every instance shares the same Bitmap.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), My.Resources.ComputerXP, My.Resources.ComputerVista)
#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return "マイ コンピューター"
                Case Else
                    Return "コンピューター"
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("コンピューターに接続しているディスク ドライブやその他のハードウェアを{0}参照します。", vbCrLf)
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
    ''' <summary>
    ''' Index 0 on XP and 1 otherwise, in the icon pack named by ExplorerHelper.IconPackName; the
    ''' param dictionary is ignored.
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 0
                Case Else
                    Return 1
            End Select
        End Get
    End Property
#End Region

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' The ActivateBlock is disposed as soon as Process.Start returns or throws; if the start
        ' throws, OnExecuted below is never reached.
        Using activateSuspender As New ActivateBlock
            Process.Start("explorer", "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}")
        End Using

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
