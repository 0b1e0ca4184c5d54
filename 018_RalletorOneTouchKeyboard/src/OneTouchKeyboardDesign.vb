' Holds the keyboard window's appearance settings and keeps the values derived from them up to
' date. Setting either window back color also computes a desaturated deactivated color. Setting
' any of the three fore colors replaces a cached SolidBrush, and setting BackImagePath loads the
' image into memory and records its size. ToOneTouchBarDesign copies everything into a
' Plugin.OneTouchBarDesign and adds fixed border colors and a gadget color derived from
' BackColor2. Derived values are produced only in setters, so these fields must always be changed
' through their properties.
Imports Ralletor.Drawing
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>ワンタッチキーボードの外観情報を保持する設定項目のコンテナ</summary>
Public Class OneTouchKeyboardDesign
    ''' <summary>
    ''' Each value is assigned through its property, so the constructor already produces the
    ''' deactivated back colors and all three fore brushes. BackImagePath is left as Nothing, so no
    ''' image is loaded and BackImageSize stays empty; BackImageLayout and BackImageStretch also
    ''' start as Nothing.
    ''' </summary>
    Public Sub New()
        BackColor1 = Color.FromArgb(216, 208, 231, 254)
        BackColor2 = Color.FromArgb(216, 208, 231, 254)
        BackImageAlpha = 0.196F
        KeyBackColor1 = Color.FromArgb(255, 255, 255)
        KeyBackColor2 = Color.FromArgb(164, 215, 215, 215)
        KeyBorderColor = Color.FromArgb(42, 42, 42)
        KeyForeColor = Color.Black
        KeyDragBorderColor = Color.FromArgb(0, 128, 255)
        KeyHoverBackColor1 = Color.FromArgb(233, 247, 254)
        KeyHoverBackColor2 = Color.FromArgb(164, 199, 233, 251)
        KeyHoverBorderColor = Color.FromArgb(42, 42, 42)
        KeyHoverForeColor = Color.Black
        KeyUnsettingBackColor1 = Color.FromArgb(48, 255, 255, 255)
        KeyUnsettingBackColor2 = Color.FromArgb(48, 217, 217, 217)
        KeyUnsettingBorderColor = Color.FromArgb(48, 0, 0, 0)
        KeyUnsettingForeColor = Color.FromArgb(40, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' ウィンドウの背景色（外観設定用）
    ''' GradientStyle.DiagonalLinear の色１
    ''' </summary>
    Private _BackColor1 As Color

    Public Property BackColor1() As Color
        Get
            Return _BackColor1
        End Get
        Set(ByVal value As Color)
            _BackColor1 = value

            ' Color.GetHue, GetSaturation and GetBrightness return the HSL components, with
            ' saturation and brightness on a 0 to 1 scale.
            Dim hue As Double = _BackColor1.GetHue()
            Dim saturation As Double = _BackColor1.GetSaturation()
            Dim brightness As Double = _BackColor1.GetBrightness()

            ' Saturation drops by 0.4 and is clamped at 0. For the default back color, RGB (208,
            ' 231, 254), the HSL saturation is about 0.96 and becomes about 0.56, while any color
            ' at 0.4 or below turns fully grey.
            If saturation > 0.4 Then
                saturation -= 0.4
            Else
                saturation = 0.0
            End If

            ' Hue and brightness are passed back unchanged, and the original color is handed to
            ' FromHsl together with them.
            _DeactiveBackColor1 = ColorExtention.FromHsl(_BackColor1, hue, saturation, brightness)
        End Set
    End Property

    Private _DeactiveBackColor1 As Color

    ''' <summary>
    ''' There is no setter, because only the BackColor1 setter produces this value.
    ''' </summary>
    Public ReadOnly Property DeactiveBackColor1() As Color
        Get
            Return _DeactiveBackColor1
        End Get
    End Property

    ''' <summary>
    ''' ウィンドウの背景色（外観設定用）
    ''' GradientStyle.DiagonalLinear の色２
    ''' </summary>
    Private _BackColor2 As Color

    Public Property BackColor2() As Color
        Get
            Return _BackColor2
        End Get
        Set(ByVal value As Color)
            _BackColor2 = value

            Dim hue As Double = _BackColor2.GetHue()
            Dim saturation As Double = _BackColor2.GetSaturation()
            Dim brightness As Double = _BackColor2.GetBrightness()

            ' This is the same 0.4 reduction as in BackColor1, and it produces DeactiveBackColor2.
            If saturation > 0.4 Then
                saturation -= 0.4
            Else
                saturation = 0.0
            End If

            _DeactiveBackColor2 = ColorExtention.FromHsl(_BackColor2, hue, saturation, brightness)
        End Set
    End Property

    Private _DeactiveBackColor2 As Color

    Public ReadOnly Property DeactiveBackColor2() As Color
        Get
            Return _DeactiveBackColor2
        End Get
    End Property

    ''' <summary>
    ''' ワンタッチキー 背景色（外観設定用）
    ''' GradientStyle.DiagonalLinear の色１
    ''' </summary>
    Private _KeyBackColor1 As Color

    Public Property KeyBackColor1() As Color
        Get
            Return _KeyBackColor1
        End Get
        Set(ByVal value As Color)
            _KeyBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' ワンタッチキー 背景色（外観設定用）
    ''' GradientStyle.DiagonalLinear の色２
    ''' </summary>
    Private _KeyBackColor2 As Color

    Public Property KeyBackColor2() As Color
        Get
            Return _KeyBackColor2
        End Get
        Set(ByVal value As Color)
            _KeyBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' ワンタッチキー 枠線の色。
    ''' </summary>
    Private _KeyBorderColor As Color

    Public Property KeyBorderColor() As Color
        Get
            Return _KeyBorderColor
        End Get
        Set(ByVal value As Color)
            _KeyBorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' ワンタッチキー 文字色（外観設定用）
    ''' </summary>
    Private _KeyForeColor As Color

    Public Property KeyForeColor() As Color
        Get
            Return Me._KeyForeColor
        End Get
        Set(ByVal value As Color)
            Me._KeyForeColor = value
            ' Each change creates a new brush, and the private setter disposes the previous one.
            Me.KeyForeBrush = New SolidBrush(value)
        End Set
    End Property
    Private _KeyForeBrush As SolidBrush
    Public Property KeyForeBrush As SolidBrush
        Get
            Return Me._KeyForeBrush
        End Get
        Private Set(ByVal value As SolidBrush)
            ' The old brush is disposed before it is replaced, so code must read KeyForeBrush
            ' again after KeyForeColor changes instead of keeping an earlier reference. The first
            ' assignment, made in the constructor, finds Nothing and disposes nothing.
            If Me._KeyForeBrush IsNot Nothing Then
                Me._KeyForeBrush.Dispose()
            End If
            Me._KeyForeBrush = value
        End Set
    End Property

    ''' <summary>
    ''' ドラッグしているキーの枠線の色
    ''' </summary>
    Private _KeyDragBorderColor As Color

    Public Property KeyDragBorderColor() As Color
        Get
            Return _KeyDragBorderColor
        End Get
        Set(ByVal value As Color)
            _KeyDragBorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' ホバーしているワンタッチキー 背景色（外観設定用）
    ''' GradientStyle.DiagonalLinear の色１
    ''' </summary>
    Private _KeyHoverBackColor1 As Color

    Public Property KeyHoverBackColor1() As Color
        Get
            Return _KeyHoverBackColor1
        End Get
        Set(ByVal value As Color)
            _KeyHoverBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' ホバーしているワンタッチキー 背景色（外観設定用）
    ''' GradientStyle.DiagonalLinear の色２
    ''' </summary>
    Private _KeyHoverBackColor2 As Color

    Public Property KeyHoverBackColor2() As Color
        Get
            Return _KeyHoverBackColor2
        End Get
        Set(ByVal value As Color)
            _KeyHoverBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' ホバーしているワンタッチキー 枠線の色。
    ''' </summary>
    Private _KeyHoverBorderColor As Color

    Public Property KeyHoverBorderColor() As Color
        Get
            Return _KeyHoverBorderColor
        End Get
        Set(ByVal value As Color)
            _KeyHoverBorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' ホバーしているワンタッチキー 文字色（外観設定用）
    ''' </summary>
    Private _KeyHoverForeColor As Color

    Public Property KeyHoverForeColor() As Color
        Get
            Return Me._KeyHoverForeColor
        End Get
        Set(ByVal value As Color)
            Me._KeyHoverForeColor = value
            Me.KeyHoverForeBrush = New SolidBrush(value)
        End Set
    End Property
    Private _KeyHoverForeBrush As SolidBrush
    Public Property KeyHoverForeBrush As SolidBrush
        Get
            Return Me._KeyHoverForeBrush
        End Get
        Private Set(ByVal value As SolidBrush)
            ' The hover brush follows the same replace-and-dispose rule as KeyForeBrush.
            If Me._KeyHoverForeBrush IsNot Nothing Then
                Me._KeyHoverForeBrush.Dispose()
            End If
            Me._KeyHoverForeBrush = value
        End Set
    End Property

    ''' <summary>
    ''' 最後のワンタッチキーを残し、すべての OneTouch を取り除いたときにキーを色あせて描画する色。
    ''' </summary>
    Private _KeyUnsettingBackColor1 As Color

    Public Property KeyUnsettingBackColor1() As Color
        Get
            Return _KeyUnsettingBackColor1
        End Get
        Set(ByVal value As Color)
            _KeyUnsettingBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' 最後のワンタッチキーを残し、すべての OneTouch を取り除いたときにキーを色あせて描画する色。
    ''' </summary>
    Private _KeyUnsettingBackColor2 As Color

    Public Property KeyUnsettingBackColor2() As Color
        Get
            Return _KeyUnsettingBackColor2
        End Get
        Set(ByVal value As Color)
            _KeyUnsettingBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' 最後のワンタッチキーを残し、すべての OneTouch を取り除いたときにキーを色あせて描画する色。
    ''' </summary>
    Private _KeyUnsettingBorderColor As Color

    Public Property KeyUnsettingBorderColor() As Color
        Get
            Return _KeyUnsettingBorderColor
        End Get
        Set(ByVal value As Color)
            _KeyUnsettingBorderColor = value
        End Set
    End Property

    ''' <summary>
    ''' 最後のワンタッチキーを残し、すべての OneTouch を取り除いたときにキーを色あせて描画する色。
    ''' </summary>
    Private _KeyUnsettingForeColor As Color

    Public Property KeyUnsettingForeColor() As Color
        Get
            Return Me._KeyUnsettingForeColor
        End Get
        Set(ByVal value As Color)
            Me._KeyUnsettingForeColor = value
            Me.KeyUnsettingForeBrush = New SolidBrush(value)
        End Set
    End Property
    Private _KeyUnsettingForeBrush As SolidBrush
    Public Property KeyUnsettingForeBrush As SolidBrush
        Get
            Return Me._KeyUnsettingForeBrush
        End Get
        Private Set(ByVal value As SolidBrush)
            ' The unsetting brush follows the same replace-and-dispose rule.
            If Me._KeyUnsettingForeBrush IsNot Nothing Then
                Me._KeyUnsettingForeBrush.Dispose()
            End If
            Me._KeyUnsettingForeBrush = value
        End Set
    End Property

    ''' <summary>ウィンドウの背景画像</summary>
    Private _BackImage As Bitmap

    ''' <summary>
    ''' This is read-only and is replaced only when BackImagePath changes, which also disposes the
    ''' previous bitmap.
    ''' </summary>
    Public ReadOnly Property BackImage() As Bitmap
        Get
            Return _BackImage
        End Get
    End Property

    Private _BackImageSize As Size
    Public ReadOnly Property BackImageSize() As Size
        Get
            Return Me._BackImageSize
        End Get
    End Property

    ''' <summary>BackImage を読み込んだ場所</summary>
    Private _BackImagePath As String

    Public Property BackImagePath() As String
        Get
            Return _BackImagePath
        End Get
        Set(ByVal value As String)
            ' VB string equality treats Nothing and an empty string as equal, so assigning an
            ' empty path to a new instance exits here without loading anything. Reassigning the
            ' current path also skips reloading the file.
            If _BackImagePath = value Then Exit Property

            ' The previous bitmap is disposed before the new path is tried, so after a failed load
            ' BackImage is Nothing rather than the old image.
            If Me.BackImage IsNot Nothing Then
                Me.BackImage.Dispose()
            End If

            _BackImagePath = value

            _BackImage = Me.LoadBackImage(_BackImagePath)

            ' BackImageSize mirrors the loaded bitmap and is Size.Empty whenever no image could be
            ' loaded.
            If Me.BackImage Is Nothing Then
                Me._BackImageSize = Size.Empty
            Else
                Me._BackImageSize = Me.BackImage.Size
            End If
        End Set
    End Property

    ''' <summary>
    ''' ワンタッチボタン 背景画像配置。
    ''' 詳細は <see cref="OneTouchBarDesign.BackImageLayout"/> を参照してください。
    ''' </summary>
    Private _BackImageLayout As String
    ''' <summary>
    ''' The value is stored as text and passed unchanged to OneTouchBarDesign; nothing here checks
    ''' it.
    ''' </summary>
    Public Property BackImageLayout() As String
        Get
            Return _BackImageLayout
        End Get
        Set(ByVal value As String)
            _BackImageLayout = value
        End Set
    End Property

    ''' <summary>
    ''' ワンタッチボタン 背景画像 の伸縮設定。
    ''' 詳細は <see cref="OneTouchBarDesign.BackImageStretch"/> を参照してください。
    ''' </summary>
    Private _BackImageStretch As String

    Public Property BackImageStretch() As String
        Get
            Return _BackImageStretch
        End Get
        Set(ByVal value As String)
            _BackImageStretch = value
        End Set
    End Property

    ''' <summary>ワンタッチボタン 背景画像の透明度。</summary>
    Private _BackImageAlpha As Single
    ''' <summary>
    ''' The value is passed through without validation, and nothing here clamps it to a range.
    ''' </summary>
    Public Property BackImageAlpha() As Single
        Get
            Return _BackImageAlpha
        End Get
        Set(ByVal value As Single)
            _BackImageAlpha = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a decoded copy of the file, or Nothing when the file does not exist or anything
    ''' fails while it is read or decoded.
    ''' </summary>
    Private Function LoadBackImage(ByVal filePath As String) As Bitmap
        ' File.Exists returns False for a Nothing, empty or inaccessible path, so those cases
        ' return Nothing without raising an error.
        If Not System.IO.File.Exists(filePath) Then
            Return Nothing
        End If
        Dim bmp As Bitmap = Nothing
        Try
            Using fs As New System.IO.FileStream( _
                    filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' GDI+ needs the source stream to stay open for the whole life of an image made by
                ' Image.FromStream. The pixels are therefore copied into a new bitmap, and both
                ' the stream and the file are released when the Using blocks end.
                Using copyBmp As Image = Image.FromStream(fs)
                    'ロックした変数と同じ解像度の Bitmap 作成
                    bmp = New Bitmap(copyBmp.Width, copyBmp.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                    'ロックした変数と同じ解像度で描画 ( 必要ないと思うが 念のため )
                    Using g As Graphics = Graphics.FromImage(bmp)
                        ' The explicit width and height give a pixel-for-pixel copy without
                        ' scaling by the source's DPI, and the target is 32bpp ARGB whatever the
                        ' file's format is.
                        g.DrawImage(copyBmp, _
                                    0, 0, copyBmp.Width, copyBmp.Height)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure yields Nothing, which the BackImagePath setter turns into an empty
            ' BackImageSize.
            bmp = Nothing
        End Try
        Return bmp
    End Function

    ''' <summary>この設定を表す <see cref="Ralletor.OneTouchKeyboard.Plugin.OneTouchBarDesign"/> に変換します。</summary>
    ''' <returns></returns>
    Public Function ToOneTouchBarDesign() As Plugin.OneTouchBarDesign
        ' Each call builds a new design from the current values.
        Dim ret As New Plugin.OneTouchBarDesign

        ret.BackColor1 = Me.BackColor1
        ret.BackColor2 = Me.BackColor2

        ' The bar border and the gadget border are fixed colors and are not taken from any
        ' setting.
        ret.BorderColor = Color.FromArgb(164, 127, 127, 127)

        ret.BackImageAlpha = Me.BackImageAlpha
        ret.BackImageLayout = Me.BackImageLayout
        ret.BackImageStretch = Me.BackImageStretch
        ret.BackImagePath = Me.BackImagePath

        ' KeyForeColor serves as the bar's fore color, the gadget's fore color and the key fore
        ' color alike.
        ret.ForeColor = Me.KeyForeColor

        ret.GadgetBackColor1 = Me.BackColor1
        ' The gadget gradient starts at BackColor1 and ends at a variant of BackColor2 that is
        ' shifted in saturation or value.
        ret.GadgetBackColor2 = Me.CreateGadgetBackColor2(Me.BackColor2)
        ret.GadgetBorderColor = Color.FromArgb(255, 42, 42, 42)
        ret.GadgetForeColor = Me.KeyForeColor

        ret.KeyBackColor1 = Me.KeyBackColor1
        ret.KeyBackColor2 = Me.KeyBackColor2
        ret.KeyBorderColor = Me.KeyBorderColor
        ret.KeyForeColor = Me.KeyForeColor
        ret.KeyDragBorderColor = Me.KeyDragBorderColor
        ret.KeyHoverBackColor1 = Me.KeyHoverBackColor1
        ret.KeyHoverBackColor2 = Me.KeyHoverBackColor2
        ret.KeyHoverBorderColor = Me.KeyHoverBorderColor
        ret.KeyHoverForeColor = Me.KeyHoverForeColor
        ret.KeyUnsettingBackColor1 = Me.KeyUnsettingBackColor1
        ret.KeyUnsettingBackColor2 = Me.KeyUnsettingBackColor2
        ret.KeyUnsettingBorderColor = Me.KeyUnsettingBorderColor
        ret.KeyUnsettingForeColor = Me.KeyUnsettingForeColor

        Return ret
    End Function

    ''' <summary>
    ''' Derives a contrasting variant of BackColor2 for the gadget gradient. The hue, saturation and
    ''' value come from Me.BackColor2, and only the alpha comes from color2; the single caller
    ''' passes BackColor2, so the two agree.
    ''' </summary>
    Private Function CreateGadgetBackColor2(ByVal color2 As Color) As Color
        Dim h As Double = 0.0
        Dim s As Double = 0.0
        Dim v As Double = 0.0

        Dim temp As Color = Me.BackColor2
        ' The color is rebuilt without its alpha so the HSV conversion sees only the RGB channels,
        ' and color2's alpha is attached again at the end.
        temp = Color.FromArgb(temp.R, temp.G, temp.B)
        ColorExtention.ToHsv(temp, h, s, v)

        ' A grey, with saturation 0, is brightened by 0.1 when its value is below 0.2 and darkened
        ' by 0.1 otherwise. A color above 0.8 saturation loses 0.2, and any other color gains 0.2.
        ' For example, a saturation of 0.5 becomes 0.7, a saturation of 0.9 becomes 0.7, and a
        ' grey at value 0.5 drops to 0.4.
        If s = 0 Then
            If v < 0.2F Then
                temp = ColorExtention.FromHsv(temp, h, s, v + 0.1F)
            Else
                temp = ColorExtention.FromHsv(temp, h, s, v - 0.1F)
            End If
        ElseIf s > 0.8F Then
            temp = ColorExtention.FromHsv(temp, h, s - 0.2F, v)
        Else
            temp = ColorExtention.FromHsv(temp, h, s + 0.2F, v)
        End If

        ' color2's alpha is kept, so with the default BackColor2 the gadget color has alpha 216.
        Return Color.FromArgb(color2.A, temp.R, temp.G, temp.B)
    End Function

End Class
