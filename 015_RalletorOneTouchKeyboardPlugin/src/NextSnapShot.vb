' A capture-category command that moves forward through the snapshots that SnapShotForm displays.
' Execute gets the shared form instance and checks whether it is visible. If it is, the command
' advances to the next snapshot. If it is not, the command first shows the current snapshot. The
' remaining members supply fixed display metadata and the icon to the host.
Imports System.Drawing
Imports System.Windows.Forms

Public Class NextSnapShot
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class and returned by Image whatever parameters are passed.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.NextSnapShot


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "次のスナップショットを表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "表示中のスナップショットの次に取得したものを表示します。" & ControlChars.CrLf & _
                "スナップショットを取得していないときは、表示されません。" & ControlChars.CrLf & _
                "表示中のスナップショットに → キーを入力しても、次のスナップショットを表示できます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            ' One above PrevSnapShot's value of 5, and the same number as IconIndex below.
            Return 6
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    ''' <summary>
    ''' アイコンパックを定義するファイルのパスを返します。
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return CaptureHelper.IconPackName
        End Get
    End Property

    ''' <summary>
    ''' アイコンパックの中でのインデックスを返します。
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 6
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim snapShotFormInstance As SnapShotForm = SnapShotForm.GetInstance()

        ' When the form is hidden, the first run only brings back the current snapshot instead of
        ' skipping past it, and a second run advances. Either way the executed event is raised
        ' afterwards.
        If snapShotFormInstance.IsVisible Then
            SnapShotForm.ShowNextSnapShot()

        Else
            SnapShotForm.ShowCurrentSnapShot()
        End If

        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub


End Class
