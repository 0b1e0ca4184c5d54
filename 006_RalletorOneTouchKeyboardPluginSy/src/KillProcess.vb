' Ends running processes in one of two ways: it kills every process matching a configured process
' name and optional full path, or it kills one process the user picks from a menu. When no process
' name is configured, UseMenu returns True. CreateMenu then lists the current user's processes by
' joining Process.GetProcesses with WMI owner names from CreateAllUserProcesses, and stores each
' process id in the item's Tag. Clicking an item raises OnMenuSelected through MenuItem_Click, and
' Execute, given the MenuTag parameter, kills that single id. DeleteMenu detaches the click
' handlers from the items stored in menuItems, so CreateMenu must run before it.
Imports Ralletor.OneTouchKeyboard.Plugin
Imports System.Diagnostics
Imports System.Management
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' プロセスを終了するコマンド
''' </summary>
Public Class KillProcess
    Inherits CommandBase

    ''' <summary>
    ''' Items returned by the last CreateMenu call, kept so DeleteMenu can detach MenuItem_Click
    ''' from the same instances; Nothing until CreateMenu has run.
    ''' </summary>
    Private menuItems() As ToolStripItem

    ''' <summary>
    ''' One candidate row for the menu: Id goes into the item's Tag, ProcessName becomes its text,
    ''' and FilePath feeds the icon and tooltip.
    ''' </summary>
    Private Structure ProcessData

        Public Id As Integer
        ''' <summary>
        ''' Owner user name from WMI, without the domain; for rows CreateMenu adds it always equals
        ''' Environment.UserName.
        ''' </summary>
        Public UserName As String
        Public ProcessName As String
        ''' <summary>
        ''' Empty when MainModule could not be read.
        ''' </summary>
        Public FilePath As String

        Public Sub New(ByVal id As Integer, ByVal userName As String, ByVal processName As String, ByVal filePath As String)
            Me.Id = id
            Me.UserName = userName
            Me.ProcessName = processName
            Me.FilePath = filePath
        End Sub

    End Structure

    ''' <summary>
    ''' メニュー表示する項目につけるニーモニック
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared ReadOnly mnemonics() As String = New String() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

#Region "関数"

    ''' <summary>
    ''' コマンド名を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "プロセスの終了"
        End Get
    End Property

    ''' <summary>
    ''' コマンド説明を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "プロセスを強制終了します。"
        End Get
    End Property

    ''' <summary>
    ''' コマンドカテゴリを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "システム"
        End Get
    End Property

    ''' <summary>
    ''' コマンドアイコンをBitmapとして取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            ' The same shared bitmap is returned whatever param holds.
            Return commandImage
        End Get
    End Property
    ' アイコン
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.KillProcess

    ''' <summary>
    ''' コマンドアイコンのIconPack名を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return SystemHelper.IconPackName
        End Get
    End Property

    ''' <summary>
    ''' コマンドアイコンのIconPack内のインデックスを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' Index 0 within the icon pack named by SystemHelper.IconPackName.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    ''' <param name="param">コマンドの実行に必要なパラメータデータ。キーはパラメータ名を表す文字列。</param>
    ''' <remarks></remarks>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        '------------------------------------------------------
        ' メニュー項目選択 
        '------------------------------------------------------
        If (param.ContainsKey(ParameterKeys.MenuTag)) Then
            ' IDに紐付けられたプロセスを終了
            Dim pid As Integer = Integer.Parse(param.Item(ParameterKeys.MenuTag))
            ' The tag must hold the decimal id of a process that is still running. Integer.Parse
            ' and GetProcessById throw otherwise, and since this branch has no handler, the
            ' exception leaves Execute and OnExecuted is not raised.
            Dim targetProcess As Process = Process.GetProcessById(pid)
            targetProcess.Kill()

            ' 実行完了を通知
            OnExecuted(ExecutedEventArgs.Empty)
            ' Returning here keeps the name/path branch from also running for a menu selection.
            Return
        End If

        '------------------------------------------------------
        ' 通常実行 
        '------------------------------------------------------
        ' パラメータ獲得
        Dim processName As String = String.Empty
        ' A missing key leaves the name or the path as an empty string.
        If (param.ContainsKey(KillProcessParameterKey.ProcessName)) Then
            processName = param(KillProcessParameterKey.ProcessName)
        End If
        Dim path As String = String.Empty
        If (param.ContainsKey(KillProcessParameterKey.Path)) Then
            path = param(KillProcessParameterKey.Path)
        End If

        ' パラメータと一致するものを全て終了
        Dim targetProcessList() As Process = Process.GetProcessesByName(processName)
        For Each targetProcess In targetProcessList
            ' パスが指定されている場合は一致した場合のみ
            If (path <> String.Empty) Then
                ' Both sides are upper-cased, so "C:\Tools\App.exe" matches "c:\tools\app.exe";
                ' MainModule.FileName is a full path, so the setting must be one too. A process whose
                ' module cannot be read (another user's, or of another bitness) is passed over.
                Try
                    If (targetProcess.MainModule.FileName.ToUpper() <> path.ToUpper()) Then
                        Continue For
                    End If
                Catch ex As Exception
                    Continue For
                End Try
            End If

            ' Reached for every process of that name when no path is set, or only for those whose
            ' path matched; an exception from Kill ends the loop and skips OnExecuted.
            targetProcess.Kill()
        Next

        ' 実行完了を通知
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' パラメータコントロールを使用するかを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' パラメータを設定するためのコントロールを作成する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New KillProcessParameterControl()
    End Function

    ''' <summary>
    ''' メニュー表示を使用するかを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UseMenu(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            ' プロセス名の指定が無ければメニュー表示する
            Dim processName As String = String.Empty
            If (param.ContainsKey(KillProcessParameterKey.ProcessName)) Then
                processName = param(KillProcessParameterKey.ProcessName)
            End If

            ' True for a missing or empty name, so a command configured with only a path still
            ' shows the menu rather than killing by path.
            Return (processName = String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' 表示するメニューを作成します。
    ''' </summary>
    ''' <param name="param"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateMenu(ByVal param As Dictionary(Of String, String)) As ToolStripItem()
        ' 作成するメニュー 
        Dim menuItemToCreate As New List(Of ToolStripMenuItem)()

        '------------------------------------------------------
        ' 全ユーザの全プロセスを取得して関連付ける 
        ' ※ToolStripMenuItemのTagにプロセスIDを入れる
        '------------------------------------------------------
        ' ユーザ名格納リスト 
        Dim procList = New List(Of ProcessData)()

        ' 全プロセス
        Dim userName As String = System.Environment.UserName
        ' WMI map from process id to owner name, which Process itself does not expose.
        Dim procId_Name As Dictionary(Of Integer, String) = CreateAllUserProcesses()
        Dim allProc() As Process = Process.GetProcesses()

        Dim target As Process
        For Each target In allProc
            ' メニュー表示するのは自分の持っている物のみ
            Dim filePath As String = String.Empty
            Try
                ' Stays empty for processes whose module cannot be read, which also leaves their
                ' tooltip empty.
                filePath = target.MainModule.FileName
            Catch ex As Exception
                ' アクセス権のないプロセスだとここで落ちてしまう
            End Try

            Dim procName As String = target.ProcessName
            Try
                ' ModuleName keeps the extension, e.g. "notepad.exe", while the ProcessName
                ' fallback used for unreadable modules is "notepad", so both forms can appear in
                ' the menu.
                procName = target.MainModule.ModuleName
            Catch ex As Exception
            End Try

            ' Only processes whose owner matches the current user name are listed; only the user
            ' part is compared, without the domain. A process started after the owners were read
            ' has none and is left out.
            If (procId_Name.ContainsKey(target.Id) AndAlso procId_Name(target.Id) = userName) Then
                procList.Add(New ProcessData(target.Id, procId_Name(target.Id), procName, filePath))
            End If
        Next
        ' Sorts by culture-aware String.Compare on the display name before mnemonics are handed
        ' out, so the letters follow the sorted order.
        procList.Sort(AddressOf CompareProcessData)

        '------------------------------------------------------
        ' 関連付けた情報からメニューを作成 
        '------------------------------------------------------
        ' メニュー内容作成
        Dim mnemonicNo As Integer = 0
        For index As Integer = 0 To procList.Count - 1 Step 1
            Dim procData = procList(index)
            Dim processName As String = procData.ProcessName
            ' Only the first 26 items get an access key: index 0 gets "(&A)" and index 25 gets
            ' "(&Z)", while index 26 onward keeps plain text; the & makes the following letter the
            ' item's keyboard shortcut.
            If (mnemonicNo < 26) Then
                processName += String.Format("(&{0})", mnemonics(mnemonicNo))
                mnemonicNo += 1
            End If
            ' The icon comes from the file at FilePath through
            ' NativeMethodManaged.ExtractAssociatedSmallIcon; MenuItem_Click is attached here and
            ' removed again in DeleteMenu.
            Dim tmpMenuItem As New ToolStripMenuItem(processName, NativeMethodManaged.ExtractAssociatedSmallIcon(procList(index).FilePath), New EventHandler(AddressOf MenuItem_Click))
            ' A decimal string, the form that Execute's MenuTag branch reads back with
            ' Integer.Parse.
            tmpMenuItem.Tag = procList(index).Id.ToString()
            tmpMenuItem.ToolTipText = procList(index).FilePath
            menuItemToCreate.Add(tmpMenuItem)
        Next

        ' アイテムがひとつも無ければ無効なアイテムを表示 
        If (menuItemToCreate.Count() = 0) Then
            ' A disabled placeholder with no click handler, so an empty list still shows a menu
            ' that cannot trigger a kill.
            Dim tmpMenuItem As New ToolStripMenuItem("(なし)")
            tmpMenuItem.Enabled = False
            menuItemToCreate.Add(tmpMenuItem)
        End If

        ' アイテム作成 
        menuItems = menuItemToCreate.ToArray()

        Return menuItems
    End Function

    ''' <summary>
    ''' 全ユーザのプロセスIDとユーザー名の組み合わせを作成します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateAllUserProcesses() As Dictionary(Of Integer, String)
        ' 返す辞書変数
        Dim process_userName As New Dictionary(Of Integer, String)()

        ' プロセス一覧の作成 
        Dim scope As New ManagementScope("\\.\root\cimv2")
        ' Connects explicitly to the local machine's root\cimv2 namespace before querying.
        scope.Connect()
        Dim oq As New ObjectQuery("SELECT * FROM Win32_Process")
        Dim mos As New ManagementObjectSearcher(scope, oq)
        Dim moc As ManagementObjectCollection = mos.Get()

        ' プロセス用の GetOwner を呼び出して、辞書へ入れる 
        Dim ownerParam(1) As Object
        For Each mo As ManagementObject In moc
            mo.InvokeMethod("GetOwner", ownerParam)
            ' Convert.ToString turns a Nothing owner into an empty string; ProcessId is converted
            ' to Integer to serve as the key that CreateMenu looks up by Process.Id.
            process_userName.Add(Convert.ToInt32(mo("ProcessId")), Convert.ToString(ownerParam(0)))
        Next

        Return process_userName
    End Function

    ''' <summary>
    ''' プロセスの情報を比較します。
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns>プロセス名を比較した結果</returns>
    ''' <remarks></remarks>
    Private Shared Function CompareProcessData(ByVal x As ProcessData, ByVal y As ProcessData) As Object
        ' Negative, zero or positive as x's name sorts before, equal to, or after y's.
        Return String.Compare(x.ProcessName, y.ProcessName)
    End Function

    ''' <summary>
    ''' 表示するメニューを削除します。
    ''' </summary>
    ''' <param name="param">メニュー表示の際に使用したパラメータ。</param>
    ''' <remarks></remarks>
    Public Overrides Sub DeleteMenu(ByVal param As Dictionary(Of String, String))
        ' eventのデタッチ
        For Each item In menuItems
            ' Walks the items from the last CreateMenu; RemoveHandler on the disabled placeholder,
            ' which never got the handler, has no effect.
            RemoveHandler item.Click, AddressOf MenuItem_Click
        Next
    End Sub

    ''' <summary>
    ''' メニューアイテムをクリックした時の動作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Only items built in CreateMenu get this handler, so sender is a ToolStripMenuItem and
        ' the cast holds; the args carry that item, including the process id in its Tag.
        Dim args As New MenuSelectedEventArgs(DirectCast(sender, ToolStripMenuItem))
        OnMenuSelected(args)
    End Sub
#End Region

End Class
