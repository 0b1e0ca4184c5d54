Imports Ralletor.Runtime.InteropServices

''' <summary>
''' What the history gadget and the slot gadget share: the tooltip of a text item, running a
''' command for the window that was active before the gadget was touched, and the context menu's
''' run and set-to-clipboard items.
''' </summary>
Friend NotInheritable Class ClipboardGadgetHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Short single-line text has no tooltip form of its own (CreateToolTipText gives Nothing), so
    ''' its caption is shown instead.
    ''' </summary>
    Public Shared Function CreateTextItemToolTip(ByVal item As ClipboardTextItem) As String
        Dim text As String = item.CreateToolTipText()
        If text Is Nothing Then
            text = item.CreateText()
        End If
        Return text
    End Function

    ''' <summary>
    ''' Activates foreHandle (never the host) so the keys the command sends go there, then runs
    ''' the command. A failure is shown as a balloon.
    ''' </summary>
    Public Shared Sub ExecuteCommand(ByVal cmd As CommandBase, ByVal param As Dictionary(Of String, String), ByVal foreHandle As IntPtr, ByVal hostHandle As IntPtr)
        If foreHandle <> IntPtr.Zero AndAlso foreHandle <> hostHandle Then
            NativeMethodManaged.SetForegroundWindow(foreHandle)
        End If

        AddHandler cmd.Executed, AddressOf Command_Executed
        Try
            cmd.Execute(param)
        Catch ex As Exception
            Command_Executed(cmd, New ExecutedEventArgs(ex))
        End Try
    End Sub

    Private Shared Sub Command_Executed(ByVal sender As Object, ByVal e As ExecutedEventArgs)
        RemoveHandler DirectCast(sender, CommandBase).Executed, AddressOf Command_Executed
        If e.Error IsNot Nothing Then
            BalloonTip.Show(5000, "コマンドの実行を完了できませんでした。", e.Error.Message, ToolTipIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Opens the first non-empty line of a text item, or each file of a file item, as the run
    ''' commands do.
    ''' </summary>
    Public Shared Sub StartClipboard(ByVal item As IClipboardItem)
        Try
            If item.ItemType = ClipboardHelper.TextItemType Then
                Dim lines() As String = DirectCast(item.Value, String).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                If lines.Length = 0 Then Return
                Dim path As String = lines(0).Replace(vbCr, "").Replace(vbLf, "").Trim()
                If path <> String.Empty Then
                    Process.Start(path)
                End If
            ElseIf item.ItemType = ClipboardHelper.FileItemType Then
                For Each path As String In DirectCast(item.Value, System.Collections.Specialized.StringCollection)
                    Process.Start(path)
                Next
            End If
        Catch ex As Exception
            BalloonTip.Show(5000, "コマンドの実行を完了できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the item back on the clipboard; whether it enters the history follows the setting for
    ''' set and edit commands.
    ''' </summary>
    Public Shared Sub SetClipboard(ByVal item As IClipboardItem)
        ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
        ClipboardHelper.CopyClipboardItem(item, AddressOf Clipboard_ClipboardChanged)
    End Sub

    Private Shared Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        ClipboardHelper.ClipboardResident_ClipboardChanged()
    End Sub

End Class
