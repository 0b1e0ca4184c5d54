Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
'''コマンドとガジェットで使う共通処理
''' </summary>
Public Module CommandHelper

#Region "Windows のバージョン"

	''' <summary>
	''' Off Windows (the stand-in host) the program runs as it does on Windows 7.
	''' </summary>
	Private ReadOnly windowsVersion As Version = _
		If(Environment.OSVersion.Platform = PlatformID.Win32NT, Environment.OSVersion.Version, New Version(6, 1))

	''' <summary>Windows XP かどうか</summary>
	Public Function IsWindowsXP() As Boolean
		Return windowsVersion.Major = 5 AndAlso windowsVersion.Minor >= 1
	End Function

	''' <summary>Windows Vista かどうか</summary>
	Public Function IsWindowsVista() As Boolean
		Return windowsVersion.Major = 6 AndAlso windowsVersion.Minor = 0
	End Function

	''' <summary>Windows Vista 以降かどうか</summary>
	Public Function IsWindowsVistaOver() As Boolean
		Return windowsVersion.Major >= 6
	End Function

	''' <summary>Windows 7 以降かどうか</summary>
	Public Function IsWindows7Over() As Boolean
		Return windowsVersion.Major > 6 OrElse (windowsVersion.Major = 6 AndAlso windowsVersion.Minor >= 1)
	End Function

#End Region

#Region "パラメータの変換"

	''' <summary>
	'''ファイルの一覧を ParameterKeys.FileDrop の値にする
	''' </summary>
	Public Function ToFileDrop(ByVal files As List(Of String)) As String
		Return ToBase64(files)
	End Function

	''' <summary>
	'''ParameterKeys.FileDrop の値をファイルの一覧に戻す
	''' </summary>
	Public Function FromFileDrop(ByVal value As String) As List(Of String)
		Return FromBase64(Of List(Of String))(value)
	End Function

	''' <summary>
	'''シリアル化できる値をパラメータに保存できる文字列にする
	''' </summary>
	Public Function ToBase64(Of T)(ByVal value As T) As String
		Using stream As New MemoryStream()
			Dim formatter As New BinaryFormatter()
			formatter.Serialize(stream, value)
			Return Convert.ToBase64String(stream.ToArray())
		End Using
	End Function

	''' <summary>
	'''ToBase64 で作成した文字列を値に戻す
	''' </summary>
	''' <remarks>
	''' Plug-in assemblies are loaded from their files, so their types are looked up among the
	''' assemblies already loaded.
	''' </remarks>
	Public Function FromBase64(Of T)(ByVal value As String) As T
		Using stream As New MemoryStream(Convert.FromBase64String(value))
			Dim formatter As New BinaryFormatter()
			formatter.Binder = New LoadedAssemblyBinder()
			Return CType(formatter.Deserialize(stream), T)
		End Using
	End Function

	Private NotInheritable Class LoadedAssemblyBinder
		Inherits System.Runtime.Serialization.SerializationBinder

		Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
			Return Type.GetType(typeName & ", " & assemblyName, AddressOf FindAssembly, Nothing, False)
		End Function

		Private Shared Function FindAssembly(ByVal name As AssemblyName) As Assembly
			For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
				If asm.FullName = name.FullName Then Return asm
			Next
			Return Assembly.Load(name)
		End Function
	End Class

	''' <summary>
	'''パラメータに保存する文字列を暗号化する
	''' </summary>
	Public Function EncryptText(ByVal text As String) As String
		Return RijndaelHelper.Encrypt(text)
	End Function

	''' <summary>
	'''EncryptText で暗号化した文字列を元に戻す
	''' </summary>
	Public Function DecryptText(ByVal text As String) As String
		Return RijndaelHelper.Decrypt(text)
	End Function

#End Region

#Region "プログラムへの通知"

	Private showNotifyStateHandler As Action(Of Bitmap)

	''' <summary>
	'''ShowNotifyState を表示するプログラムの処理を登録する （プログラムが起動時に呼ぶ）
	''' </summary>
	Public Sub RegisterShowNotifyState(ByVal handler As Action(Of Bitmap))
		showNotifyStateHandler = handler
	End Sub

	''' <summary>
	'''状態 （音量など） を表す画像を画面に表示する
	''' </summary>
	Public Sub ShowNotifyState(ByVal bmp As Bitmap)
		If showNotifyStateHandler IsNot Nothing Then showNotifyStateHandler.Invoke(bmp)
	End Sub

#End Region

End Module
