' Defines the key names used for gadget button settings, and the data passed as SettingKey to pick
' one stored button. The private constructor means GadgetButtonSettingKey is used only for its
' shared fields.
Namespace Plugin
Public NotInheritable Class GadgetButtonSettingKey
  Public Shared ReadOnly GadgetButtonSetting As String = "GadgetButtonSetting"
  Public Shared ReadOnly ButtonSize As String = "ButtonSize"
  Public Shared ReadOnly ShowButtonName As String = "ShowButtonName"
  Public Shared ReadOnly ShowParameterOnly As String = "ShowParameterOnly"

  Private Sub New()
  End Sub
End Class

Public Class GadgetButtonSettingKeyData
  Public Property Index() As Integer
  Public Property FileDropBase64() As String

  Public Sub New()
    Me.Index = 0
    Me.FileDropBase64 = String.Empty
  End Sub

  Public Sub New(ByVal index As Integer)
    Me.New()
    Me.Index = index
  End Sub

  ''' <summary>
  ''' index is the position in the decoded button list; fileBase64 is stored on that button when it
  ''' is set to execute.
  ''' </summary>
  Public Sub New(ByVal index As Integer, ByVal fileBase64 As String)
    Me.New()
    Me.Index = index
    Me.FileDropBase64 = fileBase64
  End Sub

End Class
End Namespace
