Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class OneTouchBarDesignTests

    ''' <summary>
    ''' The design is saved inside the bar's setting by binary serialization. The default theme
    ''' comes back whole; the brushes and the background image, which are not saved, are made
    ''' again from the colours and the image path.
    ''' </summary>
    <Fact()> _
    Public Sub DefaultsSurviveSerialization()
        Dim imagePath As String = Path.Combine(Path.GetTempPath(), "otk-design-test.png")
        Using bmp As New Bitmap(7, 5)
            bmp.Save(imagePath, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        Try
            Dim design As New OneTouchBarDesign()
            design.BackImagePath = imagePath
            Dim copy As OneTouchBarDesign
            Using stream As New MemoryStream()
                Dim formatter As New BinaryFormatter()
                formatter.Serialize(stream, design)
                stream.Position = 0
                copy = DirectCast(formatter.Deserialize(stream), OneTouchBarDesign)
            End Using

            Assert.Equal(Color.FromArgb(216, 208, 231, 254), copy.BackColor1)
            Assert.Equal(design.BackColor2, copy.BackColor2)
            Assert.Equal(design.GadgetBackColor2, copy.GadgetBackColor2)
            Assert.Equal(design.KeyHoverBorderColor, copy.KeyHoverBorderColor)
            Assert.Equal(design.KeyUnsettingForeColor, copy.KeyUnsettingForeColor)
            Assert.Equal(0.196F, copy.BackImageAlpha)
            Assert.Equal(Color.Black, DirectCast(copy.KeyForeBrush, SolidBrush).Color)
            Assert.Equal(New Size(7, 5), copy.BackImageSize)
            Assert.NotNull(copy.BackImage)

            ' A new colour gives a new brush.
            copy.KeyHoverForeColor = Color.Red
            Assert.Equal(Color.Red, DirectCast(copy.KeyHoverForeBrush, SolidBrush).Color)
        Finally
            File.Delete(imagePath)
        End Try
    End Sub

End Class
