' Serializable record of the one-touch setting form's position, client size, window state, column
' widths and sort state, held by AppSettings.OneTouchSettingFormSetting.
#Region "参照"

Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Security.Permissions

#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

#Region "OneTouchSettingFormSetting Class"

''' <summary>
''' OneTouchSettingFormSetting Class。OneTouchSettingFormの設定を表します。
''' </summary>
<Serializable()> _
Public Class OneTouchSettingFormSetting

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
    ''' ウィンドウ状態
    ''' </summary>
    Public Property WindowState As FormWindowState

    ''' <summary>
    ''' Each column width is 0 in a new instance; nothing here checks the value.
    ''' </summary>
    Public Property KeyColumnWidth As Integer

    Public Property CommandColumnWidth As Integer

    Public Property HotKeyColumnWidth As Integer

    ''' <summary>
    ''' Index of the sorted column, read together with SortOrder; a new instance holds 0 and
    ''' SortOrder.None.
    ''' </summary>
    Public Property SortColumnIndex As Integer

    Public Property SortOrder As SortOrder

#End Region

End Class

#End Region

#End Region
