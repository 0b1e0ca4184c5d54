Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms
Imports Ralletor.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports RalletorWindowsForms = Ralletor.Windows.Forms

Namespace Plugin
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OneTouchResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents trbResponse As System.Windows.Forms.TrackBar
    Friend WithEvents lblResponse As System.Windows.Forms.Label
    Friend WithEvents lblResponceSub As System.Windows.Forms.Label
    Friend WithEvents chkSpotTop As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpotBottom As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpotLeft As System.Windows.Forms.CheckBox
    Friend WithEvents chkSpotRight As System.Windows.Forms.CheckBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblSpot As System.Windows.Forms.Label
    Friend WithEvents pnlSpot As System.Windows.Forms.Panel
    Friend WithEvents lblScrool As System.Windows.Forms.Label
    Friend WithEvents pnlShow As System.Windows.Forms.Panel
    Friend WithEvents lsbCategory As System.Windows.Forms.ListBox
    Friend WithEvents pnlDesign As System.Windows.Forms.Panel
    Friend WithEvents lblBackImagePath As System.Windows.Forms.Label
    Friend WithEvents btnBackImagePathReference As System.Windows.Forms.Button
    Friend WithEvents txtBackImagePath As System.Windows.Forms.TextBox
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblBackImageStretch As System.Windows.Forms.Label
    Friend WithEvents lblBackImageLayout As System.Windows.Forms.Label
    Friend WithEvents cmbBackImageLayout As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBackImageStretch As System.Windows.Forms.ComboBox
    Friend WithEvents lblTheme As System.Windows.Forms.Label
    Friend WithEvents cmbTheme As System.Windows.Forms.ComboBox
    Friend WithEvents btnThemeExport As System.Windows.Forms.Button
    Friend WithEvents btnThemeImport As System.Windows.Forms.Button
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents cmbItem As System.Windows.Forms.ComboBox
    Friend WithEvents pnlColorEdit As System.Windows.Forms.Panel
    Friend WithEvents cbrRed As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblHex As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents lblSaturation As System.Windows.Forms.Label
    Friend WithEvents lblHue As System.Windows.Forms.Label
    Friend WithEvents lblAlpha As System.Windows.Forms.Label
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents nudRed As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrAlpha As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrBlue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrGreen As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents nudAlpha As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudBlue As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudGreen As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents nudValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSaturation As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrValue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents cbrSaturation As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents nudHue As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrHue As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents pnlImageEdit As System.Windows.Forms.Panel
    Friend WithEvents nudBackImageAlpha As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbrBackImageAlpha As Ralletor.Windows.Forms.ColorBar
    Friend WithEvents lblBackImageAlpha As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlHook As System.Windows.Forms.Panel
    Friend WithEvents chkHookDisabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblHook As System.Windows.Forms.Label
    Friend WithEvents pnlNotify As System.Windows.Forms.Panel
    Friend WithEvents lblNotifyTimeoutSub As System.Windows.Forms.Label
    Friend WithEvents nudNotifyTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNotifyTimeout As System.Windows.Forms.Label
    Friend WithEvents lblNotifyPointDrag As System.Windows.Forms.Label
    Friend WithEvents picNotifyPointDrag As System.Windows.Forms.PictureBox
    Friend WithEvents nudNotifyPointTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudNotifyPointLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNotifyPointTop As System.Windows.Forms.Label
    Friend WithEvents lblNotifyPointLeft As System.Windows.Forms.Label
    Friend WithEvents lblNotifyMain As System.Windows.Forms.Label
    Friend WithEvents lblNotifyLocation As System.Windows.Forms.Label
    Friend WithEvents rdbNotifyPoint As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNotifyMouse As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNotifyCorner As System.Windows.Forms.RadioButton
    Friend WithEvents pnlNotifyPoint As System.Windows.Forms.Panel
    Friend WithEvents pnlNotifyCorner As System.Windows.Forms.Panel
    Friend WithEvents pnlMouseCorner As System.Windows.Forms.Panel
    Friend WithEvents rdbNotifyCornerBottomRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNotifyCornerBottomLeft As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNotifyCornerTopRight As System.Windows.Forms.RadioButton
    Friend WithEvents rdbNotifyCornerTopLeft As System.Windows.Forms.RadioButton
    Friend WithEvents lblNotifyTimeoutPreview As System.Windows.Forms.Label
    Friend WithEvents timNotifyVisible As System.Windows.Forms.Timer
    Friend WithEvents timNotifyHide As System.Windows.Forms.Timer

    Private oneTouchKeyboardImage As Bitmap
    Private oneTouchKeyboardImageSize As Size
    Private transparentColorImage As Bitmap
    Private transparentColorImageSize As Size
    Private transparentKeyboardImage As Bitmap
    Private transparentKeyboardImageSize As Size

    Private textFont As Font

    Private itemColors As Color()
    Private prevThemeIndex As Integer
    Private defaultDesign As OneTouchKeyboardDesign
    Private colorChanging As Boolean

#Region "通知領域用設定"
    Private draging As Boolean
    Private dragPosition As Point
    Private dragDiffPosition As Point
    Private notifyFormDown As Boolean
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
