' Serializable record of the plugin manager form's position, client size, window state and list
' column widths, held by AppSettings.PluginManagerFormSetting.
#Region "参照"

Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Security.Permissions

#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

#Region "PluginManagerFormSetting Class"

''' <summary>
''' PluginManagerFormSetting Class。PluginManagerFormの設定を表します。
''' </summary>
<Serializable()> _
Public Class PluginManagerFormSetting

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
    ''' Each of these widths is 0 in a new instance, and this class applies no range check when one
    ''' is assigned.
    ''' </summary>
    Public Property EnabledColumnWidth As Integer

    Public Property FileNameColumnWidth As Integer

    Public Property DescriptionColumnWidth As Integer

    Public Property VersionColumnWidth As Integer

    Public Property NewColumnWidth As Integer

#End Region

End Class

#End Region

#End Region
