Imports System.Collections.Generic
Imports System.Drawing

Namespace Plugin
''' <summary>
''' お気に入りメニューにセパレーターを追加する コマンド。
''' </summary>
''' <remarks></remarks>
Public Class SeparatorCommand
    Inherits CommandBase

    ''' <summary>
    ''' コマンドのイメージ
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.SeparatorCommand

    ''' <summary>
    ''' コマンド名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Name() As String
        Get
            ' MultiCommandParameterControl disables its menu entry by this exact text.
            Return "セパレーター"
        End Get
    End Property

    ''' <summary>
    ''' コマンドの説明
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "お気に入りメニューにセパレーターを追加します。"
        End Get
    End Property

    ''' <summary>
    ''' コマンドのカテゴリ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ワンタッチ キーボード"
        End Get
    End Property

    ''' <summary>
    ''' コマンドの画像
    ''' </summary>
    ''' <param name="param"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
        Get
            ' The same shared bitmap is returned for any param.
            Return SeparatorCommand.commandImage
        End Get
    End Property

    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' Does no work of its own. Executed is raised at once so the caller can continue.
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' パラメータ無しで実行できるか。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            ' Returns False, so the command is not run without a parameter set.
            Return False
        End Get
    End Property

End Class

End Namespace
