Imports System
Imports Ralletor.OneTouchKeyboard

''' <summary>
''' ファイルプラグインのファイルリスト作成ウィンドウにて使用するコントロールの名前定数を提供します。このクラスは継承できません。
''' </summary>
Public NotInheritable Class FileListParameterKey
    ''' <summary>
    ''' ファイル プラグインフォーム上のDropテキストボックスの入力値をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly RootFolder As String = "0_RootFolder"

    ''' <summary>
    ''' ファイル プラグインフォーム上のファイルパステキストボックスの入力値をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly Save As String = "1_Save"

    ''' <summary>
    ''' ファイル プラグインフォーム上のファイル情報チェックリストボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly OutputItem As String = "2_OutputItemHidden"

    ''' <summary>
    ''' ファイル プラグインフォーム上のファイル情報チェックリストボックスの表示状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly OutputItemDisplay As String = "2_OutputItemDisplay"

    ''' <summary>
    ''' ファイル プラグインフォーム上の形式チェックリストボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly OutputFormat As String = "3_OutputFormat"

    ''' <summary>
    ''' Unicodeチェックボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly OutputUnicode As String = "4_OutputUnicode"

    ''' <summary>
    ''' ダブルクォーテーションチェックボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly OutputQuote As String = "5_OutputQuote"

    ''' <summary>
    ''' サブディレクトリチェックボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly SubDirectory As String = "6_SubDirectory"

    ''' <summary>
    ''' フォルダのリストを含めるチェックボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly RemoveFolder As String = "7_RemoveFolder"

    ''' <summary>
    ''' 隠しファイルを含めるチェックボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly RemoveHiddenFile As String = "8_RemoveHiddenFile"

    ''' <summary>
    ''' システムファイルを含めるチェックボックスの選択状態をいい、値の格納先としてのディクショナリキーを表します。このフィールドは定数です。
    ''' </summary>
    Public Shared ReadOnly RemoveSystem As String = "9_RemoveSystem"

    ''' <summary>
    ''' 新しいインスタンスの生成と、インスタンスへの参照を禁止します。このコンストラクタは継承できません。
    ''' </summary>
    Private Sub New()
    End Sub

End Class
