' Converts a list of numbered output items to and from a Base64 string using BinaryFormatter, with
' a nested binder that limits which types deserialization may bind. It also turns a path and a
' numbered detail key into display text, and computes scaled image sizes. GetFileItem answers only
' some keys itself and returns an empty string for any other key.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' ファイル処理用のヘルパクラス
''' </summary>
Friend NotInheritable Class FileHelper

	''' <summary>
	''' アイコンパック用DLL
	''' </summary>
	Public Shared ReadOnly IconPackName As String = "FileIconPack.dll"

	' インスタンス化させない
	Private Sub New()
	End Sub

	''' <summary>
	''' シリアライズし文字列化
	''' </summary>
	Public Shared Function ToOutputItem(outputItem As List(Of KeyValuePair(Of Integer, String))) As String

		' ToOutputItem's output is the input FromOutputItem expects. The list is written with
		' BinaryFormatter and the bytes are Base64-encoded, so the result is plain text.
		Dim result As String = String.Empty

		Using memStream As New MemoryStream()

			Dim serializer As New BinaryFormatter()

			' シリアライズ
			serializer.Serialize(memStream, outputItem)

			' Base64に変換
			result = Convert.ToBase64String(memStream.ToArray())

		End Using

		Return result
	End Function

	''' <summary>
	''' デシリアライズし取得
	''' </summary>
	Public Shared Function FromOutputItem(outputItemBase64 As String) As List(Of KeyValuePair(Of Integer, String))

		Dim result As List(Of KeyValuePair(Of Integer, String)) = Nothing
		Dim bin As Byte()

		' Text that is not valid Base64 makes Convert.FromBase64String throw a FormatException,
		' which this method does not catch.
		bin = Convert.FromBase64String(outputItemBase64)


		Using memStream As New MemoryStream(bin)

			Dim deserializer As New BinaryFormatter()

			' 出力項目の型以外は読み込まない
			deserializer.Binder = New OutputItemBinder()

			' デシリアライズ
			result = DirectCast(deserializer.Deserialize(memStream), List(Of KeyValuePair(Of Integer, String)))

		End Using

		Return result
	End Function

	''' <summary>
	''' 出力項目のデシリアライズで許可する型を制限する
	''' </summary>
	Private NotInheritable Class OutputItemBinder
		Inherits SerializationBinder

		''' <summary>
		''' Each type named in the stream must exactly match one of these three, including the
		''' element array that backs the list; any other type stops deserialization.
		''' </summary>
		Private Shared ReadOnly AllowedTypes As Type() = {
			GetType(List(Of KeyValuePair(Of Integer, String))),
			GetType(KeyValuePair(Of Integer, String)),
			GetType(KeyValuePair(Of Integer, String)())
		}

		Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type

			' The two parts from the stream are rejoined into an assembly-qualified name. A name
			' that cannot be resolved gives Nothing and is rejected the same way as a type outside
			' the list.
			Dim boundType As Type = Type.GetType(typeName & ", " & assemblyName)

			If boundType Is Nothing OrElse Array.IndexOf(AllowedTypes, boundType) < 0 Then
				Throw New SerializationException("許可されていない型です: " & typeName)
			End If

			Return boundType
		End Function
	End Class

	''' <summary>
	''' ファイルからアイテムを取得する
	''' </summary>
	Public Shared Function GetFileItem(filePath As String, index As Integer) As String

		' 更新日
		If (index = 3) Then
			' Keys 3, 4 and 5 read timestamps through DirectoryInfo, which also accepts a file
			' path. The value is formatted with the current culture.
			Dim dirInfo As New DirectoryInfo(filePath)

			Return dirInfo.LastWriteTime.ToString()
		End If

		' 作成日
		If (index = 4) Then
			Dim dirInfo As New DirectoryInfo(filePath)

			Return dirInfo.CreationTime.ToString()
		End If

		' アクセス日
		If (index = 5) Then
			Dim dirInfo As New DirectoryInfo(filePath)

			Return dirInfo.LastAccessTime.ToString()
		End If

		' 名前(拡張子付き)
		If (index = 155) Then
			Return Path.GetFileName(filePath)

			' 相対パス
		ElseIf (index = 176) Then

			' Gives only the containing folder's name, so C:\a\b\f.txt gives b. For a root such as
			' C:\f.txt that name is empty, and the root C:\ is returned instead.
			Dim parentFolder As String = Path.GetFileName(Path.GetDirectoryName(filePath))

			If (parentFolder = String.Empty) Then
				Return Path.GetDirectoryName(filePath)
			Else
				Return Path.GetFileName(Path.GetDirectoryName(filePath))
			End If

			' パス
		ElseIf (index = 177) Then
			Return Path.GetDirectoryName(filePath)

			' 名前とパス
		ElseIf (index = 178) Then

			Dim parentFolder As String = Path.GetFileName(Path.GetDirectoryName(filePath))

			If (parentFolder = String.Empty) Then
				Return Path.GetDirectoryName(filePath)
			Else
				' Builds "folder (grandparent path)". C:\a\b splits into C:, a and b; the last
				' part is dropped and the rest rejoined as C:\a, giving b (C:\a).
				Dim folders() As String = Path.GetDirectoryName(filePath).Split("\"c)
				Dim grandParentPath As String = String.Empty

				If (folders.Length > 1) Then
					ReDim Preserve folders(folders.Length - 2)

					grandParentPath = String.Join("\", folders)

					' Only a drive is left, as for C:\a\f.txt, so a backslash is appended to give
					' a (C:\) rather than a (C:).
					If (folders.Length = 1) Then
						grandParentPath += "\"
					End If
				Else
					' A one-part directory, such as a relative a\f.txt, reuses that part as the
					' grandparent, giving a (a).
					grandParentPath = folders(0)
				End If

				Return String.Format("{0} ({1})", Path.GetFileName(Path.GetDirectoryName(filePath)), grandParentPath)

			End If

			' ファイルパス
		ElseIf (index = 180) Then
			Return filePath
		End If

		Return String.Empty
	End Function

	''' <summary>
	''' サイズを列挙体に合わせて計算
	''' </summary>
	Public Shared Function GetLayoutSize(imgSize As Size, width As Integer, height As Integer, layout As String) As Size

		' Starts as the target box; the stretch mode returns it unchanged, ignoring aspect ratio.
		Dim layoutSize As New Size(width, height)

		' 全体に広げる
		If (layout = "全体に広げる") Then

			Return layoutSize

			' サイズ内に収める
		ElseIf (layout = "サイズ内に収める") Then

			' Fit mode keeps an image only if it is smaller than the box on both sides. An image
			' that matches or exceeds either side is scaled below, as is any layout string not
			' matched above.
			If (imgSize.Width < width AndAlso imgSize.Height < height) Then
				Return imgSize
			End If

		End If

		' 倍率をもとめる
		Dim scaleX As Double = width / imgSize.Width
		' The smaller ratio makes both sides fit. For 400x200 into 100x100 the ratios are 0.25 and
		' 0.5, so the scale is 0.25 and the result is 100x50.
		Dim scaleY As Double = height / imgSize.Height

		' スケール
		Dim scale As Double = Math.Min(scaleX, scaleY)

		' Convert.ToInt32 rounds to the nearest integer, and halves go to the even neighbour.
		layoutSize.Width = Convert.ToInt32(imgSize.Width * scale)
		layoutSize.Height = Convert.ToInt32(imgSize.Height * scale)

		Return layoutSize
	End Function

	''' <summary>
	''' サイズを割合に合わせて計算
	''' </summary>
	Public Shared Function GetLayoutSizePercent(imgSize As Size, percent As Single) As Size
		' percent is a multiplier, not a value out of 100: 200x100 with 0.5 gives 100x50. Each
		' side is rounded as in GetLayoutSize.
		Return New Size With {
			.Width = Convert.ToInt32(imgSize.Width * percent),
			.Height = Convert.ToInt32(imgSize.Height * percent)
		}
	End Function
End Class
