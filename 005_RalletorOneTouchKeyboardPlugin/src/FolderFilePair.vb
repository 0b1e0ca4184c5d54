''' <summary>
''' Holds a folder path and a file path as a mutable pair, set by the constructor and changeable
''' through the two properties; nothing here checks that either path exists or that the file lies in
''' the folder.
''' </summary>
Friend Class FolderFilePair

    Public Sub New(folderPath As String, filePath As String)
        _FolderPath = folderPath
        _FilePath = filePath
    End Sub

    Private _FolderPath As String
    Public Property FolderPath() As String
        Get
            Return _FolderPath
        End Get
        Set(value As String)
            _FolderPath = value
        End Set
    End Property

    Private _FilePath As String
    Public Property FilePath() As String
        Get
            Return _FilePath
        End Get
        Set(value As String)
            _FilePath = value
        End Set
    End Property

End Class
