' Resizes the foreground window to 640 by 480 while keeping its top-left corner. The position
' comes from the window's restore bounds, and the new rectangle is written back through
' SetWindowRestoreBounds. No WindowInfo record is read or written, so nothing is saved for a later
' restore.
Imports System.Drawing

Public Class WindowVgaSize
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once for the class from resources and returned by Image for any parameter set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowVgaSize
    ''' <summary>
    ''' コマンドの名前を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウのサイズを 640×480 に変更"
        End Get
    End Property
    ''' <summary>
    ''' コマンドの説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウのサイズを 640×480 に変更します。"
        End Get
    End Property
    ''' <summary>
    ''' コマンドのカテゴリを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,サイズ変更"
        End Get
    End Property
    ''' <summary>
    ''' この項目のソート順のインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            ' Index 0 sorts this first among the size-change commands, ahead of the 1024×768 and
            ' 1280×1024 commands.
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' コマンドを表すアイコンを取得します。
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    ''' <summary>
    ''' アイコンファイル名を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property
    ''' <summary>
    ''' アイコンのインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 2
        End Get
    End Property
    ''' <summary>
    ''' コマンドがウィンドウに対する操作かどうかを表す値を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' A zero handle from GetSizeChangeableForegroundWindow ends the run with ExecutedEventArgs
        ' built from True.
        Dim hTargetWindow As IntPtr = WindowHelper.GetSizeChangeableForegroundWindow()
        If hTargetWindow = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        Dim rect As Rectangle = Ralletor.Runtime.InteropServices.NativeMethodManaged.GetWindowRestoreBounds(hTargetWindow)
        ' Example: restore bounds (200, 100, 1024, 768) become (200, 100, 640, 480); only width
        ' and height are replaced.
        Ralletor.Runtime.InteropServices.NativeMethodManaged.SetWindowRestoreBounds(hTargetWindow, New Rectangle(rect.X, rect.Y, 640, 480))

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
