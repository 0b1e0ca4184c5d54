Imports System.ComponentModel

' ReSharper disable UnusedMember.Global
' ReSharper disable MemberCanBeMadeStatic.Global
' ReSharper disable ClassWithVirtualMembersNeverInherited.Global

Public Class CommandExecuter

    ' ===============================================
    '  1つのコマンドの設定、または複数のコマンドを実行
    ' ===============================================

    ''' <summary>
    ''' コマンドの実行が終了したときに発生します。
    ''' </summary>
    Public Event CommandExecuted As EventHandler(Of CommandExecutedEventArgs)

#Region " コンストラクタ "

    Public Sub New()
        MyBase.New()
        MultiCommandExecuting = False
    End Sub

    ''' <summary>
    ''' Pass True when this executer runs inside a multi-command. Failures are then raised through
    ''' CommandExecuted; with False they go to the main form's error balloon and no event is raised.
    ''' </summary>
    Public Sub New(ByVal multiCommandExecuting As Boolean)
        Me.New()
        Me.MultiCommandExecuting = multiCommandExecuting
    End Sub

#End Region

#Region " フィールド "

    ''' <summary>
    ''' Position of the current command in OneTouchSetting.CommandSettings. It starts at -1 because
    ''' NextCommandExecute increments before each attempt, so the first command is index 0. It is
    ''' never reset, so a second Execute on the same instance continues after the last index
    ''' reached.
    ''' </summary>
    Private executeIndex As Integer = -1

    ''' <summary>
    ''' The last item started. The catch in ExecuteCore uses it to detach the handler when a step
    ''' fails.
    ''' </summary>
    Private executingCommandItem As ExecuteCommandItem

#End Region

#Region "プロパティ"

    Public Property OneTouchSetting() As OneTouchSetting
        Get
            Return _OneTouchSetting
        End Get
        Set(ByVal value As OneTouchSetting)
            _OneTouchSetting = value
        End Set
    End Property
    Private _OneTouchSetting As OneTouchSetting


    ''' <summary>
    ''' 実行時のマウス座標を取得または設定します。
    ''' </summary>
    Public Property MousePosition() As Drawing.Point
        Get
            Return _MousePosition
        End Get
        Set(ByVal value As Drawing.Point)
            _MousePosition = value
        End Set
    End Property
    Private _MousePosition As Drawing.Point


    ''' <summary>
    ''' ドロップしたファイルの情報を取得または設定します。
    ''' </summary>
    Public Property FileDropBase64() As String
        Get
            Return _FileDropBase64
        End Get
        Set(ByVal value As String)
            _FileDropBase64 = value
        End Set
    End Property
    Private _FileDropBase64 As String

    ''' <summary>
    ''' マルチコマンドで実行中かどうかを表す値を取得または設定します。
    ''' </summary>
    Public Property MultiCommandExecuting() As Boolean
        Get
            Return _MultiCommandExecuting
        End Get
        Set(ByVal value As Boolean)
            _MultiCommandExecuting = value
        End Set
    End Property
    Private _MultiCommandExecuting As Boolean

#End Region

#Region " メソッド "

    Public Shared Sub ExecuteCommand( _
        ByVal oneTouch As OneTouchSetting, ByVal position As Drawing.Point)
        ExecuteCommand(oneTouch, position, String.Empty)
    End Sub

    Public Shared Sub ExecuteCommand( _
        ByVal oneTouch As OneTouchSetting, ByVal position As Drawing.Point, ByVal fileDropBase64 As String)
        '============================================
        '  キーボードウィンドウを非表示にする
        '============================================
        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        ' A pinned keyboard form (PinPush) stays visible; otherwise it is hidden before the
        ' command runs.
        If keyboard.Visible Then
            If Not keyboard.PinPush Then keyboard.Hide()
        End If

        '============================================
        '  入力用ウィンドウを非表示にする
        '============================================
        Dim mainBack As MainBackgroundForm = MainBackgroundForm.GetInstance()
        ' If the input form was visible, it is hidden and the thread then waits 135 ms before the
        ' command starts. No wait happens when it was already hidden.
        If mainBack.Visible Then
            mainBack.Hide()
            Threading.Thread.Sleep(135)
        End If

        ' A fresh executer with MultiCommandExecuting False and no CommandExecuted subscriber. The
        ' only visible result of a failure is therefore the error balloon on App.MainForm.
        Dim executer As New CommandExecuter()
        executer.Execute(oneTouch, position, fileDropBase64)
    End Sub

    Public Sub Execute(ByVal oneTouch As OneTouchSetting)
        ' Control.MousePosition is the cursor position in screen coordinates at the moment of this
        ' call.
        Execute(oneTouch, Control.MousePosition)
    End Sub

    Public Sub Execute(ByVal oneTouch As OneTouchSetting, ByVal position As Drawing.Point)
        Execute(oneTouch, position, String.Empty)
    End Sub

    ''' <summary>
    ''' The inputs are stored on the instance because every step reads them from there, and then the
    ''' chain starts. Later commands run from event handlers, so this method may return before the
    ''' whole sequence has finished.
    ''' </summary>
    Public Sub Execute(ByVal oneTouch As OneTouchSetting, ByVal position As Drawing.Point, ByVal fileDropBase64 As String)
        Me.OneTouchSetting = oneTouch
        MousePosition = position
        Me.FileDropBase64 = fileDropBase64
        NextCommandExecute()
    End Sub

    Private Sub NextCommandExecute()
        executeIndex += 1
        ExecuteCore()
    End Sub

    ''' <summary>
    ''' Runs one step of the chain: it finishes when the index passes the end, skips disabled
    ''' entries and entries without a command, and otherwise starts one ExecuteCommandItem whose
    ''' event drives the next step. For three settings where the second is disabled, indexes 0 and 2
    ''' run, then index 3 raises CommandExecuted with Empty.
    ''' </summary>
    Private Sub ExecuteCore()
        Try
            ' An empty CommandSettings list reaches this branch on the first call, with index 0,
            ' and completes at once.
            If executeIndex >= OneTouchSetting.CommandSettings.Count Then
                OnCommandExecuted(CommandExecutedEventArgs.Empty)
                Return
            End If

            Dim cs As CommandSetting = OneTouchSetting.CommandSettings(executeIndex)
            If Not cs.Enabled Then
                NextCommandExecute()
                Return
            End If

            If cs.Command Is Nothing Then
                NextCommandExecute()
                Return
            End If

            executingCommandItem = New ExecuteCommandItem(cs, MousePosition, FileDropBase64)
            ' The handler is attached before Execute because the item may raise CommandExecuted
            ' before Execute returns.
            AddHandler executingCommandItem.CommandExecuted, AddressOf ExecuteCommandItem_CommandExecuted
            executingCommandItem.Execute()

        Catch ex As Exception
            If executingCommandItem IsNot Nothing Then
                RemoveHandler executingCommandItem.CommandExecuted, AddressOf ExecuteCommandItem_CommandExecuted
            End If

            ' Inside a multi-command, the failure is passed to the parent as an Error result. In a
            ' top-level run it is shown in a balloon, and CommandExecuted is not raised.
            If MultiCommandExecuting Then
                OnCommandExecuted(New CommandExecutedEventArgs(ex))
            Else
                App.MainForm.ShowCommandErrorBalloon(ex.Message)
            End If
        End Try
    End Sub

    Private Sub ExecuteCommandItem_CommandExecuted( _
        ByVal sender As Object, ByVal e As CommandExecutedEventArgs)
        ' The handler is removed first, so each item advances the chain at most once.
        Dim commandItem As ExecuteCommandItem = DirectCast(sender, ExecuteCommandItem)
        RemoveHandler commandItem.CommandExecuted, AddressOf ExecuteCommandItem_CommandExecuted

        ' Error is checked before Break, so a result carrying both counts as an error. Either case
        ' ends the chain, and the remaining settings are not run.
        If e.Error IsNot Nothing Then
            If MultiCommandExecuting Then
                OnCommandExecuted(New CommandExecutedEventArgs(e.Error))
            Else
                App.MainForm.ShowCommandErrorBalloon(e.Error.Message)
            End If
            Return

        ElseIf e.Break Then
            ' Break stops the remaining commands and is passed on as a new Break result, which a
            ' parent ExecuteCommandItem relays as its own Break.
            OnCommandExecuted(New CommandExecutedEventArgs(True))
            Return

        Else
            NextCommandExecute()
        End If
    End Sub

    Protected Overridable Sub OnCommandExecuted(ByVal e As CommandExecutedEventArgs)
        RaiseEvent CommandExecuted(Me, e)
    End Sub

#End Region

End Class

#Region " ExecuteCommandItem "

''' <summary>
''' Runs one CommandSetting, either directly or by first showing a menu built by the command and
''' then running the entry the user picks. The outcome is reported through CommandExecuted.
''' </summary>
Public Class ExecuteCommandItem
    ' ================================================
    '  Commandクラス（プラグイン）の実行を管理します。
    ' ================================================

#Region " - コンストラクタ -"

    Public Sub New(ByVal commandSetting As CommandSetting, ByVal mousePosition As Drawing.Point, ByVal fileDropBase64 As String)
        Me.CommandSetting = commandSetting
        Me.MousePosition = mousePosition
        Me.FileDropBase64 = fileDropBase64
    End Sub

#End Region

#Region "-イベント-"

    Public Event CommandExecuted As EventHandler(Of CommandExecutedEventArgs)

#End Region

#Region " - フィールド -"

    ''' <summary>
    ''' Win32 error code 1223 is ERROR_CANCELLED. A Win32Exception with this code is reported as
    ''' Break, not as an error.
    ''' </summary>
    Private Const UacCancel As Integer = 1223
    Private executingCommand As Plugin.CommandBase

#End Region

#Region "プロパティ"

    Public Property CommandSetting() As CommandSetting
        Get
            Return _CommandSetting
        End Get
        Set(ByVal value As CommandSetting)
            _CommandSetting = value
        End Set
    End Property
    Private _CommandSetting As CommandSetting


    ''' <summary>
    ''' 実行時のマウス座標を取得または設定します。
    ''' </summary>
    Public Property MousePosition() As Drawing.Point
        Get
            Return _MousePosition
        End Get
        Set(ByVal value As Drawing.Point)
            _MousePosition = value
        End Set
    End Property
    Private _MousePosition As Drawing.Point


    ''' <summary>
    ''' ドロップしたファイル情報を取得または設定します。
    ''' </summary>
    Public Property FileDropBase64() As String
        Get
            Return _fileDropBase64
        End Get
        Set(ByVal value As String)
            _fileDropBase64 = value
        End Set
    End Property
    Private _fileDropBase64 As String

#End Region

#Region " - メソッド -"

    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    Public Sub Execute()
        ' UseMenu decides for each parameter whether a menu is shown. The menu is built from a
        ' copy whose command is a new instance of the same type.
        If CommandSetting.Command.UseMenu(CommandSetting.Parameter) Then
            Dim cs As CommandSetting = CopyCommandSetting(CommandSetting)

            Dim menuItems As ToolStripItem() = Nothing
            ' Exact type comparison: only BookmarkMenuCommand itself, not a subclass, receives the
            ' whole setting. Every other command receives only the parameter dictionary.
            If cs.Command.GetType Is GetType(Plugin.BookmarkMenuCommand) Then
                Dim bookmarkCommand As Plugin.BookmarkMenuCommand = DirectCast(cs.Command, Plugin.BookmarkMenuCommand)
                menuItems = bookmarkCommand.CreateMenu(cs)
            Else
                menuItems = cs.Command.CreateMenu(cs.Parameter)
            End If

            ' A null or empty menu falls through to running the original setting directly, as if
            ' no menu were used.
            If menuItems IsNot Nothing AndAlso menuItems.Length > 0 Then
                ShowCommandMenu(cs, menuItems)
                Return
            End If
        End If

        ExecuteCommand(CommandSetting)
    End Sub

    ''' <summary>
    ''' The copy always has Enabled True and a new command from Activator.CreateInstance, which
    ''' needs a public parameterless constructor on the command type. The other members are taken
    ''' from the source as they are.
    ''' </summary>
    Private Function CopyCommandSetting(ByVal source As CommandSetting) As CommandSetting
        Dim cs As New CommandSetting()
        cs.BookmarkParameter = source.BookmarkParameter
        cs.ClassFullName = source.ClassFullName
        cs.Command = DirectCast(Activator.CreateInstance(source.Command.GetType()), Plugin.CommandBase)
        cs.CommandName = source.CommandName
        cs.Enabled = True
        cs.Parameter = source.Parameter
        Return cs
    End Function

    Private Sub ShowCommandMenu(ByVal cs As CommandSetting, ByVal menuItems As ToolStripItem())
        Dim commandMenuManager As New MenuCommandSelector(cs, menuItems, MousePosition)
        AddHandler commandMenuManager.MenuSelected, AddressOf commandMenuManager_MenuSelected
        commandMenuManager.ShowMenu()
    End Sub

    ''' <summary>
    ''' Each run creates a new instance of the command's type and subscribes to its Executed event,
    ''' whose handler turns the plugin's result into CommandExecuted.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal cs As CommandSetting)
        Try
            executingCommand = _
            DirectCast(Activator.CreateInstance(cs.Command.GetType()), Plugin.CommandBase)
            AddHandler executingCommand.Executed, AddressOf Command_Executed

            Dim param As Dictionary(Of String, String) = cs.Parameter
            ' Only a non-empty drop string is added, and Nothing also compares equal to
            ' String.Empty here. The string goes into the dictionary returned by Copy, under
            ' ParameterKeys.FileDrop, not into cs.Parameter.
            If FileDropBase64 <> String.Empty Then
                param = cs.Parameter.Copy()
                param(Plugin.ParameterKeys.FileDrop) = FileDropBase64
            End If

            executingCommand.Execute(param)

        Catch ex As Win32Exception
            ' A cancelled operation ends the chain as Break; any other Win32 failure is reported
            ' as an error.
            If ex.NativeErrorCode = UacCancel Then
                OnCommandExecuted(New CommandExecutedEventArgs(True))
            Else
                OnCommandExecuted(New CommandExecutedEventArgs(ex))
            End If

        Catch ex As Exception
            OnCommandExecuted(New CommandExecutedEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Runs the command list stored as the Value of the first BookmarkParameter entry through a
    ''' nested CommandExecuter in multi-command mode. Its errors and breaks therefore come back as
    ''' events instead of balloons.
    ''' </summary>
    Private Sub ExecuteMultiCommand(ByVal cs As CommandSetting)
        Try
            Dim oneTouch As New OneTouchSetting()
            oneTouch.CommandSettings = cs.BookmarkParameter(0).Value

            Dim executer As New CommandExecuter(True)
            AddHandler executer.CommandExecuted, AddressOf CommandExecuter_Executed
            executer.Execute(oneTouch, MousePosition, FileDropBase64)

        Catch ex As Win32Exception
            If ex.NativeErrorCode = UacCancel Then
                OnCommandExecuted(New CommandExecutedEventArgs(True))
            Else
                OnCommandExecuted(New CommandExecutedEventArgs(ex))
            End If

        Catch ex As Exception
            OnCommandExecuted(New CommandExecutedEventArgs(ex))
        End Try
    End Sub

#End Region

#Region " - イベントハンドラ -"

    Private Sub commandMenuManager_MenuSelected(ByVal sender As Object, ByVal e As MenuSelectedEventArgs)
        Dim commandMenuManager As MenuCommandSelector = DirectCast(sender, MenuCommandSelector)
        RemoveHandler commandMenuManager.MenuSelected, AddressOf commandMenuManager_MenuSelected

        ' A Break from the menu ends this item as Break without running anything.
        If e.Break Then
            OnCommandExecuted(New CommandExecutedEventArgs(True))
            Return
        End If

        ' A command of exactly the MultiCommand type runs its nested list; any other command runs
        ' once with the selected setting.
        If e.CommandSetting.Command.GetType Is GetType(Plugin.MultiCommand) Then
            ExecuteMultiCommand(e.CommandSetting)
        Else
            ExecuteCommand(e.CommandSetting)
        End If
    End Sub

    Private Sub Command_Executed(ByVal sender As Object, ByVal e As Plugin.ExecutedEventArgs)
        Try
            Dim command As Plugin.CommandBase = DirectCast(sender, Plugin.CommandBase)
            RemoveHandler command.Executed, AddressOf Command_Executed
        Catch ex As Exception
            ' 何もしない
        End Try

        ' Same order as in the executer: Error first, then Break, otherwise success as Empty.
        If e.Error IsNot Nothing Then
            OnCommandExecuted(New CommandExecutedEventArgs(e.Error))
            Return

        ElseIf e.Break Then
            OnCommandExecuted(New CommandExecutedEventArgs(True))
            Return

        Else
            OnCommandExecuted(CommandExecutedEventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Relays the nested executer's result. An error or Break from any inner command becomes this
    ''' item's result, and normal completion of the whole list becomes Empty.
    ''' </summary>
    Private Sub CommandExecuter_Executed(ByVal sender As Object, ByVal e As CommandExecutedEventArgs)
        Try
            Dim command As CommandExecuter = DirectCast(sender, CommandExecuter)
            RemoveHandler command.CommandExecuted, AddressOf CommandExecuter_Executed
        Catch ex As Exception
            ' 何もしない
        End Try

        If e.Error IsNot Nothing Then
            OnCommandExecuted(New CommandExecutedEventArgs(e.Error))
            Return

        ElseIf e.Break Then
            OnCommandExecuted(New CommandExecutedEventArgs(True))
            Return

        Else
            OnCommandExecuted(CommandExecutedEventArgs.Empty)
        End If
    End Sub

#End Region

#Region " - Onイベント -"

    Protected Overridable Sub OnCommandExecuted(ByVal e As CommandExecutedEventArgs)
        RaiseEvent CommandExecuted(Me, e)
    End Sub

#End Region

End Class

#End Region

' ReSharper restore UnusedMember.Global
' ReSharper restore MemberCanBeMadeStatic.Global
' ReSharper restore ClassWithVirtualMembersNeverInherited.Global
