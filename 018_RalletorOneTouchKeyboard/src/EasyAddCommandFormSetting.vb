#Region "参照"

Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Security.Permissions

#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

#Region "EasyAddCommandFormSetting Class"

''' <summary>
''' EasyAddCommandFormSetting Class。EasyAddCommandFormの設定を表します。
''' </summary>
<Serializable()> _
Public Class EasyAddCommandFormSetting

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

    ''' <summary>
    ''' SplitContainerの区切りの位置
    ''' </summary>
    Public Property SplitterDistance As Integer

    ''' <summary>
    ''' ウィンドウ状態
    ''' </summary>
    Public Property WindowState As FormWindowState

#End Region

End Class

#End Region

#End Region
