Imports System.Drawing
Imports System.Runtime.Serialization

''' <summary>
'''ワンタッチバーの外観
''' </summary>
''' <remarks>
''' Saved with the bar's setting by binary serialization. The background image and the text
''' brushes are not saved: the image is loaded again from BackImagePath, and each brush is made
''' from its colour when first asked for.
''' </remarks>
<Serializable()> _
Public Class OneTouchBarDesign

	''' <summary>
	'''既定のデザイン （ワンタッチキーボードの既定の外観と同じ色）
	''' </summary>
	Public Sub New()
		' Four-argument FromArgb takes alpha first, so 216 of 255 leaves the bar background about
		' 85 % opaque; both gradient ends start with the same colour.
		BackColor1 = Color.FromArgb(216, 208, 231, 254)
		BackColor2 = Color.FromArgb(216, 208, 231, 254)
		BorderColor = Color.FromArgb(164, 127, 127, 127)
		ForeColor = Color.Black
		' Within the documented 0 to 1 range; 0.196 is roughly 50 of 255.
		BackImageAlpha = 0.196F

		GadgetBackColor1 = Color.FromArgb(216, 208, 231, 254)
		GadgetBackColor2 = Color.FromArgb(216, 157, 206, 254)
		GadgetBorderColor = Color.FromArgb(255, 42, 42, 42)
		GadgetForeColor = Color.Black

		' Three-argument FromArgb is fully opaque (alpha 255), while the second gradient colour
		' here carries alpha 164.
		KeyBackColor1 = Color.FromArgb(255, 255, 255)
		KeyBackColor2 = Color.FromArgb(164, 215, 215, 215)
		KeyBorderColor = Color.FromArgb(42, 42, 42)
		KeyForeColor = Color.Black
		KeyDragBorderColor = Color.FromArgb(0, 128, 255)
		KeyHoverBackColor1 = Color.FromArgb(233, 247, 254)
		KeyHoverBackColor2 = Color.FromArgb(164, 199, 233, 251)
		KeyHoverBorderColor = Color.FromArgb(42, 42, 42)
		KeyHoverForeColor = Color.Black
		' The colours of keys without a command use alpha 48, and 40 for the text, so these keys
		' draw mostly transparent.
		KeyUnsettingBackColor1 = Color.FromArgb(48, 255, 255, 255)
		KeyUnsettingBackColor2 = Color.FromArgb(48, 217, 217, 217)
		KeyUnsettingBorderColor = Color.FromArgb(48, 0, 0, 0)
		KeyUnsettingForeColor = Color.FromArgb(40, 0, 0, 0)
	End Sub

#Region "バー"

	''' <summary>バーの背景色 （グラデーションの色１）</summary>
	Public Property BackColor1 As Color
	''' <summary>バーの背景色 （グラデーションの色２）</summary>
	Public Property BackColor2 As Color
	''' <summary>バーの枠線の色</summary>
	Public Property BorderColor As Color

	Private _ForeColor As Color
	''' <summary>
	''' Not saved, so after binary deserialization this is Nothing and the first ForeBrush read
	''' builds it from _ForeColor; the constructor does not run then, but the saved colour fields
	''' are restored.
	''' </summary>
	<NonSerialized()> Private _ForeBrush As SolidBrush
	''' <summary>バーの文字色</summary>
	Public Property ForeColor() As Color
		Get
			Return _ForeColor
		End Get
		Set(ByVal value As Color)
			_ForeColor = value
			' The old brush is disposed here, so a ForeBrush reference fetched before this setter
			' becomes unusable.
			ResetBrush(_ForeBrush)
		End Set
	End Property
	Public ReadOnly Property ForeBrush() As Brush
		Get
			Return GetBrush(_ForeBrush, _ForeColor)
		End Get
	End Property

#End Region

#Region "背景画像"

	<NonSerialized()> Private _BackImage As Bitmap
	''' <summary>背景画像 （BackImagePath から読み込んだもの）</summary>
	Public ReadOnly Property BackImage() As Bitmap
		Get
			Return _BackImage
		End Get
	End Property

	''' <summary>
	''' Set together with _BackImage by LoadBackImage, and Size.Empty whenever there is no image.
	''' </summary>
	<NonSerialized()> Private _BackImageSize As Size
	Public ReadOnly Property BackImageSize() As Size
		Get
			Return _BackImageSize
		End Get
	End Property

	Private _BackImagePath As String
	''' <summary>背景画像のファイル</summary>
	Public Property BackImagePath() As String
		Get
			Return _BackImagePath
		End Get
		Set(ByVal value As String)
			' Skips the reload only when the path is unchanged and an image is loaded, so
			' assigning the same path again retries a load that failed. VB string equality treats
			' Nothing and an empty string as equal.
			If _BackImagePath = value AndAlso _BackImage IsNot Nothing Then Exit Property
			_BackImagePath = value
			LoadBackImage()
		End Set
	End Property

	''' <summary>背景画像の配置 （左上、右上、左下、右下）</summary>
	Public Property BackImageLayout As String
	''' <summary>背景画像の伸縮 （縦横比を維持したまま拡大、サイズ変更に合わせて拡大、全体に広げる、そのまま、並べて表示）</summary>
	Public Property BackImageStretch As String
	''' <summary>背景画像の透明度 （0 から 1）</summary>
	Public Property BackImageAlpha As Single

	''' <summary>
	''' Copies the file into a 32bpp ARGB bitmap so the file is not kept open. A missing or
	''' unreadable file leaves no image.
	''' </summary>
	Private Sub LoadBackImage()
		If _BackImage IsNot Nothing Then
			' The design owns the bitmap, so the previous one is disposed before any new load,
			' including one that then fails.
			_BackImage.Dispose()
			_BackImage = Nothing
		End If
		_BackImageSize = Size.Empty

		' File.Exists returns False for Nothing, an empty path or a missing file, leaving no
		' image.
		If Not System.IO.File.Exists(_BackImagePath) Then Return
		Try
			Using fs As New System.IO.FileStream(_BackImagePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
				' GDI+ needs the stream for the image's whole life, so the pixels are copied into
				' a new bitmap before both Using blocks close the file.
				Using source As Image = Image.FromStream(fs)
					Dim bmp As New Bitmap(source.Width, source.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
					Using g As Graphics = Graphics.FromImage(bmp)
						' Giving the width and height draws the source at its pixel size, e.g. a
						' 640x480 file fills the 640x480 bitmap, regardless of the file's DPI.
						g.DrawImage(source, 0, 0, source.Width, source.Height)
					End Using
					_BackImage = bmp
					_BackImageSize = bmp.Size
				End Using
			End Using
		Catch ex As Exception
			_BackImage = Nothing
			_BackImageSize = Size.Empty
		End Try
	End Sub

	<OnDeserialized()> _
	Private Sub OnDeserialized(ByVal context As StreamingContext)
		' Runs after the saved fields, including _BackImagePath, are restored; the bitmap is
		' rebuilt from that path.
		LoadBackImage()
	End Sub

#End Region

#Region "ガジェット"

	Public Property GadgetBackColor1 As Color
	Public Property GadgetBackColor2 As Color
	Public Property GadgetBorderColor As Color

	Private _GadgetForeColor As Color
	<NonSerialized()> Private _GadgetForeBrush As SolidBrush
	Public Property GadgetForeColor() As Color
		Get
			Return _GadgetForeColor
		End Get
		Set(ByVal value As Color)
			_GadgetForeColor = value
			ResetBrush(_GadgetForeBrush)
		End Set
	End Property
	Public ReadOnly Property GadgetForeBrush() As Brush
		Get
			Return GetBrush(_GadgetForeBrush, _GadgetForeColor)
		End Get
	End Property

#End Region

#Region "キー"

	Public Property KeyBackColor1 As Color
	Public Property KeyBackColor2 As Color
	Public Property KeyBorderColor As Color
	Public Property KeyDragBorderColor As Color

	Private _KeyForeColor As Color
	<NonSerialized()> Private _KeyForeBrush As SolidBrush
	Public Property KeyForeColor() As Color
		Get
			Return _KeyForeColor
		End Get
		Set(ByVal value As Color)
			_KeyForeColor = value
			ResetBrush(_KeyForeBrush)
		End Set
	End Property
	Public ReadOnly Property KeyForeBrush() As Brush
		Get
			Return GetBrush(_KeyForeBrush, _KeyForeColor)
		End Get
	End Property

	Public Property KeyHoverBackColor1 As Color
	Public Property KeyHoverBackColor2 As Color
	Public Property KeyHoverBorderColor As Color

	Private _KeyHoverForeColor As Color
	<NonSerialized()> Private _KeyHoverForeBrush As SolidBrush
	Public Property KeyHoverForeColor() As Color
		Get
			Return _KeyHoverForeColor
		End Get
		Set(ByVal value As Color)
			_KeyHoverForeColor = value
			ResetBrush(_KeyHoverForeBrush)
		End Set
	End Property
	Public ReadOnly Property KeyHoverForeBrush() As Brush
		Get
			Return GetBrush(_KeyHoverForeBrush, _KeyHoverForeColor)
		End Get
	End Property

	''' <summary>コマンドを設定していないキーの色</summary>
	Public Property KeyUnsettingBackColor1 As Color
	''' <summary>
	''' Unlike the fore colours above, these four have no cached brush property.
	''' </summary>
	Public Property KeyUnsettingBackColor2 As Color
	Public Property KeyUnsettingBorderColor As Color
	Public Property KeyUnsettingForeColor As Color

#End Region

	''' <summary>
	''' A brush is disposed when its colour changes, so hold one only for the current drawing.
	''' </summary>
	Private Shared Function GetBrush(ByRef brush As SolidBrush, ByVal c As Color) As SolidBrush
		' ByRef writes the new brush back into the caller's field, so later reads return the same
		' instance until ResetBrush clears it.
		If brush Is Nothing Then brush = New SolidBrush(c)
		Return brush
	End Function

	Private Shared Sub ResetBrush(ByRef brush As SolidBrush)
		If brush IsNot Nothing Then brush.Dispose()
		brush = Nothing
	End Sub

End Class
