' Places forms on screen. Two helpers walk a form's chain of owned forms down to the last one and
' activate it or bring it to the front. OutOfScreenToScreen pulls a form back onto the work area
' when too little of it stays visible. Its edge tests run in turn on bounds already moved by
' earlier tests, and the form moves at most once, at the end.
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged

Friend Module FormExtention
    ''' <summary>
    ''' OwnedForms スタックの最上位フォームを起動します。
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub ActiveTopForm(ByVal [me] As Form)
        ' Recurses through the first owned form at each level, so with A owning B and B owning C,
        ' calling it on A activates C.
        If [me].OwnedForms.Length = 0 Then
            [me].Activate()
        Else
            [me].OwnedForms(0).ActiveTopForm()
        End If
    End Sub

    ''' <summary>
    ''' OwnedForms スタックの最上位フォームを手前に表示します。
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub BringToFrontTopForm(ByVal [me] As Form)
        If [me].OwnedForms.Length = 0 Then
            [me].BringToFront()
        Else
            [me].OwnedForms(0).BringToFrontTopForm()
        End If
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub OutOfScreenToScreen(ByVal [me] As Form)
        [me].OutOfScreenToScreen(New Padding(50))
    End Sub
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub OutOfScreenToScreen(ByVal [me] As Form, ByVal margin As Padding)
        ' Screen.FromRectangle picks the screen that holds the largest part of the form, so every
        ' edge is measured against that screen's work area.
        Dim screenArea As Rectangle = Screen.FromRectangle([me].Bounds).WorkingArea
        Dim formBounds As Rectangle = [me].Bounds

        ' Here fewer than margin.Right pixels of the form lie inside the right edge. If that point
        ' is on another monitor the form stays put; otherwise its right edge is aligned to the
        ' work area. For example, left 1900, width 400 and area right 1920 move the form left by
        ' 380, to 1520.
        If formBounds.Left + margin.Right > screenArea.Right Then
            If Not Screen.AllScreens.Any(Function(scr) scr.Bounds.Contains(New Point(formBounds.Left + margin.Right, formBounds.Top + formBounds.Height \ 2))) Then
                Dim x As Integer = formBounds.Right - screenArea.Right
                formBounds.Location = New Point(formBounds.Left - x, formBounds.Top)
            End If
        End If

        ' The same rule is mirrored for the left, bottom and top edges, each aligning the form's
        ' near edge to the work area.
        If formBounds.Right - margin.Left < screenArea.Left Then
            If Not Screen.AllScreens.Any(Function(scr) scr.Bounds.Contains(New Point(formBounds.Right - margin.Left, formBounds.Top + formBounds.Height \ 2))) Then
                Dim x As Integer = formBounds.Left - screenArea.Left
                formBounds.Location = New Point(formBounds.Left - x, formBounds.Top)
            End If
        End If

        If formBounds.Top + margin.Bottom > screenArea.Bottom Then
            If Not Screen.AllScreens.Any(Function(scr) scr.Bounds.Contains(New Point(formBounds.Left + formBounds.Width \ 2, formBounds.Top + margin.Bottom))) Then
                Dim y As Integer = formBounds.Bottom - screenArea.Bottom
                formBounds.Location = New Point(formBounds.Left, formBounds.Top - y)
            End If
        End If

        If formBounds.Bottom - margin.Top < screenArea.Top Then
            If Not Screen.AllScreens.Any(Function(scr) scr.Bounds.Contains(New Point(formBounds.Left + formBounds.Width \ 2, formBounds.Bottom - margin.Top))) Then
                Dim y As Integer = formBounds.Top - screenArea.Top
                formBounds.Location = New Point(formBounds.Left, formBounds.Top - y)
            End If
        End If

        ' Last, the top is kept no higher than the top of the virtual screen, so the title bar
        ' cannot end up above every monitor.
        Dim virtualScreenRect As Rectangle = SystemInformation.VirtualScreen

        ' はみ出し防止
        If formBounds.Y < virtualScreenRect.Y Then
            formBounds.Y = virtualScreenRect.Y
        End If

        If [me].Location <> formBounds.Location Then
            [me].Location = formBounds.Location
        End If
    End Sub

End Module
