' Converts between Color and HSL or HSV values as extension methods; the receiving color only
' supplies the alpha, which every result keeps. Hue is in degrees from 0 to 360, and saturation,
' lightness and value are fractions from 0 to 1. FromHsl derives two bounds from lightness and
' saturation, and FromHslPart picks each channel between them using the hue shifted by +120, 0 and
' -120 degrees. FromHsv splits the hue into six 60-degree sectors. ToHsv reads values on the same
' scales that FromHsv takes.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System

Friend Module ColorExtention
    <System.Runtime.CompilerServices.Extension()> _
    Public Function FromHsl(ByVal [me] As Color, ByVal h As Double, ByVal s As Double, ByVal l As Double) As Color
        Dim r As Double = 0
        Dim g As Double = 0
        Dim b As Double = 0
        ' Zero lightness gives black whatever the hue or saturation.
        If l = 0 Then
            Return Color.FromArgb([me].A, 0, 0, 0)
        End If
        If s = 0 Then
            r = l
            g = l
            b = l
        Else
            Dim temp1 As Double = 0
            ' temp1 is the upper bound and temp2 the lower. For h=0, s=1, l=0.5 they are 1 and 0,
            ' so red is 1 (120 lies in the flat part), green is 0 and blue is 0 (at 240), giving
            ' 255,0,0.
            If l < 0.5 Then
                temp1 = l * (1.0 + s)
            Else
                temp1 = l + s - (l * s)
            End If

            Dim temp2 As Double = (2 * l) - temp1

            Dim temp3 As Double = 0
            temp3 = h + 120
            If temp3 > 360 Then temp3 -= 360
            r = FromHslPart(temp2, temp1, temp3)

            temp3 = h
            g = FromHslPart(temp2, temp1, temp3)

            temp3 = h - 120
            If temp3 < 0 Then temp3 += 360
            b = FromHslPart(temp2, temp1, temp3)
        End If
        Return Color.FromArgb([me].A, CInt(255 * r), CInt(255 * g), CInt(255 * b))
    End Function
    ''' <summary>
    ''' The parameters arrive as (lower, upper, hue). Below 60 the result ramps up, below 180 it
    ''' stays at the upper bound, below 240 it ramps down, and from 240 it stays at the lower bound.
    ''' </summary>
    Private Function FromHslPart(ByVal temp1 As Double, ByVal temp2 As Double, ByVal temp3 As Double) As Double
        If temp3 < 60 Then
            Return temp1 + (((temp2 - temp1) * temp3) / 60)
        End If
        If temp3 < 180 Then
            Return temp2
        End If
        If temp3 < 240 Then
            Return temp1 + (((temp2 - temp1) * (240 - temp3)) / 60)
        End If
        Return temp1
    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Sub ToHsv(ByVal [me] As Color, ByRef hue As Double, ByRef saturation As Double, ByRef value As Double)
        Dim max As Integer = Math.Max([me].R, Math.Max([me].G, [me].B))
        Dim min As Integer = Math.Min([me].R, Math.Min([me].G, [me].B))
        hue = [me].GetHue()
        saturation = If((max = 0), 0D, (1.0R - (1.0R * min / max)))
        value = max / 255.0R
    End Sub

    <System.Runtime.CompilerServices.Extension()> _
    Public Function FromHsv(ByVal [me] As Color, ByVal hue As Double, ByVal saturation As Double, ByVal value As Double) As Color
        ' For hue 30, saturation 1 and value 1: hi=0, f=0.5, v=255, p=0 and t=128 (Convert.ToInt32
        ' rounds 127.5 to even), so the first branch returns 255,128,0.
        Dim hi As Integer = Convert.ToInt32(Math.Floor(hue / 60)) Mod 6
        Dim f As Double = ((hue / 60.0R) - Math.Floor(hue / 60.0R))

        value = value * 255
        Dim v As Integer = Convert.ToInt32(value)
        Dim p As Integer = Convert.ToInt32(value * (1 - saturation))
        Dim q As Integer = Convert.ToInt32(value * (1 - (f * saturation)))
        Dim t As Integer = Convert.ToInt32(value * (1 - ((1 - f) * saturation)))


        If hi = 0 Then
            Return Color.FromArgb([me].A, v, t, p)
        ElseIf hi = 1 Then
            Return Color.FromArgb([me].A, q, v, p)
        ElseIf hi = 2 Then
            Return Color.FromArgb([me].A, p, v, t)
        ElseIf hi = 3 Then
            Return Color.FromArgb([me].A, p, q, v)
        ElseIf hi = 4 Then
            Return Color.FromArgb([me].A, t, p, v)
        Else
            Return Color.FromArgb([me].A, v, p, q)
        End If
    End Function
End Module
