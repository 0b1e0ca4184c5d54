''' <summary>
''' CommandSettingをコントロールに設定するために、
''' 自分を描画するカスタムプロパティGridに渡すための必要な情報を取り出します
''' </summary>
Public Class CommandItem

   ''' <summary>
   ''' With no source, ParameterControl stays Nothing.
   ''' </summary>
   Public Sub New()
     Me.New(Nothing)
   End Sub

	Public Sub New(ByVal source As CommandSetting)
     MyBase.New()

		Me._Source = source

		' Each of these early returns leaves ParameterControl Nothing: no source, a disabled
		' setting, or a command that uses no parameter control.
		If source Is Nothing Then
			Return
		End If

		If source.Enabled = False Then
			Return
		End If

		If source.Command.UseParameterControl = False Then
			Return
		End If

		'まず、パラメータ用コントロールを作成します
		Me._ParameterControl = source.Command.CreateParameterControl()
		' The plain parameter is restored first; bookmark data is added below once the concrete
		' control type is known.
		Me._ParameterControl.Parameter = source.Parameter

		' The comparison uses the exact type, so a subclass of these controls skips this
		' restoration.
		If Me._ParameterControl.GetType() Is GetType(Plugin.BookmarkMenuParameterControl) Then
       'BookmarkMenuParameterControlはそのコントロール内にBookmarkMenuCommand用の
       '全コマンドセットを持っているためCreateParameterControlでは復元できません。
       'ここで復元します。
       Dim bookmarkParameterControl As Plugin.BookmarkMenuParameterControl
       bookmarkParameterControl = DirectCast(Me._ParameterControl, Plugin.BookmarkMenuParameterControl)
			bookmarkParameterControl.BookmarkParameter = source.BookmarkParameter
		ElseIf Me._ParameterControl.GetType() Is GetType(Plugin.MultiCommandParameterControl) AndAlso source.BookmarkParameter IsNot Nothing Then
			' MultiCommand keeps its nested command list in BookmarkParameter as well.
			DirectCast(Me._ParameterControl, Plugin.MultiCommandParameterControl).BookmarkParameter = source.BookmarkParameter
	  End If
   End Sub


   ''' <summary>
   ''' 比較元のインスタンスを取得または設定します。
   ''' </summary>
   Public Property Source As CommandSetting

   ''' <summary>
   ''' コマンドのパラメータコントロールを取得します
   ''' </summary>
   Public ReadOnly Property ParameterControl As Plugin.CommandParameterControl
		Get
			Return Me._ParameterControl
		End Get
	End Property
	
	''' <summary>
	''' A disabled setting gives CommandName plus a not-loaded note; a bookmark menu gives
	''' Command.Name alone; otherwise the name is followed by the parameter text in parentheses when
	''' that text is non-empty, e.g. name "Run" with text "a.txt" gives "Run (a.txt)".
	''' </summary>
	Public ReadOnly Property Display As String
		Get
			'保持している情報が有効か、無効かで表示を分けます
			If Me.Source.Enabled = False Then
				Return Me.Source.CommandName + " (プラグインが読み込まれていません)"
			End If

       If Me._ParameterControl IsNot Nothing AndAlso Me._ParameterControl.GetType() Is GetType(Plugin.BookmarkMenuParameterControl) Then
         'IDをキーに表示名を取得した場合、そのプラグインが存在しないとコマンド名が表示されないため
         'おかしな挙動となる(例:フォルダ型メニュー)。それを避けるため、ブックマークメニューはCommand.Nameを返します
         Return Me.Source.Command.Name
       End If
       Dim parameter As String = Me.Source.Parameter.ToText()
       If parameter = String.Empty Then
         Return Me.Source.Command.Name
       End If

       'コマンドのパラメータを取得します
       Return String.Format("{0} ({1})", Me.Source.Command.Name, Me.Source.Parameter.ToText())
     End Get
	End Property


	Private _ParameterControl As Plugin.CommandParameterControl
End Class
