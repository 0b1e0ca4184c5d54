''' <summary>
''' 日付属性変更パラメータ キー
''' </summary>
Public NotInheritable Class AttributeChangeParameterKey

    '''<summary>入力コントロール定義</summary>
    Public Shared ReadOnly Files As String = "0_FilesHidden"
    ''' <summary>
    ''' Each field is a string key used with the parameter dictionary. Code that reads or writes
    ''' entries must use these same fields, because changing a string changes which entry is
    ''' matched.
    ''' </summary>
    Public Shared ReadOnly FilesDisplay As String = "0_FilesFilesDisplay"

    Public Shared ReadOnly CreationTime As String = "1_CreationTimeHidden"
    Public Shared ReadOnly CreationTimeDisplay As String = "1_CreationTimeDisplay"
    ''' <summary>
    ''' Each Change key has the same numeric prefix as its value key (1_ through 5_), so it pairs
    ''' with the attribute it refers to.
    ''' </summary>
    Public Shared ReadOnly CreationTimeChange As String = "1_CreationTimeChangeHidden"

    Public Shared ReadOnly LastWriteTime As String = "2_LastWriteTimeHidden"
    Public Shared ReadOnly LastWriteTimeDisplay As String = "1_LastWriteTimeDisplay"
    Public Shared ReadOnly LastWriteTimeChange As String = "2_LastWriteTimeChangeHidden"

    Public Shared ReadOnly LastAccessTime As String = "3_LastAccessTimeHidden"
    Public Shared ReadOnly LastAccessTimeDisplay As String = "1_LastAccessTimeDisplay"
    Public Shared ReadOnly LastAccessTimeChange As String = "3_LastAccessTimeChangeHidden"

    ''' <summary>
    ''' The brackets are needed because ReadOnly is a Visual Basic keyword. Unlike the time value
    ''' keys, this key and HiddenFile have no Hidden suffix.
    ''' </summary>
    Public Shared ReadOnly [ReadOnly] As String = "4_ReadOnly"
    Public Shared ReadOnly ReadOnlyChange As String = "4_ReadOnlyChangeHidden"

    Public Shared ReadOnly HiddenFile As String = "5_HiddenFile"
    Public Shared ReadOnly HiddenFileChange As String = "5_HiddenFileChangeHidden"

    ''' <summary>コンストラクタ</summary>
    Private Sub New()
    End Sub

End Class
