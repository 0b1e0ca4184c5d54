Imports Ralletor.Windows.Forms

Public Class AppBarFormTests
    ''' <summary>
    ''' A topmost bar docked to an edge takes the full length of that edge of the screen and its
    ''' own thickness there, as the shell (the stand-in's SHAppBarMessage) places it; undocked it
    ''' gets its size back.
    ''' </summary>
    <Theory()> _
    <InlineData(ScreenDockStyle.Top)> _
    <InlineData(ScreenDockStyle.Bottom)> _
    <InlineData(ScreenDockStyle.Left)> _
    <InlineData(ScreenDockStyle.Right)> _
    Public Sub DocksToTheEdge(ByVal dock As ScreenDockStyle)
        Dim s As Rectangle = Screen.PrimaryScreen.Bounds
        Dim expected As Rectangle
        Select Case dock
            Case ScreenDockStyle.Top : expected = New Rectangle(s.Left, s.Top, s.Width, 40)
            Case ScreenDockStyle.Bottom : expected = New Rectangle(s.Left, s.Bottom - 40, s.Width, 40)
            Case ScreenDockStyle.Left : expected = New Rectangle(s.Left, s.Top, 120, s.Height)
            Case Else : expected = New Rectangle(s.Right - 120, s.Top, 120, s.Height)
        End Select

        Using bar As New AppBarForm()
            bar.StartPosition = FormStartPosition.Manual
            bar.FormBorderStyle = FormBorderStyle.None
            bar.Size = New Size(120, 40)
            bar.Show()
            bar.TopMost = True
            bar.ScreenDock = dock
            Application.DoEvents()
            Assert.Equal(expected, bar.Bounds)

            bar.ScreenDock = ScreenDockStyle.None
            Assert.Equal(New Size(120, 40), bar.Size)
        End Using
    End Sub
End Class
