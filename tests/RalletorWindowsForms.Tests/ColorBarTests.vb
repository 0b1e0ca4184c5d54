Imports Ralletor.Windows.Forms

Public Class ColorBarTests
    Private Class ClickableColorBar
        Inherits ColorBar
        Public Sub ClickAt(ByVal x As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, 5, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, 5, 0))
        End Sub
    End Class

    ''' <summary>
    ''' The color ARGB(51, 204, 102, 0) puts the slider at its component in each mode, the bar
    ''' paints, and a click a quarter along the bar sets that component to a quarter.
    ''' </summary>
    <Theory()> _
    <InlineData(ColorBarMode.Red, 0.8F, 51, 64, 102, 0)> _
    <InlineData(ColorBarMode.Green, 0.4F, 51, 204, 64, 0)> _
    <InlineData(ColorBarMode.Blue, 0.0F, 51, 204, 102, 64)> _
    <InlineData(ColorBarMode.Alpha, 0.2F, 64, 204, 102, 0)> _
    <InlineData(ColorBarMode.Hue, 30.0F / 360, 51, 102, 204, 0)> _
    <InlineData(ColorBarMode.Saturation, 1.0F, 51, 204, 178, 153)> _
    <InlineData(ColorBarMode.Value, 0.8F, 51, 64, 32, 0)> _
    Public Sub ValueAndPositionMapToTheModesComponent(ByVal mode As ColorBarMode, ByVal value As Single, _
                                                     ByVal a As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Using bar As New ClickableColorBar()
            bar.Size = New Size(211, 30)
            bar.BackColor = Color.Transparent ' as the theme editors' designers set it
            bar.BarMode = mode
            bar.Color = Color.FromArgb(51, 204, 102, 0)
            Assert.Equal(value, bar.Value, 3)
            Using bmp As New Bitmap(bar.Width, bar.Height)
                bar.DrawToBitmap(bmp, bar.ClientRectangle)
            End Using

            ' The bar starts at x 5 and is 200 wide, so x 55 is a quarter along it.
            bar.ClickAt(55)
            Assert.Equal(0.25F, bar.Value, 3)
            Assert.Equal(Color.FromArgb(a, r, g, b).ToArgb(), bar.Color.ToArgb())
        End Using
    End Sub

    ''' <summary>
    ''' The theme editors pass a new alpha to every bar through SetAlpha; the alpha bar's slider follows it.
    ''' </summary>
    <Fact()> _
    Public Sub SetAlphaMovesTheAlphaBarsSlider()
        Using bar As New ColorBar()
            bar.BarMode = ColorBarMode.Alpha
            bar.Color = Color.FromArgb(51, 204, 102, 0)
            bar.SetAlpha(204)
            Assert.Equal(0.8F, bar.Value, 3)
        End Using
    End Sub
End Class
