''' <summary>
''' Holds the shared Text key name; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class ClipboardPasteParameterKey
    ''' <summary>
    ''' 貼り付ける文字列のキーを取得します。
    ''' </summary>
    Public Shared ReadOnly Text As String = "Text"

    Private Sub New()

    End Sub
End Class
