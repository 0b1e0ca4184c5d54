' Serializable holder for the import form's path, stored through AppSettings.ImportFormSetting.
#Region "参照"

Option Strict On
Option Explicit On
#End Region

#Region "Ralletor.OneTouchKeyboard名前空間"

''' <summary>
''' ImportForm設定Class[System.Serializable Version]
''' </summary>
<Serializable()> _
Public Class ImportFormSetting

#Region "Propterties"

    Public Property Path As String

#End Region

End Class

#End Region
