''' <summary>
''' A capture-category command that toggles the snapshot window. Execute asks SnapShotForm for its
''' shared instance and closes it if it is visible, or otherwise calls ShowCurrentSnapShot. The
''' image and icon do not depend on the parameter dictionary.
''' </summary>
Public Class SnapShotToggle
    Inherits CommandBase
    ''' <summary>
    ''' Loaded once for the class and returned by Image for every parameter set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.SnapShotToggle

#Region "CommandBase のメンバー"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "スナップショットの表示・非表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format( _
                "取得したスナップショットの表示・非表示を切り替えます。{0}" & _
                "スナップショットを取得していないときは、表示されません。{0}" & _
                "表示中のスナップショットに Esc キーを入力して非表示にできます。", _
                vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "キャプチャ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 4
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image( _
            ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return CaptureHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 4
        End Get
    End Property

    Public Overrides Sub Execute( _
            ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' The visibility test is made on the instance from GetInstance, so the close branch acts
        ' on that same form.
        Dim form As SnapShotForm = SnapShotForm.GetInstance()

        If form.IsVisible Then
            form.Close()
        Else
            SnapShotForm.ShowCurrentSnapShot()
        End If

        ' Executed is raised with an empty result after either branch, so the host sees completion
        ' whether the window was hidden or shown.
        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region
End Class
