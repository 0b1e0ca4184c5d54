''' <summary>
''' A fixed-size menu item that shows a snapshot image as a thumbnail. The constructor sets its size
''' once with CaptureHelper.GetThumbnailSize, using 200 and 200. OnPaint draws that image into the
''' item's content area.
''' </summary>
Friend Class SnapShotMenuItem
    Inherits ToolStripMenuItem

    Private _SnapShot As SnapShotItem

    Public Sub New(ByVal snapShot As SnapShotItem, ByVal onClick As EventHandler)
        MyBase.New(String.Empty, Nothing, onClick)

        _SnapShot = snapShot
        ' AutoSize must be off so the Size set below stays, rather than being recalculated from
        ' the empty text.
        MyBase.AutoSize = False
        MyBase.Size = CaptureHelper.GetThumbnailSize( _
            Me.SnapShot.SnapShot.Size, 200, 200, String.Empty)
    End Sub

    Public ReadOnly Property SnapShot() As SnapShotItem
        Get
            Return _SnapShot
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Dim rect As Rectangle = Me.ContentRectangle

        With Me.SnapShot
            ' The red fill starts one pixel in from the left. The image is drawn inset by one more
            ' pixel on every side, so a visible snapshot gets a one-pixel red frame.
            If .Visible Then
                e.Graphics.FillRectangle(Brushes.Red, _
                    rect.X + 1, rect.Y, rect.Width - 1, rect.Height)
            End If
        End With

        e.Graphics.DrawImage(Me.SnapShot.SnapShot, _
            rect.X + 2, rect.Y + 1, rect.Width - 3, rect.Height - 2)
    End Sub
End Class
