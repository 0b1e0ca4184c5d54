Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A capture-category command that moves backward through the snapshots that SnapShotForm displays.
''' Execute gets the shared form instance and checks whether it is visible. If it is, the command
''' steps back to the previous snapshot. If it is not, the command first shows the current snapshot.
''' The remaining members supply fixed display metadata and the icon to the host.
''' </summary>
Public Class PrevSnapShot
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class and returned by Image whatever parameters are passed.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.PrevSnapShot


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "前のスナップショットを表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "表示中のスナップショットの前に取得したものを表示します。" & ControlChars.CrLf & _
                "スナップショットを取得していないときは、表示されません。" & ControlChars.CrLf & _
                "表示中のスナップショットに ← キーを入力しても、前のスナップショットを表示できます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            ' One below NextSnapShot's value of 6, and the same number as IconIndex below.
            Return 5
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
            Return 5
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim snapShotFormInstance As SnapShotForm = SnapShotForm.GetInstance()

        ' When the form is hidden, the first run only brings back the current snapshot instead of
        ' stepping back past it, and a second run steps back. Either way the executed event is
        ' raised afterwards.
        If snapShotFormInstance.IsVisible Then
            SnapShotForm.ShowPrevSnapShot()

        Else
            SnapShotForm.ShowCurrentSnapShot()
        End If

        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub


End Class
