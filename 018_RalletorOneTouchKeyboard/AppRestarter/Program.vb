Imports System.Configuration
Imports System.Net

''' <summary>
''' ワンタッチ キーボードの再起動とプラグインの更新を行います。
'''   restart &lt;pid&gt; "&lt;exe&gt;"                        : pid の終了を待って exe を起動します。
'''   upgrade &lt;pid&gt; "&lt;exe&gt;" "&lt;folder&gt;" "a.dll" ... : pid の終了を待ち、各 dll を
'''     PluginDownloadUri (AppRestarter.exe.config) から folder へ取得してから exe を起動します。
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length < 3 Then Return 1

        ' Polled, because WaitForExit does not wait for a process that is not a child under Mono.
        Try
            Dim target As Process = Process.GetProcessById(Integer.Parse(args(1)))
            Do Until target.HasExited
                Threading.Thread.Sleep(100)
                target.Refresh()
            Loop
        Catch ex As ArgumentException
            ' The process has already exited.
        End Try

        Dim result As Integer = 0
        If args(0) = "upgrade" AndAlso args.Length >= 4 Then
            Dim baseUri As New Uri(ConfigurationManager.AppSettings("PluginDownloadUri"))
            Using client As New WebClient()
                For i As Integer = 4 To args.Length - 1
                    If args(i) = String.Empty Then Continue For
                    Try
                        Dim temp As String = Path.Combine(args(3), args(i) & ".download")
                        client.DownloadFile(New Uri(baseUri, args(i)), temp)
                        File.Copy(temp, Path.Combine(args(3), args(i)), True)
                        File.Delete(temp)
                    Catch ex As Exception
                        Console.Error.WriteLine("{0}: {1}", args(i), ex.Message)
                        result = 2
                    End Try
                Next
            End Using
        End If

        Process.Start(args(2))
        Return result
    End Function

End Module
