''' <summary>ファイル リスト作成</summary>
Public Class FileList
    Inherits CommandBase

    ''' <summary>コマンド アイコン</summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.FileList


#Region " プロパティ "

    ''' <summary>表示名</summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "ファイル リスト作成"
        End Get
    End Property

    ''' <summary>説明</summary>
    Public Overrides ReadOnly Property Description As String
        Get
            Return "ファイル リストを作成します。"
        End Get
    End Property

    ''' <summary>コマンドのカテゴリ名</summary>
    Public Overrides ReadOnly Property Category As String
        Get
            Return "ファイル"
        End Get
    End Property

    ''' <summary>アイコン</summary>
    ''' <param name="param">現在のパラメータ</param>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            ' A single shared bitmap is loaded from resources once for the class and returned
            ' whatever the parameters are.
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            ' The pack name comes from FileHelper and, together with index 0 below, ignores the
            ' parameters.
            Return FileHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 0
        End Get
    End Property

#End Region

#Region " 実行 "

    ''' <summary>実行</summary>
    ''' <param name="param">パラメータ</param>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' A listing needs either a root folder or dropped files. With neither, OnExecuted is
        ' raised with empty arguments and nothing is written.
        If Not param.ContainsKey(FileListParameterKey.RootFolder) AndAlso Not param.ContainsKey(ParameterKeys.FileDrop) Then
            ' Only key presence is checked, so a key with an empty value still goes on to the
            ' form.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' For this path, OnExecuted is raised from the Writed handler, not from Execute.
        Dim frm As New FileListWriterForm()
        ' The handler is attached before SaveOutputItem, so a Writed event raised during that call
        ' is not missed.
        AddHandler frm.Writed, AddressOf FileListWriter_Writed

        '出力項目
        frm.SaveOutputItem(param)
    End Sub

    ''' <summary>ファイル一覧書込完了</summary>
    Private Sub FileListWriter_Writed(ByVal sender As Object, ByVal e As WritedEventArgs)
        Dim w As FileListWriterForm = DirectCast(sender, FileListWriterForm)
        ' Detaching the handler stops a later Writed from this form from calling OnExecuted again
        ' and drops the form's reference to this command.
        RemoveHandler w.Writed, AddressOf FileListWriter_Writed

        ' Error is checked first, so when both Error and Cancel are set the result is reported as
        ' an error.
        If e.Error IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.[Error]))
        ElseIf e.Cancel Then
            OnExecuted(New ExecutedEventArgs(True))
        Else
            ' Success uses the same Empty arguments as the no-input exit above, so the arguments
            ' alone cannot tell the two apart.
            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub

#End Region

#Region " プロパティ "

    ''' <summary>状態変わらず実行可能かどうかを示す値。True の場合実行可能を示す</summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute As Boolean
        Get
            ' Returning False means the command needs its parameters. Together with
            ' UseParameterControl it relies on FileListParameterControl to supply them.
            Return False
        End Get
    End Property

    ''' <summary>独自パラメータ コントロールを使用するかどうかを示す値。True の場合使用する。</summary>
    Public Overrides ReadOnly Property UseParameterControl As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>独自パラメータ コントロールを作成します。</summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' A new control is created on each call, so no parameter control state is shared between
        ' calls.
        Return New FileListParameterControl()
    End Function

#End Region

End Class
