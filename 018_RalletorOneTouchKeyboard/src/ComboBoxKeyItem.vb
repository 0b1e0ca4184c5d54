Imports System.Diagnostics.CodeAnalysis


''' <summary>
''' KeyComboBoxコントロールのItemsプロパティへ追加する項目を表すクラスを定義します。
''' </summary>
Public Class ComboBoxKeyItem

''' <summary>
''' 既存のKeyItemインスタンスからコンボ ボックス専用のキー項目を生成します。
''' </summary>
''' <param name="parent">このキー項目を所持するKeyComboBoxインスタンス。</param>
Public Sub New(ByVal parent As KeyComboBox, ByVal source As KeyItem)
    MyBase.New()

	Me._Parent = parent
	Me._Source = source
  End Sub

  Public Sub New()
    ' ToString reads Parent.KeyboardType, and Parent can only be given through the two-argument
    ' constructor. Items built here have no Parent, so ToString falls back to the romaji key name.
    Me.New(Nothing, Nothing)
  End Sub


  Private _Source As KeyItem


  ''' <summary>
  ''' このコンボ ボックス キー項目が保有する基本キー項目を取得または設定します。
  ''' </summary>
  Public Property Source As KeyItem
    Get
      Return Me._Source
    End Get
    Set(value As KeyItem)
      Me._Source = value
    End Set
  End Property


  Private _Parent As KeyComboBox

''' <summary>
''' このキー項目を所持するKeyComboBoxインスタンスを取得します。
''' </summary>
Public ReadOnly Property Parent As KeyComboBox
	Get
		Return Me._Parent
	End Get
  End Property


  ''' <summary>
  ''' このコンボ ボックス キー項目の表示名を返します。(オーバーライド)
  ''' </summary>
  ''' <returns>キーの表示名を表す文字列。</returns>
  Public Overrides Function ToString() As String
    ' The display name depends on the parent's keyboard type, so the same key can show
    ' differently in combo boxes of different layouts.
    If Me.Parent Is Nothing Then
      Return If(Me.Source Is Nothing, String.Empty, KeyHelper.GetKeyName(Me.Source, KeyboardType.Romaji))
    End If
    Return KeyHelper.GetKeyName(Me.Source, Me.Parent.KeyboardType)
  End Function

End Class
