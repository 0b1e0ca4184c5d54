#Region "参照"

Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Security.Permissions

#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

#Region "KeyboardFormSetting Class"

''' <summary>
''' KeyboardFormSetting Class。KeyboardFormの設定を表します。
''' </summary>
<Serializable()> _
Public Class KeyboardFormSetting

#Region "アクセサ"

    ''' <summary>
    ''' 位置(左)
    ''' </summary>
    Public Property Left As Integer

    ''' <summary>
    ''' 位置(上)
    ''' </summary>
    Public Property Top As Integer

    ''' <summary>
    ''' クライアント領域の幅
    ''' </summary>
    Public Property ClientWidth As Integer

    ''' <summary>
    ''' クライアント領域の高さ
    ''' </summary>
    Public Property ClientHeight As Integer

#End Region

End Class

#End Region

#End Region
