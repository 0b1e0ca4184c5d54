' Builds a small volume notification bitmap from the current master volume and mute state and
' hands it to CommandHelper.ShowNotifyState for display. The class holds only shared members, and
' its private constructor together with MustInherit keeps it from being instantiated. The volume
' commands call ShowNotifyState after changing the mixer, so the image shows the new level. They
' also report the shared IconPackName as their icon source.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Friend MustInherit Class DeviceHelper
    Private Sub New()
    End Sub

    Friend Shared ReadOnly IconPackName As String = "DeviceIconPack.dll"

    Friend Shared Sub ShowNotifyState()
        CommandHelper.ShowNotifyState(CreateNotifyImage())
    End Sub

    ''' <summary>
    ''' Reads the mixer inside Try, so any failure leaves volume 0 and mute False and still produces
    ''' an image instead of an exception.
    ''' </summary>
    Private Shared Function CreateNotifyImage() As Bitmap
        Dim Volume As Single = 0.0F
        Dim Mute As Boolean = False
        Try
            Using Mixer As SoundMixer = SoundMixer.CreateInstance()
                Volume = Mixer.MasterVolume * 100.0F
                Mute = Mixer.Mute
            End Using
        Catch ex As Exception
            ' Do Nothing.
        End Try

        Dim Size As New Size(134, 77)
        Dim imgReturn As New Bitmap(Size.Width, Size.Height, PixelFormat.Format32bppArgb)
        Using gr As Graphics = Graphics.FromImage(imgReturn)
            If Mute Then
                gr.DrawImage(My.Resources.VolumeNotifyMute, 0, 0, 64, 58)
            Else
                gr.DrawImage(My.Resources.VolumeNotify, 0, 0, 64, 58)
            End If

            Using sf As New StringFormat
                sf.Alignment = StringAlignment.Far
                Using f As New Font("Arial", 32.0F, FontStyle.Regular, GraphicsUnit.Point)
                    gr.TextRenderingHint = TextRenderingHint.AntiAlias
                    ' F0 rounds to a whole percent, so a level of 0.456 becomes 45.6 and shows as
                    ' 46, right-aligned so the number ends near the right edge.
                    gr.DrawString(Volume.ToString("F0"), f, Brushes.White, New Rectangle(36, 3, 100, 40), sf)
                End Using
            End Using

            Dim rectVolume As New Rectangle(9, 57, 116, 11)
            Using p As New Pen(Color.White, 2)
                gr.SmoothingMode = SmoothingMode.Default
                gr.DrawRectangle(p, rectVolume)
            End Using
            ' The bar fills the outline minus a 3 px inset on each side, giving 116 - 6 = 110 px
            ' scaled by the percentage, so 50% volume fills 55 px.
            Dim w As Single = CSng(rectVolume.Width - (3 * 2))
            w *= Volume / 100.0F
            gr.FillRectangle(Brushes.White, CSng(rectVolume.Left + 3), CSng(rectVolume.Top + 3), w, CSng(rectVolume.Height - (3 * 2)))
        End Using

        Return imgReturn
    End Function

End Class
