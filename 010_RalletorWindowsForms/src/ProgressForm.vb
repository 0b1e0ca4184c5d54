' Shows a progress window while the Worker component runs delegates that the caller supplies.
' RunWorkerAsync shows and activates the form before it starts Worker. Each Worker event is passed
' on to the matching DoWork, ProgressChanged or RunWorkerCompleted delegate. Cancelling is
' cooperative: the Cancel button and any attempt to close the form only set Cancelled, and the
' DoWork delegate has to poll it. The form stays open until CloseWorker sets DialogResult to OK.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Public Class ProgressForm

    Public Property Cancelled() As Boolean
    Public Property DoWork() As Action(Of Object, System.ComponentModel.DoWorkEventArgs)
    Public Property ProgressChanged() As Action(Of Object, System.ComponentModel.ProgressChangedEventArgs)
    Public Property RunWorkerCompleted() As Action(Of Object, System.ComponentModel.RunWorkerCompletedEventArgs)

#Region "  Method  "
    ''' <summary>
    ''' Starts with no argument, so the DoWorkEventArgs argument is Nothing.
    ''' </summary>
    Public Overloads Sub RunWorkerAsync()
        Me.RunWorkerAsync(Nothing)
    End Sub

    Public Overloads Sub RunWorkerAsync(ByVal argument As Object)
        Me.Show()
        Me.Activate()
        Me.Worker.RunWorkerAsync(argument)
    End Sub

    ''' <summary>
    ''' DialogResult must be OK before Close runs, because FormClosing cancels every other close.
    ''' </summary>
    Public Sub CloseWorker()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

#Region "  SubMehod  "


    Public Sub SetProgressMessage(ByVal message As String)
        Me.lblProgress.Text = message
    End Sub

    Public Sub SetProgressValue(ByVal percentage As Integer)
        Me.prgBar.Value = percentage
    End Sub

    Public Sub DisableCancelButton()
        Me.btnCancel.Enabled = False
    End Sub

#End Region

#Region " Event procecure "

    Private Sub ProgressForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblProgress.Text = String.Empty
    End Sub

    ''' <summary>
    ''' A close that does not come from CloseWorker, such as the title-bar close button, is turned
    ''' into a cancel request and the form stays open.
    ''' </summary>
    Private Sub ProgressForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then Exit Sub
        e.Cancel = True
        Me.Cancelled = True
        Me.DisableCancelButton()
    End Sub

    ''' <summary>
    ''' The form is passed as sender instead of Worker, so the delegates can call its methods such
    ''' as SetProgressMessage and CloseWorker.
    ''' </summary>
    Private Sub Worker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles Worker.DoWork
        Me.DoWork.Invoke(Me, e)
    End Sub

    Private Sub Worker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles Worker.ProgressChanged
        Me.ProgressChanged.Invoke(Me, e)
    End Sub

    Private Sub Worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted
        Me.RunWorkerCompleted.Invoke(Me, e)
    End Sub

    ''' <summary>
    ''' This only records the request and disables the button, so the DoWork delegate must check
    ''' Cancelled and stop on its own.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Cancelled = True
        Me.btnCancel.Enabled = False
    End Sub

#End Region
    Private color1 As Color = Color.White
    Private color2 As Color = Color.FromArgb(228, 229, 240)

    ''' <summary>
    ''' Fills the back panel with a vertical gradient from color1 at the top to color2 at the
    ''' bottom.
    ''' </summary>
    Private Sub pnlBack_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlBack.Paint
        Using brush As New LinearGradientBrush(Me.pnlBack.ClientRectangle, color1, _
                                               color2, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, Me.pnlBack.ClientRectangle)
        End Using
    End Sub

End Class
